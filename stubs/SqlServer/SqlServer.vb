' Stand-in for Microsoft SQL Server, which these machines cannot have. It listens on 127.0.0.1 at
' the port given first on its command line and answers System.Data.SqlClient over TDS: pre-login
' without encryption, any login (it stands in for the sign-in too), and RPC calls of stored
' procedures. The scripts named after the port (the schema first) run on an in-memory SQLite
' database (Datenbank.vb).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module SqlServer
    Private ReadOnly m_Datenbank As New Datenbank
    Private ReadOnly m_Kollation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(ByVal args As String())
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        For i As Integer = 1 To args.Length - 1
            m_Datenbank.Skript_laden(File.ReadAllText(args(i)))
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SqlServer stand-in listening on 127.0.0.1:" & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Threading.Thread(Sub() Bedienen(client))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    Private Sub Bedienen(ByVal client As TcpClient)
        Using client
            Dim strom As NetworkStream = client.GetStream()
            Try
                Do
                    Dim typ As Byte
                    Dim daten As Byte() = Nachricht_lesen(strom, typ)
                    If daten Is Nothing Then Exit Do
                    Select Case typ
                        Case &H12 : Senden(strom, {0, 0, &HB, 0, 6, 1, 0, &H11, 0, 1, &HFF, &HF, 0, 7, &HD0, 0, 0, 2})
                        ' The login message is never read: every login gets the same successful
                        ' reply, whereas SQL Server checks the credentials and rejects a login it
                        ' cannot authenticate.
                        Case &H10 : Senden(strom, Login_Antwort())
                        Case &H3 : Senden(strom, Rpc_Antwort(daten))
                        ' Any other message type, such as a plain SQL batch, gets no reply here,
                        ' only a console line, while SQL Server answers it.
                        Case Else : Console.Error.WriteLine("TDS message type not supported: " & typ)
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' One message: the packets up to the one whose status has the end-of-message bit.
    ''' </summary>
    Private Function Nachricht_lesen(ByVal strom As Stream, ByRef typ As Byte) As Byte()
        Dim nachricht As New MemoryStream
        Do
            Dim kopf As Byte() = Lesen(strom, 8)
            If kopf Is Nothing Then Return Nothing
            typ = kopf(0)
            nachricht.Write(Lesen(strom, kopf(2) * 256 + kopf(3) - 8))
            If (kopf(1) And 1) <> 0 Then Return nachricht.ToArray()
        Loop
    End Function

    Private Function Lesen(ByVal strom As Stream, ByVal anzahl As Integer) As Byte()
        Dim puffer(anzahl - 1) As Byte
        Dim gelesen As Integer = 0
        While gelesen < anzahl
            Dim n As Integer = strom.Read(puffer, gelesen, anzahl - gelesen)
            If n = 0 Then Return Nothing
            gelesen += n
        End While
        Return puffer
    End Function

    Private Sub Senden(ByVal strom As Stream, ByVal daten As Byte())
        Dim nummer As Byte = 1
        Dim position As Integer = 0
        Do
            Dim laenge As Integer = Math.Min(4088, daten.Length - position)
            Dim letztes As Boolean = position + laenge = daten.Length
            strom.Write({4, If(letztes, CByte(1), CByte(0)), CByte((laenge + 8) >> 8), CByte((laenge + 8) And &HFF), 0, 0, nummer, 0})
            strom.Write(daten, position, laenge)
            position += laenge
            nummer = CByte((nummer + 1) Mod 256)
            If letztes Then Exit Do
        Loop
    End Sub

    Private Function Login_Antwort() As Byte()
        Dim w As New BinaryWriter(New MemoryStream)
        w.Write(New Byte() {&HE3, 8, 0, 7, 5})
        w.Write(m_Kollation)
        w.Write(CByte(0))
        Dim name As String = "SqlServer stand-in"
        w.Write(CByte(&HAD))
        w.Write(CUShort(1 + 4 + 1 + 2 * name.Length + 4))
        w.Write(New Byte() {1, &H74, 0, 0, 4})
        B_Varchar(w, name)
        w.Write(New Byte() {&HF, 0, 7, &HD0})
        Done(w, &HFD, 0, 0, 0)
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function

    ''' <summary>
    ''' Runs the called procedure: its result sets, then the status and the output values; a
    ''' failure becomes a server error.
    ''' </summary>
    Private Function Rpc_Antwort(ByVal daten As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(daten))
        r.ReadBytes(r.ReadInt32() - 4)
        Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadUInt16() * 2))
        name = name.Substring(name.LastIndexOf("."c) + 1).Trim("["c, "]"c)
        r.ReadUInt16()
        Dim werte As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim ausgaben As New List(Of String)
        Dim alle As New List(Of String)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim parameter As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            Dim status As Byte = r.ReadByte()
            werte(parameter) = Wert_lesen(r)
            alle.Add(parameter)
            If (status And 1) <> 0 Then ausgaben.Add(parameter)
        End While

        Dim w As New BinaryWriter(New MemoryStream)
        Try
            For Each e As Ergebnis In m_Datenbank.Aufrufen(name, werte)
                Ergebnis_schreiben(w, e)
            Next
            w.Write(CByte(&H79))
            w.Write(0)
            ' Every output value goes out through Int_schreiben as an integer, whatever the
            ' parameter's declared type; SQL Server returns each output parameter in its declared
            ' type.
            For Each parameter As String In ausgaben
                w.Write(CByte(&HAC))
                w.Write(CUShort(alle.IndexOf(parameter)))
                B_Varchar(w, parameter)
                w.Write(New Byte() {1, 0, 0, 0, 0, 0, 0, &H26, 4})
                Int_schreiben(w, werte(parameter))
            Next
            Done(w, &HFE, 0, &HE0, 0)
        Catch ex As Exception
            w = New BinaryWriter(New MemoryStream)
            Dim server As String = "127.0.0.1"
            w.Write(CByte(&HAA))
            w.Write(CUShort(4 + 1 + 1 + 2 + 2 * ex.Message.Length + 1 + 2 * server.Length + 1 + 2 * name.Length + 4))
            ' Every failure is reported under this one fixed error number, whatever its cause,
            ' whereas SQL Server gives each kind of error its own number.
            w.Write(50000)
            w.Write(New Byte() {1, 16})
            w.Write(CUShort(ex.Message.Length))
            w.Write(Encoding.Unicode.GetBytes(ex.Message))
            B_Varchar(w, server)
            B_Varchar(w, name)
            w.Write(1)
            w.Write(CByte(&H79))
            w.Write(-6)
            Done(w, &HFE, 2, &HE0, 0)
        End Try
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function

    ''' <summary>
    ''' A parameter value of the types the record classes send: Int, VarChar, Bit and DateTime.
    ''' </summary>
    Private Function Wert_lesen(ByVal r As BinaryReader) As Object
        Dim typ As Byte = r.ReadByte()
        Select Case typ
            Case &H26
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0 : Return Nothing
                    Case 1 : Return CInt(r.ReadByte())
                    Case 2 : Return CInt(r.ReadInt16())
                    Case 4 : Return r.ReadInt32()
                    Case Else : Return r.ReadInt64()
                End Select
            Case &HA7
                r.ReadUInt16()
                r.ReadBytes(5)
                Dim laenge As UShort = r.ReadUInt16()
                If laenge = &HFFFF Then Return Nothing
                Return Encoding.GetEncoding(1252).GetString(r.ReadBytes(laenge))
            Case &H68
                r.ReadByte()
                If r.ReadByte() = 0 Then Return Nothing
                Return r.ReadByte() <> 0
            Case &H6F
                r.ReadByte()
                If r.ReadByte() = 0 Then Return Nothing
                Dim tage As Integer = r.ReadInt32()
                Dim einheiten As UInteger = r.ReadUInt32()
                Return New DateTime(1900, 1, 1).AddDays(tage).AddMilliseconds(Math.Round(einheiten * 10.0 / 3.0))
            Case Else
                ' Only these four parameter types are read; a parameter of any other type ends
                ' with this exception, while SQL Server accepts every type it defines.
                Throw New NotSupportedException("TDS parameter type not supported: " & typ)
        End Select
    End Function

    Private Sub Ergebnis_schreiben(ByVal w As BinaryWriter, ByVal e As Ergebnis)
        w.Write(CByte(&H81))
        w.Write(CUShort(e.Namen.Count))
        For i As Integer = 0 To e.Namen.Count - 1
            w.Write(0)
            w.Write(CUShort(1))
            Select Case e.Typen(i)
                Case "int" : w.Write(New Byte() {&H26, 4})
                Case "bit" : w.Write(New Byte() {&H68, 1})
                Case "datetime" : w.Write(New Byte() {&H6F, 8})
                Case Else
                    w.Write(CByte(&HE7))
                    w.Write(CUShort(8000))
                    w.Write(m_Kollation)
            End Select
            B_Varchar(w, e.Namen(i))
        Next
        For Each zeile As Object() In e.Zeilen
            w.Write(CByte(&HD1))
            For i As Integer = 0 To zeile.Length - 1
                Dim v As Object = zeile(i)
                Select Case e.Typen(i)
                    Case "int" : Int_schreiben(w, v)
                    Case "bit"
                        If v Is Nothing Then
                            w.Write(CByte(0))
                        Else
                            w.Write(New Byte() {1, If(CBool(v), CByte(1), CByte(0))})
                        End If
                    Case "datetime"
                        If v Is Nothing Then
                            w.Write(CByte(0))
                        Else
                            Dim d As DateTime = CDate(v)
                            w.Write(CByte(8))
                            w.Write((d.Date - New DateTime(1900, 1, 1)).Days)
                            w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
                        End If
                    Case Else
                        If v Is Nothing Then
                            w.Write(&HFFFFUS)
                        Else
                            Dim bytes As Byte() = Encoding.Unicode.GetBytes(CStr(v))
                            w.Write(CUShort(bytes.Length))
                            w.Write(bytes)
                        End If
                End Select
            Next
        Next
        Done(w, &HFF, &H11, &HC1, e.Zeilen.Count)
    End Sub

    Private Sub Int_schreiben(ByVal w As BinaryWriter, ByVal v As Object)
        If v Is Nothing Then
            w.Write(CByte(0))
        Else
            w.Write(CByte(4))
            w.Write(CInt(v))
        End If
    End Sub

    Private Sub B_Varchar(ByVal w As BinaryWriter, ByVal s As String)
        w.Write(CByte(s.Length))
        w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Sub Done(ByVal w As BinaryWriter, ByVal token As Byte, ByVal status As UShort, ByVal befehl As UShort, ByVal zeilen As Long)
        w.Write(token)
        w.Write(status)
        w.Write(befehl)
        w.Write(zeilen)
    End Sub
End Module
