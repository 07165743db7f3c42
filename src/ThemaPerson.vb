' Shows the persons assigned to one topic number in a C1 TrueDBGrid and lets the user add, edit
' and delete those assignments through the frmThemaPerson dialog and the db.ThemaPerson data
' class. The connection string, Mitarbeiternr and TempFilePath setters also copy their values into
' shared Globals, so every instance reads the same values and the last one set wins. Changing
' ThemaNr reloads the grid through the private Refresh, and each add, edit or delete calls Refresh
' again afterwards. Show_Toolbar and Show_Editfunctions hide or show the toolbar, the edit buttons
' and the context menu, and with the toolbar hidden the edit dialog opens read-only.
Imports C1.Win.C1TrueDBGrid
Imports System.ComponentModel

Public Class ThemaPerson
    ''' <summary>
    ''' Refresh uses this to set the grid's column captions under the key "ThemaPersonen".
    ''' </summary>
    Private SpaltenTitel As New Global.ThemaPerson.Utils.Tabellenspalte
    ''' <summary>
    ''' The DefaultValue attributes on the properties below only affect designer serialization, so
    ''' these fields start at Nothing or 0, not at the values those attributes list.
    ''' </summary>
    Private m_ConnectionString As String
    Private m_Themanr As Integer
    Private m_Doktype As Integer
    Private m_Mitarbeiternr As Integer
    Private m_TempFilePath As String

#Region "Öffentliche Eigenschaften"
    ''' <summary>
    ''' Both flags start True, so the constructor's Set_ShowToolbar and Set_Editfunctions calls show
    ''' every control until a setter turns one off.
    ''' </summary>
    Private m_Show_Toolbar As Boolean = True
    Private m_Show_Editfunctions As Boolean = True

    ''' <summary>
    ''' String with Connection
    ''' </summary>
    ''' <remarks></remarks>
    <DefaultValue("data source=dbserver.example;initial catalog=ThemenManagement;persist security info=False;workstation id=WORKSTATION;packet size=4096;user id=sa;password=<password>")> _
    <System.ComponentModel.Category("Options")> _
    <System.ComponentModel.Description("ConnectionString")> _
    Public Overloads Property ConnectionString() As String

        Get
            Return Me.m_ConnectionString

        End Get
        Set(ByVal Value As String)
            If m_ConnectionString = Value Then Exit Property
            m_ConnectionString = Value
            ' Both global copies are updated, so data classes created later use this connection no
            ' matter which instance set it.
            Globals.conn.sConnectionString = Value
            Globals.sConnectionString = Value
        End Set
    End Property

    ''' <summary>
    ''' Nummer des Themas
    ''' </summary>
    ''' <remarks></remarks>
    <DefaultValue(1)> _
    <System.ComponentModel.Category("Options")> _
    <System.ComponentModel.Description("ThemaNr")> _
    Public Overloads Property ThemaNr() As Integer

        Get
            Return Me.m_Themanr

        End Get
        Set(ByVal Value As Integer)
            ' The grid is reloaded only when the number actually changes; setting the same number
            ' again does not refresh it.
            If m_Themanr = Value Then Exit Property

            Me.m_Themanr = Value
            Try
                ' Any exception from loading is discarded, so the setter never throws and the grid
                ' may keep its earlier rows.
                Refresh()
            Catch

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Type des Dokumentes welches gerade angezeigt wird. (Bitte immer als Referenz auf die Type-Tabelle verstehen !)
    ''' </summary>
    ''' <remarks></remarks>
    <DefaultValue(1)> _
    <System.ComponentModel.Category("Options")> _
    <System.ComponentModel.Description("Dokumenttype")> _
    Public Overloads Property Doktype() As Integer

        Get
            Return Me.m_Doktype
        End Get
        Set(ByVal Value As Integer)
            If m_Doktype = Value Then Exit Property

            ' The value is only stored; no code in this class reads it.
            Me.m_Doktype = Value
        End Set
    End Property

    ''' <summary>
    ''' Nummer des Mitarbeiters
    ''' </summary>
    ''' <remarks></remarks>
    <DefaultValue(1)> _
    <System.ComponentModel.Category("Options")> _
    <System.ComponentModel.Description("Mitarbeiternr")> _
    Public Overloads Property Mitarbeiternr() As Integer

        Get
            Return Me.m_Mitarbeiternr

        End Get
        Set(ByVal Value As Integer)
            If m_Mitarbeiternr = Value Then Exit Property

            Me.m_Mitarbeiternr = Value
            ' Kept in Globals as well, where code outside this class can read it.
            Globals.Mitarbeiternr = Value
        End Set
    End Property

    ''' <summary>
    ''' TempPath for Document-Viewing
    ''' </summary>
    ''' <remarks></remarks>
    <DefaultValue("h:\tssettings\themenmgmt")> _
    <System.ComponentModel.Category("Options")> _
    <System.ComponentModel.Description("Temp Filepath")> _
    Public Overloads Property TempFilePath() As String

        Get
            Return Me.m_TempFilePath

        End Get
        Set(ByVal Value As String)
            If m_TempFilePath = Value Then Exit Property
            m_TempFilePath = Value
            ' Stored in Globals.TmpFilepath for code outside this class.
            Globals.TmpFilepath = Value
        End Set
    End Property

    <DefaultValue(True)> _
        <System.ComponentModel.Category("Options")> _
        <System.ComponentModel.Description("Dateimenu anzeigen")> _
        Public Overloads Property Show_Toolbar() As Boolean
        Get
            Return m_Show_Toolbar
        End Get
        Set(ByVal value As Boolean)
            If m_Show_Toolbar = value Then Exit Property
            m_Show_Toolbar = value

            ' Applied at once, so a setter call after construction updates the toolbar
            ' immediately.
            Set_ShowToolbar()
        End Set
    End Property

    <DefaultValue(True)> _
<System.ComponentModel.Category("Options")> _
<System.ComponentModel.Description("Editfunktionen anzeigen")> _
Public Overloads Property Show_Editfunctions() As Boolean
        Get
            Return m_Show_Editfunctions
        End Get
        Set(ByVal value As Boolean)
            If m_Show_Editfunctions = value Then Exit Property
            m_Show_Editfunctions = value

            Set_Editfunctions()
        End Set
    End Property

    ''' <summary>
    ''' This method and Set_Editfunctions both write ContextMenuStrip1.Enabled, so the menu reflects
    ''' whichever ran last: with Show_Editfunctions False, turning Show_Toolbar off and on again
    ''' leaves the menu enabled while its three items stay hidden.
    ''' </summary>
    Public Sub Set_ShowToolbar()
        If Show_Toolbar Then
            ToolStrip1.Visible = True
            ContextMenuStrip1.Enabled = True

        Else
            ToolStrip1.Visible = False
            ContextMenuStrip1.Enabled = False
        End If
    End Sub

    Public Sub Set_Editfunctions()
        If Show_Editfunctions Then
            ToolStripButton1.Visible = True
            ToolStripButton2.Visible = True
            ToolStripButton4.Visible = True
            ' The context menu is enabled only when the toolbar is shown as well.
            ContextMenuStrip1.Enabled = Show_Toolbar

            NeuePersonToolStripMenuItem.Visible = True
            PersonBearbeitenToolStripMenuItem.Visible = True
            EintragLöschenToolStripMenuItem.Visible = True

        Else
            ToolStripButton1.Visible = False
            ToolStripButton2.Visible = False
            ToolStripButton4.Visible = False
            ContextMenuStrip1.Enabled = False

            NeuePersonToolStripMenuItem.Visible = False
            PersonBearbeitenToolStripMenuItem.Visible = False
            EintragLöschenToolStripMenuItem.Visible = False

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Runs before any property setter of this instance, so Globals first receive the fields'
    ''' initial values (Nothing for the strings, 0 for Mitarbeiternr) until the setters overwrite
    ''' them.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            Globals.conn.sConnectionString = ConnectionString
            Globals.sConnectionString = ConnectionString
        Catch

        End Try
        Globals.Mitarbeiternr = Mitarbeiternr
        Globals.TmpFilepath = TempFilePath

        ' Makes the controls match the initial True flags.
        Set_ShowToolbar()
        Set_Editfunctions()

    End Sub

    ''' <summary>
    ''' Does nothing, so the grid stays empty until ThemaNr changes or an add, edit or delete calls
    ''' Refresh.
    ''' </summary>
    Private Sub ThemaPerson_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim Person As New frmThemaPerson

        Dim thpe As Global.ThemaPerson.db.ThemaPerson
        Try
            Person.ShowDialog()

            ' The result is checked after the dialog closes; on cancel nothing is written and thpe
            ' stays Nothing, so the Finally block skips its Dispose.
            If Person.DialogResult = DialogResult.OK Then
                thpe = New Global.ThemaPerson.db.ThemaPerson
                ' The selected person and function values are converted with CInt and stored with
                ' the remark under the current ThemaNr.
                thpe.Add_New(ThemaNr, CInt(Person.cbboxperson.SelectedValue), CInt(Person.cbboxfunktion.SelectedValue), Person.txtBemerkung.Text)
                Refresh()
            End If
        Finally
            Person.Dispose()
            If thpe IsNot Nothing Then thpe.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Shadows the base Refresh, so only calls made through this class reload data; calls made
    ''' through a base-class reference only repaint. Exceptions are not caught here but pass to the
    ''' caller, while the data object is still disposed.
    ''' </summary>
    Private Shadows Sub Refresh()
        Dim thpe As New Global.ThemaPerson.db.ThemaPerson
        Dim personen As DataTable
        Try
            personen = CType(thpe.Get_Personen(ThemaNr), DataTable)
            C1Personen.DataSource = personen
            ' DataMember is set to the returned table's name so the grid binds to that table.
            C1Personen.DataMember = personen.TableName
            SpaltenTitel.Spaltentitel_aktualisieren(C1Personen, "ThemaPersonen", personen, True)
        Finally
            thpe.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' A double-click opens the same edit dialog as the toolbar button.
    ''' </summary>
    Private Sub C1Personen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1Personen.DoubleClick

        ToolStripButton4_Click(sender, e)

    End Sub

    Private Sub C1Personen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1Personen.MouseDown
        ' Moves the current row to the row under the pointer, so the context menu and a
        ' double-click act on the row that was clicked.
        C1Personen.Bookmark = C1Personen.RowContaining(e.Y)
    End Sub

    ''' <summary>
    ''' Loads the assignment in the current row, shows it in the dialog and saves changes only on OK
    ''' while the toolbar is shown. Read-only mode depends only on Show_Toolbar, so a double-click
    ''' still opens an editable dialog when only Show_Editfunctions is False.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Dim thpe As Global.ThemaPerson.db.ThemaPerson
        Dim Person As frmThemaPerson
        Try


            thpe = New Global.ThemaPerson.db.ThemaPerson
            ' If the current row has no usable ThemaPersonNr, the failure is shown by the Catch
            ' below.
            thpe.Get_ThemaPerson(CType(C1Personen.Columns("ThemaPersonNr").Value, Integer))

            Person = New frmThemaPerson
            Person.cbboxfunktion.SelectedValue = thpe.iFunktionNr.Value
            Person.cbboxperson.SelectedValue = thpe.iPersonNr.Value
            Person.txtBemerkung.Text = thpe.sBemerkung.Value

            If Show_Toolbar = False Then
                Person.cbboxperson.Enabled = False
                Person.cbboxfunktion.Enabled = False
                Person.txtBemerkung.ReadOnly = True
                Person.btnAbbruch.Visible = False
            End If

            Person.ShowDialog()

            ' Even after OK, nothing is saved while the toolbar is hidden, which matches the
            ' read-only dialog above.
            If Person.DialogResult = DialogResult.OK And Show_Toolbar = True Then

                thpe.iFunktionNr = New System.Data.SqlTypes.SqlInt32(CInt(Person.cbboxfunktion.SelectedValue))
                thpe.iPersonNr = New System.Data.SqlTypes.SqlInt32(CInt(Person.cbboxperson.SelectedValue))
                thpe.sBemerkung = New System.Data.SqlTypes.SqlString(Person.txtBemerkung.Text)
                thpe.Save_Data()

                Dim bm As Integer

                ' Bookmark is a row position, so after the reload the same index is selected
                ' again: editing the third row (bookmark 2) reselects row 2 even if the new data
                ' puts another record there.
                bm = C1Personen.Bookmark
                Refresh()
                C1Personen.Bookmark = bm

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Either object may still be Nothing if an earlier step threw before it was created.
            If Person IsNot Nothing Then Person.Dispose()
            If thpe IsNot Nothing Then thpe.Dispose()
        End Try
    End Sub


    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Deletes the assignment in the current row, and reloads only after Yes. Without a current
        ' row there is nothing to delete.
        Dim nr As Object = C1Personen.Columns("ThemaPersonNr").Value
        If nr Is Nothing OrElse IsDBNull(nr) Then Exit Sub
        If MsgBox("Beziehung zur Person löschen", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            Dim thpe As New Global.ThemaPerson.db.ThemaPerson
            thpe.Delete_Thema(CType(nr, Integer))
            thpe.Dispose()

            Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Empty handler; each button has its own Click handler.
    ''' </summary>
    Private Sub ToolStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' The context menu items call the toolbar handlers, so menu and buttons behave the same, and
    ''' Set_Editfunctions shows or hides both together.
    ''' </summary>
    Private Sub NeuePersonToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuePersonToolStripMenuItem.Click
        ToolStripButton1_Click(sender, e)
    End Sub

    Private Sub PersonBearbeitenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PersonBearbeitenToolStripMenuItem.Click
        ToolStripButton4_Click(sender, e)
    End Sub

    Private Sub EintragLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EintragLöschenToolStripMenuItem.Click
        ToolStripButton2_Click(sender, e)
    End Sub

End Class
