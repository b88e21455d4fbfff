' SQL Server stand-in, for local runs and tests.
'
' SQL Server cannot be had here, so this program takes its place. It listens on 127.0.0.1, speaks the part of
' TDS 7.4 that the managed System.Data.SqlClient uses (pre-login without encryption, login, SQL batches, RPC
' sp_executesql with typed parameters and RPC calls of other procedures, transactions, attention, errors,
' result sets) and hands every statement to PostgreSQL through Npgsql. It holds no product logic.
'
' Usage: dotnet stubs/SqlServer/bin/Debug/SqlServer.dll PORT "Host=127.0.0.1;Port=5432;Username=u;Password=p;Database=db" [schema.sql]
'   PORT        TCP port on 127.0.0.1; clients use "Data Source=127.0.0.1,PORT;...;Encrypt=false"
'   2nd         PostgreSQL connection string (Npgsql form); each client connection gets its own session
'   schema.sql  optional: the identifiers written in it give result column names their case back
'
' What is done to statements, and no more:
'   [name] -> "name" in lower case (as PostgreSQL folds unquoted names); N'..' -> '..'; @@IDENTITY -> lastval();
'   session SETs are dropped: SET <option> [table] ON|OFF, SET TRANSACTION ISOLATION LEVEL .., SET LOCK_TIMEOUT n
'   and the like (SET NOCOUNT is kept in mind for the row counts of DONE).
'   A batch whose statements follow each other on new lines without a semicolon, as SQL Server runs them, gets
'   one before an INSERT, UPDATE or DELETE that begins a line outside parentheses.
'   @name parameters go to Npgsql as named parameters with the type they came in (nvarchar -> text,
'   int -> integer, datetime -> timestamp, date -> date, ...); NULL values are written in as NULL instead,
'   so that PostgreSQL types them from their place, as SQL Server converts them.
'   An RPC of another procedure runs as CALL name(p => @p, ...) when PostgreSQL has a procedure of that name,
'   else as SELECT * FROM name(p => @p, ...).
' Result column names: PostgreSQL gives unquoted names in lower case; a lower-case name takes the first
' spelling of the same name (case ignored) written in the statement, else in the schema file.
' Result types: int4 int, int8 bigint, int2 smallint, bool bit, numeric decimal(38, largest scale), float8
' float, float4 real, timestamp/timestamptz datetime (datetime2 when before 1753; timestamptz in local time),
' date date, time time, uuid uniqueidentifier, bytea varbinary(max), all else nvarchar (max past 4000 chars).
' Transactions: one Npgsql transaction per TDS transaction; in it each request runs under a savepoint, so a
' failed statement leaves the transaction usable, as in SQL Server, except a deadlock, which ends it.
' Errors come back with PostgreSQL's message (a deadlock as number 1205, "deadlock detected").
' An attention is answered with DONE(attention) once the request before it is answered; it does not stop a
' statement already running (Mono's SqlClient sends it only then anyway).
' Not spoken: TLS, MARS, output parameters and return values, cursors and sp_prepare/sp_execute, bulk copy.

Module Program
    Public PgConnectionString As String
    Public ReadOnly SchemaNames As New Dictionary(Of String, String)
    ReadOnly SetOption As New Regex("\bSET\s+(?:(?:\w+\s*,\s*)*\w+(?:\s+[\w.""]+)?\s+(?:ON|OFF)|TRANSACTION\s+ISOLATION\s+LEVEL\s+(?:READ\s+\w+|REPEATABLE\s+READ|\w+)|(?:LOCK_TIMEOUT|DEADLOCK_PRIORITY|DATEFORMAT|DATEFIRST|LANGUAGE|TEXTSIZE)\s+[\w-]+)\b[ \t]*;?", RegexOptions.IgnoreCase)

    Sub Main(args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: SqlServer PORT POSTGRESQL-CONNECTION-STRING [SCHEMA.sql]")
            Environment.Exit(2)
        End If
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        PgConnectionString = args(1)
        If args.Length > 2 Then
            ' Comments are left out, and a spelling with capitals wins over an all lower-case one.
            For Each m As Match In Regex.Matches(Regex.Replace(File.ReadAllText(args(2)), "--[^\n]*", ""), "[A-Za-z_][A-Za-z0-9_]*")
                Dim known As String = Nothing
                If SchemaNames.TryGetValue(m.Value.ToLowerInvariant(), known) AndAlso known = m.Value.ToLowerInvariant() Then SchemaNames.Remove(known)
                NoteName(SchemaNames, m.Value)
            Next
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & args(0))
        Do
            Dim s As New Session(listener.AcceptTcpClient())
            Dim t As New Thread(AddressOf s.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ' Keeps the first spelling of each identifier, by its lower-case form.
    Sub NoteName(names As Dictionary(Of String, String), word As String)
        Dim key = word.ToLowerInvariant()
        If Not names.ContainsKey(key) Then names(key) = word
    End Sub

    ' The few generic rewrites listed at the top. String literals and comments pass unchanged; identifiers
    ' met on the way are noted in names; parameters named in nulls are written as NULL.
    Function Translate(sql As String, names As Dictionary(Of String, String), nulls As HashSet(Of String)) As String
        Dim sb As New StringBuilder(), i = 0, n = sql.Length, depth = 0, lineStart = False, ended = True
        While i < n
            Dim c = sql(i), j = i + 1
            If c = ChrW(10) Then
                lineStart = True
            ElseIf Not Char.IsWhiteSpace(c) AndAlso Not (j < n AndAlso (c = "-"c AndAlso sql(j) = "-"c OrElse c = "/"c AndAlso sql(j) = "*"c)) Then
                If lineStart AndAlso depth = 0 AndAlso Not ended AndAlso Regex.IsMatch(sql.Substring(i, Math.Min(7, n - i)), "^(INSERT|UPDATE|DELETE)\b", RegexOptions.IgnoreCase) Then sb.Append(";"c)
                lineStart = False
                ended = c = ";"c
                depth += If(c = "("c, 1, If(c = ")"c, -1, 0))
            End If
            If c = "'"c Then
                Do While j < n AndAlso (sql(j) <> "'"c OrElse (j + 1 < n AndAlso sql(j + 1) = "'"c))
                    j += If(sql(j) = "'"c, 2, 1)
                Loop
                j = Math.Min(j + 1, n)
            ElseIf c = "-"c AndAlso j < n AndAlso sql(j) = "-"c Then
                j = sql.IndexOf(ChrW(10), i)
                If j < 0 Then j = n
            ElseIf c = "/"c AndAlso j < n AndAlso sql(j) = "*"c Then
                j = sql.IndexOf("*/", i + 2)
                j = If(j < 0, n, j + 2)
            ElseIf (c = "["c OrElse c = """"c) AndAlso j < n AndAlso Not Char.IsDigit(sql(j)) Then
                Dim close = sql.IndexOf(If(c = "["c, "]"c, """"c), j)
                If close > j Then
                    Dim name = sql.Substring(j, close - j)
                    NoteName(names, name)
                    sb.Append(""""c).Append(If(c = "["c, name.ToLowerInvariant(), name)).Append(""""c)
                    i = close + 1
                    Continue While
                End If
            ElseIf c = "@"c OrElse Char.IsLetter(c) OrElse c = "_"c Then
                Do While j < n AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c OrElse sql(j) = "$"c OrElse (c = "@"c AndAlso sql(j) = "@"c))
                    j += 1
                Loop
                Dim word = sql.Substring(i, j - i)
                If c <> "@"c Then NoteName(names, word)
                If word.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase) Then
                    word = "lastval()"
                ElseIf c = "@"c AndAlso nulls.Contains(word.Substring(1)) Then
                    word = "NULL"
                ElseIf word.Equals("N", StringComparison.OrdinalIgnoreCase) AndAlso j < n AndAlso sql(j) = "'"c Then
                    word = ""
                End If
                sb.Append(word)
                i = j
                Continue While
            End If
            sb.Append(sql, i, j - i)
            i = j
        End While
        Return SetOption.Replace(sb.ToString(), "")
    End Function
End Module

' One client connection: reads its requests, runs them on its own PostgreSQL connection, answers.
Class Session
    ReadOnly client As TcpClient, net As NetworkStream
    Dim packetSize As Integer = 4096, newPacketSize As Integer = 4096
    Dim pg As NpgsqlConnection, tx As NpgsqlTransaction, txId As Long, noCount As Boolean, lastSql As String
    Dim out As TdsOut
    Shared ReadOnly Levels As IsolationLevel() = {IsolationLevel.ReadCommitted, IsolationLevel.ReadUncommitted,
        IsolationLevel.ReadCommitted, IsolationLevel.RepeatableRead, IsolationLevel.Serializable, IsolationLevel.RepeatableRead}
    Shared ReadOnly Kinds As New Dictionary(Of Type, String) From {
        {GetType(Integer), "int"}, {GetType(Long), "bigint"}, {GetType(UInteger), "bigint"}, {GetType(Short), "smallint"},
        {GetType(Boolean), "bit"}, {GetType(Decimal), "decimal"}, {GetType(Double), "float"}, {GetType(Single), "real"},
        {GetType(DateTime), "datetime"}, {GetType(DateOnly), "date"}, {GetType(TimeOnly), "time"}, {GetType(Guid), "guid"},
        {GetType(Byte()), "binary"}}

    Sub New(c As TcpClient)
        client = c
        net = c.GetStream()
    End Sub

    Sub Run()
        Try
            Dim type, status As Integer
            Do
                Dim msg = Receive(type, status)
                If msg Is Nothing Then Exit Do
                out = New TdsOut()
                lastSql = Nothing
                If (status And &H18) <> 0 Then ' the pool hands the connection on: reset it (&H10 keeps the transaction)
                    noCount = False
                    If (status And &H8) <> 0 AndAlso tx IsNot Nothing Then tx.Dispose() : tx = Nothing
                End If
                Dim r As New TdsIn(msg)
                Try
                    Select Case type
                        Case &H12 : PreLogin()
                        Case &H10 : Login(msg)
                        Case &H1
                            r.SkipAllHeaders()
                            Dim sql = r.Rest()
                            Guarded(&HFD, Sub() Execute(sql, New List(Of KeyValuePair(Of String, Object)), &HFD))
                        Case &H3 : Rpc(r)
                        Case &HE : Transaction(r)
                        Case &H6 : out.Done(&HFD, &H20, 0, 0) ' attention
                        Case Else : Throw New NotSupportedException("TDS message type " & type & " is not spoken by the stand-in")
                    End Select
                Catch ex As Exception When Not TypeOf ex Is IOException
                    Fail(&HFD, ex)
                End Try
                Send(out.ToArray())
                If type = &H10 Then packetSize = newPacketSize
            Loop
        Catch ex As IOException
        Finally
            tx?.Dispose()
            pg?.Dispose()
            client.Close()
        End Try
    End Sub

    ' One message: its packets up to the one with the end-of-message bit.
    Function Receive(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim body As New MemoryStream(), hdr(7) As Byte, first = True
        Do
            If Not Fill(hdr) Then Return Nothing
            If first Then type = hdr(0) : status = hdr(1) : first = False
            Dim part(((CInt(hdr(2)) << 8) Or hdr(3)) - 9) As Byte
            If Not Fill(part) Then Return Nothing
            body.Write(part, 0, part.Length)
            If (hdr(1) And 1) <> 0 Then Return body.ToArray()
        Loop
    End Function

    Function Fill(buf As Byte()) As Boolean
        Dim got = 0
        While got < buf.Length
            Dim n = net.Read(buf, got, buf.Length - got)
            If n = 0 Then Return False
            got += n
        End While
        Return True
    End Function

    Sub Send(data As Byte())
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(packetSize - 8, data.Length - pos)
            Dim pkt(n + 7) As Byte
            pkt(0) = 4
            pkt(1) = If(pos + n = data.Length, 1, 0)
            pkt(2) = CByte((n + 8) >> 8)
            pkt(3) = CByte((n + 8) And 255)
            pkt(6) = CByte(id And 255)
            Buffer.BlockCopy(data, pos, pkt, 8, n)
            net.Write(pkt, 0, pkt.Length)
            pos += n
            id += 1
        Loop While pos < data.Length
    End Sub

    ' Options VERSION, ENCRYPTION (NOT_SUP), INSTOPT, THREADID, MARS (off): the table, then their data.
    Sub PreLogin()
        Dim data As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim off = data.Length * 5 + 1
        For i = 0 To data.Length - 1
            out.B(i) : out.B(off >> 8) : out.B(off) : out.B(0) : out.B(data(i).Length)
            off += data(i).Length
        Next
        out.B(&HFF)
        For Each d In data
            out.Bytes(d)
        Next
    End Sub

    ' LOGIN7: any user and password; the database named is only echoed back.
    Sub Login(msg As Byte())
        newPacketSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(msg, 8)))
        Dim db = Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, 68), BitConverter.ToUInt16(msg, 70) * 2)
        Try
            pg = New NpgsqlConnection(PgConnectionString)
            pg.Open()
        Catch ex As Exception
            newPacketSize = packetSize
            out.Error(18456, 14, "Login failed: PostgreSQL: " & ex.Message)
            out.Done(&HFD, 2, 0, 0)
            Return
        End Try
        out.EnvChange(1, If(db = "", "master", db), "master")
        out.EnvChange(7, TdsOut.Collation, New Byte() {})
        Dim p = out.Start(&HAD) ' LOGINACK: T-SQL, TDS 7.4, program name, version 15.0.2000
        out.B(1) : out.Bytes(New Byte() {&H74, 0, 0, 4}) : out.BStr("Microsoft SQL Server") : out.Bytes(New Byte() {15, 0, 7, &HD0})
        out.Finish(p)
        out.EnvChange(4, newPacketSize.ToString(), packetSize.ToString())
        out.Done(&HFD, 0, 0, 0)
    End Sub

    ' RPC requests: procedure name or id, option flags, parameters; several may follow each other.
    Sub Rpc(r As TdsIn)
        r.SkipAllHeaders()
        Do
            Dim n = r.U16()
            Dim proc = If(n = &HFFFF, "#" & r.U16(), r.Chars(n))
            r.U16()
            Dim params As New List(Of KeyValuePair(Of String, Object))
            Do While r.More AndAlso r.Peek() <> &HFF
                Dim name = r.BStr().TrimStart("@"c)
                r.B() ' status flags: output parameters are not sent back
                params.Add(New KeyValuePair(Of String, Object)(name, r.Value()))
            Loop
            Dim sessionNoCount = noCount ' a SET NOCOUNT in a procedure ends with it
            Guarded(&HFE, Sub() CallProc(proc, params))
            noCount = sessionNoCount
        Loop While r.More AndAlso r.B() = &HFF AndAlso r.More
    End Sub

    Sub CallProc(proc As String, params As List(Of KeyValuePair(Of String, Object)))
        Dim p = proc.ToLowerInvariant()
        If p = "#10" OrElse p = "sp_executesql" OrElse p.EndsWith(".sp_executesql") Then
            Execute(CStr(params(0).Value), params.Skip(2).ToList(), &HFF) ' statement, declarations, values
        ElseIf p.StartsWith("#") Then
            Throw New NotSupportedException("system procedure id " & proc.Substring(1) & " is not spoken by the stand-in")
        Else
            Dim name = Translate(proc, New Dictionary(Of String, String), New HashSet(Of String))
            Dim kind As Object
            Using cmd As New NpgsqlCommand("SELECT prokind::text FROM pg_proc WHERE proname = @n LIMIT 1", pg, tx)
                cmd.Parameters.AddWithValue("n", name.Split("."c).Last().Trim(""""c).ToLowerInvariant())
                kind = cmd.ExecuteScalar()
            End Using
            Dim args = String.Join(", ", params.Select(Function(a) a.Key & " => @" & a.Key))
            Execute(If("p".Equals(kind), "CALL ", "SELECT * FROM ") & name & "(" & args & ")", params, &HFF)
        End If
    End Sub

    ' Transaction manager requests: begin, commit, rollback (to a savepoint when named), save. Names are
    ' given by their length in bytes.
    Sub Transaction(r As TdsIn)
        r.SkipAllHeaders()
        Dim request = r.U16(), name = Function() r.Chars(r.B() \ 2)
        Select Case request
            Case 5
                Dim level = r.B()
                name()
                If tx Is Nothing Then tx = pg.BeginTransaction(Levels(Math.Min(level, 5)))
                txId += 1
                out.EnvChange(8, BitConverter.GetBytes(txId), New Byte() {})
            Case 7, 8
                Dim savepoint = name()
                If tx Is Nothing Then Throw New InvalidOperationException("The COMMIT or ROLLBACK request has no corresponding BEGIN TRANSACTION.")
                If request = 8 AndAlso savepoint <> "" Then
                    tx.Rollback(savepoint)
                Else
                    Dim committed = False
                    Try
                        If request = 7 Then tx.Commit() : committed = True Else tx.Rollback()
                    Finally
                        tx.Dispose()
                        tx = Nothing
                        out.EnvChange(If(committed, 9, 10), New Byte() {}, BitConverter.GetBytes(txId))
                    End Try
                End If
            Case 9
                tx.Save(name())
            Case Else
                Throw New NotSupportedException("transaction request " & request & " is not spoken by the stand-in")
        End Select
        out.Done(&HFD, 0, 0, 0)
    End Sub

    ' Runs one request inside a savepoint when a transaction is open; a failure becomes ERROR and DONE.
    Sub Guarded(token As Integer, action As Action)
        Dim savepoint = tx IsNot Nothing
        Try
            If savepoint Then tx.Save("tds_request")
            action()
            If savepoint Then tx.Release("tds_request")
        Catch ex As Exception When Not TypeOf ex Is IOException
            If savepoint Then
                Try
                    If TryCast(ex, PostgresException)?.SqlState = "40P01" Then ' as SQL Server, a deadlock ends the transaction
                        tx.Rollback()
                        tx.Dispose()
                        tx = Nothing
                        out.EnvChange(10, New Byte() {}, BitConverter.GetBytes(txId))
                    Else
                        tx.Rollback("tds_request")
                    End If
                Catch
                End Try
            End If
            Fail(token, ex)
            Return
        End Try
        If token = &HFE Then
            out.B(&H79) : out.I32(0) ' RETURNSTATUS
            out.Done(&HFE, 0, 0, 0)
        ElseIf Not out.HasDone Then
            out.Done(&HFD, 0, 0, 0)
        End If
    End Sub

    Sub Fail(token As Integer, ex As Exception)
        Dim pe = TryCast(ex, PostgresException), number = 50000
        If pe IsNot Nothing Then
            Select Case pe.SqlState
                Case "40P01" : number = 1205
                Case "23505" : number = 2627
                Case "23503" : number = 547
                Case "23502" : number = 515
                Case "42P01" : number = 208
                Case "42703" : number = 207
            End Select
        End If
        Dim message = If(pe IsNot Nothing, pe.MessageText, ex.Message)
        Console.Error.WriteLine("error " & number & ": " & message & If(lastSql Is Nothing, "", " -- in: " & lastSql))
        out.Error(number, 16, message)
        out.Done(token, 2, 0, 0)
    End Sub

    ' Runs a statement text on PostgreSQL; writes each result set and a DONE (or DONEINPROC) per statement.
    Sub Execute(sql As String, params As List(Of KeyValuePair(Of String, Object)), token As Integer)
        Dim nocountSets = Regex.Matches(sql, "\bSET\s+NOCOUNT\s+(ON|OFF)\b", RegexOptions.IgnoreCase)
        If nocountSets.Count > 0 Then noCount = nocountSets(nocountSets.Count - 1).Groups(1).Value.ToUpperInvariant() = "ON"
        Dim names As New Dictionary(Of String, String)
        Dim nulls As New HashSet(Of String)(params.Where(Function(p) p.Value Is Nothing).Select(Function(p) p.Key), StringComparer.OrdinalIgnoreCase)
        Dim text = Translate(sql, names, nulls)
        lastSql = text
        If text.Trim(" "c, ";"c, ChrW(13), ChrW(10), ChrW(9)) = "" Then Return
        Using cmd As New NpgsqlCommand(text, pg, tx)
            cmd.CommandTimeout = 0
            For Each p In params
                If p.Value IsNot Nothing Then cmd.Parameters.AddWithValue(p.Key, p.Value)
            Next
            Using rd = cmd.ExecuteReader()
#Disable Warning BC40000 ' obsolete, but it tells each statement's kind and row count while reading
                Dim statements = rd.Statements
#Enable Warning BC40000
                Dim counted = 0
                Do
                    If rd.FieldCount > 0 Then
                        Dim current = statements.TakeWhile(Function(s) s.StatementType <> Npgsql.StatementType.Unknown).Count()
                        counted = Counts(statements, counted, current, token)
                        Dim rows = WriteResultSet(rd, names)
                        Dim cc = If(current < statements.Count, CurCmd(statements(current).StatementType), 0)
                        out.Done(token, If(noCount, 0, &H10), If(cc = 0, &HC1, cc), rows)
                        counted = current + 1
                    End If
                Loop While rd.NextResult()
                Counts(statements, counted, statements.Count, token)
            End Using
        End Using
    End Sub

    Function Counts(statements As IReadOnlyList(Of NpgsqlBatchCommand), from As Integer, upto As Integer, token As Integer) As Integer
        For i = from To upto - 1
            Dim cc = CurCmd(statements(i).StatementType)
            out.Done(token, If(cc = 0 OrElse noCount, 0, &H10), cc, Math.Max(0, statements(i).RecordsAffected))
        Next
        Return upto
    End Function

    Shared Function CurCmd(t As Npgsql.StatementType) As Integer
        Select Case t
            Case Npgsql.StatementType.Insert, Npgsql.StatementType.CreateTableAs, Npgsql.StatementType.Copy : Return &HC3
            Case Npgsql.StatementType.Delete : Return &HC4
            Case Npgsql.StatementType.Update, Npgsql.StatementType.Merge : Return &HC5
            Case Else : Return 0
        End Select
    End Function

    ' Reads a whole result set (the types of COLMETADATA depend on its values), then writes it.
    Function WriteResultSet(rd As NpgsqlDataReader, names As Dictionary(Of String, String)) As Integer
        Dim cols As New List(Of Col)
        For i = 0 To rd.FieldCount - 1
            Dim name = rd.GetName(i), spelled As String = Nothing
            If name = "?column?" Then name = ""
            If name = name.ToLowerInvariant() AndAlso (names.TryGetValue(name, spelled) OrElse SchemaNames.TryGetValue(name, spelled)) Then name = spelled
            Dim kind As String = Nothing
            cols.Add(New Col With {.Name = name, .Kind = If(Kinds.TryGetValue(rd.GetFieldType(i), kind), kind, "string")})
        Next
        Dim rows As New List(Of Object())
        While rd.Read()
            Dim values(cols.Count - 1) As Object
            For i = 0 To cols.Count - 1
                If rd.IsDBNull(i) Then Continue For
                Dim v = rd.GetValue(i), c = cols(i)
                Select Case c.Kind
                    Case "decimal" : c.Scale = Math.Max(c.Scale, CDec(v).Scale)
                    Case "bigint" : v = Convert.ToInt64(v)
                    Case "date" : v = CType(v, DateOnly).ToDateTime(TimeOnly.MinValue)
                    Case "time" : v = CType(v, TimeOnly).ToTimeSpan()
                    Case "datetime"
                        If CDate(v).Kind = DateTimeKind.Utc Then v = CDate(v).ToLocalTime()
                        c.Wide = c.Wide OrElse CDate(v).Year < 1753
                    Case "string"
                        v = Convert.ToString(v, CultureInfo.InvariantCulture)
                        c.Wide = c.Wide OrElse CStr(v).Length > 4000
                End Select
                values(i) = v
            Next
            rows.Add(values)
        End While
        out.ColMetadata(cols)
        For Each values In rows
            out.Row(cols, values)
        Next
        Return rows.Count
    End Function
End Class
