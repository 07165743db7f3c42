' Dialog for choosing a person and a function. The constructor fills both combo boxes from the
' active lookups of a Person instance. The buttons only set DialogResult and close, so reading the
' selections is left to the caller.
Imports ThemaPerson.db

Public Class frmThemaPerson

    Private p As New Person
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Dim tb As DataTable
        tb = p.Get_Aktive_Personen
        cbboxperson.DataSource = tb
        ' ValueMember and DisplayMember must match the column names the stored procedures return,
        ' here ID and Name.
        cbboxperson.ValueMember = "ID"
        cbboxperson.DisplayMember = "Name"
        tb = p.Get_Aktive_Funktionen
        cbboxfunktion.DataSource = tb
        cbboxfunktion.ValueMember = "ID"
        cbboxfunktion.DisplayMember = "Bezeichnung"
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Private Sub frmThemaPerson_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbbruch.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
