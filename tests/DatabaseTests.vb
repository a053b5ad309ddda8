Imports System.Data.OracleClient
Imports System.Windows.Forms

''' <summary>
''' A stand-in database made afresh from the shipped ORCL seed in a folder of its own, with
''' PLAN_TABLE already there (creating it asks the user), and an activity log to read.
''' </summary>
Public Class OrclFixture
    Implements IDisposable

    ''' <summary>
    ''' The activity log is written into this TextBox, which is never shown; tests read its Text and
    ''' Lines.
    ''' </summary>
    Public ReadOnly Log As New TextBox
    ''' <summary>
    ''' The Guid in "N" form makes the folder name unique to each fixture instance, so separate
    ''' fixtures never share files.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "sfa-tests-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' Each fixture starts from its own copy of the seed script, and the environment variable
        ' set next holds this folder.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "databases", "ORCL.sql"), Path.Combine(Folder, "ORCL.sql"))
        Environment.SetEnvironmentVariable("SELECTFAST_DATA", Folder)
        GlobItems.SetLogControl(Log)
        ' PLAN_TABLE is created through a plain OracleConnection outside ConnInfo, and the Using
        ' block closes that connection before any test runs.
        Using conn As New OracleConnection With {.ConnectionString = "Server=ORCL;User ID=SCOTT;PWD=TIGER"}
            conn.Open()
            Dim cmd As OracleCommand = conn.CreateCommand()
            cmd.CommandText = "create table PLAN_TABLE (statement_id varchar2(30), timestamp date, operation varchar2(30), options varchar2(255), " & _
                "object_owner varchar2(30), object_name varchar2(30), object_type varchar2(30), optimizer varchar2(255), search_columns number, " & _
                "id numeric, parent_id numeric, depth numeric, position numeric, cost numeric, cardinality numeric, bytes numeric, " & _
                "cpu_cost numeric, io_cost numeric, temp_space numeric, access_predicates varchar2(4000), filter_predicates varchar2(4000))"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' The program's connections are closed before the folder is deleted; the delete is recursive,
    ''' so it removes the copied seed and anything else written there.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ConnInfo.closeAllConnections()
        ConnInfo.Clear()
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Using the indexer rather than Add means that calling Account twice for the same user and
    ''' database replaces the entry instead of throwing.
    ''' </summary>
    Public Function Account(ByVal user As String, ByVal database As String) As ConnInfo
        Dim ci As New ConnInfo With {.ciUsername = user, .ciPassword = "TIGER", .ciDatabase = database}
        ConnInfo.ListOfConnInfo(ci.ToString) = ci
        Return ci
    End Function
End Class

Public Class ConnectionTests
    Implements IClassFixture(Of OrclFixture)

    Private ReadOnly db As OrclFixture

    ''' <summary>
    ''' xUnit creates a new instance for each test but shares the fixture, so the shared connection
    ''' list and the log are reset here before every test.
    ''' </summary>
    Public Sub New(ByVal fixture As OrclFixture)
        db = fixture
        ConnInfo.Clear()
        db.Log.Clear()
    End Sub

    <Fact>
    Public Sub AccountConnectsProbesTheViewsAndFindsItsSession()
        Dim ci As ConnInfo = db.Account("SCOTT", "ORCL")
        Assert.True(ci.openConnection())
        Assert.True(ci.IsConnected)
        Assert.Contains("Successfully connected to SCOTT@ORCL.", db.Log.Text)
        Assert.DoesNotContain("GRANT", db.Log.Text)
        ' Every listed view must pass checkAView, and V$SQL_PLAN_STATISTICS_ALL must fail it, yet
        ' PredicatesAvailable is still expected to be True.
        For Each v As String In {"V$SESSION", "V$SESSTAT", "V$SESSION_EVENT", "V$STATNAME", "V$SQL", "V$SQL_PLAN", "DBA_TABLES", "DBA_INDEXES", "ADVISOR"}
            Assert.True(ci.checkAView(v), v)
        Next
        Assert.False(ci.checkAView("V$SQL_PLAN_STATISTICS_ALL"))
        Assert.True(ci.PredicatesAvailable)

        Dim conn As New SfaConn
        Assert.True(conn.open(ci))
        ' The audit session id is mapped to a SID, and a second SfaConn on the same account must
        ' get a different SID, so each SfaConn holds its own session.
        Dim audsid As Integer = conn.getAUDSID
        Dim sid As Integer = conn.querySidByAudSid(audsid)
        Assert.True(sid > 0)
        Dim other As New SfaConn
        other.open(ci)
        Assert.NotEqual(sid, other.querySidByAudSid(other.getAUDSID))
        other.close()
        conn.close()
        ' After close, the stored SID is reset to -1.
        Assert.Equal(-1, conn.ciSID)

        ci.closeConnection()
        Assert.False(ci.IsConnected)
        ' Once the account is disconnected, checkAView returns False even for a view that passed
        ' before.
        Assert.False(ci.checkAView("V$SESSION"))
    End Sub

    ''' <summary>
    ''' The test's own timer closes each message box that the program shows and keeps its caption.
    ''' </summary>
    Private Shared Function BoxCloser(ByVal captions As List(Of String)) As Timer
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing inside the message loop
        ' of a modal box; each tick closes at most one modal form and leaves the loop at once,
        ' because closing a form changes Application.OpenForms while it is being enumerated.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f.Modal Then
                                            captions.Add(f.Text)
                                            f.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        closer.Start()
        Return closer
    End Function

    ''' <summary>
    ''' SfaConn.open tells the user why a connection failed.
    ''' </summary>
    <Fact>
    Public Sub AccountOnAnUnknownDatabaseFailsToConnect()
        Dim captions As New List(Of String)
        ' The timer is started before the call that shows the box and stopped right after that
        ' call returns, so exactly one caption is expected.
        Dim closer As Timer = BoxCloser(captions)
        Dim ci As ConnInfo = db.Account("SCOTT", "NOSUCHDB")
        Assert.False(ci.openConnection())
        closer.Stop()
        Assert.Equal({"Connection Error"}, captions.ToArray)
        Assert.False(ci.IsConnected)
        Assert.DoesNotContain("Successfully connected", db.Log.Text)
    End Sub

    ''' <summary>
    ''' testConnection finds the session lost, says so and opens a new one, in which a parameter
    ''' altered in the old session is issued again.
    ''' </summary>
    <Fact>
    Public Sub LostSessionIsReopenedAndItsParametersAreIssuedAgain()
        Dim ci As ConnInfo = db.Account("SCOTT", "ORCL")
        Dim conn As New SfaConn
        Assert.True(conn.open(ci))
        Dim ip As New IPar With {.IParName = "optimizer_mode", .IParValue = "FIRST_ROWS"}
        conn.alterSessionIPar(ip)
        ' Closing the underlying OracleConnection directly loses the session without SfaConn
        ' knowing, which is the case testConnection has to detect.
        conn.ciOracleConnection.Close()
        Dim captions As New List(Of String)
        Dim closer As Timer = BoxCloser(captions)
        conn.testConnection()
        closer.Stop()
        Assert.Equal({"Error"}, captions.ToArray)
        conn.alterSessionIPar(ip)
        Dim issued As String = "Issued ALTER SESSION SET ""optimizer_mode"" = FIRST_ROWS;"
        ' EndsWith is used so the match ignores any text that comes before the message on a log
        ' line.
        Assert.Equal(2, db.Log.Lines.Count(Function(l) l.EndsWith(issued)))
        ' The scalar result comes back as the text "1", which shows that the reopened session
        ' answers queries.
        Assert.Equal("1", conn.executeScalarQuery("select count(*) from dual"))
        conn.close()
    End Sub
End Class

''' <summary>
''' Plans, executions and tuning tasks on ORCL, through ConnInfo and ExecTask as the program joins
''' them; an execution reports to a main window that is never shown.
''' </summary>
Public Class QueryTests
    Implements IClassFixture(Of OrclFixture)

    Private ReadOnly db As OrclFixture
    Private ReadOnly ci As ConnInfo

    Public Sub New(ByVal fixture As OrclFixture)
        db = fixture
        ConnInfo.Clear()
        db.Log.Clear()
        ci = db.Account("SCOTT", "ORCL")
        ci.setActive()
        Assert.True(ci.openConnection())
        ' theMainForm is shared, so it is made only once across tests; reading Handle creates the
        ' window's handle without ever showing the window.
        If MainForm.theMainForm Is Nothing Then
            MainForm.theMainForm = New MainForm()
            Assert.NotEqual(IntPtr.Zero, MainForm.theMainForm.Handle)
        End If
    End Sub

    ''' <summary>
    ''' Polls for at most 60 seconds, and DoEvents lets messages sent to the UI thread be handled
    ''' meanwhile; a timeout does not fail here, so the caller's next assertions do.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim clock As Stopwatch = Stopwatch.StartNew()
        While Not done() And clock.Elapsed.TotalSeconds < 60
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Shared Function NewParamSet(ByVal text As String, ByVal timeout As Integer, ByVal maxRec As Integer) As ParamSet
        Dim qi As New QueryInfo With {.ciLabel = "Query #1", .ciQueryText = text}
        Dim ps As New ParamSet With {.ciLabel = "Parametrization #1", .ciTimeout = timeout, .ciMaxRecCount = maxRec}
        GlobItems.parseBindVariables(text, ps)
        ps.AddBasicIParData()
        qi.Nodes.Add(ps)
        Return ps
    End Function

    ''' <summary>
    ''' Status is 1 as soon as the execution is built and before its task starts, and the helper
    ''' waits until it leaves 1; the default maxRec of -1 is what the other tests use when they set
    ''' no record limit.
    ''' </summary>
    Private Function Execute(ByVal text As String, Optional ByVal timeout As Integer = 60, Optional ByVal maxRec As Integer = -1) As ExecInfo
        Dim ps As ParamSet = NewParamSet(text, timeout, maxRec)
        Dim ei As ExecInfo = ci.executeReadAll(ps.getQuery, ps)
        ' The execution is added under its parametrization before it starts; the interrupted log
        ' line later names "Query #1/Parametrization #1", the labels of these parents.
        ps.Nodes.Add(ei)
        Assert.Equal(1, ei.RunningStatus)
        ei.theExecTsk.Start()
        WaitFor(Function() ei.RunningStatus <> 1)
        Return ei
    End Function

    ''' <summary>
    ''' A missing statistic gives 0, so a "greater than 0" check fails both when the statistic is
    ''' missing and when it is zero.
    ''' </summary>
    Private Shared Function Stat(ByVal ei As ExecInfo, ByVal name As String) As Long
        For Each sd As StatData In ei.GetStatData
            If sd.sdName = name Then Return sd.sdValue
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Depth-first, parent before children; comparing the count with ciSteps shows that every step
    ''' is reachable from the top step exactly once.
    ''' </summary>
    Private Shared Sub CollectSteps(ByVal pn As PlanNode, ByVal steps As List(Of PlanNode))
        steps.Add(pn)
        For Each child As PlanNode In pn.Nodes
            CollectSteps(child, steps)
        Next
    End Sub

    <Fact>
    Public Sub GeneratedPlanOfAJoinNamesTheJoinedTables()
        Dim ps As ParamSet = NewParamSet("select e.ename, d.dname from emp e, dept d where e.deptno = d.deptno and e.sal > :sal", 60, -1)
        Dim epi As ExecPlanInfo = ci.generatePlan(ps.getQuery, ps)
        Assert.Equal("SELECT STATEMENT", epi.ciTopStep.Text)
        Dim steps As New List(Of PlanNode)
        CollectSteps(epi.ciTopStep, steps)
        Dim emp As PlanNode = steps.Find(Function(s) s.ObjectName = "EMP")
        Assert.Equal("TABLE ACCESS FULL on SCOTT.EMP", emp.Text)
        Assert.Equal(14, emp.ObjectNumRows)
        Assert.Matches("^\d{4}-\d\d-\d\d-\d\d:\d\d:\d\d$", emp.ObjectLastAnalyzed)
        Assert.Contains(steps, Function(s) s.ObjectName = "DEPT" And s.AccessPredicates <> "(null)")
        Assert.Equal(epi.ciSteps.Count, steps.Count)
    End Sub

    <Fact>
    Public Sub ExecutionCollectsRowsStatisticsAndItsCursorIsCaptured()
        Dim text As String = "select * from orders where customer = :c"
        Dim ps As ParamSet = NewParamSet(text, 60, -1)
        ' This bound value should fetch 25 rows; the plan captured from the cursor afterwards has
        ' type 2 and shows the index range scan two levels below the top step.
        CType(ps.GetVarData(0), BindVar).biValue = "CUSTOMER 5"
        Dim ei As ExecInfo = ci.executeReadAll(ps.getQuery, ps)
        ps.Nodes.Add(ei)
        ei.theExecTsk.Start()
        WaitFor(Function() ei.RunningStatus <> 1)
        Assert.Equal(2, ei.RunningStatus)
        Assert.Equal("Execution", ei.ciLabel)
        Assert.Equal(25, Stat(ei, ExecInfo.ROWS_FETCHED))
        Assert.True(Stat(ei, ExecInfo.CLIENT_TIME) > 0)
        Dim indexReads As Long = Stat(ei, "session logical reads")
        Assert.True(indexReads > 0)
        Assert.True(Stat(ei, "bytes sent via SQL*Net to client") > 0)

        Dim epi As ExecPlanInfo = ci.capturePlan(ps.getQuery, ps)
        Assert.DoesNotContain("Cursor not found", db.Log.Text)
        Assert.Equal(2, epi.ciType)
        Assert.Equal("INDEX RANGE SCAN on SCOTT.ORDERS_CUSTOMER_IX", CType(epi.ciTopStep.Nodes(0).Nodes(0), PlanNode).Text)

        ' The full scan on amount must cost more than ten times the logical reads of the indexed
        ' lookup and record exactly one table scan.
        Dim scan As ExecInfo = Execute("select * from orders where amount = 99.5")
        Assert.True(Stat(scan, "session logical reads") > 10 * indexReads)
        Assert.Equal(1, Stat(scan, "table scans"))
    End Sub

    <Fact>
    Public Sub RecordLimitEndsAnExecutionAsPartial()
        ' A limit of 5 rows stops the fetch at 5, and the run ends with status 4 instead of 2.
        Dim ei As ExecInfo = Execute("select * from emp", maxRec:=5)
        Assert.Equal(4, ei.RunningStatus)
        Assert.Equal(5, Stat(ei, ExecInfo.ROWS_FETCHED))
        Assert.Contains("Execution interrupted for Query #1/Parametrization #1.", db.Log.Text)

        ' Shown under its heading, as the main window shows a partial execution, the last row of the
        ' statistics can be scrolled into view.
        Dim stats As New PrioTab With {.Size = New Drawing.Size(300, 40)}
        ' Drawing to a bitmap lays the table out without showing it; the height must fit the
        ' heading plus every row at 16 pixels, so for 10 statistics it must be at least 176.
        stats.SetItems(ei.GetStatData, "* * * Partial Execution * * *")
        stats.DrawToBitmap(New Drawing.Bitmap(300, 40), New Drawing.Rectangle(0, 0, 300, 40))
        Assert.True(stats.AutoScrollMinSize.Height >= (ei.GetStatData.Count + 1) * 16)
    End Sub

    <Fact>
    Public Sub TimeoutInterruptsALongExecution()
        Dim clock As Stopwatch = Stopwatch.StartNew()
        ' Joining orders with itself and no condition cannot finish within the 1-second timeout;
        ' the run must end with status 4 well under 30 seconds and still have CPU statistics.
        Dim ei As ExecInfo = Execute("select count(*) from orders a, orders b", timeout:=1)
        Assert.Equal(4, ei.RunningStatus)
        Assert.True(clock.Elapsed.TotalSeconds < 30)
        Assert.True(Stat(ei, "CPU used by this session") > 0)
    End Sub

    <Fact>
    Public Sub FailingStatementEndsWithItsError()
        ' A failed statement ends with status 3 and the Oracle error in the log, and no statistics
        ' are collected.
        Dim ei As ExecInfo = Execute("select * from no_such_table")
        Assert.Equal(3, ei.RunningStatus)
        Assert.Contains("ORA-00942", db.Log.Text)
        Assert.Equal(0, ei.GetStatData.Count)
    End Sub

    <Fact>
    Public Sub TuningTaskReportsTheFullScanAndIsDropped()
        Dim adv As ConnInfo = Nothing
        Dim taskName As String = Nothing
        ' createTuningTask returns the account to use and the task name through its ByRef
        ' arguments; here that account is ci itself, and the "?" in the text appears as ":x1" in
        ' the report.
        Assert.True(ci.createTuningTask("select * from orders where amount > ?", adv, taskName))
        Assert.Same(ci, adv)
        Assert.True(adv.startTuningTask(taskName))
        Dim status As String = Nothing, started As String = Nothing, elapsed As String = Nothing
        Dim taskId As Integer
        ' Polling continues until verification succeeds with status COMPLETED, and the elapsed
        ' time comes back as hh:mm:ss.
        WaitFor(Function() adv.verifyTuningTask(taskName, status, taskId, started, elapsed) And status = "COMPLETED")
        Assert.Equal("COMPLETED", status)
        Assert.True(taskId > 0)
        Assert.Matches("^\d\d:\d\d:\d\d$", elapsed)
        Dim report As String = adv.getTuningTaskReport(taskName)
        Assert.Contains("50000 rows (analysed) of table SCOTT.ORDERS by a full table scan", report)
        Assert.Contains("where amount > :x1", report)

        adv.dropTuningTask(taskName)
        ' After the task is dropped, verification still returns True but leaves the preset status
        ' untouched, so "GONE" showing through proves the task was not found.
        status = "GONE"
        Assert.True(adv.verifyTuningTask(taskName, status, taskId, started, elapsed))
        Assert.Equal("GONE", status)
    End Sub
End Class
