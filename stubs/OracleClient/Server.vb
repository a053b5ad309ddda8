' Stand-in for Oracle's client library and server: the server side. It serves the databases of one
' folder (SELECTFAST_DATA, by default the folder "databases" beside this assembly): NAME.db, made at
' the first connection from the seed script NAME.sql. Each session has its own SQLite connection;
' what the sessions share (sessions, statistics, cursors and their plans, tuning tasks) is kept here
' in memory and copied into TEMP tables of the asking session before a statement that names them.
Imports System.IO
Imports System.Runtime.InteropServices
Imports SQLitePCL

Namespace System.Data.OracleClient

    ''' <summary>
    ''' One step of a plan, as PLAN_TABLE and V$SQL_PLAN hold it. ParentId is Nothing for the root.
    ''' </summary>
    Friend NotInheritable Class PlanStep
        Public Id As Integer
        Public ParentId As Object
        Public Depth As Integer
        Public Position As Integer
        Public Operation As String
        Public Options As String
        Public ObjectOwner As String
        Public ObjectName As String
        Public ObjectType As String
        Public SearchColumns As Object
        Public AccessPredicates As String
    End Class

    Friend NotInheritable Class SqlCursor
        Public Address As String
        Public HashValue As Long
        Public Text As String
        Public Steps As List(Of PlanStep)
    End Class

    Friend NotInheritable Class OracleServer
        ''' <summary>
        ''' Owner of every table and index of a stand-in database.
        ''' </summary>
        Public Const SCHEMA_OWNER As String = "SCOTT"

        ''' <summary>
        ''' The statistics kept for each session: V$STATNAME's names (STATISTIC# is the index + 1)
        ''' and classes.
        ''' </summary>
        Public Shared ReadOnly StatNames As String() = {"session logical reads", "physical reads", "CPU used by this session", _
            "SQL*Net roundtrips to/from client", "bytes sent via SQL*Net to client", "bytes received via SQL*Net from client", _
            "table scans", "sorts (memory)"}
        Public Shared ReadOnly StatClasses As Integer() = {1, 8, 1, 1, 1, 1, 64, 64}
        Public Const ST_LOGICAL As Integer = 0, ST_PHYSICAL As Integer = 1, ST_CPU As Integer = 2, ST_ROUNDTRIPS As Integer = 3, _
            ST_SENT As Integer = 4, ST_RECEIVED As Integer = 5, ST_SCANS As Integer = 6, ST_SORTS As Integer = 7

        Public Shared ReadOnly Lock As New Object
        Public Shared ReadOnly Sessions As New List(Of OracleSession)
        Public Shared ReadOnly Cursors As New Dictionary(Of String, SqlCursor)
        Private Shared lastSid As Integer = 0

        Public Shared Function DataFolder() As String
            Dim f As String = Environment.GetEnvironmentVariable("SELECTFAST_DATA")
            If String.IsNullOrEmpty(f) Then f = Path.Combine(Path.GetDirectoryName(GetType(OracleServer).Assembly.Location), "databases")
            Return f
        End Function

        ''' <summary>
        ''' Opens a session on the database named by Server=. Any non-empty user and password sign in.
        ''' </summary>
        Public Shared Function Connect(ByVal connectionString As String) As OracleSession
            Dim keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each part As String In connectionString.Split(";"c)
                Dim eq As Integer = part.IndexOf("="c)
                If eq > 0 Then keys(part.Substring(0, eq).Trim) = part.Substring(eq + 1).Trim
            Next
            Dim server As String = Nothing, user As String = Nothing, pwd As String = Nothing
            ' Only the keys Server, User ID and PWD are read, in any case. Synonyms the real
            ' client accepts, such as Data Source, UID or Password, are ignored here, so a string
            ' that uses them fails to sign in.
            keys.TryGetValue("Server", server)
            keys.TryGetValue("User ID", user)
            keys.TryGetValue("PWD", pwd)
            If String.IsNullOrEmpty(user) Or String.IsNullOrEmpty(pwd) Then Throw New OracleException("ORA-01017: invalid username/password; logon denied")
            Dim dbFile As String = Path.Combine(DataFolder(), server & ".db")
            Dim seed As String = Path.Combine(DataFolder(), server & ".sql")
            SyncLock Lock
                If String.IsNullOrEmpty(server) OrElse Not (File.Exists(dbFile) Or File.Exists(seed)) Then
                    Throw New OracleException("ORA-12154: TNS:could not resolve the connect identifier specified")
                End If
                If Not File.Exists(dbFile) Then MakeDatabase(dbFile, seed)
                lastSid += 1
                Try
                    Dim s As New OracleSession(lastSid, 400000 + lastSid, user.ToUpper, dbFile)
                    Sessions.Add(s)
                    Return s
                Catch ex As Exception
                    Throw ToOracle(ex)
                End Try
            End SyncLock
        End Function

        ''' <summary>
        ''' Runs the seed script into a new database and records when it was made, as the date of
        ''' its analysis (the seed ends with ANALYZE).
        ''' </summary>
        Private Shared Sub MakeDatabase(ByVal dbFile As String, ByVal seed As String)
            Try
                Using db As New SqliteConnection("Data Source=" & dbFile & ";Pooling=False")
                    db.Open()
                    Using cmd As SqliteCommand = db.CreateCommand()
                        cmd.CommandText = "PRAGMA journal_mode=WAL;" & File.ReadAllText(seed) & ";PRAGMA user_version=" & _
                                          CStr(DateTimeOffset.UtcNow.ToUnixTimeSeconds)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As SqliteException
                File.Delete(dbFile)
                Throw ToOracle(ex)
            End Try
        End Sub

        ''' <summary>
        ''' The cursor of a statement text, made with its plan the first time a session parses it.
        ''' </summary>
        Public Shared Function CursorFor(ByVal s As OracleSession, ByVal text As String, ByVal code As String) As SqlCursor
            SyncLock Lock
                Dim c As SqlCursor = Nothing
                ' There is one cursor per exact text, found by ordinal key. Texts that differ only
                ' in case or spacing get separate cursors, as in Oracle, but no child cursors are
                ' ever made.
                If Cursors.TryGetValue(text, c) Then Return c
            End SyncLock
            Dim steps As List(Of PlanStep) = s.Plan(code)
            SyncLock Lock
                Dim c As SqlCursor = Nothing
                If Not Cursors.TryGetValue(text, c) Then
                    Dim hash As Long = 0
                    For Each ch As Char In text
                        hash = (hash * 31 + AscW(ch)) Mod 4294967291L
                    Next
                    ' Address is the cursor's creation count as 16 hex digits, and HashValue is a
                    ' base-31 hash of the text modulo 4294967291, so neither matches what Oracle
                    ' shows for the same statement. For "AB" the hash is 65 * 31 + 66 = 2081.
                    c = New SqlCursor With {.Address = (Cursors.Count + 1).ToString("X16"), .HashValue = hash, .Text = text, .Steps = steps}
                    Cursors.Add(text, c)
                End If
                Return c
            End SyncLock
        End Function

        ''' <summary>
        ''' Every failure reaches the program as an OracleException with an ORA- message.
        ''' </summary>
        Public Shared Function ToOracle(ByVal ex As Exception) As Exception
            ' Only the message fragments below map to specific ORA- codes. Any other SQLite error
            ' becomes ORA-00600, where Oracle would give a specific error; the SQLite text is kept
            ' in parentheses.
            If TypeOf ex Is OracleException Then Return ex
            Dim m As String = ex.Message
            Dim ora As String = "ORA-00600: internal error code"
            If m.Contains("no such table") Then
                ora = "ORA-00942: table or view does not exist"
            ElseIf m.Contains("no such column") Then
                ora = "ORA-00904: invalid identifier"
            ElseIf m.Contains("syntax error") Or m.Contains("incomplete input") Or m.Contains("unrecognized token") Then
                ora = "ORA-00900: invalid SQL statement"
            ElseIf m.Contains("interrupted") Then
                ora = "ORA-01013: user requested cancel of current operation"
            ElseIf m.Contains("Must add values for the following parameters") Then
                ora = "ORA-01008: not all variables bound"
            ElseIf m.Contains("already exists") Then
                ora = "ORA-00955: name is already used by an existing object"
            ElseIf m.Contains("constraint failed") Then
                ora = "ORA-00001: unique constraint violated"
            End If
            Return New OracleException(ora & " (" & m & ")")
        End Function
    End Class

    ''' <summary>
    ''' One session: its own SQLite connection, its ALTER SESSION parameters and its statistics.
    ''' </summary>
    Friend NotInheritable Class OracleSession
        Public ReadOnly Sid As Integer
        Public ReadOnly AudSid As Integer
        Public ReadOnly UserName As String
        Public ReadOnly Db As SqliteConnection
        Public ReadOnly Parameters As New Dictionary(Of String, String)
        ' Guarded by OracleServer.Lock: the running totals, the CPU time in microseconds and the
        ' idle time between calls.
        Public ReadOnly Stats(OracleServer.StatNames.Length - 1) As Long
        Public CpuMicros As Long
        Public IdleWaits As Long
        Public IdleMicros As Long
        Private lastCallEnd As Long = 0
        Private tx As SqliteTransaction

        Private Shared ReadOnly KnownParameters As String() = {"cursor_sharing", "timed_statistics", "statistics_level", _
            "optimizer_dynamic_sampling", "optimizer_features_enable", "optimizer_index_caching", "optimizer_index_cost_adj", _
            "optimizer_mode", "query_rewrite_enabled", "query_rewrite_integrity", "star_transformation_enabled", _
            "hash_area_size", "sort_area_size", "workarea_size_policy", "db_file_multiblock_read_count", "nls_sort", _
            "hash_join_enabled", "optimizer_max_permutations"}

        ''' <summary>
        ''' The TEMP tables refreshed from the shared state, with their columns.
        ''' </summary>
        Private Shared ReadOnly SharedTables As New Dictionary(Of String, String) From { _
            {"v$session", "sid, audsid, username"}, _
            {"v$sesstat", "sid, ""STATISTIC#"", value"}, _
            {"v$session_event", "sid, event, total_waits, time_waited"}, _
            {"v$sql", "address, hash_value, child_number, sql_text"}, _
            {"v$sql_plan", "address, hash_value, child_number, id, parent_id, depth, position, operation, options, object_owner, " & _
                           "object_name, optimizer, cost, cardinality, bytes, search_columns, temp_space, cpu_cost, io_cost, " & _
                           "access_predicates, filter_predicates"}, _
            {"user_advisor_tasks", "task_name, task_id, status, execution_start"}}

        Private Shared ReadOnly AlterRx As New Regex("^\s*ALTER\s+SESSION\s+SET\s+""?([\w$#]+)""?\s*=\s*(.*?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly ExplainRx As New Regex("^\s*EXPLAIN\s+PLAN\s+SET\s+STATEMENT_ID\s*=\s*'([^']*)'\s+FOR\s+(.+)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly ScanRx As New Regex("^(SCAN|SEARCH) (\S+)(?: AS \S+)?(?: USING (AUTOMATIC (?:PARTIAL )?COVERING INDEX|COVERING INDEX|INDEX|INTEGER PRIMARY KEY|PRIMARY KEY)(?: ([^\s(]\S*))?)?(?: \((.+)\))?$")

        Public Sub New(ByVal nSid As Integer, ByVal nAudSid As Integer, ByVal nUser As String, ByVal dbFile As String)
            Sid = nSid
            AudSid = nAudSid
            UserName = nUser
            Db = New SqliteConnection("Data Source=" & dbFile & ";Pooling=False")
            Db.Open()

            Dim analyzed As String = "NULL"
            Dim made As Long = Convert.ToInt64(NewCommand("PRAGMA user_version").ExecuteScalar())
            If made <> 0 Then analyzed = ToJulian(DateTimeOffset.FromUnixTimeSeconds(made).LocalDateTime).ToString(Globalization.CultureInfo.InvariantCulture)
            Dim tables As String = "SELECT '" & OracleServer.SCHEMA_OWNER & "' AS owner, upper(m.name) AS table_name, " & _
                "(SELECT CAST(s.stat AS INTEGER) FROM main.sqlite_stat1 s WHERE s.tbl = m.name LIMIT 1) AS num_rows, " & _
                "CASE WHEN EXISTS (SELECT 1 FROM main.sqlite_stat1 s WHERE s.tbl = m.name) THEN " & analyzed & " END AS last_analyzed " & _
                "FROM main.sqlite_master m WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite%'"
            Dim indexes As String = "SELECT '" & OracleServer.SCHEMA_OWNER & "' AS owner, upper(m.name) AS index_name, upper(m.tbl_name) AS table_name, " & _
                "(SELECT CAST(s.stat AS INTEGER) FROM main.sqlite_stat1 s WHERE s.idx = m.name) AS num_rows, " & _
                "CASE WHEN EXISTS (SELECT 1 FROM main.sqlite_stat1 s WHERE s.idx = m.name) THEN " & analyzed & " END AS last_analyzed " & _
                "FROM main.sqlite_master m WHERE m.type = 'index'"
            Dim ddl As String = "CREATE TEMP TABLE dual(dummy); INSERT INTO dual VALUES ('X');" & _
                "CREATE TEMP TABLE ""v$statname""(""STATISTIC#"", name, class);" & _
                "CREATE TEMP VIEW all_tables AS " & tables & "; CREATE TEMP VIEW dba_tables AS " & tables & ";" & _
                "CREATE TEMP VIEW all_indexes AS " & indexes & "; CREATE TEMP VIEW dba_indexes AS " & indexes & ";" & _
                "CREATE TEMP VIEW session_privs AS SELECT DISTINCT privilege FROM main.sys_privs WHERE upper(grantee) IN ('PUBLIC', '" & _
                UserName.Replace("'", "''") & "');"
            For Each t As KeyValuePair(Of String, String) In SharedTables
                ddl &= "CREATE TEMP TABLE """ & t.Key & """(" & t.Value & ");"
            Next
            NewCommand(ddl).ExecuteNonQuery()
            For i As Integer = 0 To OracleServer.StatNames.Length - 1
                NewCommand("INSERT INTO ""v$statname"" VALUES (:n, :name, :class)", i + 1, OracleServer.StatNames(i), OracleServer.StatClasses(i)).ExecuteNonQuery()
            Next
        End Sub

        Public Sub Close()
            SyncLock OracleServer.Lock
                OracleServer.Sessions.Remove(Me)
            End SyncLock
            Db.Dispose()
        End Sub

#Region "dates and SQL"
        ''' <summary>
        ''' Dates are Julian day numbers, so that Oracle's date arithmetic works on them as it is.
        ''' </summary>
        Public Shared Function ToJulian(ByVal d As DateTime) As Double
            Return d.ToOADate() + 2415018.5
        End Function

        Public Shared Function FromJulian(ByVal j As Double) As DateTime
            Return DateTime.FromOADate(j - 2415018.5)
        End Function

        Private Shared Function ToNumber(ByVal x As String) As Object
            Dim d As Double = Double.Parse(x, Globalization.CultureInfo.InvariantCulture)
            ' A whole value under 9e18 binds as a Long and anything else as a Double, so an
            ' OracleNumber with more digits than a double holds loses them, while Oracle's NUMBER
            ' keeps up to 38. For example, 42 binds as 42L and 2.5 as 2.5.
            If d = Math.Floor(d) And Math.Abs(d) < 9.0E+18 Then Return CLng(d)
            Return d
        End Function

        ''' <summary>
        ''' Rewrites each call NAME(arguments) of the code by what f makes of its arguments, split at
        ''' the commas of the call's own level; calls in the arguments are rewritten first.
        ''' </summary>
        Private Shared Function RewriteCalls(ByVal code As String, ByVal name As String, ByVal f As Func(Of List(Of String), String)) As String
            Dim callRx As New Regex("(?<![\w$#.""])" & name & "\s*\(", RegexOptions.IgnoreCase)
            Dim m As Match = callRx.Match(code)
            While m.Success
                Dim args As New List(Of String)
                Dim depth As Integer = 0
                Dim argStart As Integer = m.Index + m.Length
                Dim i As Integer = argStart
                While i < code.Length AndAlso Not (code(i) = ")"c And depth = 0)
                    If code(i) = "'"c Then
                        i = code.IndexOf("'"c, i + 1)
                        If i < 0 Then Return code
                    ElseIf code(i) = "("c Then
                        depth += 1
                    ElseIf code(i) = ")"c Then
                        depth -= 1
                    ElseIf code(i) = ","c And depth = 0 Then
                        args.Add(RewriteCalls(code.Substring(argStart, i - argStart), name, f))
                        argStart = i + 1
                    End If
                    i += 1
                End While
                If i >= code.Length Then Return code
                args.Add(RewriteCalls(code.Substring(argStart, i - argStart), name, f))
                Dim replacement As String = f(args)
                If replacement Is Nothing Then replacement = code.Substring(m.Index, i + 1 - m.Index)
                code = code.Substring(0, m.Index) & replacement & code.Substring(i + 1)
                m = callRx.Match(code, m.Index + replacement.Length)
            End While
            Return code
        End Function

        ''' <summary>
        ''' Oracle's SQL as SQLite takes it, with SQLite's own functions: SYSDATE, TRUNC of a date and
        ''' TO_CHAR of a date work on Julian day numbers; DECODE is a CASE (NULL matching NULL);
        ''' TO_NUMBER, RAWTOHEX, HEXTORAW and SYS_CONTEXT('USERENV', ...) as their values; names
        ''' holding # are quoted.
        ''' </summary>
        Public Function Rewrite(ByVal sql As String) As String
            Dim code As String = MapCode(sql, Function(c) Regex.Replace(Regex.Replace(c, "(?<![\w$#])SYSDATE(?![\w$#(])", "julianday('now','localtime')", RegexOptions.IgnoreCase), _
                                                                      "(?<![\w$#])([A-Za-z_][\w$]*#[\w$#]*)", """$1"""))
            code = RewriteCalls(code, "decode", Function(a)
                                                    Dim c As String = "CASE"
                                                    For i As Integer = 1 To a.Count - 2 Step 2
                                                        c &= " WHEN (" & a(0) & ") IS (" & a(i) & ") THEN (" & a(i + 1) & ")"
                                                    Next
                                                    If a.Count Mod 2 = 0 Then c &= " ELSE (" & a(a.Count - 1) & ")"
                                                    Return c & " END"
                                                End Function)
            code = RewriteCalls(code, "to_char", Function(a)
                                                     If a.Count = 1 Then Return "CAST((" & a(0) & ") AS TEXT)"
                                                     Dim fmt As Match = Regex.Match(a(1), "^\s*'([^']*)'\s*$")
                                                     If a.Count > 2 Or Not fmt.Success Then Return Nothing
                                                     ' Only YYYY, MM, DD, HH24, MI and SS are translated.
                                                     ' Any other element, such as MON or DY, is copied
                                                     ' literally into the strftime pattern. A format that
                                                     ' is not a single quoted literal, or a call with a
                                                     ' third argument, leaves the call as written, which
                                                     ' SQLite then rejects, unlike Oracle. For example,
                                                     ' 'YYYY-MM-DD HH24:MI' becomes '%Y-%m-%d %H:%M'.
                                                     Return "strftime('" & Regex.Replace(fmt.Groups(1).Value.Replace("%", "%%"), "YYYY|HH24|MI|SS|MM|DD", _
                                                         Function(t) New Dictionary(Of String, String) From {{"YYYY", "%Y"}, {"HH24", "%H"}, {"MI", "%M"}, _
                                                             {"SS", "%S"}, {"MM", "%m"}, {"DD", "%d"}}(t.Value.ToUpper), RegexOptions.IgnoreCase) & "', (" & a(0) & "))"
                                                 End Function)
            ' Only the one-argument form is rewritten, and it always treats its argument as a
            ' date. A number is read as a Julian day rather than truncated as Oracle's TRUNC of a
            ' number is, and a call with a format argument is left as written.
            code = RewriteCalls(code, "trunc", Function(a) If(a.Count = 1, "julianday(date((" & a(0) & ")))", Nothing))
            code = RewriteCalls(code, "to_number", Function(a) If(a.Count = 1, "((" & a(0) & ") + 0)", Nothing))
            ' The value passes through unchanged, with no conversion to or from hexadecimal as
            ' Oracle does.
            code = RewriteCalls(code, "rawtohex", Function(a) If(a.Count = 1, "(" & a(0) & ")", Nothing))
            code = RewriteCalls(code, "hextoraw", Function(a) If(a.Count = 1, "(" & a(0) & ")", Nothing))
            Return RewriteCalls(code, "sys_context", Function(a)
                                                         ' The namespace argument is never checked. Any key
                                                         ' other than these three, or a call without exactly
                                                         ' two arguments, yields NULL here, where Oracle
                                                         ' returns the value or raises an error.
                                                         Select Case If(a.Count = 2, a(1).Trim.ToUpper, "")
                                                             Case "'SESSIONID'" : Return CStr(AudSid)
                                                             Case "'SESSION_USER'", "'CURRENT_USER'" : Return "'" & UserName.Replace("'", "''") & "'"
                                                             Case Else : Return "NULL"
                                                         End Select
                                                     End Function)
        End Function
#End Region

#Region "statistics"
        <DllImport("libc")>
        Private Shared Function getrusage(ByVal who As Integer, <Out()> ByVal usage As Long()) As Integer
        End Function

        ''' <summary>
        ''' CPU time of the calling thread (RUSAGE_THREAD), in microseconds.
        ''' </summary>
        Private Shared Function ThreadCpuMicros() As Long
            Dim u(17) As Long
            getrusage(1, u)
            Return (u(0) + u(2)) * 1000000 + u(1) + u(3)
        End Function

        ''' <summary>
        ''' Starts a call: counts the bytes received, and for a roundtrip the time the session sat
        ''' idle since its last call. Returns the thread's CPU time for EndCall.
        ''' </summary>
        Public Function BeginCall(ByVal bytesIn As Long, ByVal roundtrip As Boolean) As Long
            SyncLock OracleServer.Lock
                Stats(OracleServer.ST_RECEIVED) += bytesIn
                If roundtrip Then
                    Stats(OracleServer.ST_ROUNDTRIPS) += 1
                    Dim now As Long = Stopwatch.GetTimestamp
                    If lastCallEnd <> 0 Then
                        IdleWaits += 1
                        IdleMicros += (now - lastCallEnd) * 1000000 \ Stopwatch.Frequency
                    End If
                End If
            End SyncLock
            Return ThreadCpuMicros()
        End Function

        ''' <summary>
        ''' Ends a call: adds its CPU time, the bytes sent and the pages it read, from the
        ''' connection's page-cache hits and misses since the last call.
        ''' </summary>
        Public Sub EndCall(ByVal cpuAtStart As Long, ByVal bytesOut As Long)
            Dim cpu As Long = ThreadCpuMicros() - cpuAtStart
            Dim hits, misses, hi As Integer
            raw.sqlite3_db_status(Db.Handle, raw.SQLITE_DBSTATUS_CACHE_HIT, hits, hi, 1)
            raw.sqlite3_db_status(Db.Handle, raw.SQLITE_DBSTATUS_CACHE_MISS, misses, hi, 1)
            SyncLock OracleServer.Lock
                CpuMicros += cpu
                ' Each page the call touched counts as a logical read and each cache miss as a
                ' physical read, rather than Oracle's buffer gets and block reads. A call with 8
                ' hits and 2 misses adds 10 and 2.
                Stats(OracleServer.ST_LOGICAL) += hits + misses
                Stats(OracleServer.ST_PHYSICAL) += misses
                Stats(OracleServer.ST_SENT) += bytesOut
                lastCallEnd = Stopwatch.GetTimestamp
            End SyncLock
        End Sub
#End Region

#Region "statements"
        Friend Function NewCommand(ByVal sql As String, ByVal ParamArray values As Object()) As SqliteCommand
            Dim cmd As SqliteCommand = Db.CreateCommand()
            cmd.CommandText = sql
            cmd.Transaction = tx
            Dim names As MatchCollection = Regex.Matches(sql, ":\w+")
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue(names(i).Value, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Sub BeginTransaction()
            tx = Db.BeginTransaction()
        End Sub

        Public Sub Rollback()
            If tx IsNot Nothing Then tx.Rollback()
            tx = Nothing
        End Sub

        Public Sub Interrupt()
            raw.sqlite3_interrupt(Db.Handle)
        End Sub

        ''' <summary>
        ''' The statement text split into code and the quoted text and comments between, which no
        ''' rewriting touches.
        ''' </summary>
        Private Const SPLIT As String = "('[^']*'?|""[^""]*""?|--[^\n]*|/\*[\s\S]*?(?:\*/|$))|([^'""/-]+|[/-])"

        Private Shared Function MapCode(ByVal sql As String, ByVal f As Func(Of String, String)) As String
            Return Regex.Replace(sql, SPLIT, Function(m) If(m.Groups(2).Success, f(m.Value), m.Value))
        End Function

        ''' <summary>
        ''' The statement without its quoted text and comments; quoted names stay, unquoted.
        ''' </summary>
        Private Shared Function CodeOnly(ByVal sql As String) As String
            Return Regex.Replace(sql, SPLIT, Function(m) If(m.Groups(2).Success Or m.Value.StartsWith(""""), m.Value.Replace("""", ""), " "))
        End Function


        Private Shared Function ParamValue(ByVal p As OracleParameter) As Object
            If p.Value Is Nothing OrElse TypeOf p.Value Is DBNull Then Return DBNull.Value
            If TypeOf p.Value Is OracleDateTime Then Return ToJulian(CType(p.Value, OracleDateTime).Value)
            If TypeOf p.Value Is OracleNumber Then Return ToNumber(CType(p.Value, OracleNumber).Value.ToString(Globalization.CultureInfo.InvariantCulture))
            Return p.Value
        End Function

        ''' <summary>
        ''' Runs one statement and returns its rows, or Nothing for a statement that has none.
        ''' </summary>
        Public Function Execute(ByVal sql As String, ByVal prms As OracleParameterCollection) As SqliteDataReader
            Dim bytesIn As Long = sql.Length
            For Each p As OracleParameter In prms.Items
                bytesIn += Convert.ToString(ParamValue(p), Globalization.CultureInfo.InvariantCulture).Length
            Next
            Dim cpu As Long = BeginCall(bytesIn, True)
            Try
                Dim m As Match = AlterRx.Match(sql)
                If m.Success Then
                    ' Only the parameter name is checked. The value is stored unchecked, and plans
                    ' come from SQLite alone, so unlike Oracle a bad value is accepted and no
                    ' setting changes the plan.
                    If Array.IndexOf(KnownParameters, m.Groups(1).Value.ToLower) < 0 Then Throw New OracleException("ORA-02248: invalid option for ALTER SESSION")
                    Parameters(m.Groups(1).Value.ToLower) = m.Groups(2).Value
                    Return Nothing
                End If
                m = ExplainRx.Match(sql)
                If m.Success Then
                    ExplainPlan(m.Groups(1).Value, m.Groups(2).Value)
                    Return Nothing
                End If
                If TuningTasks.Runs(Me, sql, prms) Then Return Nothing

                Dim code As String = Rewrite(sql)
                Refresh(code)
                Dim cur As SqlCursor = OracleServer.CursorFor(Me, sql, code)
                Dim cmd As SqliteCommand = NewCommand(code)
                For Each p As OracleParameter In prms.Items
                    cmd.Parameters.AddWithValue(":" & p.ParameterName.TrimStart(":"c), ParamValue(p))
                Next
                Dim r As SqliteDataReader = cmd.ExecuteReader()
                SyncLock OracleServer.Lock
                    For Each st As PlanStep In cur.Steps
                        ' Scans and sorts are counted from the cursor's plan once per execution,
                        ' before any row is read, whereas Oracle counts them as the work happens.
                        ' A plan with two TABLE ACCESS FULL steps adds 2 even if the reader is
                        ' closed at once.
                        If st.Operation = "TABLE ACCESS" And st.Options = "FULL" Then Stats(OracleServer.ST_SCANS) += 1
                        If st.Operation = "SORT" Then Stats(OracleServer.ST_SORTS) += 1
                    Next
                End SyncLock
                Return r
            Catch ex As Exception
                Throw OracleServer.ToOracle(ex)
            Finally
                EndCall(cpu, 0)
            End Try
        End Function

        Public Sub Prepare(ByVal sql As String)
            Try
                Dim code As String = Rewrite(sql)
                Refresh(code)
                OracleServer.CursorFor(Me, sql, code)
            Catch ex As Exception
                Throw OracleServer.ToOracle(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Copies the shared state into the TEMP tables that the statement names.
        ''' </summary>
        Private Sub Refresh(ByVal code As String)
            Dim bare As String = CodeOnly(code)
            For Each t As String In SharedTables.Keys
                ' A table is refreshed only when its name appears in the statement's own code,
                ' outside quotes and comments. A statement that reaches it through a view sees the
                ' rows of its last refresh, while Oracle's V$ views are always current.
                If Not Regex.IsMatch(bare, "(?<![\w$#])" & Regex.Escape(t) & "(?![\w$#])", RegexOptions.IgnoreCase) Then Continue For
                Dim rows As New List(Of Object())
                SyncLock OracleServer.Lock
                    Select Case t
                        Case "v$session"
                            For Each s As OracleSession In OracleServer.Sessions
                                rows.Add({s.Sid, s.AudSid, s.UserName})
                            Next
                        Case "v$sesstat"
                            For Each s As OracleSession In OracleServer.Sessions
                                For i As Integer = 0 To s.Stats.Length - 1
                                    rows.Add({s.Sid, i + 1, If(i = OracleServer.ST_CPU, s.CpuMicros \ 10000, s.Stats(i))})
                                Next
                            Next
                        Case "v$session_event"
                            For Each s As OracleSession In OracleServer.Sessions
                                ' The idle wait between calls is the only event reported; Oracle
                                ' lists many other waits, such as reads, that never appear here.
                                If s.IdleWaits > 0 Then rows.Add({s.Sid, "SQL*Net message from client", s.IdleWaits, s.IdleMicros \ 10000})
                            Next
                        Case "v$sql"
                            For Each c As SqlCursor In OracleServer.Cursors.Values
                                rows.Add({c.Address, c.HashValue, 0, c.Text})
                            Next
                        Case "v$sql_plan"
                            For Each c As SqlCursor In OracleServer.Cursors.Values
                                For Each st As PlanStep In c.Steps
                                    ' Optimizer, cost, cardinality, bytes, temp space, CPU and I/O
                                    ' cost, and filter predicates are always NULL here, where
                                    ' Oracle fills them for costed plans.
                                    rows.Add({c.Address, c.HashValue, 0, st.Id, st.ParentId, st.Depth, st.Position, st.Operation, st.Options, _
                                              st.ObjectOwner, st.ObjectName, Nothing, Nothing, Nothing, Nothing, st.SearchColumns, Nothing, Nothing, _
                                              Nothing, st.AccessPredicates, Nothing})
                                Next
                            Next
                        Case "user_advisor_tasks"
                            rows.AddRange(TuningTasks.Rows(UserName))
                    End Select
                End SyncLock
                NewCommand("DELETE FROM temp.""" & t & """").ExecuteNonQuery()
                Dim cols As Integer = SharedTables(t).Split(","c).Length
                Dim insert As String = "INSERT INTO temp.""" & t & """ VALUES (:p0"
                For i As Integer = 1 To cols - 1
                    insert &= ", :p" & i
                Next
                For Each row As Object() In rows
                    NewCommand(insert & ")", row).ExecuteNonQuery()
                Next
            Next
        End Sub
#End Region

#Region "plans"
        ''' <summary>
        ''' SQLite's EXPLAIN QUERY PLAN of the statement, compiled with its binds unset: (id, parent,
        ''' detail) for each line.
        ''' </summary>
        Private Function QueryPlanLines(ByVal code As String) As List(Of Object())
            Dim lines As New List(Of Object())
            Dim stmt As sqlite3_stmt = Nothing
            If raw.sqlite3_prepare_v2(Db.Handle, "EXPLAIN QUERY PLAN " & code, stmt) <> raw.SQLITE_OK Then
                Throw New SqliteException(raw.sqlite3_errmsg(Db.Handle).utf8_to_string(), raw.sqlite3_errcode(Db.Handle))
            End If
            Try
                While raw.sqlite3_step(stmt) = raw.SQLITE_ROW
                    lines.Add({raw.sqlite3_column_int(stmt, 0), raw.sqlite3_column_int(stmt, 1), raw.sqlite3_column_text(stmt, 3).utf8_to_string()})
                End While
            Finally
                stmt.Dispose()
            End Try
            Return lines
        End Function

        ''' <summary>
        ''' The plan of a statement: a root step with ID 0, then a step for each line of SQLite's
        ''' plan. A table read through an index gets the index as a child step, as Oracle shows it.
        ''' Statements other than queries and DML have no plan, but are still compiled.
        ''' </summary>
        Public Function Plan(ByVal code As String) As List(Of PlanStep)
            Dim lines As List(Of Object()) = QueryPlanLines(code)
            Dim steps As New List(Of PlanStep)
            Dim kind As String = Regex.Match(CodeOnly(code).Trim, "^\w+").Value.ToUpper
            If kind = "WITH" Then kind = "SELECT"
            If Array.IndexOf({"SELECT", "INSERT", "UPDATE", "DELETE"}, kind) < 0 Then Return steps
            Dim objects As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
            Using r As SqliteDataReader = NewCommand("SELECT name, type, upper(tbl_name) FROM main.sqlite_master WHERE type IN ('table', 'index', 'view')").ExecuteReader()
                While r.Read()
                    objects(r.GetString(0)) = {r.GetString(1), r.GetString(2)}
                End While
            End Using
            Dim root As PlanStep = AddStep(steps, Nothing, kind & " STATEMENT", Nothing)
            Dim byLine As New Dictionary(Of Integer, PlanStep)
            For Each line As Object() In lines
                Dim parent As PlanStep = Nothing
                If Not byLine.TryGetValue(CInt(line(1)), parent) Then parent = root
                byLine(CInt(line(0))) = DescribeLine(steps, parent, CStr(line(2)), code, objects)
            Next
            Return steps
        End Function

        Private Function AddStep(ByVal steps As List(Of PlanStep), ByVal parent As PlanStep, ByVal operation As String, ByVal options As String) As PlanStep
            Dim st As New PlanStep With {.Id = steps.Count, .Operation = operation, .Options = options, .Position = 1}
            If parent IsNot Nothing Then
                st.ParentId = parent.Id
                st.Depth = parent.Depth + 1
                st.Position = steps.FindAll(Function(x) Object.Equals(x.ParentId, parent.Id)).Count + 1
            End If
            steps.Add(st)
            Return st
        End Function

        Private Shared Sub SetObject(ByVal st As PlanStep, ByVal name As String, ByVal type As String, ByVal predicates As String)
            st.ObjectOwner = If(SharedTables.ContainsKey(name.ToLower), "SYS", OracleServer.SCHEMA_OWNER)
            st.ObjectName = name.ToUpper
            st.ObjectType = type
            If predicates <> "" Then
                st.AccessPredicates = predicates
                st.SearchColumns = Regex.Split(predicates, " AND ").Length
            End If
        End Sub

        ''' <summary>
        ''' One line of SQLite's plan as Oracle's steps: SCAN t is TABLE ACCESS FULL, SEARCH t USING
        ''' INDEX i is TABLE ACCESS BY INDEX ROWID over INDEX RANGE SCAN of i, a covering index is
        ''' read alone, USE TEMP B-TREE FOR x is SORT x. Other lines keep their text. Returns the step
        ''' under which the line's children go.
        ''' </summary>
        Private Function DescribeLine(ByVal steps As List(Of PlanStep), ByVal parent As PlanStep, ByVal detail As String, ByVal code As String, ByVal objects As Dictionary(Of String, String())) As PlanStep
            Dim m As Match = ScanRx.Match(detail)
            If Not m.Success Then
                Dim sortM As Match = Regex.Match(detail, "^USE TEMP B-TREE FOR (.+)$")
                If sortM.Success Then Return AddStep(steps, parent, "SORT", sortM.Groups(1).Value)
                Return AddStep(steps, parent, detail.ToUpper, Nothing)
            End If
            Dim search As Boolean = m.Groups(1).Value = "SEARCH"
            Dim table As String = m.Groups(2).Value
            If Not objects.ContainsKey(table) Then
                ' An alias: the name written before it in the statement.
                For Each a As Match In Regex.Matches(code, "(?<![\w$#])([A-Za-z_][\w$#]*)\s+(?:AS\s+)?" & Regex.Escape(table) & "(?![\w$#])", RegexOptions.IgnoreCase)
                    If objects.ContainsKey(a.Groups(1).Value) Then table = a.Groups(1).Value
                Next
            End If
            Dim usingKind As String = m.Groups(3).Value
            Dim index As String = m.Groups(4).Value
            Dim predicates As String = m.Groups(5).Value
            Dim indexScan As String = If(search, "RANGE SCAN", "FULL SCAN")
            Dim st As PlanStep
            If usingKind.EndsWith("COVERING INDEX") Then
                st = AddStep(steps, parent, "INDEX", indexScan)
                SetObject(st, index, "INDEX", predicates)
            ElseIf usingKind = "INDEX" Then
                st = AddStep(steps, parent, "TABLE ACCESS", "BY INDEX ROWID")
                SetObject(st, table, "TABLE", "")
                SetObject(AddStep(steps, st, "INDEX", indexScan), index, "INDEX", predicates)
            Else
                st = AddStep(steps, parent, "TABLE ACCESS", If(search, "BY ROWID", "FULL"))
                SetObject(st, table, "TABLE", predicates)
            End If
            Return st
        End Function

        ''' <summary>
        ''' EXPLAIN PLAN SET STATEMENT_ID = 'x' FOR statement: the statement's steps go into the
        ''' session's PLAN_TABLE, inside its transaction.
        ''' </summary>
        Private Sub ExplainPlan(ByVal statementId As String, ByVal statement As String)
            Dim now As Double = ToJulian(DateTime.Now)
            For Each st As PlanStep In Plan(Rewrite(statement))
                NewCommand("INSERT INTO plan_table (statement_id, timestamp, operation, options, object_owner, object_name, object_type, " & _
                           "id, parent_id, depth, position, search_columns, access_predicates) VALUES (:sid, :ts, :op, :opt, :own, :obj, " & _
                           ":typ, :id, :pid, :dep, :pos, :sc, :ap)", statementId, now, st.Operation, st.Options, st.ObjectOwner, _
                           st.ObjectName, st.ObjectType, st.Id, st.ParentId, st.Depth, st.Position, st.SearchColumns, st.AccessPredicates).ExecuteNonQuery()
            Next
        End Sub
#End Region
    End Class
End Namespace
