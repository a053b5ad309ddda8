' Keeps per-account connection settings (user, password, database) in a shared table and tracks
' which account is active. Each instance owns a pool of SfaConn sessions that are opened lazily,
' reused when free and free of conflicting session parameters, and trimmed when an account becomes
' active. When an account's first session opens, it probes catalog views and the ADVISOR privilege
' into CheckedViews, and later queries on those views may be routed to another account on the same
' database that passed the probes. Execution, plan and tuning calls borrow sessions by setting
' InUse and clear it on failure, while executeReadAll and startTuningTask leave theirs marked in
' use after success.
Imports System.Threading

Public Class ConnInfo
    ''' <summary>
    ''' Called when no account has all the views a request needs; the specific views are written to
    ''' the message log just before.
    ''' </summary>
    Public Shared Sub msgCatalogsUnavailable()
        MessageBox.Show("Some catalog views are not available. See message log for details.", "Error")
    End Sub

    ''' <summary>
    ''' The single account whose ciActive flag is True; setActive keeps the flag and this reference
    ''' in step.
    ''' </summary>
    Private Shared activeConnection As ConnInfo
    ''' <summary>
    ''' Values are ConnInfo objects; findByData reads them by a "user@database" key, the same text
    ''' that ToString produces.
    ''' </summary>
    Public Shared ListOfConnInfo As New Hashtable()
    ''' <summary>
    ''' Only drops the references and does not close any SfaConn, so sessions still open are not
    ''' released by this call.
    ''' </summary>
    Shared Sub Clear()
        activeConnection = Nothing
        ListOfConnInfo.Clear()
    End Sub
    Public ciUsername As String
    Public ciPassword As String
    Public ciDatabase As String
    Private ciActive As Boolean
    ''' <summary>
    ''' Session pool for this account; an empty list is what IsConnected treats as disconnected.
    ''' </summary>
    Private ciListOfSfaConn As New ArrayList()
    ''' <summary>
    ''' Maps a view name, or "ADVISOR", to a Boolean probe result; it is Nothing before the first
    ''' session opens and after closeConnection, which makes this account ineligible as an alternate
    ''' for view queries.
    ''' </summary>
    Private CheckedViews As Hashtable
    ''' <summary>
    ''' Set by checkViews from a probe of the extra v$sql_plan columns.
    ''' </summary>
    Public PredicatesAvailable As Boolean

    Private DBSysDate As DateTime

    ''' <summary>
    ''' With a non-empty pool it returns True without touching the database. An empty password
    ''' triggers a prompt, and cancelling returns False. CheckedViews is filled before the session
    ''' joins the pool.
    ''' </summary>
    Function openConnection() As Boolean
        If Me.ciListOfSfaConn.Count = 0 Then
            If Me.ciPassword = "" Then
                If GetPwdFrm.GetPassword(Me) = False Then Return False
            End If
            Dim conn As New SfaConn
            If conn.open(Me) Then
                checkViews(conn)
                WriteLog("Successfully connected to " & Me.ciUsername & "@" & Me.ciDatabase & ".")

                DBSysDate = conn.querySysdate

                ciListOfSfaConn.Add(conn)
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The first session found in use aborts the whole close by showing a message and throwing
    ''' SfaStopException, so the pool is only cleared when nothing was busy.
    ''' </summary>
    Sub closeConnection()
        Dim conn As SfaConn
        For Each conn In ciListOfSfaConn
            If conn.InUse Then
                MessageBox.Show("Cannot close the connection to " & Me.ToString & " because it is still in use.", "Error")
                Throw New SfaStopException
            End If
            conn.close()
        Next

        ciListOfSfaConn.Clear()

        CheckedViews = Nothing

        WriteLog("Disconnected from " & Me.ciUsername & "@" & Me.ciDatabase & ".")
    End Sub

    'when just some statements are to be run but the connection can stay open
    Function IsConnected() As Boolean
        Return ciListOfSfaConn.Count > 0
    End Function

    ''' <summary>
    ''' Returns the first idle session whose session parameters do not conflict with parsConsid.
    ''' With force it otherwise opens a new one, adds it to the pool and runs checkViews only if the
    ''' pool was empty; a failed open throws SfaStopException. Without force it returns Nothing. The
    ''' caller must set InUse itself.
    ''' </summary>
    Private Function getFreeSfaConn(ByVal force As Boolean, Optional ByVal parsConsid As SortedList = Nothing) As SfaConn
        Dim somesfaconn As SfaConn
        For Each somesfaconn In ciListOfSfaConn
            If Not somesfaconn.InUse AndAlso Not somesfaconn.hasOtherIPars(parsConsid) Then
                Return somesfaconn
            End If
        Next
        If force Then
            Dim sfa As New SfaConn
            If sfa.open(Me) Then
                If ciListOfSfaConn.Count = 0 Then
                    checkViews(sfa)
                End If
                WriteLog("Opened a new connection to " & Me.ciUsername & "@" & Me.ciDatabase & ".")
                ciListOfSfaConn.Add(sfa)
                Return sfa
            Else
                Throw New SfaStopException
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' An SfaStopException from an account with a busy session escapes and stops the loop, leaving
    ''' later accounts connected.
    ''' </summary>
    Shared Sub closeAllConnections()
        Dim currentDictEntry As DictionaryEntry
        Dim e As IDictionaryEnumerator = ListOfConnInfo.GetEnumerator
        While e.MoveNext
            currentDictEntry = CType(e.Current, DictionaryEntry)
            Dim cinfo As ConnInfo = CType(currentDictEntry.Value, ConnInfo)
            If cinfo.IsConnected Then
                cinfo.closeConnection()
            End If
        End While
    End Sub

    ''' <summary>
    ''' Hashtable.Item yields Nothing for a missing key, so an unknown account returns Nothing.
    ''' </summary>
    Shared Function findByData(ByVal user As String, ByVal database As String) As ConnInfo
        Return CType(ConnInfo.ListOfConnInfo.Item(user & "@" & database), ConnInfo)
    End Function

    Shared Function getActive() As ConnInfo
        Return activeConnection
    End Function

    ''' <summary>
    ''' Keeps the first idle session and closes every further idle one, leaving busy ones alone;
    ''' e.g. [idle A, busy B, idle C] keeps A and B and closes C. It loops over a clone because
    ''' Remove changes the list.
    ''' </summary>
    Sub DisposeUnusedSfaConn()
        Dim somesfa As SfaConn
        Dim found As Integer = 0
        For Each somesfa In CType(ciListOfSfaConn.Clone, ArrayList)
            If Not somesfa.InUse Then
                If found = 0 Then
                    found = 1
                Else
                    somesfa.close()
                    ciListOfSfaConn.Remove(somesfa)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The trim is applied to this newly active account's pool, and only when a different account
    ''' was active before.
    ''' </summary>
    Sub setActive()
        If Me Is activeConnection Then
            Return
        End If
        Me.ciActive = True
        If activeConnection IsNot Nothing Then
            activeConnection.ciActive = False
            DisposeUnusedSfaConn()
        End If
        activeConnection = Me
    End Sub

    Function isActive() As Boolean
        Return Me.ciActive
    End Function

    ''' <summary>
    ''' Considers every account on the same ciDatabase, including this one, whose CheckedViews
    ''' exist. Each mandatory view must be True; a missing key counts as False via CBool(Nothing).
    ''' Among the rest it picks the one with the most True optional views, and the first one seen in
    ''' hashtable order wins ties. Example: X passes V$SQL and one optional view (1), Y passes both
    ''' optional views (2), so Y is chosen. mostOpt starts at -1 so a candidate with no optional
    ''' views still qualifies; Nothing means none qualified.
    ''' </summary>
    Private Function getConnInfoByCheckedViews(ByVal mand() As String, Optional ByVal opt() As String = Nothing) As ConnInfo
        Dim cinf As ConnInfo
        Dim mostOpt As Integer = -1
        Dim mostOptCInf As ConnInfo
        For Each currentDictEntry As DictionaryEntry In ListOfConnInfo
            cinf = CType(currentDictEntry.Value, ConnInfo)
            If cinf.ciDatabase = Me.ciDatabase Then
                If cinf.CheckedViews IsNot Nothing Then
                    Dim allMand As Boolean = True
                    Dim countOpt As Integer = 0
                    Dim s1, s2 As String
                    For Each s1 In mand
                        allMand = allMand And CBool(cinf.CheckedViews(s1))
                    Next
                    If allMand And opt IsNot Nothing Then
                        For Each s2 In opt
                            If CBool(cinf.CheckedViews(s2)) Then
                                countOpt += 1
                            End If
                        Next
                    End If
                    If allMand And countOpt > mostOpt Then
                        mostOptCInf = cinf
                        mostOpt = countOpt
                    End If
                End If
            End If
        Next
        Return mostOptCInf
    End Function

    Private Function getSfaConnByCheckedViews(ByVal giveMsg As Boolean, ByVal mand() As String, Optional ByVal opt() As String = Nothing) As SfaConn
        Dim cinf As ConnInfo = Me.getConnInfoByCheckedViews(mand, opt)
        Dim s As String
        Dim v As String
        For Each v In mand
            ' Joins the mandatory names for the log, e.g. {"V$SESSTAT","V$STATNAME"} gives
            ' "V$SESSTAT/V$STATNAME".
            s &= v & "/"
        Next
        s = s.Substring(0, s.Length - 1)

        ' No qualifying account always throws SfaStopException; giveMsg only controls whether the
        ' log line and message box appear first.
        If cinf Is Nothing Then
            If giveMsg Then
                WriteLog("Error: could not find a connection to query " & s & ".")
                msgCatalogsUnavailable()
            End If
            Throw New SfaStopException

        End If
        ' Borrows from the chosen account's pool with force, so this may open a new session on an
        ' alternate account.
        Dim sfa As SfaConn = cinf.getFreeSfaConn(True)
        If cinf IsNot Me Then
            WriteLog("Warning: Using alternate connection " & cinf.ToString & " to query " & s & ".")
        End If
        Return sfa
    End Function

    Function checkAView(ByVal vname As String) As Boolean
        If CheckedViews Is Nothing Then Return False
        ' An unprobed name gives Nothing from the Hashtable, which CBool turns into False.
        Return CBool(CheckedViews.Item(vname))
    End Function

    ''' <summary>
    ''' Logs a GRANT line only for views that failed their probe; names starting "V$" are written
    ''' with "V_$", e.g. "V$SQL" becomes "V_$SQL".
    ''' </summary>
    Private Sub checkAViewToLog(ByVal vname As String)
        If Not checkAView(vname) Then
            Dim s As String
            If vname.Substring(0, 2) = "V$" Then
                s = "V_$" & vname.Substring(2)
            Else
                s = vname
            End If
            WriteLog("GRANT SELECT ON " & s & " TO " & Me.ciUsername & ";")
        End If
    End Sub

    Private Function testView(ByVal vname As String, ByVal useThis As SfaConn) As Boolean
        ' The condition 1=2 returns no rows, so the probe only tests whether the view can be
        ' selected from.
        Dim TestedOk As Boolean = useThis.testQuery("select 1 from " & vname & " where 1=2")
        ' Hashtable.Add throws on a repeated name; checkViews builds a fresh table first, so each
        ' view is added once per connect.
        CheckedViews.Add(vname, TestedOk)
        Return TestedOk
    End Function

    Private Function testAdvisor(ByVal useThis As SfaConn) As Boolean
        Dim TestedResult As String = useThis.executeScalarQuery("select decode(count(*),0,'N','Y') from session_privs where privilege = 'ADVISOR'")
        ' A failed query leaves the ADVISOR key absent, which lookups treat as False; checkViews
        ' ignores the return value.
        If TestedResult Is Nothing Then
            Return False
        Else
            CheckedViews.Add("ADVISOR", (TestedResult = "Y"))
            Return True
        End If
    End Function

    Private Sub forceSIDIn(ByVal sidConn As SfaConn, ByVal vsessionConn As SfaConn)
        ' A ciSID of -1 marks an unknown session id; it is looked up through the V$SESSION-capable
        ' session by the execution session's AUDSID and stays -1 if that fails.
        If sidConn.ciSID = -1 Then
            sidConn.ciSID = vsessionConn.querySidByAudSid(sidConn.getAUDSID)
        End If
    End Sub

    Private Sub checkViews(ByVal useThis As SfaConn)
        ' Replaces any earlier probe results, so results reflect the account that is connecting
        ' now.
        CheckedViews = New Hashtable()
        Me.PredicatesAvailable = useThis.testQuery("select search_columns,temp_space,cpu_cost,io_cost,access_predicates,filter_predicates from v$sql_plan where 1=2")

        Dim allok As Boolean
        ' Uses And rather than AndAlso so every view is probed and recorded even after one fails,
        ' letting the log list exactly the missing ones.
        allok = testView("V$SESSION", useThis) And _
                testView("V$SESSTAT", useThis) And _
                testView("V$SESSION_EVENT", useThis) And _
                testView("V$STATNAME", useThis) And _
                testView("V$SQL", useThis) And _
                testView("V$SQL_PLAN", useThis) And _
                testView("DBA_TABLES", useThis) And _
                testView("DBA_INDEXES", useThis)

        ' This view and the ADVISOR check are recorded but do not affect allok, so their absence
        ' produces no grant advice.
        testView("V$SQL_PLAN_STATISTICS_ALL", useThis)

        testAdvisor(useThis)

        If Not allok Then
            WriteLog("This account " & Me.ToString & " does not have access to some catalog views, needed by Select Fast!")
            WriteLog("Please, have the following commands be executed as SYS in order to give permission")
            WriteLog("to access these views.")
            WriteLog("")
            checkAViewToLog("V$SESSION")
            checkAViewToLog("V$SESSTAT")
            checkAViewToLog("V$SESSION_EVENT")
            checkAViewToLog("V$STATNAME")
            checkAViewToLog("V$SQL")
            checkAViewToLog("V$SQL_PLAN")
            checkAViewToLog("DBA_TABLES")
            checkAViewToLog("DBA_INDEXES")
            WriteLog("")
            WriteLog("Alternatively, you can add a connection to some user that has access to these views (ex. SYSTEM).")
            WriteLog("The alternate connection should use the same connect string of the active connection, and must be connected.")
            WriteLog("Provided this, Select Fast! will automatically detect the alternate connection and use it, only to query these views.")
            WriteLog("The executions and plan generations will continue to be done with the active connection.")

        End If
    End Sub

    'This changes the variables names by :xN, where N is the order number,
    'and returns some additional information, allowing the user to see the sql for each parameter set
    Private Function adaptQueryText(ByVal str As String, ByVal prm As ParamSet, ByVal genParamsSfaConn As SfaConn, ByRef curKey As String) As String
        Dim ret As String = str
        ' The key's first part hashes the query text plus the username, and the second part is the
        ' parameter set's hash, so the same text under different accounts or bind sets gets a
        ' different key.
        Dim hashkey As New PrioHash
        hashkey.ReHash(str)
        hashkey.ReHash(Me.ciUsername)
        Dim order As Integer = -1
        Dim displace As Integer = 0
        Dim bv As BindVar
        Dim bvName As String
        For Each bv In prm.GetVarData
            ' Bind variables are expected in strictly ascending biOrder; a violation is only
            ' logged and processing continues.
            If bv.biOrder <= order Then
                WriteLog("Order error in parameters.")
            End If
            order = bv.biOrder
            bvName = bv.biName

            ' Each "?" becomes ":x" plus its order. displace adds the growth from earlier
            ' replacements because biPosition refers to the original text. Example: "a=? and b=?"
            ' with ? at 2 and 10 becomes "a=:x1 and b=?" (displace 2), and the second ? is then
            ' found at 12, giving "a=:x1 and b=:x2".
            If bv.biName = "?" Then
                bvName = ":x" & CStr(bv.biOrder)
                Dim tleft As String = ret.Substring(0, displace + bv.biPosition)
                Dim tright As String = ret.Substring(displace + bv.biPosition + 1)
                ret = tleft & bvName & tright
                displace += bvName.Length - 1
            End If

            ' Only executeReadAll passes a session here, which registers each bind under its final
            ' name with its type and value; named variables keep their own names.
            If genParamsSfaConn IsNot Nothing Then
                genParamsSfaConn.addConvParameter(bvName, bv.biType, bv.biValue)
            End If
        Next

        ' The key is a SQL comment placed before the text and also returned through curKey, which
        ' capturePlan uses to look up the cursor.
        curKey = "/*" & hashkey.ToString & "," & prm.getHashParamSet.ToString & "*/ "

        ret = curKey & ret
        Return ret
    End Function

    Function executeReadAll(ByRef qry As QueryInfo, ByRef prm As ParamSet) As ExecInfo
        Dim execSfaConn As SfaConn
        Dim V_SessionC As SfaConn
        Dim V_StatC As SfaConn
        Dim sqlText As String

        Try
            ' The statistics and session lookups may resolve to the same SfaConn or to alternate
            ' accounts, depending on which accounts passed the view probes.
            V_StatC = Me.getSfaConnByCheckedViews(True, New String() {"V$SESSTAT", "V$STATNAME", "V$SESSION_EVENT"})
            V_SessionC = Me.getSfaConnByCheckedViews(True, New String() {"V$SESSION"})

            V_StatC.testConnection()
            V_SessionC.testConnection()
            ' Marking these InUse before borrowing the execution session makes getFreeSfaConn skip
            ' them, so the query never runs on a monitoring session.
            V_StatC.InUse = True
            V_SessionC.InUse = True

            ' Passing the parameter set keeps a session with conflicting settings from being
            ' reused; each parameter is then applied with an alter-session call.
            execSfaConn = Me.getFreeSfaConn(True, prm.GetIParData)
            execSfaConn.InUse = True
            execSfaConn.testConnection()

            Dim s As DictionaryEntry
            For Each s In prm.GetIParData
                execSfaConn.alterSessionIPar(CType(s.Value, IPar))
            Next

        Catch ex As SfaStopException
            ' Releases whatever was marked before the failure; sessions never assigned are still
            ' Nothing.
            If V_StatC IsNot Nothing Then V_StatC.InUse = False
            If V_SessionC IsNot Nothing Then V_SessionC.InUse = False
            If execSfaConn IsNot Nothing Then execSfaConn.InUse = False
            Return Nothing

        End Try

        ' The SID is required to read this particular session's statistics.
        forceSIDIn(execSfaConn, V_SessionC)

        If execSfaConn.ciSID = -1 Then
            WriteLog("Could not retrieve SID value for session of " & Me.ToString & ".")
            If V_StatC IsNot Nothing Then V_StatC.InUse = False
            If V_SessionC IsNot Nothing Then V_SessionC.InUse = False
            If execSfaConn IsNot Nothing Then execSfaConn.InUse = False
            Return Nothing
        End If

        ' The V$SESSION lookup is finished, so that session is released unless it is the same
        ' object as the statistics session, which the task still needs.
        If V_SessionC IsNot V_StatC Then V_SessionC.InUse = False

        Dim prevStatList As ArrayList
        Dim prevStatHash As Hashtable
        Dim sd As StatData

        Try
            ' Snapshot of the session's statistics, keyed by lower-cased name and taken before the
            ' query runs, stored in the task as prevStatsHash.
            prevStatList = V_StatC.queryExecStats(execSfaConn.ciSID)
            prevStatHash = New Hashtable
            For Each sd In prevStatList
                prevStatHash.Add(sd.sdName.ToLower, sd)
            Next

        Catch ex As Exception
            MessageBox.Show("Error when getting session statistics:" & Chr(13) & ex.Message, "Error")
            If V_StatC IsNot Nothing Then V_StatC.InUse = False
            If V_SessionC IsNot Nothing Then V_SessionC.InUse = False
            If execSfaConn IsNot Nothing Then execSfaConn.InUse = False
            Return Nothing

        End Try

        ' The key itself is not needed here; binding values are registered on the execution
        ' session.
        sqlText = Me.adaptQueryText(qry.ciQueryText, prm, execSfaConn, Nothing)

        Dim ei As New ExecInfo

        ei.RunningStatus = 1
        ei.ciExecTimestamp = Format(Now(), "yyyy-MM-dd-HH:mm:ss")
        ei.ciLabel = "[Executing]"
        ei.Text = ei.DefaultLabel
        ei.ciConnectionName = Me.ToString

        Dim task As New ExecTask
        task.execSfaConn = execSfaConn
        task.statsSfaConn = V_StatC
        task.adaptedQueryText = sqlText
        task.prevStatsHash = prevStatHash
        task.theExecInfo = ei
        ' Multiplies ciTimeout by 10,000,000 to get 100-nanosecond ticks, treating it as seconds;
        ' e.g. 30 gives 300,000,000.
        task.maxDuration = prm.ciTimeout * 10000000L
        task.maxRecCount = prm.ciMaxRecCount

        ' On success the execution and statistics sessions remain marked InUse; nothing in this
        ' method releases them.
        ei.theExecTsk = task

        Return ei
    End Function

    ''' <summary>
    ''' No match throws SfaStopException, one match is taken directly, and with several matches each
    ''' is logged and the last one in the list is chosen.
    ''' </summary>
    Private Sub ChooseSCur(ByRef sCurs As ArrayList, ByRef sCur As SfaOraCur, ByVal curKey As String)
        If sCurs.Count = 0 Then
            WriteLog(">>>>--Strange Error: cursor not found even after reparsing...")
            WriteLogDebug("                     curKey=" & curKey)
            Throw New SfaStopException
        ElseIf sCurs.Count = 1 Then
            sCur = CType(sCurs(0), SfaOraCur)
        Else
            WriteLog(">>>>--Warning: found more than one cursor for this query:")
            WriteLogDebug(">>>>-- curKey = " & curKey)
            Dim ocur As SfaOraCur
            For Each ocur In sCurs
                sCur = ocur
                WriteLog("      addr=" & ocur.rfAddr & " hash=" & ocur.rfHash & " child=" & CStr(ocur.rfChild))
            Next
            WriteLog(">>>>--will capture the plan for the last one.")
        End If
    End Sub

    Function capturePlan(ByRef qry As QueryInfo, ByRef prm As ParamSet) As ExecPlanInfo
        Dim execSfaConn As SfaConn
        Dim V_SqlC As SfaConn
        Dim curKey As String
        Try
            ' V$SQL and V$SQL_PLAN are required, while accounts that also pass the statistics and
            ' DBA views are preferred.
            V_SqlC = Me.getSfaConnByCheckedViews(True, New String() {"V$SQL", "V$SQL_PLAN"}, New String() {"V$SQL_PLAN_STATISTICS_ALL", "DBA_INDEXES", "DBA_TABLES"})
            V_SqlC.InUse = True
            V_SqlC.testConnection()
            execSfaConn = Me.getFreeSfaConn(True, prm.GetIParData)
            execSfaConn.InUse = True
            execSfaConn.testConnection()
            Dim s As DictionaryEntry
            For Each s In prm.GetIParData
                execSfaConn.alterSessionIPar(CType(s.Value, IPar))
            Next

        Catch ex As SfaStopException
            If V_SqlC IsNot Nothing Then V_SqlC.InUse = False
            If execSfaConn IsNot Nothing Then execSfaConn.InUse = False
            Return Nothing

        End Try

        Dim epi As New ExecPlanInfo
        ' No session is passed, so no bind values are registered; only the key is needed to locate
        ' the cursor.
        Dim sqlText As String = Me.adaptQueryText(qry.ciQueryText, prm, Nothing, curKey)
        Dim sCurs As New ArrayList
        Try

            ' If the cursor is not in the shared pool, the query is parsed on the execution
            ' session and the lookup is retried once.
            V_SqlC.queryCursorAddress(curKey, sCurs)

            If sCurs.Count = 0 Then
                WriteLog("Cursor not found. Reparsing...")
                If Not execSfaConn.parseQuery(sqlText) Then
                    ' Exit Try skips filling epi, so a default ExecPlanInfo is still returned
                    ' after the sessions are released.
                    Exit Try
                End If
                V_SqlC.queryCursorAddress(curKey, sCurs)
            End If

            Dim sCur As SfaOraCur

            ChooseSCur(sCurs, sCur, curKey)

            Dim stepList As Hashtable = V_SqlC.capturePlan(sCur)

            ' An empty plan triggers one reparse, a fresh cursor lookup and a second capture; the
            ' result is used even if still empty.
            If stepList.Count = 0 Then
                WriteLog("Plan not found for cursor. Reparsing...")
                If Not execSfaConn.parseQuery(sqlText) Then
                    Exit Try
                End If

                sCurs.Clear()
                V_SqlC.queryCursorAddress(curKey, sCurs)

                ChooseSCur(sCurs, sCur, curKey)

                stepList = V_SqlC.capturePlan(sCur)
            End If

            ' Type 2 marks a captured plan, while generatePlan sets 1.
            epi.ciType = 2
            epi.ciConnectionName = Me.ToString
            epi.ciSteps = stepList
            epi.arvorize()
            epi.ciExecTimestamp = Format(Now(), "yyyy-MM-dd-HH:mm:ss")
            epi.ciLabel = "Captured Plan"
            epi.Text = epi.DefaultLabel
        Catch ex As SfaStopException

        End Try
        ' Runs after success, Exit Try or SfaStopException, cancelling any work left on the
        ' execution session before both sessions are released.
        execSfaConn.cancelQuery()
        If V_SqlC IsNot Nothing Then V_SqlC.InUse = False
        If execSfaConn IsNot Nothing Then execSfaConn.InUse = False

        Return epi
    End Function

    ''' <summary>
    ''' Needs no catalog session; the plan table is created on the execution session before session
    ''' parameters are applied and the plan is generated. SfaStopException returns Nothing after the
    ''' session is released.
    ''' </summary>
    Function generatePlan(ByRef qry As QueryInfo, ByRef prm As ParamSet) As ExecPlanInfo
        Dim execSfaConn As SfaConn

        Try
            execSfaConn = Me.getFreeSfaConn(True, prm.GetIParData)
            execSfaConn.InUse = True
            execSfaConn.testConnection()

            execSfaConn.createPlanTable()

            Dim s As DictionaryEntry
            For Each s In prm.GetIParData
                execSfaConn.alterSessionIPar(CType(s.Value, IPar))
            Next

            Dim epi As New ExecPlanInfo
            Dim sqlText As String = Me.adaptQueryText(qry.ciQueryText, prm, Nothing, Nothing)

            epi.ciType = 1

            epi.ciConnectionName = Me.ToString
            epi.ciSteps = execSfaConn.generatePlan(sqlText)

            epi.arvorize()

            epi.ciExecTimestamp = Format(Now(), "yyyy-MM-dd-HH:mm:ss")
            epi.ciLabel = "Generated Plan"
            epi.Text = epi.DefaultLabel

            If execSfaConn IsNot Nothing Then execSfaConn.InUse = False

            Return epi

        Catch ex As SfaStopException
            If execSfaConn IsNot Nothing Then execSfaConn.InUse = False
            Return Nothing

        End Try
    End Function


    Function createTuningTask(ByVal qry As String, ByRef adv As ConnInfo, ByRef taskName As String) As Boolean
        Dim conn As SfaConn
        Dim curKey As String
        ' Any account on the same database whose probe recorded the ADVISOR privilege qualifies,
        ' including this one; it is returned through adv.
        adv = Me.getConnInfoByCheckedViews(New String() {"ADVISOR"})
        If adv Is Nothing Then
            Const msg As String = _
 "Could not find a connection with ADVISOR system privilege. Grant this privilege to one" & Chr(13) & _
"of the accounts you have in this analysis, then disconnect from it and connect again for the" & Chr(13) & _
"privilege to be detected by Select Fast!. To grant the privilege just log on as SYSTEM and" & Chr(13) & _
"give GRANT ADVISOR TO <username>. " & Chr(13) & Chr(13) & _
"Alternatively, you can add another account, for the same database of the active one," & Chr(13) & _
"that has ADVISOR privilege (e.g. SYSTEM itself), connect to it (to make Select Fast! detect" & Chr(13) & _
"the privilege), and then come back to Tuning Advisor."

            MessageBox.Show(msg, "Error")
            Return False
        End If

        Try
            conn = adv.getFreeSfaConn(True)
            conn.InUse = True
            conn.testConnection()
        Catch ex As SfaStopException
            If conn IsNot Nothing Then conn.InUse = False
            MessageBox.Show("Could not open a connection to " & adv.ToString & ".", "Error")
            Return False
        End Try

        Dim prm As New ParamSet
        parseBindVariables(qry, prm)
        Dim sqlText As String
        sqlText = Me.adaptQueryText(qry, prm, Nothing, curKey)
        ' The key comment is stripped so the task receives only the query, with "?" already
        ' rewritten to :xN names.
        sqlText = sqlText.Replace(curKey, "")

        ' The task is created on adv's session but is given this account's username.
        taskName = conn.createTuningTask(sqlText, Me.ciUsername)
        conn.InUse = False
        If taskName Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    Function startTuningTask(ByVal taskName As String) As Boolean
        Dim conn As SfaConn
        Try
            conn = Me.getFreeSfaConn(True)
            conn.InUse = True
            conn.testConnection()
        Catch ex As SfaStopException
            If conn IsNot Nothing Then conn.InUse = False
            Return False
        End Try
        ' The name is set before the thread starts, and the session stays marked InUse because
        ' this method never clears it.
        conn.tuningTaskName = taskName
        Dim tuningThread As New Thread(AddressOf conn.runTuningTask)
        tuningThread.Start()
        Return True
    End Function

    ''' <summary>
    ''' Each remaining tuning call borrows a session of this account, marks it InUse for the single
    ''' call and clears it afterwards, returning early if no session can be obtained.
    ''' </summary>
    Sub stopTuningTask(ByVal taskName As String)
        Dim conn As SfaConn
        Try
            conn = Me.getFreeSfaConn(True)
            conn.InUse = True
            conn.testConnection()
        Catch ex As SfaStopException
            If conn IsNot Nothing Then conn.InUse = False
            Exit Sub
        End Try
        conn.stopTuningTask(taskName)
        conn.InUse = False
    End Sub

    Function verifyTuningTask(ByVal taskName As String, ByRef status As String, ByRef taskId As Integer, ByRef tStarted As String, ByRef tElapsed As String) As Boolean
        Dim conn As SfaConn
        Try
            conn = Me.getFreeSfaConn(True)
            conn.InUse = True
            conn.testConnection()
        Catch ex As SfaStopException
            If conn IsNot Nothing Then conn.InUse = False
            Return False
        End Try
        ' The result is assigned to the function name, which is returned after the session is
        ' released.
        verifyTuningTask = conn.verifyTuningTask(taskName, status, taskId, tStarted, tElapsed)
        conn.InUse = False
    End Function

    Function getTuningTaskReport(ByVal taskName As String) As String
        Dim conn As SfaConn
        Try
            conn = Me.getFreeSfaConn(True)
            conn.InUse = True
            conn.testConnection()
        Catch ex As SfaStopException
            If conn IsNot Nothing Then conn.InUse = False
            ' On failure the message text is returned in place of a report.
            Return "Could not retrieve report."
        End Try
        getTuningTaskReport = conn.getTuningTaskReport(taskName)
        conn.InUse = False
    End Function

    Sub dropTuningTask(ByVal taskName As String)
        Dim conn As SfaConn
        Try
            conn = Me.getFreeSfaConn(True)
            conn.InUse = True
            conn.testConnection()
        Catch ex As SfaStopException
            If conn IsNot Nothing Then conn.InUse = False
            Exit Sub
        End Try
        conn.dropTuningTask(taskName)
        conn.InUse = False
    End Sub

    ''' <summary>
    ''' Uses the same "user@database" form as findByData's key and as the log messages.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.ciUsername & "@" & Me.ciDatabase
    End Function
End Class
