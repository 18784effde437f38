' Stand-in for Microsoft SQL Server, used because SQL Server can't be had on this machine.
' One Session per client connection: it speaks TDS 7.x (written from the public [MS-TDS] specification)
' with SqlClient and hands every statement on to SQLite through its own SQLite connection.
Class Session
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' SQL_Latin1_General_CP1_CI_AS
    Private Shared ReadOnly Epoch As New DateTime(1900, 1, 1)
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly tcp As TcpClient, net As NetworkStream, db As SqliteConnection
    Private ReadOnly o As New MemoryStream(), w As New BinaryWriter(o)
    Private packetSize As Integer = 4096, lastDone As Integer, inTransaction As Boolean

    Sub New(client As TcpClient, connString As String)
        tcp = client
        tcp.NoDelay = True
        net = tcp.GetStream()
        db = New SqliteConnection(connString)
    End Sub

    Sub Run()
        Try
            db.Open()
            Do
                Dim type As Byte, status As Byte
                Dim data = ReadMessage(type, status)
                If data Is Nothing Then Exit Do
                If (status And 8) <> 0 AndAlso inTransaction Then ' a pooled connection is reset: end what its last user left open
                    Try : Transaction("ROLLBACK") : Catch ex As SqliteException : End Try
                End If
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10 : Login(data)
                    Case 1 : Execute(Encoding.Unicode.GetString(data, Headers(data), data.Length - Headers(data)), Nothing, False)
                    Case 3 : Rpc(data)
                    Case 14 : TransactionManager(data)
                    Case 6 : Done(&HFD, &H20, 0, 0) : Send() ' attention: the request has already been answered
                    Case Else : Fail(&HFD, $"TDS packet type {type} is not supported")
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            db.Dispose()
            tcp.Close()
        End Try
    End Sub

    ' ---- packets ----

    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim body As New MemoryStream(), h(7) As Byte, first = True
        Do
            If Not ReadFull(h) Then Return Nothing
            If first Then type = h(0) : status = h(1) : first = False
            Dim part((CInt(h(2)) << 8 Or h(3)) - 9) As Byte
            If Not ReadFull(part) Then Return Nothing
            body.Write(part, 0, part.Length)
            If (h(1) And 1) <> 0 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadFull(buf As Byte()) As Boolean
        Dim got = 0
        While got < buf.Length
            Dim n = net.Read(buf, got, buf.Length - got)
            If n <= 0 Then Return False
            got += n
        End While
        Return True
    End Function

    ' Sends the tokens written to o as one message of type 4 (tabular result), split into packets.
    Private Sub Send()
        Dim data = o.ToArray(), packets As New MemoryStream(), pos = 0, id = 1
        o.SetLength(0)
        Do
            Dim n = Math.Min(packetSize - 8, data.Length - pos)
            Dim last = pos + n >= data.Length
            packets.Write({4, If(last, 1, 0), (n + 8) >> 8, (n + 8) And 255, 0, 0, id And 255, 0}, 0, 8)
            packets.Write(data, pos, n)
            pos += n : id += 1
        Loop Until pos >= data.Length
        net.Write(packets.GetBuffer(), 0, CInt(packets.Length))
    End Sub

    ' Skips ALL_HEADERS (TDS 7.2 and later) at the start of a request.
    Private Shared Function Headers(d As Byte()) As Integer
        Return If(d.Length >= 4, BitConverter.ToInt32(d, 0), 0)
    End Function

    ' ---- tokens ----

    Private Sub B(v As Integer)
        w.Write(CByte(v))
    End Sub

    Private Sub US(v As Integer)
        w.Write(CUShort(v))
    End Sub

    Private Sub BStr(s As String)
        B(s.Length) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Sub EnvChange(type As Integer, newValue As Byte(), oldValue As Byte(), Optional unicode As Boolean = False)
        Dim div = If(unicode, 2, 1)
        B(&HE3) : US(3 + newValue.Length + oldValue.Length) : B(type)
        B(newValue.Length \ div) : w.Write(newValue) : B(oldValue.Length \ div) : w.Write(oldValue)
    End Sub

    Private Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        EnvChange(type, Encoding.Unicode.GetBytes(newValue), Encoding.Unicode.GetBytes(oldValue), True)
    End Sub

    ' DONE (&HFD), DONEPROC (&HFE) or DONEINPROC (&HFF); status 1 = more, 2 = error, &H10 = count, &H20 = attention.
    Private Sub Done(token As Integer, status As Integer, command As Integer, count As Long)
        B(token) : lastDone = CInt(o.Position) : US(status) : US(command) : w.Write(count)
    End Sub

    ' Sends an ERROR token and the closing DONE with the error flag, so the client raises a SqlException.
    Private Sub Fail(doneToken As Integer, message As String)
        Dim server = "SqlServer"
        B(&HAA) : US(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * server.Length + 1 + 4)
        w.Write(50000) : B(1) : B(16)
        US(message.Length) : w.Write(Encoding.Unicode.GetBytes(message))
        BStr(server) : BStr("") : w.Write(1)
        Done(doneToken, 2, 0, 0)
        Send()
    End Sub

    ' ---- login ----

    Private Sub PreLogin()
        ' VERSION, ENCRYPTION, INSTOPT and MARS options, then their data: version 15.0.2000, ENCRYPT_NOT_SUP, instance OK, no MARS.
        w.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2, 0, 0})
        Send()
    End Sub

    Private Sub Login(d As Byte())
        Dim requested = BitConverter.ToInt32(d, 8)
        Dim database = Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, 68), 2 * BitConverter.ToUInt16(d, 70))
        Dim size = If(requested >= 512 AndAlso requested <= 32767, requested, 4096)
        EnvChange(1, If(database = "", "master", database), "master")
        EnvChange(7, Collation, {})
        EnvChange(4, size.ToString(), packetSize.ToString())
        Dim prog = "Microsoft SQL Server"
        B(&HAD) : US(1 + 4 + 1 + 2 * prog.Length + 4) : B(1)
        w.Write({d(7), d(6), d(5), d(4)}) ' the TDS version the client asked for
        BStr(prog) : w.Write(New Byte() {15, 0, 7, &HD0})
        Done(&HFD, 0, 0, 0)
        Send()
        packetSize = size
    End Sub

    ' ---- requests ----

    ' Transaction manager requests (SqlConnection.BeginTransaction, Commit, Rollback).
    Private Sub TransactionManager(d As Byte())
        Dim id = BitConverter.GetBytes(1L)
        Try
            Select Case BitConverter.ToUInt16(d, Headers(d))
                Case 5 : Transaction("BEGIN") : EnvChange(8, id, {})
                Case 7 : Transaction("COMMIT") : EnvChange(9, {}, id)
                Case 8 : Transaction("ROLLBACK") : EnvChange(10, {}, id)
                Case Else : Throw New NotSupportedException("this transaction request is not supported")
            End Select
        Catch ex As Exception When TypeOf ex IsNot IOException
            o.SetLength(0) : Fail(&HFD, ex.Message) : Return
        End Try
        Done(&HFD, 0, 0, 0)
        Send()
    End Sub

    Private Sub Transaction(sql As String)
        inTransaction = sql = "BEGIN"
        Using cmd = db.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' RPC: sp_executesql with @stmt, the @params declaration, then the parameter values.
    Private Sub Rpc(d As Byte())
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), stmt As String = Nothing
        Try
            Dim p = Headers(d), nameLength = BitConverter.ToUInt16(d, p), name = "sp_executesql"
            If nameLength = &HFFFF Then
                If BitConverter.ToUInt16(d, p + 2) <> 10 Then name = "procedure " & BitConverter.ToUInt16(d, p + 2)
                p += 4
            Else
                name = Encoding.Unicode.GetString(d, p + 2, 2 * nameLength)
                p += 2 + 2 * nameLength
            End If
            If Not name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Throw New NotSupportedException($"{name} is not supported: only sp_executesql")
            End If
            p += 2 ' option flags
            Dim index = 0
            While p < d.Length
                Dim paramName = Encoding.Unicode.GetString(d, p + 1, 2 * d(p))
                p += 2 + 2 * d(p) ' name and status flags
                Dim value = ReadValue(d, p)
                If index = 0 Then stmt = value Else If index > 1 Then values(paramName) = value
                index += 1
            End While
        Catch ex As Exception
            Fail(&HFE, ex.Message) : Return
        End Try
        Execute(stmt, values, True)
    End Sub

    ' Reads one parameter's TYPE_INFO and value; returns what SQLite should store.
    Private Shared Function ReadValue(d As Byte(), ByRef p As Integer) As Object
        Dim type = d(p), n As Integer
        p += 1
        Select Case type
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN, BITN, FLTN, MONEYN, DATETIMN, GUID
                n = d(p + 1) : p += 2
                If n = 0 Then Return DBNull.Value
                p += n
                Dim at = p - n
                Select Case type
                    Case &H26 : Return If(n = 1, CLng(d(at)), If(n = 2, CLng(BitConverter.ToInt16(d, at)), If(n = 4, CLng(BitConverter.ToInt32(d, at)), BitConverter.ToInt64(d, at))))
                    Case &H68 : Return If(d(at) <> 0, 1L, 0L)
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(d, at)), BitConverter.ToDouble(d, at))
                    Case &H6E : Return If(n = 4, BitConverter.ToInt32(d, at), (CLng(BitConverter.ToInt32(d, at)) << 32) Or BitConverter.ToUInt32(d, at + 4)) / 10000.0
                    Case &H6F
                        Dim t = If(n = 4, Epoch.AddDays(BitConverter.ToUInt16(d, at)).AddMinutes(BitConverter.ToUInt16(d, at + 2)),
                                          Epoch.AddDays(BitConverter.ToInt32(d, at)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, at + 4) / 0.3)))
                        Return t.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
                    Case Else : Return New Guid(d.AsSpan(at, 16)).ToString()
                End Select
            Case &H6A, &H6C ' DECIMALN, NUMERICN: length, precision, scale; value: length, sign, little-endian integer
                Dim scale = d(p + 2)
                n = d(p + 3) : p += 4
                If n = 0 Then Return DBNull.Value
                Dim magnitude As New Numerics.BigInteger(d.AsSpan(p + 1, n - 1), isUnsigned:=True)
                p += n
                Return If(d(p - n) = 0, -1, 1) * CDbl(magnitude) / Math.Pow(10, scale)
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD ' NVARCHAR, VARCHAR, NCHAR, CHAR, VARBINARY, BINARY
                Dim max = BitConverter.ToUInt16(d, p), binary = type = &HA5 OrElse type = &HAD
                p += If(binary, 2, 7)
                Dim bytes As Byte()
                If max = &HFFFF Then ' PLP: total length, then chunks up to a zero-length one
                    If BitConverter.ToUInt64(d, p) = ULong.MaxValue Then p += 8 : Return DBNull.Value
                    Dim all As New MemoryStream()
                    p += 8
                    Do
                        n = BitConverter.ToInt32(d, p) : p += 4
                        all.Write(d, p, n) : p += n
                    Loop While n > 0
                    bytes = all.ToArray()
                Else
                    n = BitConverter.ToUInt16(d, p) : p += 2
                    If n = &HFFFF Then Return DBNull.Value
                    bytes = d.AsSpan(p, n).ToArray() : p += n
                End If
                If binary Then Return bytes
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Encoding.Latin1).GetString(bytes)
            Case &H63, &H23 ' NTEXT, TEXT: 4-byte max length, collation; value: 4-byte length
                p += 9
                n = BitConverter.ToInt32(d, p) : p += 4
                If n = -1 Then Return DBNull.Value
                p += n
                Return If(type = &H63, Encoding.Unicode, Encoding.Latin1).GetString(d, p - n, n)
            Case Else
                Throw New NotSupportedException($"parameter type 0x{type:X2} is not supported")
        End Select
    End Function

    ' Runs a batch (rpc = False) or the statement of sp_executesql (rpc = True) and sends its results.
    Private Sub Execute(sql As String, values As Dictionary(Of String, Object), rpc As Boolean)
        Dim more = If(rpc, &HFF, &HFD)
        lastDone = -1
        Try
            sql = TSql.ToSqlite(sql)
            If Not TSql.IsEmpty(sql) Then
                Using cmd = db.CreateCommand()
                    cmd.CommandText = sql
                    For Each m As Match In Regex.Matches(sql, "(?<![@\w])@\w+")
                        Dim value As Object = Nothing
                        If values IsNot Nothing AndAlso Not cmd.Parameters.Contains(m.Value) AndAlso values.TryGetValue(m.Value, value) Then
                            cmd.Parameters.AddWithValue(m.Value, value)
                        End If
                    Next
                    Using r = cmd.ExecuteReader()
                        Dim counted = -1
                        Do
                            ' statements without results that ran before this point: one DONE with the rows they changed
                            If r.RecordsAffected <> counted Then Done(more, &H11, &HC3, r.RecordsAffected - Math.Max(counted, 0))
                            counted = r.RecordsAffected
                            If r.FieldCount > 0 Then Done(more, &H11, &HC1, WriteResult(r))
                        Loop While r.NextResult()
                        If r.RecordsAffected <> counted Then Done(more, &H11, &HC3, r.RecordsAffected - Math.Max(counted, 0))
                    End Using
                End Using
            End If
        Catch ex As Exception When TypeOf ex IsNot IOException
            Fail(If(rpc, &HFE, &HFD), ex.Message) : Return
        End Try
        If rpc Then
            Done(&HFE, 0, 0, 0)
        ElseIf lastDone >= 0 Then
            o.GetBuffer()(lastDone) = o.GetBuffer()(lastDone) And &HFE ' the last DONE closes the batch
        Else
            Done(&HFD, 0, 0, 0)
        End If
        Send()
    End Sub

    ' Writes COLMETADATA and the ROWs of the current result set; returns the row count.
    Private Function WriteResult(r As SqliteDataReader) As Long
        Dim n = r.FieldCount, rows As New List(Of Object()), declared(n - 1) As String
        For i = 0 To n - 1
            Try
                declared(i) = r.GetDataTypeName(i).ToLowerInvariant()
            Catch ex As Exception
                declared(i) = ""
            End Try
        Next
        While r.Read()
            Dim row(n - 1) As Object
            r.GetValues(row)
            rows.Add(row)
        End While
        Dim start = o.Position
        Try
            WriteTokens(r, rows, declared)
        Catch
            o.SetLength(start) ' a value that does not fit its column's type: drop the half-written result set
            Throw
        End Try
        Return rows.Count
    End Function

    Private Sub WriteTokens(r As SqliteDataReader, rows As List(Of Object()), declared As String())
        Dim n = declared.Length, kinds(n - 1) As String
        B(&H81) : US(n)
        For i = 0 To n - 1
            Dim c = i
            kinds(i) = Kind(declared(i), rows.Select(Function(row) row(c)).Where(Function(v) Not IsDBNull(v)).ToList())
            w.Write(0) : US(1) ' user type, flags: nullable
            Select Case kinds(i)(0)
                Case "1"c, "2"c, "4"c, "8"c : B(&H26) : B(AscW(kinds(i)) - 48) ' INTN
                Case "n"c : B(&H6A) : B(17) : B(38) : B(kinds(i).Substring(1)) ' DECIMALN(38, scale)
                Case "b"c : B(&H68) : B(1) ' BITN
                Case "d"c : B(&H6F) : B(8) ' DATETIMN
                Case "f"c : B(&H6D) : B(8) ' FLTN
                Case "s"c : B(&HE7) : US(8000) : w.Write(Collation) ' NVARCHAR(4000)
                Case Else : B(&HE7) : US(&HFFFF) : w.Write(Collation) ' NVARCHAR(MAX)
            End Select
            BStr(r.GetName(i))
        Next
        For Each row In rows
            B(&HD1)
            For i = 0 To n - 1
                WriteValue(kinds(i), row(i))
            Next
        Next
    End Sub

    ' The TDS type of a column: from its declared type, or from its values where it has none.
    ' 1, 2, 4, 8 = integer of that size, b = bit, d = datetime, f = float, n + scale = decimal,
    ' s = nvarchar(4000), m = nvarchar(max).
    Private Shared Function Kind(declared As String, values As List(Of Object)) As String
        Dim t = declared
        If t = "" OrElse t = "blob" Then
            t = If(values.Count = 0, "text", If(TypeOf values(0) Is Long, "int", If(TypeOf values(0) Is Double, "float", "text")))
        End If
        If t.Contains("bigint") Then Return "8"
        If t.Contains("tinyint") Then Return "1"
        If t.Contains("smallint") Then Return "2"
        If t.Contains("int") Then Return If(values.All(Function(v) TypeOf v IsNot Long OrElse (v >= Integer.MinValue AndAlso v <= Integer.MaxValue)), "4", "8")
        If t = "bit" Then Return "b"
        If t.Contains("date") OrElse t.Contains("time") Then Return "d"
        If t.Contains("float") OrElse t.Contains("real") OrElse t.Contains("double") Then Return "f"
        If t.Contains("money") Then Return "n4"
        If t.Contains("dec") OrElse t.Contains("numeric") Then ' the declared scale is not known here: the largest among the values
            Return "n" & values.Select(Function(v) (Decimal.GetBits(Convert.ToDecimal(v, Inv))(3) >> 16) And 255).DefaultIfEmpty(0).Max()
        End If
        ' text without a declared type (MAX(a datetime column), say) that holds only dates is sent as datetime
        If t = "text" AndAlso values.Count > 0 AndAlso values.All(Function(v) Regex.IsMatch(v.ToString(), "^\d{4}-\d\d-\d\d( \d\d:\d\d(:\d\d(\.\d+)?)?)?$")) Then Return "d"
        Return If(values.Any(Function(v) Convert.ToString(v, Inv).Length > 4000), "m", "s")
    End Function

    Private Sub WriteValue(kind As String, v As Object)
        If IsDBNull(v) Then
            If kind = "s" Then US(&HFFFF) Else If kind = "m" Then w.Write(ULong.MaxValue) Else B(0)
            Return
        End If
        Select Case kind(0)
            Case "1"c : B(1) : B(Convert.ToByte(v))
            Case "2"c : B(2) : w.Write(Convert.ToInt16(v))
            Case "4"c : B(4) : w.Write(Convert.ToInt32(v))
            Case "8"c : B(8) : w.Write(Convert.ToInt64(v))
            Case "b"c : B(1) : B(If(Convert.ToDouble(v, Inv) <> 0, 1, 0))
            Case "f"c : B(8) : w.Write(Convert.ToDouble(v, Inv))
            Case "n"c ' sign (1 = positive), then the value times 10^scale as a 16-byte integer
                Dim scale = CInt(kind.Substring(1)), d = Math.Round(Convert.ToDecimal(v, Inv), scale)
                Dim bytes = New Numerics.BigInteger(Math.Abs(d) * CDec(Math.Pow(10, scale))).ToByteArray()
                B(17) : B(If(d < 0, 0, 1)) : w.Write(bytes) : w.Write(New Byte(15 - bytes.Length) {})
            Case "d"c ' days since 1900-01-01, then 1/300 seconds since midnight
                Dim t = DateTime.Parse(Convert.ToString(v, Inv), Inv)
                Dim days = (t.Date - Epoch).Days, ticks = CInt(Math.Round(t.TimeOfDay.TotalMilliseconds * 0.3))
                If ticks >= 25920000 Then days += 1 : ticks = 0
                B(8) : w.Write(days) : w.Write(ticks)
            Case Else
                Dim bytes = Encoding.Unicode.GetBytes(Convert.ToString(v, Inv))
                If kind = "s" Then
                    US(bytes.Length) : w.Write(bytes)
                Else ' PLP: total length, one chunk, terminator
                    w.Write(CULng(bytes.Length))
                    If bytes.Length > 0 Then w.Write(bytes.Length) : w.Write(bytes)
                    w.Write(0)
                End If
        End Select
    End Sub
End Class
