' Stands in for SQL Server on the network: a listener on 127.0.0.1 speaking the part of TDS 7.4 that System.Data.SqlClient uses, handing the SQL to SqliteStore.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Program
    ' Usage: SqlServerStandIn.exe <port> <dbfile> <schema.sql>, or SQLSTANDIN_PORT, SQLSTANDIN_DB, SQLSTANDIN_SCHEMA.
    Sub Main(ByVal args As String())
        Dim port As String = If(args.Length > 0, args(0), Environment.GetEnvironmentVariable("SQLSTANDIN_PORT"))
        Dim dbFile As String = If(args.Length > 1, args(1), Environment.GetEnvironmentVariable("SQLSTANDIN_DB"))
        Dim schemaFile As String = If(args.Length > 2, args(2), Environment.GetEnvironmentVariable("SQLSTANDIN_SCHEMA"))
        Dim store As New SqliteStore(dbFile, schemaFile)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(port))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Do
            Dim session As New TdsSession(listener.AcceptTcpClient(), store)
            Dim t As New Thread(AddressOf session.Run)
            t.IsBackground = True
            t.Start()
        Loop
    End Sub
End Module

''' <summary>One client connection: reads request messages, answers with token streams.</summary>
Friend Class TdsSession
    Private ReadOnly client As TcpClient
    Private ReadOnly net As NetworkStream
    Private ReadOnly store As SqliteStore
    Private packetSize As Integer = 4096
    Private packetId As Integer
    ' SET FMTONLY and SET NO_BROWSETABLE of this connection.
    Public FmtOnly As Boolean
    Public Browse As Boolean

    Public Sub New(ByVal client As TcpClient, ByVal store As SqliteStore)
        Me.client = client
        Me.net = client.GetStream()
        Me.store = store
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Integer
                Dim msg As Byte() = ReadMessage(type)
                If msg Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Send(PreloginReply())
                    Case &H10 : Login(msg)
                    Case &H1 : Send(Batch(msg))
                    Case &H3 : Send(Rpc(msg))
                    Case &H6
                        Dim w As New TdsWriter
                        w.Done(&HFD, &H20, 0, 0)
                        Send(w)
                    Case Else : Exit Do
                End Select
            Loop
        Catch ex As Exception
            Console.Error.WriteLine("connection dropped: " & ex.Message)
        End Try
        client.Close()
    End Sub

    ' A message is one or more packets; the last has status bit 1 (end of message).
    Private Function ReadMessage(ByRef type As Integer) As Byte()
        Dim msg As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(header) Then Return Nothing
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(body) Then Return Nothing
            msg.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return msg.ToArray()
    End Function

    Private Function ReadFully(ByVal buf As Byte()) As Boolean
        Dim got As Integer = 0
        While got < buf.Length
            Dim n As Integer = net.Read(buf, got, buf.Length - got)
            If n <= 0 Then Return False
            got += n
        End While
        Return True
    End Function

    ' Cuts the token stream into packets and writes them at once.
    Private Sub Send(ByVal w As TdsWriter)
        Dim data As Byte() = w.Buf.ToArray()
        Dim out As New MemoryStream
        Dim pos As Integer = 0
        Do
            Dim n As Integer = Math.Min(packetSize - 8, data.Length - pos)
            packetId = (packetId + 1) And &HFF
            out.Write(New Byte() {4, If(pos + n >= data.Length, 1, 0), (n + 8) >> 8, (n + 8) And &HFF, 0, 0, packetId, 0}, 0, 8)
            out.Write(data, pos, n)
            pos += n
        Loop Until pos >= data.Length
        net.Write(out.GetBuffer(), 0, CInt(out.Length))
    End Sub

    ' Options VERSION, ENCRYPTION (2 = not supported), INSTOPT, MARS; offsets and lengths big-endian.
    Private Function PreloginReply() As TdsWriter
        Dim w As New TdsWriter
        ' The reply is fixed and ignores the client's PRELOGIN options; it always reports
        ' encryption as not supported, so a client that requires encryption cannot connect,
        ' whereas SQL Server negotiates TLS.
        Dim options As Integer()() = {New Integer() {0, 6}, New Integer() {1, 1}, New Integer() {2, 1}, New Integer() {4, 1}}
        Dim offset As Integer = options.Length * 5 + 1
        For Each o As Integer() In options
            w.Raw(New Byte() {o(0), offset >> 8, offset And &HFF, 0, o(1)})
            offset += o(1)
        Next
        w.U8(&HFF)
        w.Raw(New Byte() {12, 0, 0, 0, 0, 0, 2, 0, 0})
        Return w
    End Function

    Private Sub Login(ByVal msg As Byte())
        ' No user name or password is read, so every login succeeds, and the requested database is
        ' echoed back unchecked, unlike SQL Server, which rejects bad credentials or a database
        ' that cannot be opened.
        Dim size As Integer = BitConverter.ToInt32(msg, 8)
        Dim database As String = Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, 68), BitConverter.ToUInt16(msg, 70) * 2)
        ' An empty database name becomes master here, where SQL Server would use the login's
        ' default database.
        If database = "" Then database = "master"
        If size < 512 OrElse size > 32767 Then size = 4096
        Dim w As New TdsWriter
        Dim t As New TdsWriter
        t.U8(1) : t.BVarChar(database) : t.BVarChar("master")
        w.Token(&HE3, t)
        t = New TdsWriter
        t.U8(7) : t.U8(5) : t.Raw(TdsWriter.Collation) : t.U8(0)
        w.Token(&HE3, t)
        t = New TdsWriter
        t.U8(1) : t.Raw(New Byte() {&H74, 0, 0, 4}) : t.BVarChar("SQL Server stand-in") : t.Raw(New Byte() {12, 0, 0, 1})
        w.Token(&HAD, t)
        t = New TdsWriter
        t.U8(4) : t.BVarChar(size.ToString()) : t.BVarChar(packetSize.ToString())
        w.Token(&HE3, t)
        w.Done(&HFD, 0, 0, 0)
        Send(w)
        packetSize = size
    End Sub

    ' SQL batch: ALL_HEADERS, then the text.
    Private Function Batch(ByVal msg As Byte()) As TdsWriter
        Dim start As Integer = BitConverter.ToInt32(msg, 0)
        Dim w As New TdsWriter
        Dim ok As Boolean = store.Run(Encoding.Unicode.GetString(msg, start, msg.Length - start), Nothing, Me, w, &HFD)
        w.Done(&HFD, If(ok, 0, 2), 0, 0)
        Return w
    End Function

    ' RPC: ALL_HEADERS, procedure (id 10 is sp_executesql), option flags, then the parameters.
    Private Function Rpc(ByVal msg As Byte()) As TdsWriter
        Dim r As New TdsReader(msg, BitConverter.ToInt32(msg, 0))
        Dim nameLen As Integer = r.U16()
        Dim proc As String = If(nameLen = &HFFFF, CStr(r.U16()), r.Str(nameLen))
        r.U16()
        Dim values As New List(Of Object)
        Dim params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        While r.Pos < msg.Length
            Dim name As String = r.Str(r.U8())
            r.U8()
            Dim value As Object = ReadParam(r)
            If values.Count >= 2 Then params(name) = value
            values.Add(value)
        End While
        Dim w As New TdsWriter
        Dim ok As Boolean = False
        ' Only sp_executesql is carried out; any other procedure, including sp_prepare and
        ' sp_execute, gets the error below, and the return status is always 0.
        If proc = "10" OrElse proc.ToLowerInvariant() = "sp_executesql" Then
            ok = store.Run(CStr(values(0)), params, Me, w, &HFF)
        Else
            w.ErrorToken("Could not find stored procedure '" & proc & "'.")
        End If
        w.U8(&H79) : w.I32(0)
        w.Done(&HFE, If(ok, 0, 2), &HE0, 0)
        Return w
    End Function

    ' TYPE_INFO and value of one parameter, as the value SQLite binds (datetime as SqliteStore's text form).
    Private Function ReadParam(ByVal r As TdsReader) As Object
        Dim type As Integer = r.U8()
        Dim b As Byte()
        Select Case type
            Case &H26, &H68, &H6D, &H6F, &H2A ' INTN, BITN, FLTN, DATETIMN, DATETIME2N (scale)
                Dim scale As Integer = r.U8()
                Dim n As Integer = r.U8()
                If n = 0 Then Return DBNull.Value
                b = r.Bytes(n)
                Select Case type
                    Case &H26 : Return If(n = 8, BitConverter.ToInt64(b, 0), If(n = 4, BitConverter.ToInt32(b, 0), If(n = 2, BitConverter.ToInt16(b, 0), b(0))))
                    Case &H68 : Return CLng(b(0))
                    Case &H6D : Return If(n = 8, BitConverter.ToDouble(b, 0), BitConverter.ToSingle(b, 0))
                    Case &H6F : Return SqliteStore.DateText(BitConverter.ToInt32(b, 0), BitConverter.ToUInt32(b, 4))
                    Case Else
                        Dim time As Long = 0
                        For i As Integer = n - 4 To 0 Step -1
                            time = time * 256 + b(i)
                        Next
                        Dim d As DateTime = New DateTime(1, 1, 1).AddDays(b(n - 3) + b(n - 2) * 256 + b(n - 1) * 65536).AddTicks(time * CLng(10 ^ (7 - scale)))
                        Return SqliteStore.DateText(d)
                End Select
            Case &HE7, &HEF, &HA5, &HAD ' NVARCHAR, NCHAR, BIGVARBINARY, BIGBINARY
                Dim max As Integer = r.U16()
                Dim binary As Boolean = type = &HA5 OrElse type = &HAD
                If Not binary Then r.Bytes(5)
                If max = &HFFFF Then
                    b = r.Plp()
                Else
                    Dim n As Integer = r.U16()
                    b = If(n = &HFFFF, Nothing, r.Bytes(n))
                End If
                If b Is Nothing Then Return DBNull.Value
                If binary Then Return b
                Return Encoding.Unicode.GetString(b)
            Case &H63 ' NTEXT (long statement text)
                r.I32()
                r.Bytes(5)
                Dim n As Integer = r.I32()
                If n < 0 Then Return DBNull.Value
                Return Encoding.Unicode.GetString(r.Bytes(n))
        End Select
        ' Types without a case here, such as decimal, uniqueidentifier or date, throw, which ends
        ' Run and closes the connection, where SQL Server accepts them.
        Throw New NotSupportedException("parameter type 0x" & Hex(type))
    End Function
End Class

Friend Class TdsReader
    Public ReadOnly Data As Byte()
    Public Pos As Integer

    Public Sub New(ByVal data As Byte(), ByVal pos As Integer)
        Me.Data = data
        Me.Pos = pos
    End Sub

    Public Function U8() As Integer
        Pos += 1
        Return Data(Pos - 1)
    End Function

    Public Function U16() As Integer
        Pos += 2
        Return BitConverter.ToUInt16(Data, Pos - 2)
    End Function

    Public Function I32() As Integer
        Pos += 4
        Return BitConverter.ToInt32(Data, Pos - 4)
    End Function

    Public Function Bytes(ByVal n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(Data, Pos, b, 0, n)
        Pos += n
        Return b
    End Function

    Public Function Str(ByVal chars As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(chars * 2))
    End Function

    ' Partially length-prefixed value: total length (all ones for NULL), then chunks up to a zero-length one.
    Public Function Plp() As Byte()
        Pos += 8
        If BitConverter.ToInt64(Data, Pos - 8) = -1 Then Return Nothing
        Dim m As New MemoryStream
        Do
            Dim n As Integer = I32()
            If n = 0 Then Exit Do
            m.Write(Data, Pos, n)
            Pos += n
        Loop
        Return m.ToArray()
    End Function
End Class

Friend Class TdsWriter
    ' SQL_Latin1_General_CP1_CI_AS
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Public ReadOnly Buf As New MemoryStream

    Public Sub U8(ByVal v As Integer)
        Buf.WriteByte(CByte(v And &HFF))
    End Sub

    Public Sub U16(ByVal v As Integer)
        Raw(BitConverter.GetBytes(CUShort(v And &HFFFF)))
    End Sub

    Public Sub I32(ByVal v As Long)
        Raw(BitConverter.GetBytes(CUInt(v And &HFFFFFFFFL)))
    End Sub

    Public Sub I64(ByVal v As Long)
        Raw(BitConverter.GetBytes(v))
    End Sub

    Public Sub Raw(ByVal b As Byte())
        Buf.Write(b, 0, b.Length)
    End Sub

    Public Sub BVarChar(ByVal s As String)
        U8(s.Length)
        Raw(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub UsVarChar(ByVal s As String)
        U16(s.Length)
        Raw(Encoding.Unicode.GetBytes(s))
    End Sub

    ' A token whose body is prefixed by its USHORT length.
    Public Sub Token(ByVal type As Integer, ByVal body As TdsWriter)
        U8(type)
        U16(CInt(body.Buf.Length))
        Raw(body.Buf.ToArray())
    End Sub

    ' DONE (&HFD), DONEPROC (&HFE) or DONEINPROC (&HFF); status 1 more, 2 error, &H10 count valid, &H20 attention.
    Public Sub Done(ByVal type As Integer, ByVal status As Integer, ByVal curCmd As Integer, ByVal count As Long)
        U8(type)
        U16(status)
        U16(curCmd)
        I64(count)
    End Sub

    Public Sub ErrorToken(ByVal message As String)
        Dim t As New TdsWriter
        t.I32(50000) : t.U8(1) : t.U8(16)
        t.UsVarChar(message)
        t.BVarChar("SqlServerStandIn")
        t.BVarChar("")
        t.I32(1)
        Token(&HAA, t)
    End Sub
End Class
