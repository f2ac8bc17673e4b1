' Stand-in for SQL Server: a TDS listener on 127.0.0.1 that hands each statement to PostgreSQL
' through Npgsql and sends the rows back as TDS tokens (per the public MS-TDS specification).
' "EXEC name @a, @b" becomes "SELECT * FROM name(@a, @b)"; any other text passes through.
' Usage: SqlServer <port> <PostgreSQL connection string>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql

Module Program

    Private Const PacketSize As Integer = 4096
    Private s_PostgreSql As String

    Sub Main(args As String())
        s_PostgreSql = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & args(0))
        While True
            Dim client = listener.AcceptTcpClient()
            Task.Run(Sub() Serve(client))
        End While
    End Sub

    Private Sub Serve(client As TcpClient)
        Using client
            Dim stream = client.GetStream()
            Dim connection As NpgsqlConnection = Nothing
            Try
                While True
                    Dim packetType As Byte
                    Dim message = ReadMessage(stream, packetType)
                    If message Is Nothing Then Exit While
                    Select Case packetType
                        Case &H12
                            Send(stream, PreLoginResponse())
                        Case &H10
                            ' Any LOGIN7 is accepted and opens a PostgreSQL connection, and the
                            ' user name and password are never read; SQL Server authenticates the
                            ' login and answers a bad one with an error.
                            connection = New NpgsqlConnection(s_PostgreSql)
                            connection.Open()
                            Send(stream, LoginResponse())
                        Case &H1
                            Dim reader As New BinaryReader(New MemoryStream(message), Encoding.Unicode)
                            SkipAllHeaders(reader)
                            Dim text = Encoding.Unicode.GetString(reader.ReadBytes(message.Length - CInt(reader.BaseStream.Position)))
                            ' ALL_HEADERS is skipped unread, so its transaction descriptor has no
                            ' effect, unlike SQL Server, which honours it.
                            Send(stream, Execute(connection, text, New List(Of NpgsqlParameter), False))
                        Case &H3
                            Send(stream, ExecuteRpc(connection, message))
                        Case &H6
                            ' Attention gets an acknowledging DONE but cancels nothing, because
                            ' each request has already finished before the next packet is read;
                            ' SQL Server cancels the running request.
                            Send(stream, DoneToken(&HFD, &H20, 0))
                        Case Else
                            ' Other packet types, such as transaction manager requests, get an
                            ' error reply, where SQL Server would process them.
                            Send(stream, ErrorResponse("Unsupported TDS packet type " & packetType, False))
                    End Select
                End While
            Catch ex As IOException
            Catch ex As SocketException
            Finally
                connection?.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>Reads packets up to the end of a message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(stream As Stream, ByRef packetType As Byte) As Byte()
        Dim message As New MemoryStream()
        While True
            Dim header = ReadExactly(stream, 8)
            If header Is Nothing Then Return Nothing
            packetType = header(0)
            Dim length = (CInt(header(2)) << 8) Or header(3)
            Dim body = ReadExactly(stream, length - 8)
            If body Is Nothing Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return message.ToArray()
        End While
        Return Nothing
    End Function

    Private Function ReadExactly(stream As Stream, count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim read = 0
        While read < count
            Dim n = stream.Read(buffer, read, count - read)
            If n = 0 Then Return Nothing
            read += n
        End While
        Return buffer
    End Function

    ''' <summary>Sends a tabular-result message in packets of the negotiated size.</summary>
    Private Sub Send(stream As Stream, payload As Byte())
        Dim offset = 0
        Dim packetId As Byte = 1
        Do
            ' Responses are always cut at 4096 bytes, whatever packet size the client asked for,
            ' while SQL Server negotiates the size.
            Dim chunk = Math.Min(PacketSize - 8, payload.Length - offset)
            Dim last = offset + chunk >= payload.Length
            Dim packet(chunk + 7) As Byte
            packet(0) = 4
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((chunk + 8) >> 8)
            packet(3) = CByte((chunk + 8) And &HFF)
            packet(6) = packetId
            Buffer.BlockCopy(payload, offset, packet, 8, chunk)
            stream.Write(packet, 0, packet.Length)
            offset += chunk
            packetId = CByte((packetId + 1) Mod 256)
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

    Private Function PreLoginResponse() As Byte()
        ' VERSION, ENCRYPTION (not supported, so no TLS), INSTOPT, MARS, terminator.
        Dim options = {(0, New Byte() {15, 0, 0, 0, 0, 0}), (1, New Byte() {2}), (2, New Byte() {0}), (4, New Byte() {0})}
        Dim result As New MemoryStream()
        Dim offset = options.Length * 5 + 1
        For Each item In options
            result.WriteByte(CByte(item.Item1))
            result.WriteByte(CByte(offset >> 8)) : result.WriteByte(CByte(offset And &HFF))
            result.WriteByte(0) : result.WriteByte(CByte(item.Item2.Length))
            offset += item.Item2.Length
        Next
        result.WriteByte(&HFF)
        For Each item In options
            result.Write(item.Item2, 0, item.Item2.Length)
        Next
        Return result.ToArray()
    End Function

    Private Function LoginResponse() As Byte()
        Dim result As New MemoryStream()
        Dim w As New BinaryWriter(result, Encoding.Unicode)
        ' The database is reported as "portal" whatever database the login named, unlike SQL
        ' Server, which switches to the requested one.
        EnvChange(w, 1, BVarChar("portal"), BVarChar("master"))
        EnvChange(w, 7, New Byte() {5, 9, 4, &HD0, 0, &H34}, New Byte() {0})
        EnvChange(w, 4, BVarChar(PacketSize.ToString()), BVarChar(PacketSize.ToString()))
        Dim program = BVarChar("SQL Server stand-in")
        w.Write(CByte(&HAD))
        w.Write(CUShort(1 + 4 + program.Length + 4))
        w.Write(CByte(1))
        w.Write(New Byte() {&H74, 0, 0, 4})
        w.Write(program)
        w.Write(New Byte() {15, 0, 0, 0})
        w.Write(DoneToken(&HFD, 0, 0))
        Return result.ToArray()
    End Function

    Private Sub EnvChange(w As BinaryWriter, type As Byte, newValue As Byte(), oldValue As Byte())
        w.Write(CByte(&HE3))
        w.Write(CUShort(1 + newValue.Length + oldValue.Length))
        w.Write(type)
        w.Write(newValue)
        w.Write(oldValue)
    End Sub

    Private Function BVarChar(text As String) As Byte()
        Return New Byte() {CByte(text.Length)}.Concat(Encoding.Unicode.GetBytes(text)).ToArray()
    End Function

    Private Function USVarChar(text As String) As Byte()
        Return BitConverter.GetBytes(CUShort(text.Length)).Concat(Encoding.Unicode.GetBytes(text)).ToArray()
    End Function

    Private Function DoneToken(token As Byte, status As UShort, rowCount As Long) As Byte()
        Dim result As New MemoryStream()
        Dim w As New BinaryWriter(result)
        w.Write(token)
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(rowCount)
        Return result.ToArray()
    End Function

    Private Sub SkipAllHeaders(reader As BinaryReader)
        Dim total = reader.ReadInt32()
        reader.BaseStream.Position = total
    End Sub

    ''' <summary>An RPC request: sp_executesql's statement, declarations and typed values.</summary>
    Private Function ExecuteRpc(connection As NpgsqlConnection, message As Byte()) As Byte()
        Dim reader As New BinaryReader(New MemoryStream(message), Encoding.Unicode)
        SkipAllHeaders(reader)
        Dim nameLength = reader.ReadUInt16()
        Dim procedure As String
        If nameLength = &HFFFF Then
            ' Of the well-known procedure IDs, only 10 (sp_executesql) is recognised and any other
            ' becomes "#", whereas SQL Server also serves IDs such as sp_prepare and sp_execute.
            procedure = If(reader.ReadUInt16() = 10, "sp_executesql", "#")
        Else
            procedure = Encoding.Unicode.GetString(reader.ReadBytes(nameLength * 2))
        End If
        reader.ReadUInt16()

        Dim values As New List(Of (Name As String, Value As Object))
        While reader.BaseStream.Position < message.Length
            Dim name = Encoding.Unicode.GetString(reader.ReadBytes(reader.ReadByte() * 2))
            ' Parameter status flags are discarded, so output parameters are never sent back,
            ' while SQL Server returns them as RETURNVALUE tokens.
            reader.ReadByte()
            values.Add((name, ReadValue(reader)))
        End While

        If procedure <> "sp_executesql" Then
            Dim names = String.Join(", ", values.Select(Function(v) v.Name))
            Return Execute(connection, "EXEC " & procedure & " " & names, ToParameters(values), True)
        End If
        Return Execute(connection, CStr(values(0).Value), ToParameters(values.Skip(2)), True)
    End Function

    Private Function ToParameters(values As IEnumerable(Of (Name As String, Value As Object))) As List(Of NpgsqlParameter)
        Return values.Select(Function(v) New NpgsqlParameter(v.Name.TrimStart("@"c), If(v.Value, DBNull.Value))).ToList()
    End Function

    ''' <summary>Reads a TYPE_INFO and the value after it, as a .NET value (Nothing for NULL).</summary>
    Private Function ReadValue(r As BinaryReader) As Object
        Dim type = r.ReadByte()
        Select Case type
            Case &H1F : Return Nothing
            Case &H30 : Return CInt(r.ReadByte())
            Case &H34 : Return r.ReadInt16()
            Case &H38 : Return r.ReadInt32()
            Case &H7F : Return r.ReadInt64()
            Case &H32 : Return r.ReadByte() <> 0
            Case &H3E : Return r.ReadDouble()
            Case &H3B : Return r.ReadSingle()
            Case &H3D : Return ReadDateTime(r, 8)
            Case &H26, &H68, &H24, &H6F, &H6D
                r.ReadByte()
                Dim length = r.ReadByte()
                If length = 0 Then Return Nothing
                Select Case type
                    Case &H26
                        Select Case length
                            Case 1 : Return CInt(r.ReadByte())
                            Case 2 : Return r.ReadInt16()
                            Case 4 : Return r.ReadInt32()
                            Case Else : Return r.ReadInt64()
                        End Select
                    Case &H68 : Return r.ReadByte() <> 0
                    Case &H24 : Return New Guid(r.ReadBytes(16))
                    Case &H6F : Return ReadDateTime(r, length)
                    Case Else : Return If(length = 4, CDbl(r.ReadSingle()), r.ReadDouble())
                End Select
            Case &H6A, &H6C
                r.ReadBytes(2)
                Dim scale = r.ReadByte()
                Dim length = r.ReadByte()
                If length = 0 Then Return Nothing
                Dim positive = r.ReadByte() = 1
                Dim magnitude = New Numerics.BigInteger(r.ReadBytes(length - 1).Concat(New Byte() {0}).ToArray())
                Return CDec(If(positive, magnitude, -magnitude).ToString()) / CDec(Math.Pow(10, scale))
            Case &H28
                Dim length = r.ReadByte()
                If length = 0 Then Return Nothing
                Return ReadDate(r)
            Case &H2A
                Dim scale = r.ReadByte()
                Dim length = r.ReadByte()
                If length = 0 Then Return Nothing
                Dim time = ReadTime(r, scale, length - 3)
                Return ReadDate(r).Add(time)
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                Dim maxLength = r.ReadUInt16()
                If type <> &HA5 AndAlso type <> &HAD Then r.ReadBytes(5)
                Dim data As Byte()
                If maxLength = &HFFFF Then
                    data = ReadPlp(r)
                Else
                    Dim length = r.ReadUInt16()
                    data = If(length = &HFFFF, Nothing, r.ReadBytes(length))
                End If
                If data Is Nothing Then Return Nothing
                Select Case type
                    Case &HE7, &HEF : Return Encoding.Unicode.GetString(data)
                    ' Non-Unicode text is always decoded as Latin-1, and the collation bytes
                    ' skipped above are ignored; SQL Server uses the collation's code page.
                    Case &HA7, &HAF : Return Encoding.Latin1.GetString(data)
                    Case Else : Return data
                End Select
            Case Else
                Throw New NotSupportedException("TDS type 0x" & type.ToString("X2"))
        End Select
    End Function

    Private Function ReadPlp(r As BinaryReader) As Byte()
        Dim total = r.ReadUInt64()
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim data As New MemoryStream()
        Do
            Dim chunk = r.ReadUInt32()
            If chunk = 0 Then Exit Do
            data.Write(r.ReadBytes(CInt(chunk)), 0, CInt(chunk))
        Loop
        Return data.ToArray()
    End Function

    Private ReadOnly BaseDate As New DateTime(1900, 1, 1)

    Private Function ReadDateTime(r As BinaryReader, length As Integer) As DateTime
        If length = 4 Then Return BaseDate.AddDays(r.ReadUInt16()).AddMinutes(r.ReadUInt16())
        Return BaseDate.AddDays(r.ReadInt32()).AddMilliseconds(Math.Round(r.ReadUInt32() / 0.3))
    End Function

    Private Function ReadDate(r As BinaryReader) As DateTime
        Dim bytes = r.ReadBytes(3)
        Return DateTime.MinValue.AddDays(bytes(0) Or (CInt(bytes(1)) << 8) Or (CInt(bytes(2)) << 16))
    End Function

    Private Function ReadTime(r As BinaryReader, scale As Integer, length As Integer) As TimeSpan
        Dim bytes = r.ReadBytes(length).Concat(New Byte(7 - length) {}).ToArray()
        Return TimeSpan.FromTicks(CLng(BitConverter.ToInt64(bytes, 0) * Math.Pow(10, 7 - scale)))
    End Function

    Private ReadOnly ExecPattern As New Regex("^\s*EXEC(UTE)?\s+([\w.]+)\s*(.*?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

    ''' <summary>Runs the text on PostgreSQL; the rows go back as tokens, a failure as an ERROR token.</summary>
    Private Function Execute(connection As NpgsqlConnection, text As String, parameters As List(Of NpgsqlParameter), rpc As Boolean) As Byte()
        Dim match = ExecPattern.Match(text)
        If match.Success Then text = "SELECT * FROM " & match.Groups(2).Value & "(" & match.Groups(3).Value & ")"

        Dim result As New MemoryStream()
        Dim w As New BinaryWriter(result, Encoding.Unicode)
        Try
            Using command As New NpgsqlCommand(text, connection)
                command.Parameters.AddRange(parameters.ToArray())
                Using reader = command.ExecuteReader()
                    Do
                        If reader.FieldCount > 0 AndAlso Not (reader.FieldCount = 1 AndAlso reader.GetDataTypeName(0) = "void") Then
                            WriteResultSet(w, reader, rpc)
                        Else
                            While reader.Read()
                            End While
                        End If
                    Loop While reader.NextResult()
                    Dim affected = Math.Max(reader.RecordsAffected, 0)
                    If rpc Then
                        ' RETURNSTATUS is always 0, not the procedure's own return value as in SQL
                        ' Server.
                        w.Write(CByte(&H79)) : w.Write(0)
                        w.Write(DoneToken(&HFE, &H10, affected))
                    Else
                        w.Write(DoneToken(&HFD, &H10, affected))
                    End If
                End Using
            End Using
        Catch ex As NpgsqlException
            Return ErrorResponse(ex.Message, rpc)
        Catch ex As InvalidOperationException
            Return ErrorResponse(ex.Message, rpc)
        End Try
        Return result.ToArray()
    End Function

    Private Function ErrorResponse(message As String, rpc As Boolean) As Byte()
        Dim result As New MemoryStream()
        Dim w As New BinaryWriter(result, Encoding.Unicode)
        Dim body As New MemoryStream()
        Dim b As New BinaryWriter(body, Encoding.Unicode)
        ' Every error goes out as number 50000, state 1 and severity 16, instead of the number and
        ' severity SQL Server gives the actual failure.
        b.Write(50000) : b.Write(CByte(1)) : b.Write(CByte(16))
        b.Write(USVarChar(message)) : b.Write(BVarChar("stand-in")) : b.Write(BVarChar("")) : b.Write(0)
        w.Write(CByte(&HAA)) : w.Write(CUShort(body.Length)) : w.Write(body.ToArray())
        w.Write(DoneToken(If(rpc, CByte(&HFE), CByte(&HFD)), &H2, 0))
        Return result.ToArray()
    End Function

    Private Enum Column
        Guid
        Int
        Bit
        DateTime
        Float
        Binary
        Text
    End Enum

    Private Sub WriteResultSet(w As BinaryWriter, reader As NpgsqlDataReader, rpc As Boolean)
        Dim kinds(reader.FieldCount - 1) As Column
        Dim sizes(reader.FieldCount - 1) As Byte
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        For i = 0 To reader.FieldCount - 1
            w.Write(0) : w.Write(CUShort(1))
            ' Columns are described by their .NET field type: decimals go out as 8-byte floats and
            ' unmatched types as nvarchar(max) text, whereas SQL Server sends each column's
            ' declared type and precision.
            Dim type = reader.GetFieldType(i)
            If type Is GetType(Guid) Then
                kinds(i) = Column.Guid : w.Write(CByte(&H24)) : w.Write(CByte(16))
            ElseIf type Is GetType(Integer) OrElse type Is GetType(Long) OrElse type Is GetType(Short) Then
                kinds(i) = Column.Int
                sizes(i) = CByte(If(type Is GetType(Integer), 4, If(type Is GetType(Long), 8, 2)))
                w.Write(CByte(&H26)) : w.Write(sizes(i))
            ElseIf type Is GetType(Boolean) Then
                kinds(i) = Column.Bit : w.Write(CByte(&H68)) : w.Write(CByte(1))
            ElseIf type Is GetType(DateTime) Then
                kinds(i) = Column.DateTime : w.Write(CByte(&H6F)) : w.Write(CByte(8))
            ElseIf type Is GetType(Double) OrElse type Is GetType(Single) OrElse type Is GetType(Decimal) Then
                kinds(i) = Column.Float : w.Write(CByte(&H6D)) : w.Write(CByte(8))
            ElseIf type Is GetType(Byte()) Then
                kinds(i) = Column.Binary : w.Write(CByte(&HA5)) : w.Write(CUShort(&HFFFF))
            Else
                kinds(i) = Column.Text : w.Write(CByte(&HE7)) : w.Write(CUShort(&HFFFF)) : w.Write(New Byte() {9, 4, &HD0, 0, &H34})
            End If
            w.Write(BVarChar(reader.GetName(i)))
        Next

        Dim rows = 0L
        While reader.Read()
            rows += 1
            w.Write(CByte(&HD1))
            For i = 0 To reader.FieldCount - 1
                Dim isNull = reader.IsDBNull(i)
                Select Case kinds(i)
                    Case Column.Guid
                        If isNull Then w.Write(CByte(0)) Else w.Write(CByte(16)) : w.Write(reader.GetGuid(i).ToByteArray())
                    Case Column.Int
                        If isNull Then
                            w.Write(CByte(0))
                        Else
                            w.Write(sizes(i))
                            Select Case sizes(i)
                                Case 4 : w.Write(reader.GetInt32(i))
                                Case 8 : w.Write(reader.GetInt64(i))
                                Case Else : w.Write(reader.GetInt16(i))
                            End Select
                        End If
                    Case Column.Bit
                        If isNull Then w.Write(CByte(0)) Else w.Write(CByte(1)) : w.Write(If(reader.GetBoolean(i), CByte(1), CByte(0)))
                    Case Column.DateTime
                        If isNull Then
                            w.Write(CByte(0))
                        Else
                            Dim value = reader.GetDateTime(i)
                            w.Write(CByte(8))
                            w.Write(CInt((value.Date - BaseDate).TotalDays))
                            w.Write(CUInt(Math.Min(Math.Round(value.TimeOfDay.TotalMilliseconds * 0.3), 25919999)))
                        End If
                    Case Column.Float
                        If isNull Then w.Write(CByte(0)) Else w.Write(CByte(8)) : w.Write(Convert.ToDouble(reader.GetValue(i)))
                    Case Column.Binary
                        WritePlp(w, If(isNull, Nothing, DirectCast(reader.GetValue(i), Byte())))
                    Case Else
                        WritePlp(w, If(isNull, Nothing, Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture))))
                End Select
            Next
        End While
        w.Write(DoneToken(If(rpc, CByte(&HFF), CByte(&HFD)), &H11, rows))
    End Sub

    Private Sub WritePlp(w As BinaryWriter, data As Byte())
        If data Is Nothing Then
            w.Write(&HFFFFFFFFFFFFFFFFUL)
            Return
        End If
        w.Write(CULng(data.Length))
        If data.Length > 0 Then w.Write(CUInt(data.Length)) : w.Write(data)
        w.Write(0UI)
    End Sub

End Module
