' Wraps one row of the ThemaPerson table, which links a Thema number, a Person number and a
' Funktion number with a remark, on top of the clsThemaPerson base class. It follows the same
' cycle as the Person wrapper: point cpMainConnectionProvider at the shared conn, open it, run one
' base-class call, and close it in Finally. Writes stamp Mitarbeiternr and the current time, and
' Neuer_Datensatz tells whether the last write inserted a row. Get_Personen queries on its own
' SqlConnection instead of conn.
Imports ThemaPerson.DB
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Namespace db
Public Class ThemaPerson
    Inherits DB.clsThemaPerson

    Public daten As New DataTable
    Public Neuer_Datensatz As Boolean = False

    ''' <summary>
    ''' Sets iThemaPersonNr before SelectOne and stores the result in daten.
    ''' </summary>
    Public Function Get_ThemaPerson(ByVal Nr As Integer)
        cpMainConnectionProvider = conn
        iThemaPersonNr = Nr
        conn.OpenConnection()
        Try
            daten = Me.SelectOne
        Finally
            conn.CloseConnection(True)
        End Try
    End Function

    Public Function Save_Data() As Integer
        cpMainConnectionProvider = conn
        iMutierer = Mitarbeiternr
        daMutiert_am = Now
        conn.OpenConnection()
        Try
            Me.Update()
        Finally
            conn.CloseConnection(True)
        End Try
        Neuer_Datensatz = False

    End Function
    ''' <summary>
    ''' A nonzero Basenr loads that record first. The object is then inserted under a key freshly
    ''' drawn for "ThemaPerson", so the copy keeps its other field values, and that key is returned.
    ''' </summary>
    Public Function Create_Copy(Optional ByVal Basenr As Integer = 0) As Integer
        If Basenr <> 0 Then
            Me.Get_ThemaPerson(Basenr)
        End If
        Dim ms As New clsMyKey_Tabelle
        ms.cpMainConnectionProvider = conn
        Create_Copy = ms.get_dbkey("ThemaPerson")
        ms.Dispose()
        cpMainConnectionProvider = conn
        iThemaPersonNr = Create_Copy
        daErstellt_am = Now
        daMutiert_am = Now
        iMutierer = Mitarbeiternr
        conn.OpenConnection()
        Try
            Me.Insert()
        Finally
            conn.CloseConnection(True)
        End Try
        Neuer_Datensatz = True
    End Function
    ''' <summary>
    ''' Marks the link inactive by clearing bAktiv and updating. Unlike Delete, this leaves the row
    ''' in the table.
    ''' </summary>
    Public Function Delete_Thema(Optional ByVal Basenr As Integer = 0) As Integer
        If Basenr <> 0 Then
            Me.Get_ThemaPerson(Basenr)
        End If
        cpMainConnectionProvider = conn
        bAktiv = False
        daMutiert_am = Now
        iMutierer = Mitarbeiternr
        conn.OpenConnection()
        Try
            Me.Update()
        Finally
            conn.CloseConnection(True)
        End Try
        Neuer_Datensatz = False
    End Function
    Public Overloads Function Delete(Optional ByVal Basenr As Integer = 0) As Integer
        If Basenr <> 0 Then
            Me.Get_ThemaPerson(Basenr)
        End If
        cpMainConnectionProvider = conn
        conn.OpenConnection()
        Try
            MyBase.Delete()
        Finally
            conn.CloseConnection(True)
        End Try
        Neuer_Datensatz = False
    End Function
    ''' <summary>
    ''' The key comes from clsMyKey_Tabelle before Insert, so the new number is known up front and
    ''' returned to the caller. The link is created active.
    ''' </summary>
    Public Function Add_New(ByVal ThemaNr As Integer, ByVal Personnr As Integer, ByVal Funktionnr As Integer, ByVal bemerkung As String) As Integer
        Dim ms As New clsMyKey_Tabelle
        ms.cpMainConnectionProvider = conn
        Add_New = ms.get_dbkey("ThemaPerson")
        ms.Dispose()
        iThemaPersonNr = Add_New
        iThemaNr = ThemaNr
        iPersonNr = Personnr
        iFunktionNr = Funktionnr
        sBemerkung = bemerkung
        bAktiv = True
        daErstellt_am = Now
        daMutiert_am = Now
        iMutierer = Mitarbeiternr
        cpMainConnectionProvider = conn
        conn.OpenConnection()
        Try
            Me.Insert()
        Finally
            conn.CloseConnection(True)
        End Try
        Neuer_Datensatz = True
    End Function

    Public Function Get_Personen(ThemaNr As Integer)
        Dim Tablle As New DataTable
        Dim dbconn As New SqlConnection
        Dim dbAdapter As New SqlDataAdapter("", dbconn)
        Dim dbCommand As SqlCommand
        Tablle.Rows.Clear()
        dbCommand = New SqlCommand
        dbCommand.CommandText = "sp_get_Thema_Personen"
        dbCommand.CommandType = CommandType.StoredProcedure
        dbCommand.Connection = dbconn
        ' The stored procedure receives the theme number as the 4-byte integer parameter @Themanr,
        ' set through index 0 because it is the only parameter.
        dbCommand.Parameters.Add("@Themanr", SqlDbType.Int, 4)
        dbCommand.Parameters(0).Value = ThemaNr
        ' Failures while opening or filling are caught, so the caller gets the table as filled so
        ' far instead of an exception.
        Try
            dbconn.ConnectionString = sConnectionString
            dbconn.Open()
            dbAdapter.SelectCommand = dbCommand
            dbAdapter.Fill(Tablle)
        Catch x As Exception
        Finally
            dbconn.Close()
            dbAdapter.Dispose()
            dbCommand.Dispose()
        End Try

        Return Tablle
    End Function

End Class
End Namespace
