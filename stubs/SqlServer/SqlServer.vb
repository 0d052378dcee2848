' Stand-in for the shop's SQL Server, which cannot be had here: a small TDS server that speaks enough
' of the protocol for Mono's System.Data.SqlClient (PRELOGIN without encryption, LOGIN7, SQL batches
' and sp_executesql RPCs with NVARCHAR and INT parameters) and runs each statement on a SQLite file
' named for the database, in the folder it is started in. A new database gets the table J35.
' Usage: mono SqlServer.exe [port]    (it listens on 127.0.0.1, port 1433 by default)
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Module SqlServer

    ' SQL_Latin1_General_CP1_CI_AS
    ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(ByVal args() As String)
        Dim listener As New TcpListener(IPAddress.Loopback, If(args.Length > 0, CInt(args(0)), 1433))
        listener.Start()
        Console.WriteLine("listening on " & listener.LocalEndpoint.ToString)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Threading.Thread(Sub() Serve(client))
            session.IsBackground = True
            session.Start()
        Loop
    End Sub

    Sub Serve(ByVal client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim database As String = "master"
        Try
            Do
                Dim type As Byte
                Dim message() As Byte = ReadMessage(stream, type)
                If message Is Nothing Then Exit Do
                Dim w As New BinaryWriter(New MemoryStream)
                Select Case type
                    Case &H12 ' PRELOGIN: VERSION, ENCRYPTION (not supported), INSTOPT, MARS
                        w.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                                            15, 0, 7, &HD0, 0, 0, 2, 0, 0})
                    ' Any login is accepted and its credentials are never checked, unlike SQL
                    ' Server. Only the database name is read, from the offset and character count
                    ' at bytes 68 and 70, and an empty name keeps master.
                    Case &H10 ' LOGIN7
                        Dim offset As Integer = BitConverter.ToUInt16(message, 68)
                        Dim length As Integer = BitConverter.ToUInt16(message, 70)
                        If length > 0 Then database = Encoding.Unicode.GetString(message, offset, length * 2)
                        ' Every login creates J35 if it is absent, which SQL Server does not do by
                        ' itself.
                        Run(Nothing, database, "CREATE TABLE IF NOT EXISTS J35 (J35_01 nvarchar(8), J35_02 nvarchar(10), J35_03 nvarchar(20), " &
                            "J35_06 nvarchar(8), J35_09 nvarchar(30), J35_50 int, J35_52 decimal(9,0), J35_96 nvarchar(8), J35_97 datetime)", Nothing)
                        EnvChange(w, 1, database)
                        Token(w, &HE3, {7, 5}, Collation, {0})
                        EnvChange(w, 4, "4096")
                        Token(w, &HAD, {1, message(7), message(6), message(5), message(4)}, BVarChar("SqlServer stand-in"), {15, 0, 7, &HD0})
                        Done(w, &HFD, 0, 0)
                    Case &H1 ' SQL batch, after ALL_HEADERS
                        Dim skip As Integer = BitConverter.ToInt32(message, 0)
                        Run(w, database, Encoding.Unicode.GetString(message, skip, message.Length - skip), Nothing)
                    Case &H3 ' RPC
                        Rpc(w, database, message)
                    ' Every other message type, not only attention, is answered with a DONE that
                    ' carries the attention flag.
                    Case Else ' attention
                        Done(w, &HFD, &H20, 0)
                End Select
                SendMessage(stream, CType(w.BaseStream, MemoryStream).ToArray())
            Loop
        Catch ex As IOException
        Finally
            client.Close()
        End Try
    End Sub

    Sub Rpc(ByVal w As BinaryWriter, ByVal database As String, ByVal message() As Byte)
        Dim r As New BinaryReader(New MemoryStream(message))
        r.BaseStream.Position = r.ReadInt32()
        Dim nameLength As Integer = r.ReadUInt16()
        Dim procedure As String = "sp_executesql"
        If nameLength <> &HFFFF Then
            procedure = Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2))
        ElseIf r.ReadUInt16() <> 10 Then
            procedure = ""
        End If
        r.ReadUInt16()
        Dim parameters As New List(Of KeyValuePair(Of String, Object))
        Try
            Do While r.BaseStream.Position < r.BaseStream.Length
                Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                r.ReadByte()
                parameters.Add(New KeyValuePair(Of String, Object)(name, ReadValue(r)))
            Loop
        Catch ex As NotSupportedException
            ErrorToken(w, ex.Message)
            Done(w, &HFE, 2, 0)
            Exit Sub
        End Try
        ' sp_executesql: the statement, the parameters' declarations, then the parameters themselves.
        If procedure.ToLower = "sp_executesql" AndAlso parameters.Count > 0 Then
            Run(w, database, parameters(0).Value.ToString, parameters.Skip(2), &HFF)
        End If
        Done(w, &HFE, 0, 0)
    End Sub

    Function ReadValue(ByVal r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        ' Only NVARCHAR, VARCHAR, NCHAR, CHAR and INTN parameters are read. MAX strings and every
        ' other type end the RPC with an error, where SQL Server would accept them.
        Select Case type
            Case &HE7, &HA7, &HEF, &HAF ' NVARCHAR, VARCHAR, NCHAR, CHAR
                If r.ReadUInt16() = &HFFFF Then Throw New NotSupportedException("MAX parameters are not supported")
                r.ReadBytes(5)
                Dim length As Integer = r.ReadUInt16()
                If length = &HFFFF Then Return DBNull.Value
                Dim data() As Byte = r.ReadBytes(length)
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode.GetString(data), Encoding.Default.GetString(data))
            Case &H26 ' INTN
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0 : Return DBNull.Value
                    Case 1 : Return r.ReadByte()
                    Case 2 : Return r.ReadInt16()
                    Case 4 : Return r.ReadInt32()
                    Case Else : Return r.ReadInt64()
                End Select
        End Select
        Throw New NotSupportedException("Parameter type 0x" & type.ToString("X2") & " is not supported")
    End Function

    ' Runs one batch on the database's SQLite file and writes its rows or row count, then DONE (for a
    ' batch) or DONEINPROC (inside an RPC). Without a writer, errors are thrown.
    Sub Run(ByVal w As BinaryWriter, ByVal database As String, ByVal sql As String,
            ByVal parameters As IEnumerable(Of KeyValuePair(Of String, Object)), Optional ByVal doneToken As Byte = &HFD)
        Try
            Using conn As New SqliteConnection("Data Source=" & database & ".db")
                conn.Open()
                Using cmd As New SqliteCommand(Translate(sql), conn)
                    If parameters IsNot Nothing Then
                        For Each parameter As KeyValuePair(Of String, Object) In parameters
                            cmd.Parameters.AddWithValue(parameter.Key, parameter.Value)
                        Next
                    End If
                    Using reader As SqliteDataReader = cmd.ExecuteReader()
                        Dim count As Integer = reader.RecordsAffected
                        If reader.FieldCount > 0 Then count = WriteRows(w, reader)
                        If w IsNot Nothing Then Done(w, doneToken, &H10, count)
                    End Using
                End Using
            End Using
        Catch ex As SqliteException When w IsNot Nothing
            ErrorToken(w, ex.Message)
            Done(w, doneToken, 2, 0)
        End Try
    End Sub

    Function Translate(ByVal sql As String) As String
        sql = Regex.Replace(sql, "\bWITH\s*\(\s*NOLOCK\s*\)", "", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bCONVERT\s*\(\s*VARCHAR\s*,\s*GETDATE\s*\(\s*\)\s*,\s*120\s*\)", "datetime('now','localtime')", RegexOptions.IgnoreCase)
        Return Regex.Replace(sql, "^\s*INSERT\s+(?!INTO\b)", "INSERT INTO ", RegexOptions.IgnoreCase)
    End Function

    ' COLMETADATA and one ROW a row: whole numbers as BIGINT (INTN), the rest as NVARCHAR text.
    Function WriteRows(ByVal w As BinaryWriter, ByVal reader As SqliteDataReader) As Integer
        Dim rows As New List(Of Object())
        Do While reader.Read()
            Dim values(reader.FieldCount - 1) As Object
            reader.GetValues(values)
            rows.Add(values)
        Loop
        Dim whole(reader.FieldCount - 1) As Boolean
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        ' Column types come from the values, not from the table's declared types. A decimal such
        ' as 45.5 is sent as NVARCHAR text, and with no rows every column is declared BIGINT.
        For i As Integer = 0 To reader.FieldCount - 1
            Dim column As Integer = i
            whole(i) = rows.All(Function(row) row(column) Is DBNull.Value OrElse TypeOf row(column) Is Long OrElse TypeOf row(column) Is Integer)
            w.Write(0)
            w.Write(CUShort(1))
            If whole(i) Then
                w.Write(New Byte() {&H26, 8})
            Else
                w.Write(CByte(&HE7))
                w.Write(CUShort(8000))
                w.Write(Collation)
            End If
            w.Write(BVarChar(reader.GetName(i)))
        Next
        For Each row As Object() In rows
            w.Write(CByte(&HD1))
            For i As Integer = 0 To row.Length - 1
                If whole(i) Then
                    w.Write(CByte(If(row(i) Is DBNull.Value, 0, 8)))
                    If row(i) IsNot DBNull.Value Then w.Write(CLng(row(i)))
                ElseIf row(i) Is DBNull.Value Then
                    w.Write(&HFFFFUS)
                Else
                    Dim text() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(row(i), Globalization.CultureInfo.InvariantCulture))
                    w.Write(CUShort(text.Length))
                    w.Write(text)
                End If
            Next
        Next
        Return rows.Count
    End Function

    Function BVarChar(ByVal text As String) As Byte()
        Return New Byte() {CByte(text.Length)}.Concat(Encoding.Unicode.GetBytes(text)).ToArray()
    End Function

    ' A token with a USHORT length in front of its parts.
    Sub Token(ByVal w As BinaryWriter, ByVal type As Byte, ByVal ParamArray parts()() As Byte)
        w.Write(type)
        w.Write(CUShort(parts.Sum(Function(part) part.Length)))
        For Each part As Byte() In parts
            w.Write(part)
        Next
    End Sub

    Sub EnvChange(ByVal w As BinaryWriter, ByVal type As Byte, ByVal value As String)
        Token(w, &HE3, {type}, BVarChar(value), {0})
    End Sub

    Sub ErrorToken(ByVal w As BinaryWriter, ByVal text As String)
        Dim message() As Byte = Encoding.Unicode.GetBytes(text)
        ' Every error goes out as number 50000, state 1, class 16, whatever SQLite reported,
        ' unlike SQL Server's own error numbers.
        Token(w, &HAA, BitConverter.GetBytes(50000), {1, 16}, BitConverter.GetBytes(CUShort(text.Length)), message,
              BVarChar("SqlServer"), {0}, BitConverter.GetBytes(1))
    End Sub

    Sub Done(ByVal w As BinaryWriter, ByVal type As Byte, ByVal status As UShort, ByVal count As Long)
        w.Write(type)
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(count)
    End Sub

    ' A message is one or more packets: an 8-byte header (type, status with 1 on the last packet,
    ' length big-endian, SPID, packet id, window), then the data.
    Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header, 8) Then Return Nothing
            type = header(0)
            Dim data(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(stream, data, data.Length) Then Return Nothing
            message.Write(data, 0, data.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Function ReadFully(ByVal stream As Stream, ByVal buffer() As Byte, ByVal count As Integer) As Boolean
        Dim done As Integer = 0
        Do While done < count
            Dim n As Integer = stream.Read(buffer, done, count - done)
            If n = 0 Then Return False
            done += n
        Loop
        Return True
    End Function

    Sub SendMessage(ByVal stream As Stream, ByVal data() As Byte)
        Dim packetId As Byte = 1
        Dim offset As Integer = 0
        Do
            Dim size As Integer = Math.Min(4088, data.Length - offset)
            Dim last As Boolean = offset + size = data.Length
            stream.Write(New Byte() {4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And 255), 0, 0, packetId, 0}, 0, 8)
            stream.Write(data, offset, size)
            offset += size
            packetId = CByte((packetId + 1) And 255)
        Loop Until offset = data.Length
    End Sub

End Module
