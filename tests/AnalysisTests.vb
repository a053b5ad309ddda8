<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What needs no database: saving and reopening an analysis, the trial and licence check, and
''' reading the bind variables of a text into a parametrization.
''' </summary>
Public Class AnalysisTests

    ''' <summary>
    ''' Builds a plan step in which every optional figure is -1 and every optional text is "(null)",
    ''' so only the id, parent, operation and object vary; the owner is SCOTT unless the object name
    ''' is "(null)", and Position copies the id.
    ''' </summary>
    Private Shared Function NewStep(ByVal id As Integer, ByVal parentId As Integer, ByVal operation As String, ByVal objectName As String) As PlanNode
        Dim pn As New PlanNode()
        pn.Id = id
        pn.ParentId = parentId
        pn.Operation = operation
        pn.Options = "(null)"
        pn.ObjectOwner = If(objectName = "(null)", "(null)", "SCOTT")
        pn.ObjectName = objectName
        pn.ObjectLastAnalyzed = "(null)"
        pn.ObjectNumRows = -1
        pn.Optimizer = "(null)"
        pn.Position = id
        pn.Cost = -1
        pn.Cardinality = -1
        pn.Bytes = -1
        pn.CpuCost = -1
        pn.IoCost = -1
        pn.SearchColumns = -1
        pn.TempSpace = -1
        pn.OutputRows = -1
        pn.CrBufferGets = -1
        pn.DiskReads = -1
        pn.ElapsedTime = -1
        pn.LastExecution = "(null)"
        pn.AccessPredicates = "(null)"
        pn.FilterPredicates = "(null)"
        ' Complete is called only once every field above has been set.
        pn.Complete()
        Return pn
    End Function

    <Fact>
    Public Sub SavedAnalysisReopensWithItsQueryParametrizationExecutionAndPlan()
        ' The save writes whatever the shared lists hold, so they are emptied first; the assembly
        ' attribute runs these tests one at a time because they share that state.
        ConnInfo.Clear()
        Dim ci As New ConnInfo
        ci.ciUsername = "SCOTT"
        ci.ciPassword = "TIGER"
        ci.ciDatabase = "ORCL"
        ' After reloading, isActive is asserted, so the active mark has to survive the round trip.
        ci.setActive()
        ConnInfo.ListOfConnInfo.Add(ci.ToString, ci)

        Dim qi As New QueryInfo
        qi.ciLabel = "Query #1"
        qi.ciQueryText = "select * from emp where empno = :id"
        ' ListOfQueries is replaced outright so that the save sees only this query.
        QueryInfo.ListOfQueries = New ArrayList From {qi}
        Dim ps As New ParamSet
        ps.ciLabel = "Parametrization #1"
        ps.ciTimeout = 60
        ps.ciMaxRecCount = 100
        ' Parsing ":id" gives one BindVar at index 0; its type and value are then set by hand.
        GlobItems.parseBindVariables(qi.ciQueryText, ps)
        CType(ps.GetVarData(0), BindVar).biType = ProOraType.P_NUMBER
        CType(ps.GetVarData(0), BindVar).biValue = "7839"
        Dim ip As New IPar
        ip.IParName = "optimizer_mode"
        ip.IParValue = "FIRST_ROWS"
        ps.AddIParData(ip)
        qi.Nodes.Add(ps)

        Dim ei As New ExecInfo
        ei.ciLabel = "Execution"
        ei.ciConnectionName = ci.ToString
        ei.ciExecTimestamp = "2026-12-15-10:20:30"
        ' Status 2 is the value the database tests see after an execution that finished normally.
        ei.RunningStatus = 2
        ' Two statistics are added in order, and after reloading GetStatData(1) must give 42, so
        ' statistics keep their insertion order.
        ei.AddStatData(New StatData(-1, ExecInfo.CLIENT_TIME, 1500))
        ei.AddStatData(New StatData(12, "session logical reads", 42))
        ps.Nodes.Add(ei)
        Dim epi As New ExecPlanInfo
        epi.ciLabel = "Generated Plan"
        epi.ciConnectionName = ci.ToString
        epi.ciExecTimestamp = "2026-12-15-10:20:31"
        epi.ciType = 1
        ' Steps are keyed by id, and the parent ids -1 and 0 are enough for the loaded plan to put
        ' the EMP step as the first child of its top step.
        epi.ciSteps = New Hashtable
        For Each pn As PlanNode In {NewStep(0, -1, "SELECT STATEMENT", "(null)"), NewStep(1, 0, "TABLE ACCESS", "EMP")}
            epi.ciSteps.Add(pn.Id, pn)
        Next
        ps.Nodes.Add(epi)

        Dim saved As New MemoryStream
        ' All shared state is wiped right after saving, so every later assertion can pass only on
        ' data that was read back from the stream.
        LoadSave.AnalysisSave(saved, False)
        ConnInfo.Clear()
        QueryInfo.ListOfQueries = New ArrayList
        ' A new MemoryStream over the saved bytes starts at position 0, whereas the written stream
        ' is left at its end.
        LoadSave.AnalysisLoad(New MemoryStream(saved.ToArray))

        Dim loadedCi As ConnInfo = ConnInfo.findByData("SCOTT", "ORCL")
        Assert.True(loadedCi.isActive)
        Assert.Equal("", loadedCi.ciPassword)
        Dim lq As QueryInfo = CType(QueryInfo.ListOfQueries(0), QueryInfo)
        Assert.Equal(qi.ciQueryText, lq.ciQueryText)
        ' The last parametrization, execution and plan are the single ones added above.
        Dim lp As ParamSet = lq.ciLastParamSet
        Assert.Equal(100, lp.ciMaxRecCount)
        Dim bv As BindVar = CType(lp.GetVarData(0), BindVar)
        Assert.Equal(":id", bv.biName)
        ' Assert.Same checks that the type read back is the same shared ProOraType instance, not
        ' an equal copy.
        Assert.Same(ProOraType.P_NUMBER, bv.biType)
        Assert.Equal("7839", bv.biValue)
        Assert.Equal("FIRST_ROWS", CType(lp.GetIParData("optimizer_mode"), IPar).IParValue)
        ' The parametrization hashes are compared through their string forms before and after the
        ' round trip.
        Assert.Equal(ps.getHashParamSet.ToString, lp.getHashParamSet.ToString)
        Assert.Equal(42, CType(lp.ciLastExecution.GetStatData(1), StatData).sdValue)
        Assert.Equal(2, lp.ciLastExecution.RunningStatus)
        Assert.Equal("TABLE ACCESS on SCOTT.EMP", lp.ciLastPlan.ciTopStep.Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub FileWithoutItsQueriesFailsToLoad()
        ' The file has a connections section but no queries, and any exception type is accepted as
        ' the failure.
        Dim broken As Byte() = Text.Encoding.UTF8.GetBytes("<ANALYSIS NEXTLABEL=""2"" SFAVER=""1.0""><CONNECTIONS/></ANALYSIS>")
        Assert.ThrowsAny(Of Exception)(Sub() LoadSave.AnalysisLoad(New MemoryStream(broken)))
    End Sub

    <Fact>
    Public Sub PreferencesAreKeptInTheRegistry()
        ' createKeys runs before the first loadPrefs so that there are keys to read.
        RegFnc.createKeys()
        RegFnc.loadPrefs()
        ' The real values are kept here so the Finally block can write them back even when an
        ' assertion fails.
        Dim timeout As Integer = GlobItems.Pref_qTimeout, savePass As Integer = GlobItems.Pref_SavePass, rows As Boolean = GlobItems.Pref_ILERows
        Try
            GlobItems.Pref_qTimeout = 77
            GlobItems.Pref_SavePass = 2
            GlobItems.Pref_ILERows = Not rows
            RegFnc.savePrefs()
            ' The in-memory values are changed before reloading, so the assertions can pass only
            ' if loadPrefs reads back what savePrefs wrote.
            GlobItems.Pref_qTimeout = 1
            GlobItems.Pref_SavePass = 1
            GlobItems.Pref_ILERows = rows
            RegFnc.loadPrefs()
            Assert.Equal(77, GlobItems.Pref_qTimeout)
            Assert.Equal(2, GlobItems.Pref_SavePass)
            Assert.Equal(Not rows, GlobItems.Pref_ILERows)
        Finally
            GlobItems.Pref_qTimeout = timeout
            GlobItems.Pref_SavePass = savePass
            GlobItems.Pref_ILERows = rows
            RegFnc.savePrefs()
        End Try
    End Sub

    <Fact>
    Public Sub TrialRunsUntilItsEndAndRefusesAMadeUpKey()
        ' checkH is expected to give 1 for a date long past and 0 for a date a year ahead.
        Assert.Equal(1, License.checkH(New Date(2000, 1, 1)))
        Assert.Equal(0, License.checkH(Today.AddYears(1)))
        Dim madeUp As New String("a"c, 54)
        Assert.False(License.SfaTcl(madeUp))
        Assert.False(License.SfaTcl("ABC"))
        ' Setting a key that SfaTcl rejects installs nothing and leaves the trial result
        ' unchanged.
        License.SetLicense(madeUp)
        Assert.Equal("", License.GetInstalledLicense())
        Assert.Equal(0, License.checkH(Today.AddYears(1)))
    End Sub

    <Fact>
    Public Sub BindVariablesAreReadInOrderOutsideQuotesAndComments()
        Dim ps As New ParamSet
        ' The marks inside the quotes and comments are skipped, and ":ID" repeats ":id" with a
        ' different case, so the expected result is :id as order 1 and each "?" as orders 2 and 3.
        Dim text As String = "select ':x', ""a:b"" from t /* :c */ where a = :id and b = ? -- :d" & vbLf & "and c = :ID and d = ?"
        GlobItems.parseBindVariables(text, ps)
        Dim names As New List(Of String)
        For Each bv As BindVar In ps.GetVarData
            ' The character at biPosition has to be the ":" or "?" itself.
            names.Add(bv.biName & "/" & bv.biOrder & "/" & text.Substring(bv.biPosition, 1))
        Next
        Assert.Equal({":id/1/:", "?/2/?", "?/3/?"}, names.ToArray)
    End Sub

    <Fact>
    Public Sub UnclosedQuoteHidesTheRestOfTheText()
        Dim ps As New ParamSet
        ' Because the quote is never closed, the rest of the text counts as a literal, so ":y" is
        ' never found.
        GlobItems.parseBindVariables("select 'a:b from t where x = :y", ps)
        Assert.False(ps.HasVars)
    End Sub

    <Fact>
    Public Sub BindValuesAreReadInTheStatedFormats()
        Dim d As OracleClient.OracleDateTime
        ' Dates are read as year-month-day-hour:minute:second, and timestamps add milliseconds
        ' after a dot; the date parser rejects both the millisecond form and other layouts, and
        ' accepts empty text only when the third argument is True.
        Assert.True(GlobItems.OraParseDate("2026-12-15-10:20:30", d, False))
        Assert.Equal(New Date(2026, 12, 15, 10, 20, 30), d.Value)
        Assert.True(GlobItems.OraParseTimestamp("2026-12-15-10:20:30.250", d, False))
        Assert.Equal(250, d.Value.Millisecond)
        Assert.False(GlobItems.OraParseDate("2026-12-15-10:20:30.250", d, False))
        Assert.False(GlobItems.OraParseDate("15/12/2026", d, False))
        Assert.True(GlobItems.OraParseDate("", d, True))
        Assert.False(GlobItems.OraParseDate("", d, False))
        Dim n As OracleClient.OracleNumber
        ' Numbers use a dot for the decimal point, and trailing junk such as "12,5x" is rejected.
        Assert.True(GlobItems.OraParseNumber("-12.5", n, False))
        Assert.Equal(-12.5D, n.Value)
        Assert.False(GlobItems.OraParseNumber("12,5x", n, False))
    End Sub
End Class
