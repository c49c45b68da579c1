' A stand-in for SQL Server, for running PriteDex where no SQL Server can be had. It listens on
' loopback and speaks the part of the TDS protocol that SqlClient uses: pre-login without
' encryption, LOGIN7, SQL batches and sp_executesql calls. SQLite runs each statement on the file
' <data folder>/<database>.db, and what it computed goes back as TDS tokens.
' Usage: SqlServerStandIn <port> <data folder> <database> <user> <password> [file.sql ...]
' The .sql files are run into the database before it listens.
Module SqlServerStandIn
    ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Dim DataFolder, UserName, Password As String

    Sub Main(args As String())
        DataFolder = args(1) : UserName = args(3) : Password = args(4)
        Directory.CreateDirectory(DataFolder)
        Using db As New SqliteConnection("Data Source=" & Path.Combine(DataFolder, args(2) & ".db"))
            db.Open()
            For i = 5 To args.Length - 1
                Using cmd As New SqliteCommand(File.ReadAllText(args(i)), db)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Listening on port " & args(0))
        Do
            Dim client = listener.AcceptTcpClient()
            Dim worker As New Threading.Thread(Sub() Serve(client))
            worker.Start()
        Loop
    End Sub

    Sub Serve(client As TcpClient)
        Dim db As SqliteConnection = Nothing
        Using client
            Dim stream = client.GetStream()
            Try
                Do
                    Dim type As Byte
                    Dim message = Receive(stream, type)
                    Select Case type
                        Case &H12 ' pre-login: options version, encryption (2, not supported), instance, MARS
                            Send(stream, New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 16, 0, 0, 0, 0, 0, 2, 0, 0})
                        Case &H10
                            Dim reply As New MemoryStream
                            db = Login(message, New BinaryWriter(reply))
                            Send(stream, reply.ToArray())
                            If db Is Nothing Then Exit Do
                        Case &H1 ' SQL batch: headers, then the text
                            Dim skip = BitConverter.ToInt32(message, 0)
                            Send(stream, Execute(db, Encoding.Unicode.GetString(message, skip, message.Length - skip), New Dictionary(Of String, Object), &HFD))
                        Case &H3
                            Send(stream, Rpc(db, message))
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
        db?.Dispose()
    End Sub

    Function Receive(stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            stream.ReadExactly(header)
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            stream.ReadExactly(body)
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Sub Send(stream As Stream, payload As Byte())
        Dim offset = 0, packet = 1
        Do
            Dim size = Math.Min(4088, payload.Length - offset)
            Dim last = offset + size = payload.Length
            stream.Write(New Byte() {4, If(last, 1, 0), (size + 8) >> 8, (size + 8) And 255, 0, 0, packet And 255, 0}, 0, 8)
            stream.Write(payload, offset, size)
            offset += size : packet += 1
        Loop While offset < payload.Length
    End Sub

    Function Login(message As Byte(), w As BinaryWriter) As SqliteConnection
        Dim field = Function(at As Integer) Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, at), BitConverter.ToUInt16(message, at + 2) * 2)
        Dim user = field(40), database = field(68)
        ' LOGIN7 carries the password with each byte's halves swapped and XORed with A5.
        Dim secret = message.Skip(BitConverter.ToUInt16(message, 44)).Take(BitConverter.ToUInt16(message, 46) * 2).Select(Function(b) CByte((((b Xor &HA5) << 4) Or ((b Xor &HA5) >> 4)) And 255)).ToArray()
        Dim file = Path.Combine(DataFolder, database & ".db")
        If user <> UserName OrElse Encoding.Unicode.GetString(secret) <> Password Then
            Fail(w, 18456, 14, "Login failed for user '" & user & "'.", &HFD)
        ElseIf Not IO.File.Exists(file) Then
            Fail(w, 4060, 11, "Cannot open database """ & database & """ requested by the login. The login failed.", &HFD)
        Else
            Const name = "SQL Server stand-in"
            w.Write(CByte(&HE3)) : w.Write(CUShort(3 + database.Length * 2)) : w.Write(CByte(1)) : BVarChar(w, database) : w.Write(CByte(0))
            w.Write(CByte(&HE3)) : w.Write(CUShort(8)) : w.Write(CByte(7)) : w.Write(CByte(5)) : w.Write(Collation) : w.Write(CByte(0))
            w.Write(CByte(&HAD)) : w.Write(CUShort(10 + name.Length * 2)) : w.Write(New Byte() {1, &H74, 0, 0, 4}) : BVarChar(w, name) : w.Write(New Byte() {16, 0, 0, 0})
            Done(w, &HFD, 0, 0, 0)
            Dim db As New SqliteConnection("Data Source=" & file)
            db.Open()
            Return db
        End If
        Return Nothing
    End Function

    Function Rpc(db As SqliteConnection, message As Byte()) As Byte()
        Dim r As New BinaryReader(New MemoryStream(message))
        ' Any procedure name is skipped, so every RPC is read as sp_executesql, unlike SQL Server,
        ' which runs the procedure the call names.
        r.ReadBytes(r.ReadInt32() - 4)
        Dim nameLength = r.ReadUInt16()
        r.ReadBytes(If(nameLength = &HFFFF, 2, nameLength * 2) + 2)
        ' sp_executesql: the statement, the parameters' declarations, then their values, each nvarchar.
        Dim sql As String = Nothing, args As New Dictionary(Of String, Object)
        Dim index = 0
        While r.BaseStream.Position < message.Length
            Dim name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadBytes(9) ' status, type, maximum length, collation
            Dim length = r.ReadUInt16()
            Dim value As Object = If(length = &HFFFF, DBNull.Value, Encoding.Unicode.GetString(r.ReadBytes(length)))
            If index = 0 Then sql = value Else If index > 1 Then args(name) = value
            index += 1
        End While
        Return Execute(db, sql, args, &HFE)
    End Function

    Function Execute(db As SqliteConnection, sql As String, args As Dictionary(Of String, Object), doneToken As Byte) As Byte()
        Dim reply As New MemoryStream, w As New BinaryWriter(reply)
        Try
            ' Only a statement that begins with "select top n" is rewritten. Any other T-SQL goes
            ' to SQLite as it stands, unlike SQL Server, which accepts its own syntax anywhere in
            ' the text.
            Using cmd As New SqliteCommand(Regex.Replace(sql, "^\s*select\s+top\s+(\d+)\s+(.*?)\s*$", "select $2 limit $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline), db)
                For Each arg In args
                    cmd.Parameters.AddWithValue(arg.Key, arg.Value)
                Next
                Using reader = cmd.ExecuteReader()
                    If reader.FieldCount = 0 Then
                        Done(w, doneToken, &H10, 0, reader.RecordsAffected)
                    Else
                        Dim rows As New List(Of Object())
                        While reader.Read()
                            Dim row(reader.FieldCount - 1) As Object
                            reader.GetValues(row)
                            rows.Add(row)
                        End While
                        WriteRows(w, reader, rows)
                        Done(w, doneToken, &H10, &HC1, rows.Count)
                    End If
                End Using
            End Using
        Catch ex As SqliteException
            ' Every SQLite error comes back as error 50000 with severity 16 and SQLite's message,
            ' unlike SQL Server, which reports its own error number for each kind of failure.
            Fail(w, 50000, 16, ex.Message, doneToken)
        End Try
        Return reply.ToArray()
    End Function

    Sub WriteRows(w As BinaryWriter, reader As SqliteDataReader, rows As List(Of Object()))
        ' A column is sent as text if any value is text or none is set, else as real if any is real,
        ' else as a whole number.
        Dim kinds(reader.FieldCount - 1) As String
        w.Write(CByte(&H81)) : w.Write(CUShort(reader.FieldCount))
        For c = 0 To reader.FieldCount - 1
            Dim column = c
            Dim values = rows.Select(Function(row) row(column)).Where(Function(v) v IsNot DBNull.Value).ToList()
            ' Column types are inferred from the returned values rather than from the table's
            ' declared types. This differs from SQL Server, which reports the declared type even
            ' when no rows come back. Here a column with no rows, or only nulls, goes out as
            ' nvarchar.
            kinds(c) = If(values.Count = 0 OrElse values.Any(Function(v) TypeOf v Is String), "text", If(values.Any(Function(v) TypeOf v Is Double), "real", "int"))
            w.Write(0) : w.Write(CUShort(1))
            Select Case kinds(c)
                Case "int" : w.Write(New Byte() {&H26, 8})
                Case "real" : w.Write(New Byte() {&H6D, 8})
                Case Else : w.Write(CByte(&HE7)) : w.Write(CUShort(8000)) : w.Write(Collation)
            End Select
            BVarChar(w, reader.GetName(c))
        Next
        For Each row In rows
            w.Write(CByte(&HD1))
            For c = 0 To row.Length - 1
                If row(c) Is DBNull.Value Then
                    If kinds(c) = "text" Then w.Write(UShort.MaxValue) Else w.Write(CByte(0))
                ElseIf kinds(c) = "text" Then
                    Dim bytes = Encoding.Unicode.GetBytes(Convert.ToString(row(c), Globalization.CultureInfo.InvariantCulture))
                    w.Write(CUShort(bytes.Length)) : w.Write(bytes)
                Else
                    w.Write(CByte(8))
                    If kinds(c) = "int" Then w.Write(CLng(row(c))) Else w.Write(CDbl(row(c)))
                End If
            Next
        Next
    End Sub

    Sub Fail(w As BinaryWriter, number As Integer, severity As Byte, text As String, doneToken As Byte)
        w.Write(CByte(&HAA)) : w.Write(CUShort(14 + text.Length * 2)) : w.Write(number) : w.Write(CByte(1)) : w.Write(severity)
        w.Write(CUShort(text.Length)) : w.Write(Encoding.Unicode.GetBytes(text)) : w.Write(CByte(0)) : w.Write(CByte(0)) : w.Write(0)
        Done(w, doneToken, 2, 0, 0)
    End Sub

    Sub Done(w As BinaryWriter, token As Byte, status As Integer, command As Integer, count As Long)
        w.Write(token) : w.Write(CUShort(status)) : w.Write(CUShort(command)) : w.Write(count)
    End Sub

    Sub BVarChar(w As BinaryWriter, text As String)
        w.Write(CByte(text.Length)) : w.Write(Encoding.Unicode.GetBytes(text))
    End Sub
End Module
