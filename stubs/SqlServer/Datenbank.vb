Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

''' <summary>
''' A result set: column names, their types (int, nvarchar, bit, datetime) and the rows.
''' </summary>
Public Class Ergebnis
    Public Namen As New List(Of String)
    Public Typen As New List(Of String)
    Public Zeilen As New List(Of Object())
End Class

''' <summary>
''' The in-memory SQLite database of the stand-in. The scripts' CREATE TABLE and INSERT statements
''' run at once; a CREATE PROCEDURE body is kept and runs when the procedure is called. Of T-SQL
''' beyond SQLite it handles GO, SET NOCOUNT ON, SELECT @var = ... and @@ERROR.
''' </summary>
Public Class Datenbank
    Private ReadOnly m_Verbindung As New SqliteConnection("Data Source=:memory:")
    Private ReadOnly m_Rumpf As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly m_Parameter As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        m_Verbindung.Open()
    End Sub

    Public Sub Skript_laden(ByVal text As String)
        For Each batch As String In Regex.Split(text, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            batch = Regex.Replace(batch, "--[^\n]*", "")
            Dim m As Match = Regex.Match(batch, "^\s*CREATE\s+PROC(?:EDURE)?\s+(?:dbo\.)?\[?(\w+)\]?(.*?)\bAS\b(.*)$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            If m.Success Then
                m_Rumpf(m.Groups(1).Value) = m.Groups(3).Value
                m_Parameter(m.Groups(1).Value) = (From p As Match In Regex.Matches(m.Groups(2).Value, "@\w+") Select p.Value).ToList()
            Else
                For Each anweisung As String In Anweisungen(batch)
                    Abfragen(anweisung, New Dictionary(Of String, Object))
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs a procedure with the sent values, bound by name; declared parameters that were not
    ''' sent are NULL. The output values are left in werte. Calls run one at a time.
    ''' </summary>
    Public Function Aufrufen(ByVal name As String, ByVal werte As Dictionary(Of String, Object)) As List(Of Ergebnis)
        Dim ergebnisse As New List(Of Ergebnis)
        SyncLock m_Verbindung
            If Not m_Rumpf.ContainsKey(name) Then Throw New Exception("Could not find stored procedure '" & name & "'.")
            For Each p As String In m_Parameter(name)
                If Not werte.ContainsKey(p) Then werte(p) = Nothing
            Next
            For Each anweisung As String In Anweisungen(m_Rumpf(name))
                ' A statement that fails ends the call with a server error, so @@ERROR after it is 0.
                anweisung = Regex.Replace(anweisung, "@@ERROR", "0", RegexOptions.IgnoreCase)
                If Regex.IsMatch(anweisung, "^SET\s+NOCOUNT\s", RegexOptions.IgnoreCase) Then Continue For
                Dim m As Match = Regex.Match(anweisung, "^SELECT\s+(@\w+)\s*=\s*(.*)$", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                If m.Success Then
                    Dim e As Ergebnis = Abfragen("SELECT " & m.Groups(2).Value, werte)
                    If e.Zeilen.Count > 0 Then werte(m.Groups(1).Value) = e.Zeilen(0)(0)
                Else
                    Dim e As Ergebnis = Abfragen(anweisung, werte)
                    If e.Namen.Count > 0 Then ergebnisse.Add(e)
                End If
            Next
        End SyncLock
        Return ergebnisse
    End Function

    Private Shared Function Anweisungen(ByVal text As String) As List(Of String)
        Dim liste As New List(Of String)
        Dim teil As New Text.StringBuilder
        Dim inText As Boolean = False
        For Each c As Char In text
            If c = "'"c Then inText = Not inText
            If c = ";"c And Not inText Then
                liste.Add(teil.ToString.Trim)
                teil.Clear()
            Else
                teil.Append(c)
            End If
        Next
        liste.Add(teil.ToString.Trim)
        Return liste.Where(Function(s) s <> "").ToList()
    End Function

    Private Function Abfragen(ByVal sql As String, ByVal werte As Dictionary(Of String, Object)) As Ergebnis
        Dim e As New Ergebnis
        Using cmd As SqliteCommand = m_Verbindung.CreateCommand()
            cmd.CommandText = sql
            For Each w As KeyValuePair(Of String, Object) In werte
                Dim v As Object = w.Value
                If v Is Nothing Then
                    v = DBNull.Value
                ElseIf TypeOf v Is Boolean Then
                    v = If(CBool(v), 1, 0)
                ElseIf TypeOf v Is DateTime Then
                    v = CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                End If
                cmd.Parameters.AddWithValue(w.Key, v)
            Next
            Using r As SqliteDataReader = cmd.ExecuteReader()
                For i As Integer = 0 To r.FieldCount - 1
                    e.Namen.Add(r.GetName(i))
                    e.Typen.Add(Typ(r.GetDataTypeName(i)))
                Next
                While r.Read()
                    Dim zeile(r.FieldCount - 1) As Object
                    For i As Integer = 0 To r.FieldCount - 1
                        zeile(i) = Wert(r.GetValue(i), e.Typen(i))
                    Next
                    e.Zeilen.Add(zeile)
                End While
            End Using
        End Using
        Return e
    End Function

    ''' <summary>
    ''' The column's type from its declared type; a computed integer column is int.
    ''' </summary>
    Private Shared Function Typ(ByVal deklariert As String) As String
        deklariert = deklariert.ToLowerInvariant()
        If deklariert.StartsWith("int") Then Return "int"
        If deklariert = "bit" Then Return "bit"
        If deklariert = "datetime" Then Return "datetime"
        Return "nvarchar"
    End Function

    Private Shared Function Wert(ByVal v As Object, ByVal typ As String) As Object
        If v Is DBNull.Value Then Return Nothing
        Select Case typ
            Case "int" : Return CInt(v)
            Case "bit" : Return CLng(v) <> 0
            Case "datetime" : Return DateTime.Parse(CStr(v), CultureInfo.InvariantCulture)
            Case Else : Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Select
    End Function
End Class
