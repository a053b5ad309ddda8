' Stand-in for Oracle's client library and server: DBMS_SQLTUNE's tuning tasks. The server knows
' the PL/SQL blocks that create, execute, interrupt, report and drop a task; a task's analysis is
' the statement's plan (Server.vb) with a finding for each full table scan and each sort in it.
Namespace System.Data.OracleClient

    Friend NotInheritable Class TuningTask
        Public Id As Integer
        Public Name As String
        Public Owner As String
        Public TargetUser As String
        Public Statement As String
        Public Status As String
        Public ExecutionStart As Object
        Public Steps As List(Of PlanStep)
        Public Findings As New List(Of String)
    End Class

    Friend NotInheritable Class TuningTasks
        ' Guarded by OracleServer.Lock.
        Private Shared ReadOnly Tasks As New List(Of TuningTask)
        Private Shared lastId As Integer = 0

        Private Shared ReadOnly BlockRx As New Regex("^\s*begin\s+(?::?(\w+)\s*:=\s*)?dbms_sqltune\.(\w+)\s*\((.*)\)\s*;\s*end\s*;?\s*$", _
                                                      RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        ''' <summary>
        ''' Runs the statement when it is one of DBMS_SQLTUNE's blocks; False for any other statement.
        ''' </summary>
        Public Shared Function Runs(ByVal s As OracleSession, ByVal sql As String, ByVal prms As OracleParameterCollection) As Boolean
            Dim m As Match = BlockRx.Match(sql)
            If Not m.Success Then Return False
            Dim args As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            ' Only arguments written as name => :bind (or a bare parameter name) are read here,
            ' and their values come from the parameters. Oracle also accepts positional arguments
            ' and literal values such as task_name => 'T1', which this stub silently ignores.
            For Each a As Match In Regex.Matches(m.Groups(3).Value, "(\w+)\s*=>\s*:?(\w+)")
                Dim p As OracleParameter = prms.Find(a.Groups(2).Value)
                If p IsNot Nothing Then args(a.Groups(1).Value) = Convert.ToString(p.Value)
            Next
            Dim result As OracleParameter = Nothing
            If m.Groups(1).Success Then result = prms.Find(m.Groups(1).Value)
            Dim taskName As String = Nothing
            args.TryGetValue("task_name", taskName)
            Select Case m.Groups(2).Value.ToLower
                Case "create_tuning_task"
                    Dim t As New TuningTask With {.Owner = s.UserName, .Status = "INITIAL"}
                    args.TryGetValue("sql_text", t.Statement)
                    args.TryGetValue("user_name", t.TargetUser)
                    SyncLock OracleServer.Lock
                        lastId += 1
                        t.Id = lastId
                        ' Any task_name passed to create_tuning_task is ignored, and the task is
                        ' always named TASK_ followed by a counter. Oracle uses the name it is
                        ' given and generates one only when none is passed.
                        t.Name = "TASK_" & lastId
                        Tasks.Add(t)
                    End SyncLock
                    result.Value = t.Name
                Case "execute_tuning_task"
                    Execute(s, Find(s, taskName))
                Case "interrupt_tuning_task"
                    Dim t As TuningTask = Find(s, taskName)
                    SyncLock OracleServer.Lock
                        If t.Status = "EXECUTING" Then t.Status = "INTERRUPTED"
                    End SyncLock
                Case "report_tuning_task"
                    result.Value = New OracleLob(Report(Find(s, taskName)))
                Case "drop_tuning_task"
                    Dim t As TuningTask = Find(s, taskName)
                    SyncLock OracleServer.Lock
                        Tasks.Remove(t)
                    End SyncLock
                Case Else
                    Throw New OracleException("ORA-06550: PLS-00302: component '" & m.Groups(2).Value.ToUpper & "' must be declared")
            End Select
            Return True
        End Function

        Private Shared Function Find(ByVal s As OracleSession, ByVal taskName As String) As TuningTask
            SyncLock OracleServer.Lock
                Dim t As TuningTask = Tasks.Find(Function(x) x.Owner = s.UserName And String.Equals(x.Name, taskName, StringComparison.OrdinalIgnoreCase))
                If t Is Nothing Then Throw New OracleException("ORA-13605: The specified task or object " & taskName & " does not exist for the current user.")
                Return t
            End SyncLock
        End Function

        ''' <summary>
        ''' USER_ADVISOR_TASKS of one user: TASK_NAME, TASK_ID, STATUS, EXECUTION_START.
        ''' </summary>
        Public Shared Function Rows(ByVal user As String) As List(Of Object())
            Dim r As New List(Of Object())
            For Each t As TuningTask In Tasks
                If t.Owner = user Then r.Add({t.Name, t.Id, t.Status, t.ExecutionStart})
            Next
            Return r
        End Function

        ''' <summary>
        ''' Analyses the statement: its plan, then a finding for each full table scan (with the
        ''' table's analysed row count) and each sort. It ends COMPLETED, ERROR when the statement
        ''' does not parse, or stays INTERRUPTED when it was interrupted meanwhile.
        ''' </summary>
        Private Shared Sub Execute(ByVal s As OracleSession, ByVal t As TuningTask)
            SyncLock OracleServer.Lock
                t.Status = "EXECUTING"
                t.ExecutionStart = OracleSession.ToJulian(DateTime.Now)
                t.Findings.Clear()
                t.Steps = Nothing
            End SyncLock
            Dim steps As List(Of PlanStep)
            Dim findings As New List(Of String)
            Try
                steps = s.Plan(s.Rewrite(t.Statement))
                For Each st As PlanStep In steps
                    ' Findings cover only full table scans and sorts in the plan. Oracle's SQL
                    ' Tuning Advisor also reports statistics, SQL profile, alternative plan and
                    ' restructuring findings that this stub never produces.
                    If st.Operation = "TABLE ACCESS" And st.Options = "FULL" Then
                        Dim numRows As Object = s.NewCommand("SELECT num_rows FROM all_tables WHERE table_name = :t", st.ObjectName).ExecuteScalar()
                        findings.Add("The statement reads all " & Convert.ToString(numRows) & " rows (analysed) of table " & st.ObjectOwner & "." & st.ObjectName & _
                                     " by a full table scan (step " & st.Id & "). An index on the columns that filter or join it may let it read fewer blocks.")
                    ElseIf st.Operation = "SORT" Then
                        findings.Add("The statement sorts its rows for " & st.Options & " (step " & st.Id & "). An index that returns the rows in that order would avoid the sort.")
                    End If
                Next
            Catch ex As Exception
                SyncLock OracleServer.Lock
                    t.Status = "ERROR"
                    t.Findings.Add("The statement could not be analysed: " & OracleServer.ToOracle(ex).Message)
                End SyncLock
                Return
            End Try
            SyncLock OracleServer.Lock
                t.Steps = steps
                t.Findings.AddRange(findings)
                If t.Status = "EXECUTING" Then t.Status = "COMPLETED"
            End SyncLock
        End Sub

        Private Shared Function Report(ByVal t As TuningTask) As String
            Dim line As String = New String("-"c, 79) & vbLf
            Dim r As New Text.StringBuilder
            SyncLock OracleServer.Lock
                r.Append("GENERAL INFORMATION SECTION" & vbLf & line)
                r.Append("Tuning Task Name   : " & t.Name & vbLf & "Tuning Task ID     : " & t.Id & vbLf)
                r.Append("Tuning Task Owner  : " & t.Owner & vbLf & "Target User        : " & t.TargetUser & vbLf & "Status             : " & t.Status & vbLf)
                If t.ExecutionStart IsNot Nothing Then r.Append("Started at         : " & OracleSession.FromJulian(CDbl(t.ExecutionStart)).ToString("yyyy-MM-dd HH:mm:ss") & vbLf)
                r.Append(vbLf & "SQL Statement:" & vbLf & t.Statement & vbLf & vbLf)
                If t.Steps IsNot Nothing Then
                    r.Append(line & "EXPLAIN PLANS SECTION" & vbLf & line & " Id  Operation" & vbLf)
                    For Each st As PlanStep In t.Steps
                        r.Append(st.Id.ToString.PadLeft(3) & "  " & New String(" "c, st.Depth) & st.Operation & If(st.Options Is Nothing, "", " " & st.Options) & _
                                 If(st.ObjectName Is Nothing, "", " " & st.ObjectOwner & "." & st.ObjectName) & vbLf)
                    Next
                    r.Append(vbLf)
                End If
                r.Append(line & "FINDINGS SECTION (" & t.Findings.Count & " finding" & If(t.Findings.Count = 1, "", "s") & ")" & vbLf & line)
                If t.Findings.Count = 0 And t.Status = "COMPLETED" Then r.Append("There are no recommendations to improve the statement." & vbLf)
                For i As Integer = 0 To t.Findings.Count - 1
                    r.Append(CStr(i + 1) & "- " & t.Findings(i) & vbLf)
                Next
            End SyncLock
            Return r.ToString
        End Function
    End Class
End Namespace
