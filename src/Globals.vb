' Shared state: the connection string, the connection provider conn used by the record wrappers,
' and the user number stamped on each save.
Imports ThemaPerson.DB

Module Globals

    Public sConnectionString As String
    Public Spaltendaten As New DataTable
    Public conn As New clsConnectionProvider
    Public Mitarbeiternr As Integer
    Public TmpFilepath As String
    Public ConnectionFileName As String = ""
End Module
