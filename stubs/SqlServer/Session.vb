' Part of the SQL Server stand-in: one client's connection. It reads the client's TDS messages
' (PRELOGIN, LOGIN7, SQL batches and RPC requests) and answers each with one tabular reply.
Class Session
    Shared ReadOnly Invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Shared ReadOnly DateText As New Regex("^\d{4}-\d{2}-\d{2}( \d{2}:\d{2}:\d{2}(\.\d+)?)?$")

    ''' <summary>
    ''' SQL Server's names for SQLite's declared column and parameter types.
    ''' </summary>
    Shared ReadOnly Declared As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"int", "int"}, {"smallint", "int"}, {"tinyint", "int"}, {"bigint", "bigint"}, {"bit", "bit"},
        {"datetime", "datetime"}, {"date", "datetime"}, {"smalldatetime", "datetime"}, {"datetime2", "datetime"},
        {"money", "money"}, {"smallmoney", "money"}, {"decimal", "money"}, {"numeric", "money"},
        {"float", "float"}, {"real", "float"}, {"nvarchar", "nvarchar"}, {"varchar", "nvarchar"},
        {"nchar", "nvarchar"}, {"char", "nvarchar"}}

    Private ReadOnly client As Net.Sockets.TcpClient
    Private ReadOnly stream As Stream
    Private packetSize As Integer = 4096
    Private db As SqliteConnection

    Sub New(client As Net.Sockets.TcpClient)
        Me.client = client
        stream = client.GetStream()
    End Sub

    Sub Run()
        Try
            Do
                Dim type As Byte
                Dim message = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Send(New Byte() {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 0, 4, 0, 34, 0, 1, &HFF,
                                                  16, 0, 0, 0, 0, 0, 2, 0, 0})
                    Case &H10 : Send(Login(message))
                    Case &H1 : Send(Batch(message))
                    Case &H3 : Send(Rpc(message))
                    Case Else
                        Dim reply As New Tds
                        reply.Done(&HFD, &H20, 0)
                        Send(reply.Bytes)
                End Select
            Loop
        Catch ex As IOException
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Do
            Dim header = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim body = ReadExactly((CInt(header(2)) << 8 Or header(3)) - 8)
            If body Is Nothing Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return message.ToArray
        Loop
    End Function

    Private Function ReadExactly(count As Integer) As Byte()
        Dim buffer(count - 1) As Byte, done = 0
        While done < count
            Dim got = stream.Read(buffer, done, count - done)
            If got = 0 Then Return Nothing
            done += got
        End While
        Return buffer
    End Function

    ''' <summary>
    ''' Sends a reply in packets of the size agreed at login.
    ''' </summary>
    Private Sub Send(reply As Byte())
        Dim size = packetSize - 8, id = 1
        For start = 0 To Math.Max(reply.Length - 1, 0) Step size
            Dim part = Math.Min(size, reply.Length - start), last = start + size >= reply.Length
            stream.Write(New Byte() {4, CByte(If(last, 1, 0)), CByte((part + 8) >> 8), CByte((part + 8) And 255), 0, 0, CByte(id And 255), 0}, 0, 8)
            stream.Write(reply, start, part)
            id += 1
        Next
    End Sub

    ''' <summary>
    ''' Opens the catalog that the login names.
    ''' </summary>
    Private Function Login(message As Byte()) As Byte()
        Dim reply As New Tds
        Dim catalog = Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, 68), BitConverter.ToUInt16(message, 70) * 2)
        db = OpenCatalog(catalog)
        If db Is Nothing Then
            reply.ErrorToken(4060, "Cannot open database """ & catalog & """ requested by the login. The login failed.")
            reply.Done(&HFD, 2, 0)
            Return reply.Bytes
        End If
        packetSize = Math.Max(BitConverter.ToInt32(message, 8), 512)
        reply.EnvChange(1, catalog, "master")
        reply.CollationChange()
        reply.EnvChange(4, packetSize.ToString, "4096")
        Dim ack As New Tds
        ack.Write(CByte(1))
        ack.Write(New Byte() {&H74, 0, 0, 4})
        ack.BVarChar("Microsoft SQL Server")
        ack.Write(New Byte() {16, 0, 0, 0})
        reply.Token(&HAD, ack)
        reply.Done(&HFD, 0, 0)
        Return reply.Bytes
    End Function

    ''' <summary>
    ''' Runs the SQL text of a batch, after its ALL_HEADERS. SQL Server's dbo. prefix and ISNULL
    ''' become SQLite's forms.
    ''' </summary>
    Private Function Batch(message As Byte()) As Byte()
        Dim headers = BitConverter.ToInt32(message, 0)
        Dim sql = Encoding.Unicode.GetString(message, headers, message.Length - headers)
        ' Only these two rewrites bridge the dialects: other T-SQL, such as TOP or GETDATE(),
        ' reaches SQLite as written and fails, where SQL Server would run it.
        sql = Regex.Replace(sql, "\bdbo\.", "", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
        Return Run(sql, {}, False)
    End Function

    ''' <summary>
    ''' Runs a stored procedure with the values the request passes, each converted to its declared
    ''' type.
    ''' </summary>
    Private Function Rpc(message As Byte()) As Byte()
        Try
            Dim at = BitConverter.ToInt32(message, 0)
            Dim nameLength As Integer = BitConverter.ToUInt16(message, at)
            Dim name = Regex.Replace(Encoding.Unicode.GetString(message, at + 2, nameLength * 2), "^\[?dbo\]?\.", "", RegexOptions.IgnoreCase)
            at += 4 + nameLength * 2
            Dim given As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            While at < message.Length
                Dim parameter = Encoding.Unicode.GetString(message, at + 1, message(at) * 2)
                at += 2 + message(at) * 2
                given(parameter.TrimStart("@"c)) = ReadValue(message, at)
            End While

            Dim header As String = Nothing, body As String = Nothing
            Using find = db.CreateCommand()
                find.CommandText = "SELECT Parameters, Body FROM StandInProcedures WHERE Name = @name"
                find.Parameters.AddWithValue("@name", name)
                Using found = find.ExecuteReader()
                    If Not found.Read() Then Return Failure(2812, "Could not find stored procedure '" & name & "'.", True)
                    header = found.GetString(0)
                    body = found.GetString(1)
                End Using
            End Using
            Dim declared = Regex.Matches(header, "@(\w+)\s+(\w+)").Cast(Of Match).ToDictionary(
                Function(m) m.Groups(1).Value, Function(m) m.Groups(2).Value, StringComparer.OrdinalIgnoreCase)
            If given.Keys.Any(Function(k) Not declared.ContainsKey(k)) Then
                Return Failure(8144, "Procedure or function " & name & " has too many arguments specified.", True)
            End If
            ' Leaving out a parameter is allowed for every declared parameter, whereas SQL Server
            ' raises error 201 when one without a default value is not supplied.
            Dim parameters = declared.Select(Function(d) New SqliteParameter("@" & d.Key,
                ToDeclared(If(given.ContainsKey(d.Key), given(d.Key), DBNull.Value), d.Value))).ToArray
            Return Run(body, parameters, True)
        Catch ex As Exception When TypeOf ex IsNot IOException
            Return Failure(50000, ex.Message, True)
        End Try
    End Function

    ''' <summary>
    ''' Reads one RPC parameter value as SqlClient's AddWithValue sends it: INTN, BITN, DATETIMN,
    ''' FLTN, NUMERICN or DECIMALN, and NVARCHAR or VARCHAR, short or PLP.
    ''' </summary>
    Private Function ReadValue(message As Byte(), ByRef at As Integer) As Object
        Dim type = message(at)
        Select Case type
            Case &H26, &H68, &H6F, &H6D
                Dim length = message(at + 2), start = at + 3
                at = start + length
                If length = 0 Then Return DBNull.Value
                Select Case type
                    Case &H26 : Return If(length = 8, BitConverter.ToInt64(message, start), If(length = 4, BitConverter.ToInt32(message, start),
                                          If(length = 2, CLng(BitConverter.ToInt16(message, start)), CLng(message(start)))))
                    Case &H68 : Return message(start) <> 0
                    Case &H6F : Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(message, start)).AddMilliseconds(BitConverter.ToUInt32(message, start + 4) / 0.3)
                    Case Else : Return If(length = 8, BitConverter.ToDouble(message, start), CDbl(BitConverter.ToSingle(message, start)))
                End Select
            Case &H6C, &H6A
                Dim scale = message(at + 3), length = message(at + 4), start = at + 5
                at = start + length
                If length = 0 Then Return DBNull.Value
                Dim digits(11) As Byte
                Array.Copy(message, start + 1, digits, 0, Math.Min(length - 1, 12))
                Return New Decimal(BitConverter.ToInt32(digits, 0), BitConverter.ToInt32(digits, 4), BitConverter.ToInt32(digits, 8), message(start) = 0, scale)
            Case &HE7, &HA7, &HEF, &HAF
                Dim encoding = If(type = &HE7 Or type = &HEF, Text.Encoding.Unicode, Text.Encoding.Default)
                Dim max As Integer = BitConverter.ToUInt16(message, at + 1)
                at += 8
                If max = &HFFFF Then
                    If BitConverter.ToUInt64(message, at) = ULong.MaxValue Then at += 8 : Return DBNull.Value
                    at += 8
                    Dim chunks As New MemoryStream
                    Do
                        Dim chunk = BitConverter.ToInt32(message, at)
                        at += 4
                        If chunk = 0 Then Exit Do
                        chunks.Write(message, at, chunk)
                        at += chunk
                    Loop
                    Return encoding.GetString(chunks.ToArray)
                End If
                Dim size As Integer = BitConverter.ToUInt16(message, at)
                at += 2
                If size = &HFFFF Then Return DBNull.Value
                at += size
                Return encoding.GetString(message, at - size, size)
            Case Else
                ' Any other type, such as the ones SqlClient uses for Guid or byte arrays, ends
                ' the call with error 50000 through the catch in Rpc, while SQL Server accepts it.
                Throw New NotSupportedException("The stand-in does not read parameters of TDS type " & Hex(type) & ".")
        End Select
    End Function

    ''' <summary>
    ''' Converts a value as SQL Server converts it to a parameter's declared type, into the form
    ''' SQLite keeps: whole numbers, bits as 0 or 1, dates as 'yyyy-MM-dd HH:mm:ss' text.
    ''' </summary>
    Private Function ToDeclared(value As Object, type As String) As Object
        If value Is DBNull.Value Then Return value
        Select Case If(Declared.ContainsKey(type), Declared(type), "nvarchar")
            ' int and bigint both become Long, so a value too large for int is kept, where SQL
            ' Server would fail with a conversion error for an int parameter.
            Case "int", "bigint" : Return Convert.ToInt64(value, Invariant)
            Case "bit" : Return If(CBool(value), 1L, 0L)
            Case "datetime"
                Dim moment = If(TypeOf value Is Date, CDate(value), Date.Parse(CStr(value), Invariant))
                ' Fractions of a second are dropped, whereas SQL Server's datetime keeps them to
                ' about 3 ms.
                Return moment.ToString("yyyy-MM-dd HH:mm:ss", Invariant)
            Case "money", "float" : Return Convert.ToDouble(value, Invariant)
            Case Else : Return Convert.ToString(value, Invariant)
        End Select
    End Function

    ''' <summary>
    ''' Runs SQL on the catalog and replies with each result set, then the count of rows changed.
    ''' A failure replies with an ERROR token instead, so that SqlClient raises a SqlException.
    ''' </summary>
    Private Function Run(sql As String, parameters As SqliteParameter(), inProcedure As Boolean) As Byte()
        Dim reply As New Tds
        Try
            Using command = db.CreateCommand()
                command.CommandText = sql
                command.Parameters.AddRange(CType(parameters, IEnumerable(Of SqliteParameter)))
                Using reader = command.ExecuteReader()
                    Do
                        If reader.FieldCount > 0 Then WriteResult(reply, reader, CByte(If(inProcedure, &HFF, &HFD)))
                    Loop While reader.NextResult()
                    If inProcedure Then
                        reply.Write(CByte(&H79))
                        reply.Write(0)
                    End If
                    reply.Done(CByte(If(inProcedure, &HFE, &HFD)), &H10, Math.Max(reader.RecordsAffected, 0))
                End Using
            End Using
            Return reply.Bytes
        Catch ex As SqliteException
            ' SqlException.Number is then 50000 with SQLite's message, not SQL Server's own number
            ' and text for the same error.
            Return Failure(50000, ex.Message, inProcedure)
        End Try
    End Function

    Private Function Failure(number As Integer, message As String, inProcedure As Boolean) As Byte()
        Dim reply As New Tds
        reply.ErrorToken(number, message)
        reply.Done(CByte(If(inProcedure, &HFE, &HFD)), 2, 0)
        Return reply.Bytes
    End Function

    ''' <summary>
    ''' COLMETADATA, the ROWs and a DONE for one result set. A column takes the SQL Server type of
    ''' its declared SQLite type; a computed column takes one from its values.
    ''' </summary>
    Private Sub WriteResult(reply As Tds, reader As SqliteDataReader, done As Byte)
        Dim names = Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetDataTypeName(i).Split("("c)(0).Trim).ToArray
        Dim rows As New List(Of Object())
        While reader.Read()
            Dim values(reader.FieldCount - 1) As Object
            reader.GetValues(values)
            rows.Add(values)
        End While
        ' Mapping through Declared, a smallint or tinyint column is sent as int, so SqlClient
        ' reads Integer where SQL Server would give Short or Byte.
        Dim types = names.Select(Function(name, i) If(Declared.ContainsKey(name), Declared(name), FromValues(rows.Select(Function(r) r(i))))).ToArray

        reply.Write(CByte(&H81))
        reply.Write(CUShort(types.Length))
        For i = 0 To types.Length - 1
            reply.Write(0UI)
            reply.Write(CUShort(1))
            reply.TypeInfo(types(i))
            reply.BVarChar(reader.GetName(i))
        Next
        For Each row In rows
            reply.Write(CByte(&HD1))
            For i = 0 To types.Length - 1
                reply.Value(types(i), row(i))
            Next
        Next
        reply.Done(done, &H11, rows.Count)
    End Sub

    Private Function FromValues(values As IEnumerable(Of Object)) As String
        Dim known = values.Where(Function(v) v IsNot DBNull.Value).ToList
        If known.Count = 0 Then Return "nvarchar"
        If known.All(Function(v) TypeOf v Is Long) Then
            Return If(known.All(Function(v) CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue), "int", "bigint")
        End If
        If known.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then Return "float"
        If known.All(Function(v) TypeOf v Is String AndAlso DateText.IsMatch(CStr(v))) Then Return "datetime"
        Return "nvarchar"
    End Function
End Class
