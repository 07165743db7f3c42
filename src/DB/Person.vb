' Wraps one row of the Person table on top of the clsPerson base class, adding load, save, copy,
' deactivate, delete and insert operations plus two lookup queries. Each record operation first
' points cpMainConnectionProvider at the shared conn from Globals, opens it, runs one base-class
' call and closes it in a Finally block, so the connection is released even when that call throws.
' Writes stamp the current Mitarbeiternr and the time, and Neuer_Datensatz tells whether the last
' write was an insert. The lookup methods do not use conn; they open their own SqlConnection from
' sConnectionString.
Imports ThemaPerson.DB
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Namespace db
Public Class Person
    Inherits DB.clsPerson

    ''' <summary>
    ''' Holds the table returned by the last Get_Person call and stays an empty table until that
    ''' method runs.
    ''' </summary>
    Public daten As New DataTable
    ''' <summary>
    ''' True after Create_Copy or Add_New inserted a row, False after Save_Data, Delete_Thema or
    ''' Delete.
    ''' </summary>
    Public Neuer_Datensatz As Boolean = False
    Private mMutierer As String
    Public Property MutiererText() As String
        Get
            MutiererText = mMutierer
        End Get
        Set(ByVal Wert As String)
            mMutierer = Wert
        End Set
    End Property

    Public Overloads Sub Dispose()
        MyBase.Dispose()
    End Sub

    Public Function Get_Person(ByVal Nr As Integer)
        cpMainConnectionProvider = conn
        ' The key is assigned before SelectOne runs, and its result replaces daten.
        iPersonNr = Nr
        conn.OpenConnection()
        Try
            daten = Me.SelectOne
        Finally
            conn.CloseConnection(True)
        End Try
    End Function

    Public Function Save_Data() As Integer
        cpMainConnectionProvider = conn
        ' Every update is stamped with the current user's number and time before the base Update
        ' writes the object's fields.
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
    ''' A nonzero Basenr loads that record first. A fresh key is then drawn for "Person" and the
    ''' object is inserted under it, so the new row carries whatever other field values the object
    ''' holds. For example, Basenr 12 with a returned key of 57 inserts row 57 and returns 57.
    ''' </summary>
    Public Function Create_Copy(Optional ByVal Basenr As Integer = 0) As Integer
        If Basenr <> 0 Then
            Me.Get_Person(Basenr)
        End If
        Dim ms As New clsMyKey_Tabelle
        ms.cpMainConnectionProvider = conn
        Create_Copy = ms.get_dbkey("Person")
        ms.Dispose()
        cpMainConnectionProvider = conn
        iPersonNr = Create_Copy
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
    ''' Does not remove the row: it clears bAktiv and saves, so the record is kept but marked
    ''' inactive, whereas Delete below removes it through the base class.
    ''' </summary>
    Public Function Delete_Thema(Optional ByVal Basenr As Integer = 0) As Integer
        If Basenr <> 0 Then
            Me.Get_Person(Basenr)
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
            Me.Get_Person(Basenr)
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
    ''' Draws a new key, then blanks the name, address and contact fields and sets bAktiv, so the
    ''' inserted row does not inherit values from a record loaded earlier into this object. The new
    ''' key is the return value.
    ''' </summary>
    Public Function Add_New() As Integer
        'Insertdatensatz einfügen
        Dim ms As New clsMyKey_Tabelle
        ms.cpMainConnectionProvider = conn
        Add_New = ms.get_dbkey("Person")
        ms.Dispose()
        iPersonNr = Add_New
        sName = ""
        sVorname = ""
        sFirma = ""
        sPlz = ""
        sOrt = ""
        sPostfach = ""
        sTelefax = ""
        sInternet = ""
        sEMail = ""
        sTelefon = ""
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
    ''' <summary>
    ''' Runs the stored procedure on its own connection. If opening or filling throws, the exception
    ''' is caught and the table is returned as filled so far, possibly empty.
    ''' </summary>
    Public Function Get_Aktive_Personen() As DataTable
        Dim Tablle As New DataTable
        Dim dbconn As New SqlConnection
        Dim dbAdapter As New SqlDataAdapter("", dbconn)
        Dim dbCommand As SqlCommand
        Tablle.Rows.Clear()
        dbCommand = New SqlCommand
        dbCommand.CommandText = "sp_get_Aktive_Personen"
        dbCommand.CommandType = CommandType.StoredProcedure
        dbCommand.Connection = dbconn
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
    ''' <summary>
    ''' Follows the same pattern as Get_Aktive_Personen for the functions lookup, whose ID and
    ''' Bezeichnung columns the form binds.
    ''' </summary>
    Public Function Get_Aktive_Funktionen() As DataTable
        Dim Tablle As New DataTable
        Dim dbconn As New SqlConnection
        Dim dbAdapter As New SqlDataAdapter("", dbconn)
        Dim dbCommand As SqlCommand
        Tablle.Rows.Clear()
        dbCommand = New SqlCommand
        dbCommand.CommandText = "sp_get_Aktive_Funktionen"
        dbCommand.CommandType = CommandType.StoredProcedure
        dbCommand.Connection = dbconn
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
