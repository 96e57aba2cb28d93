' Stand-in for Microsoft SQL Server, which can't be had here. It speaks just the part of TDS that
' Mono's System.Data.SqlClient uses here (PRELOGIN, LOGIN7, SQL batch) and runs each batch on
' SQLite through Mono.Data.Sqlite.
' Usage: mono SqlServer.exe <database file> [<schema file> [<port>]]
' The schema file is run when the database file is new; the port is 1433 when none is given.
Module SqlServer
    Private Db As SqliteConnection
    Private ReadOnly DbLock As New Object
    ' SQL_Latin1_General_CP1_CI_AS
    Private ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}
    Private Const PacketSize As Integer = 4096

    Sub Main(ByVal args() As String)
        Dim isNew As Boolean = Not File.Exists(args(0))
        SqliteFunction.RegisterFunction(GetType(IgnoreCase))
        Db = New SqliteConnection("Data Source=" & args(0))
        Db.Open()
        If isNew AndAlso args.Length > 1 Then
            Using cmd As New SqliteCommand(File.ReadAllText(args(1)), Db)
                cmd.ExecuteNonQuery()
            End Using
        End If
        Dim port As Integer = 1433
        If args.Length > 2 Then port = CInt(args(2))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & port & ", database " & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Thread(Sub() Serve(client))
            session.IsBackground = True
            session.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Dim stream As NetworkStream = client.GetStream()
            Dim type As Byte
            Dim message() As Byte = ReadMessage(stream, type)
            Do Until message Is Nothing
                Select Case type
                    Case &H12
                        Send(stream, PreLoginResponse())
                    Case &H10
                        ' The LOGIN7 message is never read, so any user name, password and
                        ' requested database are accepted and master is always announced, unlike
                        ' SQL Server, which checks the login.
                        Send(stream, LoginResponse())
                    Case &H1
                        Send(stream, RunBatch(message))
                    Case &H6
                        Send(stream, DoneToken(&H20, 0))
                    Case Else
                        ' Other message types, such as the RPC requests that SqlClient sends for
                        ' commands with parameters, end the session here, where SQL Server would
                        ' run them.
                        Exit Do
                End Select
                message = ReadMessage(stream, type)
            Loop
        Catch ex As Exception
            ' A client that goes away, or a message that can't be read, ends only its own session.
        Finally
            client.Close()
        End Try
    End Sub

    ' Reads one client message, joining its packets; Nothing when the client has gone.
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header) Then Return Nothing
            type = header(0)
            Dim body((header(2) * 256 + header(3)) - 9) As Byte
            If Not ReadFully(stream, body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal stream As Stream, ByVal buffer() As Byte) As Boolean
        Dim done As Integer = 0
        While done < buffer.Length
            Dim count As Integer = stream.Read(buffer, done, buffer.Length - done)
            If count = 0 Then Return False
            done += count
        End While
        Return True
    End Function

    ' Sends a tabular result, split into packets of PacketSize bytes.
    Private Sub Send(ByVal stream As Stream, ByVal data() As Byte)
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last As Boolean = offset + size = data.Length
            Dim packet(size + 7) As Byte
            packet(0) = &H4
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((size + 8) \ 256)
            packet(3) = CByte((size + 8) Mod 256)
            packet(6) = packetId
            Array.Copy(data, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
            packetId = CByte((packetId + 1) Mod 256)
            If last Then Exit Do
        Loop
    End Sub

    Private Function PreLoginResponse() As Byte()
        ' VERSION, ENCRYPTION (NOT_SUP), INSTOPT, MARS (off), then the terminator and the data.
        Return New Byte() {
            0, 0, 21, 0, 6,
            1, 0, 27, 0, 1,
            2, 0, 28, 0, 1,
            4, 0, 29, 0, 1,
            &HFF,
            11, 0, 0, 0, 0, 0,
            2,
            0,
            0}
    End Function

    Private Function LoginResponse() As Byte()
        Dim tokens As New MemoryStream
        Dim w As New BinaryWriter(tokens)
        EnvChange(w, 1, BVarChar("master"), BVarChar("master"))
        EnvChange(w, 7, Prefixed(Collation), Prefixed(New Byte() {}))
        EnvChange(w, 4, BVarChar(CStr(PacketSize)), BVarChar(CStr(PacketSize)))
        Dim ack As New MemoryStream
        ack.WriteByte(1)
        ack.Write(New Byte() {&H74, 0, 0, 4}, 0, 4)
        Dim name() As Byte = BVarChar("SQL Server stand-in")
        ack.Write(name, 0, name.Length)
        ack.Write(New Byte() {11, 0, 0, 0}, 0, 4)
        w.Write(CByte(&HAD))
        w.Write(CShort(ack.Length))
        w.Write(ack.ToArray())
        w.Write(DoneToken(0, 0))
        Return tokens.ToArray()
    End Function

    ' Runs the batch text (after ALL_HEADERS) as it is and answers each result set, then DONE.
    Private Function RunBatch(ByVal message() As Byte) As Byte()
        Dim skip As Integer = BitConverter.ToInt32(message, 0)
        ' The batch text goes to SQLite as it is, so only SQL that SQLite understands will run,
        ' whereas SQL Server parses it as T-SQL.
        Dim sql As String = Encoding.Unicode.GetString(message, skip, message.Length - skip)
        Dim tokens As New MemoryStream
        Dim w As New BinaryWriter(tokens)
        ' All sessions share one connection under this lock, so batches from different clients run
        ' one at a time rather than side by side as on SQL Server.
        SyncLock DbLock
            Try
                Using cmd As New SqliteCommand(sql, Db)
                    Using reader As SqliteDataReader = cmd.ExecuteReader()
                        Do
                            If reader.FieldCount > 0 Then w.Write(ResultSet(reader))
                        Loop While reader.NextResult()
                        If reader.RecordsAffected >= 0 Then
                            w.Write(DoneToken(&H10, reader.RecordsAffected))
                        Else
                            w.Write(DoneToken(0, 0))
                        End If
                    End Using
                End Using
            Catch ex As Exception
                ' Every failure is reported with SQLite's message and a fixed error number 50000,
                ' state 1 and class 16, not the specific number SQL Server would give.
                w.Write(ErrorToken(ex.Message))
                w.Write(DoneToken(&H2, 0))
            End Try
        End SyncLock
        Return tokens.ToArray()
    End Function

    ' COLMETADATA, one ROW a row and DONE (more to come) with the row count. Integer columns go
    ' as INT, the others as NVARCHAR.
    Private Function ResultSet(ByVal reader As SqliteDataReader) As Byte()
        Dim tokens As New MemoryStream
        Dim w As New BinaryWriter(tokens)
        Dim isInt(reader.FieldCount - 1) As Boolean
        w.Write(CByte(&H81))
        w.Write(CShort(reader.FieldCount))
        For i As Integer = 0 To reader.FieldCount - 1
            ' Only integer columns keep a numeric type, while real, blob and all other values go
            ' out as NVARCHAR text, where SQL Server would send each in its own type.
            isInt(i) = reader.GetFieldType(i) Is GetType(Integer) OrElse reader.GetFieldType(i) Is GetType(Long)
            w.Write(0)
            w.Write(CShort(1))
            If isInt(i) Then
                w.Write(New Byte() {&H26, 4})
            Else
                w.Write(CByte(&HE7))
                w.Write(CShort(8000))
                w.Write(Collation)
            End If
            w.Write(BVarChar(reader.GetName(i)))
        Next
        Dim count As Long = 0
        While reader.Read()
            w.Write(CByte(&HD1))
            For i As Integer = 0 To reader.FieldCount - 1
                Dim value As Object = reader.GetValue(i)
                If isInt(i) Then
                    If IsDBNull(value) Then
                        w.Write(CByte(0))
                    Else
                        w.Write(CByte(4))
                        w.Write(Convert.ToInt32(value))
                    End If
                ElseIf IsDBNull(value) Then
                    w.Write(UShort.MaxValue)
                Else
                    Dim text() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                    w.Write(CUShort(text.Length))
                    w.Write(text)
                End If
            Next
            count += 1
        End While
        w.Write(DoneToken(&H11, count))
        Return tokens.ToArray()
    End Function

    Private Function DoneToken(ByVal status As Short, ByVal count As Long) As Byte()
        Dim token As New MemoryStream
        Dim w As New BinaryWriter(token)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(CShort(0))
        w.Write(count)
        Return token.ToArray()
    End Function

    Private Function ErrorToken(ByVal text As String) As Byte()
        Dim body As New MemoryStream
        Dim w As New BinaryWriter(body)
        w.Write(50000)
        w.Write(CByte(1))
        w.Write(CByte(16))
        w.Write(CShort(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
        w.Write(BVarChar("SqlServer"))
        w.Write(BVarChar(""))
        w.Write(1)
        Dim token As New MemoryStream
        token.WriteByte(&HAA)
        token.Write(BitConverter.GetBytes(CShort(body.Length)), 0, 2)
        body.WriteTo(token)
        Return token.ToArray()
    End Function

    Private Sub EnvChange(ByVal w As BinaryWriter, ByVal type As Byte, ByVal newValue() As Byte, ByVal oldValue() As Byte)
        w.Write(CByte(&HE3))
        w.Write(CShort(1 + newValue.Length + oldValue.Length))
        w.Write(type)
        w.Write(newValue)
        w.Write(oldValue)
    End Sub

    ' A text preceded by its length in characters, as TDS's B_VARCHAR.
    Private Function BVarChar(ByVal text As String) As Byte()
        Dim data() As Byte = Encoding.Unicode.GetBytes(text)
        data = Prefixed(data)
        data(0) = CByte(text.Length)
        Return data
    End Function

    ' Bytes preceded by their count, as TDS's B_VARBYTE.
    Private Function Prefixed(ByVal data() As Byte) As Byte()
        Dim result(data.Length) As Byte
        result(0) = CByte(data.Length)
        data.CopyTo(result, 1)
        Return result
    End Function
End Module

' Text compares ignoring case, as the announced collation SQL_Latin1_General_CP1_CI_AS does.
<SqliteFunction(Name:="BINARY", FuncType:=FunctionType.Collation)>
Public Class IgnoreCase
    Inherits SqliteFunction

    Public Overrides Function Compare(ByVal x As String, ByVal y As String) As Integer
        Return String.Compare(x, y, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
