''' <summary>
''' Example host: a form with one ThemaPerson control. Arguments: ConnectionString, Mitarbeiternr,
''' ThemaNr, then optionally Show_Toolbar and Show_Editfunctions (True or False).
''' </summary>
Module Programm
    Sub Main(ByVal args As String())
        Dim formular As New Form
        Dim personen As New ThemaPerson.ThemaPerson
        formular.Text = "ThemaPerson"
        formular.Size = New Size(760, 300)
        personen.Dock = DockStyle.Fill
        ' Added first: the grid binds through the form.
        formular.Controls.Add(personen)
        personen.ConnectionString = args(0)
        personen.Mitarbeiternr = CInt(args(1))
        personen.ThemaNr = CInt(args(2))
        If args.Length > 3 Then personen.Show_Toolbar = CBool(args(3))
        If args.Length > 4 Then personen.Show_Editfunctions = CBool(args(4))
        Application.Run(formular)
    End Sub
End Module
