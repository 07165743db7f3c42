Imports System.Configuration

<Assembly: Apartment(Threading.ApartmentState.STA)>

''' <summary>
''' Joins the control and the data classes to the test database as a host program does.
''' </summary>
Friend Module Hilfen
    Public ReadOnly Verbindung As String = ConfigurationManager.AppSettings("ConnectionString")

    ''' <summary>
    ''' Sets the connection and the editor as a host does, through a control.
    ''' </summary>
    Public Sub Verbinden()
        Dim personen As New Global.ThemaPerson.ThemaPerson
        personen.ConnectionString = Verbindung
        personen.Mitarbeiternr = 7
    End Sub

    ''' <summary>
    ''' A shown form with a ThemaPerson control on topic themaNr, set up as the example host does.
    ''' </summary>
    Public Function Steuerelement(ByVal themaNr As Integer, Optional ByVal toolbar As Boolean = True, Optional ByVal editfunktionen As Boolean = True) As Global.ThemaPerson.ThemaPerson
        Dim formular As New Form
        Dim personen As New Global.ThemaPerson.ThemaPerson
        personen.Dock = DockStyle.Fill
        formular.Controls.Add(personen)
        personen.ConnectionString = Verbindung
        personen.Mitarbeiternr = 7
        personen.ThemaNr = themaNr
        personen.Show_Toolbar = toolbar
        personen.Show_Editfunctions = editfunktionen
        formular.Show()
        Return personen
    End Function

    ''' <summary>
    ''' Answers the next modal window (the dialog or a message box) from the timer it returns.
    ''' </summary>
    Public Function Antworten(ByVal antwort As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim modal As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                               If modal Is Nothing Then Exit Sub
                               t.Stop()
                               antwort(modal)
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>
    ''' A new active person and role, and a link of them to topic themaNr; returns the link's key.
    ''' </summary>
    Public Function Verknuepfung(ByVal themaNr As Integer, ByVal name As String, ByRef personNr As Integer, ByRef funktionNr As Integer) As Integer
        Dim p As New DB.Person
        personNr = p.Add_New()
        p.sName = name
        p.Save_Data()
        funktionNr = Funktion_anlegen(name & " Funktion")
        Return New DB.ThemaPerson().Add_New(themaNr, personNr, funktionNr, name & " Bemerkung")
    End Function

    Public Function Funktion_anlegen(ByVal bezeichnung As String) As Integer
        Dim f As New DB.clsFunktion
        Dim hoechste As Object = f.SelectAll().Compute("Max(FunktionNr)", "")
        f.iFunktionNr = If(IsDBNull(hoechste), 1000, CInt(hoechste)) + 1
        f.sBezeichnung = bezeichnung
        f.bAktiv = True
        f.Insert()
        Return f.iFunktionNr.Value
    End Function

    Public Function Zeilen(ByVal personen As Global.ThemaPerson.ThemaPerson) As DataTable
        Return CType(personen.C1Personen.DataSource, DataTable)
    End Function
End Module
