' Stand-in for SQL Server, which can't be had here. It listens on 127.0.0.1:1433 and speaks the part of TDS
' that Mono's System.Data.SqlClient uses (PRELOGIN without encryption, LOGIN7, SQL batches, RPC
' sp_executesql), and hands each statement to PostgreSQL through Npgsql (see TSql.vb).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Npgsql
Imports NpgsqlTypes

''' <summary>
''' Accepts TDS clients on loopback port 1433 and gives each connection its own background thread
''' and TdsSession. The session reads whole messages and answers prelogin, login, SQL batches,
''' sp_executesql RPCs and attention, handing statements to TSql for PostgreSQL to run. TSql.Setup
''' must finish before the listener starts, because each session's connection field reads the
''' ConnectionString that Setup sets.
''' </summary>
Module Program
    Sub Main(args As String())
        Dim server = If(Environment.GetEnvironmentVariable("PG_CONNECTION"),
                        "Host=127.0.0.1;Port=5432;Username=postgres;Password=postgres")
        TSql.Setup(server, args)
        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:1433")
        Do
            Dim client = listener.AcceptTcpClient()
            Dim session As New TdsSession(client)
            Dim worker As New Threading.Thread(AddressOf session.Serve) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub
End Module

''' <summary>One client connection: reads TDS messages and answers them.</summary>
Class TdsSession
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private Const PacketSize As Integer = 4096
    Private ReadOnly db As New NpgsqlConnection(TSql.ConnectionString)
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub New(client As TcpClient)
        Me.client = client
        stream = client.GetStream()
    End Sub

    Sub Serve()
        Try
            db.Open()
            Do
                Dim type As Byte
                Dim msg = ReadMessage(type)
                If msg Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Send(PreloginResponse())
                    ' Any login is accepted, since the LOGIN7 message is never read and user name
                    ' and password go unchecked, unlike SQL Server, which rejects bad credentials.
                    Case &H10 : Send(LoginResponse())
                    Case &H1
                        Dim start = BitConverter.ToInt32(msg, 0)
                        Send(Execute(Encoding.Unicode.GetString(msg, start, msg.Length - start), Nothing, False))
                    Case &H3 : Send(Rpc(msg))
                    Case &H6 : Send(Done(&HFD, &H20, 0))
                End Select
            Loop
        Catch ex As IOException
        Finally
            db.Dispose()
            client.Close()
        End Try
    End Sub

    Private Function ReadExact(n As Integer) As Byte()
        Dim buf(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim r = stream.Read(buf, got, n - got)
            If r = 0 Then Return Nothing
            got += r
        End While
        Return buf
    End Function

    ''' <summary>Joins the packets of one message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream
        Do
            Dim header = ReadExact(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim body = ReadExact(header(2) * 256 + header(3) - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return ms.ToArray()
        Loop
    End Function

    ''' <summary>Sends a tabular result, split into packets of the agreed size.</summary>
    Private Sub Send(data As Byte())
        Dim offset = 0
        Dim id = 1
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last = offset + n >= data.Length
            Dim size = n + 8
            Dim header As Byte() = {4, CByte(If(last, 1, 0)), CByte(size >> 8), CByte(size And 255), 0, 0, CByte(id And 255), 0}
            stream.Write(header, 0, 8)
            stream.Write(data, offset, n)
            offset += n
            id += 1
        Loop Until offset >= data.Length
    End Sub

    Private Shared Function PreloginResponse() As Byte()
        ' VERSION, ENCRYPTION (2: not supported), INSTOPT, MARS, then the terminator.
        Dim values As Byte()() = {New Byte() {15, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
        Dim tokens As Byte() = {0, 1, 2, 4}
        Dim ms As New MemoryStream
        Dim offset = tokens.Length * 5 + 1
        For i = 0 To tokens.Length - 1
            ms.Write({tokens(i), CByte(offset >> 8), CByte(offset And 255), 0, CByte(values(i).Length)}, 0, 5)
            offset += values(i).Length
        Next
        ms.WriteByte(&HFF)
        For Each v In values
            ms.Write(v, 0, v.Length)
        Next
        Return ms.ToArray()
    End Function

    Private Function LoginResponse() As Byte()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        EnvChange(w, 1, Unicode("calendar"), Unicode("master"))
        EnvChange(w, 4, Unicode(PacketSize.ToString()), Unicode(PacketSize.ToString()))
        EnvChange(w, 7, New Byte() {5}.Concat(Collation).ToArray(), {0})
        Dim name = Unicode("sqlserver stand-in")
        w.Write(CByte(&HAD))
        w.Write(CUShort(1 + 4 + name.Length + 4))
        w.Write(CByte(1))
        w.Write(New Byte() {&H74, 0, 0, &H4})
        w.Write(name)
        w.Write(New Byte() {15, 0, 0, 0})
        w.Write(Done(&HFD, 0, 0))
        Return ms.ToArray()
    End Function

    ''' <summary>A B_VARCHAR: its length in characters, then UTF-16.</summary>
    Private Shared Function Unicode(s As String) As Byte()
        Return New Byte() {CByte(s.Length)}.Concat(Encoding.Unicode.GetBytes(s)).ToArray()
    End Function

    Private Shared Sub EnvChange(w As BinaryWriter, type As Byte, newValue As Byte(), oldValue As Byte())
        w.Write(CByte(&HE3))
        w.Write(CUShort(1 + newValue.Length + oldValue.Length))
        w.Write(type)
        w.Write(newValue)
        w.Write(oldValue)
    End Sub

    Private Shared Function Done(token As Byte, status As Integer, count As Long) As Byte()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        w.Write(token)
        w.Write(CUShort(status))
        w.Write(CUShort(&HC1))
        w.Write(count)
        Return ms.ToArray()
    End Function

    ''' <summary>RPC: only sp_executesql, with its statement, its declarations and typed parameters.</summary>
    Private Function Rpc(msg As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(msg))
        r.ReadBytes(r.ReadInt32() - 4)
        Dim nameLength = r.ReadUInt16()
        ' The procedure's name or id is skipped unread, so every RPC is run as sp_executesql,
        ' whereas SQL Server runs the procedure it names.
        If nameLength = &HFFFF Then r.ReadUInt16() Else r.ReadBytes(nameLength * 2)
        r.ReadUInt16()
        Dim parameters As New List(Of NpgsqlParameter)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte()
            Dim type = r.ReadByte()
            Dim p As New NpgsqlParameter With {.ParameterName = name}
            Select Case type
                Case &HE7
                    Dim max = r.ReadUInt16()
                    r.ReadBytes(5)
                    p.NpgsqlDbType = NpgsqlDbType.Text
                    p.Value = If(max = &HFFFF, ReadPlp(r), ReadShortText(r))
                Case &H6F, &H26, &H68
                    r.ReadByte()
                    Dim data = r.ReadBytes(r.ReadByte())
                    If type = &H6F Then
                        p.NpgsqlDbType = NpgsqlDbType.Timestamp
                        If data.Length = 8 Then p.Value = New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(data, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(data, 4) * 10 / 3.0))
                    ElseIf type = &H68 Then
                        p.NpgsqlDbType = NpgsqlDbType.Boolean
                        If data.Length = 1 Then p.Value = data(0) <> 0
                    Else
                        p.NpgsqlDbType = NpgsqlDbType.Bigint
                        If data.Length = 8 Then p.Value = BitConverter.ToInt64(data, 0)
                        If data.Length = 4 Then p.Value = CLng(BitConverter.ToInt32(data, 0))
                    End If
                Case Else
                    Return Failure("The stand-in does not take parameters of TDS type " & type)
            End Select
            If p.Value Is Nothing Then p.Value = DBNull.Value
            parameters.Add(p)
        End While
        ' The first two are the statement and the declarations of the others.
        Return Execute(CStr(parameters(0).Value), parameters.Skip(2).ToList(), True)
    End Function

    Private Shared Function ReadShortText(r As BinaryReader) As Object
        Dim n = r.ReadUInt16()
        If n = &HFFFF Then Return Nothing
        Return Encoding.Unicode.GetString(r.ReadBytes(n))
    End Function

    Private Shared Function ReadPlp(r As BinaryReader) As Object
        If r.ReadUInt64() = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim chunk = r.ReadUInt32()
            If chunk = 0 Then Exit Do
            ms.Write(r.ReadBytes(CInt(chunk)), 0, CInt(chunk))
        Loop
        Return Encoding.Unicode.GetString(ms.ToArray())
    End Function

    Private Function Execute(sql As String, parameters As List(Of NpgsqlParameter), inProc As Boolean) As Byte()
        Dim results As List(Of TSql.Result)
        Try
            results = TSql.Run(db, sql, parameters)
        Catch ex As Exception When TypeOf ex Is NpgsqlException OrElse TypeOf ex Is InvalidOperationException
            Console.WriteLine("error: " & ex.Message & " in: " & sql)
            Return Failure(ex.Message, inProc)
        End Try
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        Dim doneToken As Byte = If(inProc, &HFF, &HFD)
        For i = 0 To results.Count - 1
            Dim res = results(i)
            If res.Names IsNot Nothing Then WriteResultSet(w, res)
            Dim more = If(inProc OrElse i < results.Count - 1, 1, 0)
            w.Write(Done(doneToken, &H10 Or more, res.Count))
        Next
        If results.Count = 0 AndAlso Not inProc Then w.Write(Done(&HFD, 0, 0))
        If inProc Then
            w.Write(CByte(&H79))
            w.Write(0)
            w.Write(Done(&HFE, 0, 0))
        End If
        Return ms.ToArray()
    End Function

    ''' <summary>An ERROR token (class 16), which the client raises as a SqlException.</summary>
    Private Shared Function Failure(message As String, Optional inProc As Boolean = True) As Byte()
        Dim body As New MemoryStream
        Dim b As New BinaryWriter(body)
        b.Write(50000)
        b.Write(CByte(1))
        b.Write(CByte(16))
        b.Write(CUShort(message.Length))
        b.Write(Encoding.Unicode.GetBytes(message))
        b.Write(Unicode("sqlserver"))
        b.Write(CByte(0))
        b.Write(1)
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        w.Write(CByte(&HAA))
        w.Write(CUShort(body.Length))
        w.Write(body.ToArray())
        w.Write(Done(If(inProc, &HFE, &HFD), 2, 0))
        Return ms.ToArray()
    End Function

    ''' <summary>The TDS type and length that carry a column of this type: nvarchar(max) for any not listed.</summary>
    Private Shared Function TdsType(t As Type) As Byte()
        ' Short columns are sent as 4-byte ints, so the client reads Int32 where SQL Server's
        ' smallint would give Int16.
        If t Is GetType(Integer) OrElse t Is GetType(Short) Then Return {&H26, 4}
        If t Is GetType(Long) Then Return {&H26, 8}
        If t Is GetType(Boolean) Then Return {&H68, 1}
        ' Decimal columns are sent as 8-byte floats, so the client gets a Double where SQL
        ' Server's decimal type gives a Decimal.
        If t Is GetType(Double) OrElse t Is GetType(Decimal) OrElse t Is GetType(Single) Then Return {&H6D, 8}
        If t Is GetType(DateTime) Then Return {&H6F, 8}
        Return {&HE7, &HFF, &HFF}
    End Function

    ''' <summary>COLMETADATA, then a ROW token for each row.</summary>
    Private Shared Sub WriteResultSet(w As BinaryWriter, res As TSql.Result)
        w.Write(CByte(&H81))
        w.Write(CUShort(res.Names.Count))
        Dim types = res.Types.Select(AddressOf TdsType).ToList()
        For i = 0 To res.Names.Count - 1
            w.Write(0)
            w.Write(CUShort(1))
            w.Write(types(i))
            If types(i)(0) = &HE7 Then w.Write(Collation)
            w.Write(Unicode(res.Names(i)))
        Next
        For Each row In res.Rows
            w.Write(CByte(&HD1))
            For i = 0 To row.Length - 1
                Dim v = row(i)
                Dim type = types(i)(0)
                If type = &HE7 Then
                    If IsDBNull(v) Then
                        w.Write(&HFFFFFFFFFFFFFFFFUL)
                        Continue For
                    End If
                    Dim data = Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
                    w.Write(CULng(data.Length))
                    If data.Length > 0 Then w.Write(data.Length) : w.Write(data)
                    w.Write(0)
                ElseIf IsDBNull(v) Then
                    w.Write(CByte(0))
                Else
                    w.Write(types(i)(1))
                    If type = &H68 Then
                        w.Write(CBool(v))
                    ElseIf type = &H6D Then
                        w.Write(CDbl(v))
                    ElseIf type = &H6F Then
                        Dim d = CDate(v)
                        w.Write((d.Date - New DateTime(1900, 1, 1)).Days)
                        w.Write(CUInt(Math.Round((d - d.Date).TotalMilliseconds * 0.3)))
                    ElseIf types(i)(1) = 8 Then
                        w.Write(CLng(v))
                    Else
                        w.Write(CInt(v))
                    End If
                End If
            Next
        Next
    End Sub
End Class
