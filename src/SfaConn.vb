''' <summary>
''' Wraps one Oracle connection and a single shared OracleCommand. Parameters added through
''' addParameter, addConvParameter or addXParameter pile up on that command until the next execute,
''' parse or test call clears them in its Finally block. So parameters must be added right before
''' the call that uses them.
''' </summary>
Public Class SfaConn

    Public ciOracleConnection As OracleClient.OracleConnection 'holds the Oracle connection
    Private ciCommand As OracleClient.OracleCommand     'holds an eventual command to be executed 
    Private ciConnInfo As ConnInfo                      'holds connection info
    ''' <summary>
    ''' runTuningTask sets this back to False when the execute call returns, whether or not the task
    ''' succeeded.
    ''' </summary>
    Public InUse As Boolean = False                     'used when connection is opened as a background tuning task (for executing tuning tasks). 
    ''' <summary>
    ''' -1 means the SID is not known; close resets it to -1.
    ''' </summary>
    Public ciSID As Integer = -1                    'stores the a SID related to this connection
    Public tuningTaskName As String
    ''' <summary>
    ''' Maps parameter name to the last value issued with ALTER SESSION on this connection. It is
    ''' created on the first alter and dropped by close, so Nothing means none was altered yet in
    ''' the current session.
    ''' </summary>
    Private IParsAltered As Collections.Hashtable

    '
    'FUNCTION getAUDSID
    Public Function getAUDSID() As Integer

        Dim s As String

        s = executeScalarQuery("select SYS_CONTEXT('USERENV','SESSIONID') from dual")

        ' executeScalarQuery returns "(null)" on any exception, and that is the case mapped to -1
        ' here.
        If s = "(null)" Then
            'return undefined session id
            Return -1
        Else
            'return session id
            Return CType(s, Integer)
        End If

    End Function

    '
    'FUNCTION querySidByAudSid
    'queries for the SID session in v$session with the given audsid
    Public Function querySidByAudSid(ByVal audsid As Integer) As Integer

        'holds the result
        Dim l_sid As Integer

        'result rowcount
        Dim l_count As Integer = 0

        Dim drSession As OracleClient.OracleDataReader

        'assign result variable
        l_sid = -1

        'add parameter
        addParameter("a", OracleClient.OracleType.Int32, audsid)

        'query for session with audsid
        drSession = executeQuery("select sid from v$session where audsid = :a")

        If Not drSession Is Nothing Then

            ' With several matching rows the last SID read is returned, after the error is logged.
            ' With no rows, -1 is returned.
            While (CRead(drSession))
                l_sid = CGetInt32(drSession, 0)
                l_count = l_count + 1
            End While

            'check if no row was returned
            If l_count = 0 Then
                WriteLog("!!!!!!!!!!!Error: not found session with AUDSID = " + audsid.ToString)
            ElseIf l_count > 1 Then
                WriteLog("!!!!!!!!!!!Error: more than one session with AUDSID = " + audsid.ToString)
            End If

            'close reader
            drSession.Close()
            drSession.Dispose()

        End If

        'return
        Return l_sid

    End Function

    '
    'SUB alterSessionIPar
    'alter a session with a given initialization parameter
    Public Sub alterSessionIPar(ByVal ip As IPar)

        'check if param is a default param
        Dim default_change As Boolean = True
        Dim default_ip As IPar
        ' default_change only controls logging. A parameter that matches a basic parameter value
        ' is still issued, just not logged.
        For Each default_ip In ParamSet.BasicParameters()
            If ip.IParName = default_ip.IParName And ip.IParValue = default_ip.IParValue Then
                default_change = False
                Exit For
            End If
        Next

        'consider if this same param has already being set in this session
        If Not (IParsAltered Is Nothing) Then
            Dim previous_value As String
            previous_value = CType(IParsAltered(ip.IParName), String)
            If Not (previous_value Is Nothing) Then
                If previous_value = ip.IParValue Then
                    'already set, just log if not a default param
                    If default_change Then _
                        WriteLog("Parameter " + ip.IParName + " already set to " + ip.IParValue + " in this session.")
                    Exit Sub
                End If
            End If
        End If

        'alter the parameter 
        If Not executeCommand("ALTER SESSION SET " + Chr(34) + ip.IParName + Chr(34) + " = " + ip.IParValue) Then Throw New SfaStopException()

        'record that this parameter has been altered
        If IParsAltered Is Nothing Then IParsAltered = New Collections.Hashtable
        ' The value is recorded only after the ALTER succeeded, so a failed ALTER leaves the
        ' earlier record untouched.
        IParsAltered(ip.IParName) = ip.IParValue

        'log if a not a default param
        If default_change Then _
            WriteLog("Issued " + "ALTER SESSION SET " + Chr(34) + ip.IParName + Chr(34) + " = " + ip.IParValue + ";")

    End Sub

    '
    'FUNCTION hasOtherIPars
    'check if "SesConn is altered and if it has other Ipars, but the ones in the given iList
    'if iList is null, just return if "SesConn" has any Ipars
    Public Function hasOtherIPars(ByRef iList As Collections.SortedList) As Boolean

        If Not (Me.IParsAltered Is Nothing) Then

            Dim piEntry As Collections.DictionaryEntry
            For Each piEntry In Me.IParsAltered

                'check if this pi is in the list - if we have no list, there are other iPars
                If iList Is Nothing OrElse Not iList.ContainsKey(piEntry.Key) Then
                    Return True
                End If

            Next
        End If

        Return False

    End Function

    '
    'FUNCTION open
    'try to connect to Oracle and returns the Connection object
    Public Function open(ByVal xiConnInfo As ConnInfo) As Boolean

        Dim s1 As String

        'save ciConnInfo in this instance
        ciConnInfo = xiConnInfo

        'create a new connection
        ciOracleConnection = New OracleClient.OracleConnection

        'build a connection string
        s1 = "Server=" + xiConnInfo.ciDatabase + _
             ";User ID=" + xiConnInfo.ciUsername + _
             ";PWD=" + xiConnInfo.ciPassword + _
             ";Pooling=false;"
        ' With pooling off, each SfaConn owns its own physical session. Closing it really ends
        ' that session, so a SID read for this object stays tied to it.
        ciOracleConnection.ConnectionString = s1

        Try
            'try to open a connection
            ciOracleConnection.Open()
        Catch e As Exception
            MessageBox.Show("Failed to connect to " + xiConnInfo.ToString() + ":" + ChrW(13) + e.Message(), "Connection Error")
            ' The connection is set back to Nothing, so later calls show "Not connected." rather
            ' than using a failed connection.
            ciOracleConnection.Dispose()
            ciOracleConnection = Nothing
            Return False
        End Try

        'return with a successfull connection 
        Return True

    End Function

    '
    'SUB close
    'close current db connection
    Public Sub close()

        'close and release the command
        If Not ciCommand Is Nothing Then
            ciCommand.Dispose()
            ciCommand = Nothing
        End If

        'close and release the connection
        If Not (ciOracleConnection Is Nothing) Then
            ciOracleConnection.Close()
            ciOracleConnection.Dispose()
            ciOracleConnection = Nothing
        End If

        'zero the ciSID
        ciSID = -1

        'the parameters altered in the closed session do not hold in the next one
        IParsAltered = Nothing

    End Sub

    '
    'SUB testConnection
    'test the connection and try to reopen if fails
    Public Sub testConnection()

        Dim dr As OracleClient.OracleDataReader

        'test the connection
        dr = executeQuery("select 1 from dual")

        ' With error handling on, executeQuery shows the error and returns Nothing, and that is
        ' what starts the reconnect here. The new session has a different SID, and close has
        ' already reset ciSID to -1.
        If dr Is Nothing Then

            'close current connection
            close()

            'try to reopen 
            If Not open(ciConnInfo) Then

                'failed to reconnect, throw SfaStopException
                Throw New SfaStopException()

            End If

        Else

            'close DataReader
            dr.Close()
            dr.Dispose()

        End If

    End Sub

    '
    'SUB addConvParameter
    'add a parameter to a query (will be used to create the OracleCommand), and tries to convert it into a 
    'valid Oracle type according to the type passed
    Public Sub addConvParameter(ByVal name As String, ByVal type As ProOraType, ByVal value As String)

        'check if command is instanciated and instanciate it if not
        If ciCommand Is Nothing Then ciCommand = ciOracleConnection.CreateCommand

        Dim ok As Boolean
        Dim odate As OracleClient.OracleDateTime
        Dim op As OracleClient.OracleParameter
        Dim onum As OracleClient.OracleNumber

        'add the parameter
        op = ciCommand.Parameters.Add(name, type.theOraType)

        'convert the value and add it
        If value = "" Then
            op.Value = DBNull.Value

        ElseIf type Is ProOraType.P_DATE Then
            ok = GlobItems.OraParseDate(value, odate, False)
            ' A value that fails to parse is only logged; the parameter is still added with
            ' whatever the parse left in odate or onum.
            If Not ok Then _
                GlobItems.WriteLog("Error: " + value + " could not be converted to a date.")
            op.Value = odate

        ElseIf type Is ProOraType.P_TIMESTAMP Then
            ok = GlobItems.OraParseTimestamp(value, odate, False)
            If Not ok Then _
                GlobItems.WriteLog("Error: " + value + " could not be converted to a timestamp.")
            op.Value = odate

        ElseIf type Is ProOraType.P_NUMBER Then
            ok = GlobItems.OraParseNumber(value, onum, False)
            If Not ok Then _
                GlobItems.WriteLog("Error: " + value + " could not be converted to a number.")
            op.Value = onum

        Else
            op.Value = value

        End If

    End Sub

    '
    'SUB addXParameter
    'adds a parameter to a query (will be used to create the OracleCommand)
    Private Sub addXParameter(ByVal name As String, ByVal type As OracleClient.OracleType, ByVal value As Object)

        'check if command is instanciated and instanciate it if not
        If ciCommand Is Nothing Then ciCommand = ciOracleConnection.CreateCommand

        Dim op As OracleClient.OracleParameter

        'add the parameter
        op = ciCommand.Parameters.Add(name, type)
        op.Value = value

    End Sub

    '
    'SUB addParameter
    Private Sub addParameter(ByVal name As String, ByVal type As OracleClient.OracleType, ByVal value As String)

        'just call addXParameter
        addXParameter(name, type, value)

    End Sub

    '
    'SUB addParameter
    Private Sub addParameter(ByVal name As String, ByVal type As OracleClient.OracleType, ByVal value As Integer)

        'just call addXParameter
        addXParameter(name, type, value)

    End Sub

    '
    'FUNCTION queryExecStats
    'query for execution statistics (v$sesstat) for a given SID
    Public Function queryExecStats(ByVal sid As Integer) As ArrayList

        'holds the result
        Dim executionStats As New ArrayList()

        'query variables
        Dim qry As String
        Dim dr As OracleClient.OracleDataReader

        'query for data at vsesstat
        qry = _
            "select s.STATISTIC#,n.NAME,s.VALUE " + _
            "from v$sesstat s,v$statname n " + _
            "where(s.statistic# = n.statistic#) and " + _
            "(lower(n.NAME) in ('enqueue waits','cpu used by this session') " + _
                "or lower(n.NAME) like 'recursive%' " + _
                "or lower(n.NAME) like 'table%' " + _
                "or lower(n.NAME) like '%logical reads%' " + _
                "or lower(n.NAME) like 'physical reads%' " + _
                "or lower(n.NAME) like 'physical writes%' " + _
                "or lower(n.NAME) like '%sql%net%client%' " + _
                "or lower(n.NAME) like '%sorts%') and " + _
            "n.class < 128 and " + _
            "s.sid = :j union all " + _
            "select 29031973,'event: '||event,time_waited from v$session_event se " + _
            "where se.sid = :k "

        'it uses the 29031973 id for the events time waited

        'add parameters
        addParameter("j", OracleClient.OracleType.Int32, sid)
        ' The SID appears once in each branch of the union, so it is bound under two names.
        addParameter("k", OracleClient.OracleType.Int32, sid)

        'execute query
        dr = executeQuery(qry, False)

        'add execution stats to the ArrayList if a DataReader was returned
        If Not dr Is Nothing Then

            'loop through the DataReader
            While (CRead(dr))

                'new StatData
                executionStats.Add(New StatData(CGetInt32(dr, 0), _
                                                CGetString(dr, 1), _
                                                CGetInt64(dr, 2)))

            End While

            'close DataReader
            dr.Close()
            dr.Dispose()

        End If

        Return executionStats

    End Function

    '
    'SUB queryCursorAddress
    Public Sub queryCursorAddress(ByVal curKey As String, ByRef sCurs As ArrayList)

        Dim drCur As OracleClient.OracleDataReader
        Dim sCur As SfaOraCur

        'add query parameter into ciCommand
        addParameter(":j", OracleClient.OracleType.VarChar, curKey + "%")

        'open DataReader
        drCur = executeQuery("select rawtohex(address),to_char(hash_value),child_number from v$sql where sql_text like :j order by child_number", True)

        If drCur Is Nothing Then Throw New SfaStopException()

        'run through cursor info, stuffing sCur into the ArrayList
        While (CRead(drCur))

            'create and fill sCur
            sCur = New SfaOraCur()
            ' The address is kept as hex text and the hash as text; capturePlan turns them back
            ' with HEXTORAW and TO_NUMBER.
            sCur.rfAddr = CGetString(drCur, 0)
            sCur.rfHash = CGetString(drCur, 1)
            sCur.rfChild = CGetInt32(drCur, 2)

            'add sCur to the ArrayList
            sCurs.Add(sCur)

        End While

        'close DataReader
        drCur.Close()
        drCur.Dispose()

    End Sub

    '
    'FUNCTION capturePlan
    'queries for the current execution plan of the given cursor
    Public Function capturePlan(ByVal sCur As SfaOraCur) As Collections.Hashtable

        'holds the plan to be returned
        Dim oraPlan As Collections.Hashtable

        'holds the current plan node
        Dim pn As PlanNode

        'DataReader
        Dim driPlan As OracleClient.OracleDataReader

        'query command
        Dim qry As String

        'create plan dictionary
        oraPlan = New Collections.Hashtable()

        'query for plan information
        qry = _
                "select " + _
                "ID,PARENT_ID,OPERATION,OPTIONS,OBJECT_OWNER,OBJECT_NAME,OPTIMIZER,POSITION,COST,CARDINALITY,BYTES,"

        'retrieve all columns if predicates available
        If (ciConnInfo.PredicatesAvailable) Then
            qry = qry + _
                "SEARCH_COLUMNS,TEMP_SPACE,CPU_COST,IO_COST,ACCESS_PREDICATES,FILTER_PREDICATES "
        Else
            ' The placeholders keep the column count and order the same, so the reads at positions
            ' 11 to 16 below work with either select list.
            qry = qry + _
                "-1, -1, -1, -1,'n/a','n/a' "
        End If

        qry = qry + _
            "from v$sql_plan where " + _
            "address = HEXTORAW(:a) AND " + _
            "HASH_VALUE = TO_NUMBER(:h) AND " + _
            "CHILD_NUMBER = :c "


        'add parameters
        addParameter("a", OracleClient.OracleType.VarChar, sCur.rfAddr)
        addParameter("h", OracleClient.OracleType.VarChar, sCur.rfHash)
        addParameter("c", OracleClient.OracleType.Int32, sCur.rfChild)

        'execute query capturing errors (probably returns Nothing 
        'if the wrong privledges in v$sql_plan were given)
        driPlan = executeQuery(qry, True)

        'iterate results
        If Not driPlan Is Nothing Then

            While (CRead(driPlan))

                'new node
                pn = New PlanNode()

                'setup pn
                pn.Id = CGetInt32(driPlan, 0)
                pn.ParentId = CGetInt32(driPlan, 1)
                pn.Operation = CGetString(driPlan, 2)
                pn.Options = CGetString(driPlan, 3)
                pn.ObjectOwner = CGetString(driPlan, 4)
                pn.ObjectName = CGetString(driPlan, 5)
                pn.Optimizer = CGetString(driPlan, 6)
                pn.Position = CGetInt32(driPlan, 7)
                pn.Cost = CGetInt64(driPlan, 8)
                pn.Cardinality = CGetInt64(driPlan, 9)
                pn.Bytes = CGetInt64(driPlan, 10)
                pn.SearchColumns = CGetInt32(driPlan, 11)
                pn.TempSpace = CGetInt64(driPlan, 12)
                pn.CpuCost = CGetInt64(driPlan, 13)
                pn.IoCost = CGetInt64(driPlan, 14)
                pn.AccessPredicates = CGetString(driPlan, 15)
                pn.FilterPredicates = CGetString(driPlan, 16)

                ' The -1 and "(null)" values mark statistics that were not read. They stay that
                ' way unless V$SQL_PLAN_STATISTICS_ALL can be queried below.
                pn.OutputRows = -1
                pn.CrBufferGets = -1
                pn.DiskReads = -1
                pn.ElapsedTime = -1
                pn.LastExecution = "(null)"

                pn.ObjectNumRows = -1
                pn.ObjectLastAnalyzed = "(null)"

                pn.OtherTag = "(null)"

                pn.PartitionStart = "(null)"
                pn.PartitionStop = "(null)"

                pn.Distribution = "(null)"

                pn.LastStarts = -1
                pn.CuBufferGets = -1
                pn.DiskWrites = -1
                pn.Policy = "(null)"
                pn.EstimatedOptimalSize = -1
                pn.EstimatedOnepassSize = -1
                pn.LastMemoryUsed = -1
                pn.LastDegreeOfParallelism = -1
                pn.AvgActiveTime = -1
                pn.LastTempsegSize = -1

                'add plan node to the list
                oraPlan.Add(pn.Id, pn)

                'complete node at type treatment
                pn.Complete()

            End While

            'close DataReader
            driPlan.Close()
            driPlan.Dispose()

        End If

        'add remaining columns by querying V$SQL_PLAN_STATISTICS_ALL
        'checking before if it is accessible to this user
        If ciConnInfo.checkAView("V$SQL_PLAN_STATISTICS_ALL") Then

            qry = _
                "select " + _
                "ID,LAST_OUTPUT_ROWS,LAST_CR_BUFFER_GETS,LAST_DISK_READS,LAST_ELAPSED_TIME,LAST_EXECUTION,OTHER_TAG,PARTITION_START,PARTITION_STOP,DISTRIBUTION,LAST_STARTS,LAST_CU_BUFFER_GETS,LAST_DISK_WRITES,POLICY,ESTIMATED_OPTIMAL_SIZE,ESTIMATED_ONEPASS_SIZE,LAST_MEMORY_USED,LAST_DEGREE,ACTIVE_TIME,LAST_TEMPSEG_SIZE "

            qry = qry + _
            "from v$sql_plan_statistics_all where " + _
                "address = HEXTORAW(:a) AND " + _
                "HASH_VALUE = TO_NUMBER(:h) AND " + _
                "CHILD_NUMBER = :c "

            'add parameters
            addParameter("a", OracleClient.OracleType.VarChar, sCur.rfAddr)
            addParameter("h", OracleClient.OracleType.VarChar, sCur.rfHash)
            addParameter("c", OracleClient.OracleType.Int32, sCur.rfChild)

            'execute query
            driPlan = executeQuery(qry, True)

            'iterate results
            If Not driPlan Is Nothing Then

                While (CRead(driPlan))

                    'get current node
                    Dim ckey As Integer
                    ckey = CGetInt32(driPlan, 0)
                    ' Keys come from plan step IDs of the same cursor, so each ID is expected to
                    ' be in oraPlan already from the first query.
                    pn = oraPlan(ckey)

                    'complete PlanNode with new information
                    pn.OutputRows = CGetInt64(driPlan, 1)
                    pn.CrBufferGets = CGetInt64(driPlan, 2)
                    pn.DiskReads = CGetInt64(driPlan, 3)
                    pn.ElapsedTime = CGetInt64(driPlan, 4)
                    pn.LastExecution = CGetString(driPlan, 5)
                    pn.OtherTag = CGetString(driPlan, 6)
                    pn.PartitionStart = CGetString(driPlan, 7)
                    pn.PartitionStop = CGetString(driPlan, 8)
                    pn.Distribution = CGetString(driPlan, 9)
                    pn.LastStarts = CGetInt64(driPlan, 10)
                    pn.CuBufferGets = CGetInt64(driPlan, 11)
                    pn.DiskWrites = CGetInt64(driPlan, 12)
                    pn.Policy = CGetString(driPlan, 13)
                    pn.EstimatedOptimalSize = CGetInt64(driPlan, 14)
                    pn.EstimatedOnepassSize = CGetInt64(driPlan, 15)
                    pn.LastMemoryUsed = CGetInt64(driPlan, 16)
                    pn.LastDegreeOfParallelism = CGetInt64(driPlan, 17)
                    pn.AvgActiveTime = CGetInt64(driPlan, 18)
                    pn.LastTempsegSize = CGetInt64(driPlan, 19)

                End While

                'close DataReader
                driPlan.Close()
                driPlan.Dispose()

            End If

        Else

            WriteLog("Warning: V$SQL_PLAN_STATISTICS_ALL not available, step info will not show statistics.")

        End If

        'add remaining columns by querying DBA_TABLES 
        'checking before if it is accessible to this user
        If ciConnInfo.checkAView("DBA_TABLES") Then

            qry = _
                "select " + _
                "p.ID,t.NUM_ROWS,TO_CHAR(t.LAST_ANALYZED,'YYYY-MM-DD-HH24:MI:SS')"

            qry = qry + _
                "from v$sql_plan p, dba_tables t where " + _
                "p.address = HEXTORAW(:a) AND " + _
                "p.HASH_VALUE = TO_NUMBER(:h) AND " + _
                "p.CHILD_NUMBER = :c AND " + _
                "p.OBJECT_OWNER = t.OWNER and " + _
                "p.OBJECT_NAME = t.TABLE_NAME"

            'add parameters
            addParameter("a", OracleClient.OracleType.VarChar, sCur.rfAddr)
            addParameter("h", OracleClient.OracleType.VarChar, sCur.rfHash)
            addParameter("c", OracleClient.OracleType.Int32, sCur.rfChild)

            'execute query
            driPlan = executeQuery(qry, True)

            'iterate results
            If Not driPlan Is Nothing Then

                While (CRead(driPlan))

                    'get current node
                    Dim ckey As Integer
                    ckey = CGetInt32(driPlan, 0)
                    pn = oraPlan(ckey)

                    'complete PlanNode with new information
                    pn.ObjectNumRows = CGetInt64(driPlan, 1)
                    pn.ObjectLastAnalyzed = CGetString(driPlan, 2)

                End While

                'close DataReader
                driPlan.Close()
                driPlan.Dispose()

            End If

        Else

            WriteLog("Warning: DBA_TABLES not available, plan will not show stats info for tables.")

        End If

        'add remaining columns by querying DBA_INDEXES 
        'checking before if it is accessible to this user
        If ciConnInfo.checkAView("DBA_INDEXES") Then

            qry = _
                "select " + _
                "p.ID,t.NUM_ROWS,TO_CHAR(t.LAST_ANALYZED,'YYYY-MM-DD-HH24:MI:SS')"

            qry = qry + _
                "from v$sql_plan p, dba_indexes t where " + _
                "p.address = HEXTORAW(:a) AND " + _
                "p.HASH_VALUE = TO_NUMBER(:h) AND " + _
                "p.CHILD_NUMBER = :c AND " + _
                "p.OBJECT_OWNER = t.OWNER and " + _
                "p.OBJECT_NAME = t.INDEX_NAME"

            'add parameters
            addParameter("a", OracleClient.OracleType.VarChar, sCur.rfAddr)
            addParameter("h", OracleClient.OracleType.VarChar, sCur.rfHash)
            addParameter("c", OracleClient.OracleType.Int32, sCur.rfChild)

            'execute query
            driPlan = executeQuery(qry, True)

            'iterate results
            If Not driPlan Is Nothing Then

                While (CRead(driPlan))

                    'get current node
                    Dim ckey As Integer
                    ckey = CGetInt32(driPlan, 0)
                    pn = oraPlan(ckey)

                    'complete PlanNode with new information
                    pn.ObjectNumRows = CGetInt64(driPlan, 1)
                    pn.ObjectLastAnalyzed = CGetString(driPlan, 2)

                End While

                'close DataReader
                driPlan.Close()
                driPlan.Dispose()

            End If

        Else

            WriteLog("Warning: DBA_INDEXES not available, plan will not show stats info for indexes.")

        End If

        'Return the captured plan
        Return oraPlan

    End Function

    '
    'FUNCTION generatePlan
    'Generate and query the execution plan of a given query
    Public Function generatePlan(ByVal qry As String) As Collections.Hashtable

        'start an external transaction
        Dim xtra As OracleClient.OracleTransaction
        ' The EXPLAIN PLAN rows below are written under statement_id 'SFA' inside this
        ' transaction, and the Finally block always rolls it back. So PLAN_TABLE never keeps them,
        ' and each call reads only its own plan without deleting old rows.
        xtra = ciOracleConnection.BeginTransaction()
        ' ciCommand must already exist when this method is entered, because the transaction is
        ' attached to it before any call that would create it on demand.
        ciCommand.Transaction = xtra

        Try

            'holds the plan to be returned
            Dim oraPlan As Collections.Hashtable

            'holds the current plan node
            Dim pn As PlanNode

            Dim sqry As String
            Dim dr As OracleClient.OracleDataReader

            'node to be completed
            Dim objectNode As PlanNode

            'create container arrayList
            oraPlan = New Collections.Hashtable()

            'generate plan
            executeCommand("EXPLAIN PLAN SET STATEMENT_ID = 'SFA' FOR " + qry)

            'query for plan information 
            sqry = _
                "select " + _
                "ID,PARENT_ID,OPERATION,OPTIONS,OBJECT_OWNER,OBJECT_NAME,OPTIMIZER,POSITION,COST,CARDINALITY,BYTES,SEARCH_COLUMNS,TEMP_SPACE,CPU_COST,IO_COST,"

            'add ACCESS_PREDICATES and FILTER_PREDICATES if compatible
            If testQuery("select ACCESS_PREDICATES,FILTER_PREDICATES from PLAN_TABLE where 1=2") Then
                sqry = sqry + "ACCESS_PREDICATES,FILTER_PREDICATES "
            Else
                sqry = sqry + "'N/A','N/A' "
            End If

            sqry = sqry + _
                 "from plan_table where statement_id = 'SFA'"


            'execute query
            dr = executeQuery(sqry, True)

            'stop if the plan could not be queried
            If dr Is Nothing Then Throw New SfaStopException("An error ocurred while querying PLAN_TABLE. Verify if your PLAN_TABLE is compatible with the Oracle Database version, and correct it. " + ChrW(13) + "If you want, just drop it and let Select Fast! create it the next time it generates a plan.")

            While (CRead(dr))

                pn = New PlanNode()

                'setup pn
                pn.Id = CGetInt32(dr, 0)
                pn.ParentId = CGetInt32(dr, 1)
                pn.Operation = CGetString(dr, 2)
                pn.Options = CGetString(dr, 3)
                pn.ObjectOwner = CGetString(dr, 4)
                pn.ObjectName = CGetString(dr, 5)
                pn.Optimizer = CGetString(dr, 6)
                pn.Position = CGetInt32(dr, 7)
                pn.Cost = CGetInt64(dr, 8)
                pn.Cardinality = CGetInt64(dr, 9)
                pn.Bytes = CGetInt64(dr, 10)
                pn.SearchColumns = CGetInt32(dr, 11)
                pn.TempSpace = CGetInt64(dr, 12)
                pn.CpuCost = CGetInt64(dr, 13)
                pn.IoCost = CGetInt64(dr, 14)
                pn.AccessPredicates = CGetString(dr, 15)
                pn.FilterPredicates = CGetString(dr, 16)

                pn.OutputRows = -1
                pn.CrBufferGets = -1
                pn.DiskReads = -1
                pn.ElapsedTime = -1
                pn.LastExecution = "(null)"

                pn.ObjectNumRows = -1
                pn.ObjectLastAnalyzed = "(null)"

                pn.OtherTag = "(null)"

                pn.PartitionStart = "(null)"
                pn.PartitionStop = "(null)"

                pn.Distribution = "(null)"

                pn.LastStarts = -1
                pn.CuBufferGets = -1
                pn.DiskWrites = -1
                pn.Policy = "(null)"
                pn.EstimatedOptimalSize = -1
                pn.EstimatedOnepassSize = -1
                pn.LastMemoryUsed = -1
                pn.LastDegreeOfParallelism = -1
                pn.AvgActiveTime = -1
                pn.LastTempsegSize = -1

                'add plan node to the list
                oraPlan.Add(pn.Id, pn)

                'complete node at type treatment
                pn.Complete()

            End While

            'close DataReader
            dr.Close()
            dr.Dispose()


            'id of the node to be completed
            Dim node_id As Integer

            'add remaining columns by querying ALL_TABLES 
            sqry = _
                            "select " + _
                            "p.ID,t.NUM_ROWS,TO_CHAR(t.LAST_ANALYZED,'YYYY-MM-DD-HH24:MI:SS')"

            sqry = sqry + _
                "from plan_table p, all_tables t WHERE " + _
                "p.statement_id = 'SFA' AND " + _
                "p.OBJECT_OWNER = t.OWNER and " + _
                "p.OBJECT_NAME = t.TABLE_NAME"

            'execute query
            dr = executeQuery(sqry, True)

            ' Unlike capturePlan, ALL_TABLES and ALL_INDEXES are queried without an availability
            ' check, and a failure stops plan generation.
            If dr Is Nothing Then Throw New SfaStopException()

            'iterate results
            While (CRead(dr))

                'get current node
                node_id = CGetInt32(dr, 0)
                objectNode = oraPlan.Item(node_id)

                'complete PlanNode with new information
                objectNode.ObjectNumRows = CGetInt64(dr, 1)
                objectNode.ObjectLastAnalyzed = CGetString(dr, 2)

            End While

            'close DataReader
            dr.Close()
            dr.Dispose()

            'add remaining columns by querying ALL_INDEXES 
            sqry = _
                            "select " + _
                            "p.ID,t.NUM_ROWS,TO_CHAR(t.LAST_ANALYZED,'YYYY-MM-DD-HH24:MI:SS')"

            sqry = sqry + _
                "from plan_table p, all_indexes t where " + _
                "p.statement_id = 'SFA' AND " + _
                "p.OBJECT_OWNER = t.OWNER and " + _
                "p.OBJECT_NAME = t.INDEX_NAME"

            'execute query
            dr = executeQuery(sqry, True)

            If dr Is Nothing Then Throw New SfaStopException()

            'iterate results
            While (CRead(dr))

                'get current node
                node_id = CGetInt32(dr, 0)
                objectNode = oraPlan.Item(node_id)

                'complete PlanNode with new information
                objectNode.ObjectNumRows = CGetInt64(dr, 1)
                objectNode.ObjectLastAnalyzed = CGetString(dr, 2)

            End While

            'close DataReader
            dr.Close()
            dr.Dispose()

            'return the generated plan
            Return oraPlan

        Catch ex As SfaStopException
            ' Only stop exceptions that carry a message are shown as advice. Every exception still
            ' passes through the rollback in Finally and reaches the caller.
            If Not ex.Message = "" Then MessageBox.Show(ex.Message, "Advice", MessageBoxButtons.OK)
            Throw ex

        Finally
            'rollback the external transaction
            xtra.Rollback()

        End Try

    End Function

    '
    'FUNCTION executeQuery
    'executes the given query on the current connection, returning the result in a OracleDataReader
    Public Function executeQuery(ByRef qry As String, Optional ByVal treatException As Boolean = True) As OracleClient.OracleDataReader

        If Not ciOracleConnection Is Nothing Then

            Dim dr As OracleClient.OracleDataReader
            If ciCommand Is Nothing Then ciCommand = ciOracleConnection.CreateCommand
            ciCommand.CommandText = qry

            Try
                'Send the query and build a DataReader
                dr = ciCommand.ExecuteReader(CommandBehavior.SingleResult)
                Return (dr)
            Catch ex As Exception
                If treatException Then
                    MessageBox.Show("Error executing query:" + ChrW(13) + ex.Message, "Error")
                    'write to log file
                    GlobItems.WriteLog("Error executing query:")
                    GlobItems.WriteLog(qry)
                    GlobItems.WriteLog("########")
                    GlobItems.WriteLog(ex.Message)
                Else
                    ' The parameters are cleared before rethrowing, so a failed query does not
                    ' leave them on the shared command.
                    ciCommand.Parameters.Clear()
                    Throw ex
                End If
            Finally
                ciCommand.Parameters.Clear()
            End Try
        Else
            ' When not connected, the function returns Nothing after the message.
            MessageBox.Show("Not connected.", "Error")
        End If
    End Function

    '
    'FUNCTION parseQuery
    'prepares a statement and return if it worked or not
    Public Function parseQuery(ByRef qry As String) As Boolean

        If Not ciOracleConnection Is Nothing Then

            If ciCommand Is Nothing Then ciCommand = ciOracleConnection.CreateCommand
            ciCommand.CommandText = qry

            Try
                ciCommand.Prepare()
                Return (True)
            Catch ex As Exception
                MessageBox.Show("Error parsing query:" + ChrW(13) + ex.Message, "Error")
                Return (False)
            Finally
                ciCommand.Parameters.Clear()
            End Try
        Else
            MessageBox.Show("Not connected.", "Error")
            Return False
        End If

    End Function

    '
    'SUB cancelQuery
    'gently cancel a query 
    Public Sub cancelQuery()
        ' This needs ciCommand to exist already.
        Me.ciCommand.Cancel()
        Me.ciCommand.Parameters.Clear()
    End Sub

    '
    'FUNCTION testQuery
    'test if a given query can be executed or if returns and errors or not
    Public Function testQuery(ByRef qry As String) As Boolean

        'holds the value returned from the scalar 
        Dim ok As Boolean
        ok = False

        'check if ok to execute
        If Not ciOracleConnection Is Nothing Then

            'ensure there is a command
            If ciCommand Is Nothing Then ciCommand = ciOracleConnection.CreateCommand

            'set query
            ciCommand.CommandText = qry

            Try

                'execute query and return result
                ciCommand.ExecuteOracleScalar()
                ' Success means only that the statement ran. An empty result still returns True,
                ' and the value read is ignored.
                ok = True

            Catch ex As Exception

                'query failed
                ok = False

            Finally

                'release parameters
                Me.ciCommand.Parameters.Clear()

            End Try

        Else

            'show a message informing the connection is null -- this never should happen
            MessageBox.Show("Not connected.", "Error")

        End If

        'return
        Return (ok)

    End Function

    '
    'FUNCTION executeScalarQuery
    'execute a scalar query returning the value in a String
    Public Function executeScalarQuery(ByRef qry As String) As String

        'holds the value returned from the scalar 
        Dim os As OracleClient.OracleString
        Dim s As String

        'check if ok to execute
        If Not ciOracleConnection Is Nothing Then

            'ensure there is a command
            If ciCommand Is Nothing Then ciCommand = ciOracleConnection.CreateCommand

            'set query
            ciCommand.CommandText = qry

            Try

                'execute query and return result
                os = ciCommand.ExecuteOracleScalar()
                s = os.ToString()

            Catch ex As Exception

                'return undefined value
                s = "(null)"

            Finally

                'release parameters
                Me.ciCommand.Parameters.Clear()

            End Try

        Else

            ' show a message informing the connection is null -- this never should happen
            MessageBox.Show("Not connected.", "Error")

        End If

        'return
        Return (s)

    End Function

    '
    'FUNCTION createTuningTask
    'creates a tuning task to be executed and returns its identification
    Public Function createTuningTask(ByVal stmt As String, ByVal un As String) As String

        'check if command is instanciated and instanciate it if not
        If ciCommand Is Nothing Then ciCommand = ciOracleConnection.CreateCommand

        Dim opTask As OracleClient.OracleParameter
        Dim op As OracleClient.OracleParameter
        Dim r As Boolean

        'add parameter  to receive the task name -- holds an result, so direction is different
        opTask = ciCommand.Parameters.Add(":t", OracleClient.OracleType.VarChar)
        opTask.Direction = ParameterDirection.Output
        ' A task name longer than 40 characters would not fit in this output buffer.
        opTask.Size = 40

        'add parameter for SQL_TEXT
        op = ciCommand.Parameters.Add(":s", OracleClient.OracleType.Clob)
        op.Value = stmt

        'add parameter for USER_NAME
        op = ciCommand.Parameters.Add(":u", OracleClient.OracleType.VarChar)
        op.Value = un

        'create the task command
        r = executeCommand("begin :t := dbms_sqltune.create_tuning_task(sql_text => :s," + _
                                           "user_name => :u); end;")

        ' On failure executeCommand has already shown the error, and Nothing is returned.
        If r Then
            'return the result
            Return CStr(opTask.Value)
        End If

        'return nothing
        Return Nothing

    End Function

    '
    'SUB runTuningTask
    'runs a tuning task previously created
    Public Sub runTuningTask()

        'add parameter for the task name
        addParameter(":t", OracleClient.OracleType.VarChar, tuningTaskName)

        'execute the task
        executeCommand("begin dbms_sqltune.execute_tuning_task(task_name => :t); end;")

        'free connection
        InUse = False

    End Sub

    '
    'SUB stopTuningTask
    Public Sub stopTuningTask(ByVal taskName As String)

        'add parameter for the task name
        addParameter(":t", OracleClient.OracleType.VarChar, taskName)

        'interrupt the task
        executeCommand("begin dbms_sqltune.interrupt_tuning_task(task_name => :t); end;")

    End Sub

    '
    'SUB dropTuningTask
    'drops the current tuning task
    Public Sub dropTuningTask(ByVal taskName As String)

        'add parameter for the task name
        addParameter(":t", OracleClient.OracleType.VarChar, taskName)

        'drop the task
        executeCommand("begin dbms_sqltune.drop_tuning_task(task_name => :t); end;")

    End Sub

    '
    'FUNCTION verifyTuningTask
    'check the tuning state of a task
    Public Function verifyTuningTask(ByVal taskName As String, ByRef status As String, ByRef taskId As Integer, ByRef tStarted As String, ByRef tElapsed As String) As Boolean

        Dim dr As OracleClient.OracleDataReader

        'add parameters
        addParameter(":t", OracleClient.OracleType.VarChar, taskName)

        'execute query
        dr = executeQuery("select status, task_id, to_char(execution_start,'HH24:MI:SS')," + _
                                     "to_char(TRUNC(SYSDATE)+(SYSDATE-execution_start),'HH24:MI:SS') from user_advisor_tasks " + _
                          "where task_name = :t")

        ' If no row matches, the ByRef outputs keep their incoming values and True is still
        ' returned.
        If dr Is Nothing Then
            Return False
        End If

        While (CRead(dr))

            'fill status and task_id with db information
            status = CGetString(dr, 0)
            taskId = CGetInt32(dr, 1)
            tStarted = CGetString(dr, 2)
            tElapsed = CGetString(dr, 3)

        End While

        'close DataReader
        dr.Close()
        dr.Dispose()

        'return
        Return True

    End Function

    '
    'FUNCTION getTuningTaskReport
    'get a report from a previous execution of a tuning task 
    Public Function getTuningTaskReport(ByVal taskName As String) As String

        'check if command is instanciated and instanciate it if not
        If ciCommand Is Nothing Then ciCommand = ciOracleConnection.CreateCommand

        Dim opReport As OracleClient.OracleParameter
        Dim op As OracleClient.OracleParameter
        Dim r As Boolean

        'add parameter to receive the report -- holds an result, so direction is different
        opReport = ciCommand.Parameters.Add(":s", OracleClient.OracleType.Clob)
        opReport.Direction = ParameterDirection.Output

        'add parameter for task name 
        op = ciCommand.Parameters.Add(":t", OracleClient.OracleType.VarChar)
        op.Value = taskName

        'create the report command
        Dim ociRepLob As OracleClient.OracleLob
        r = executeCommand("begin :s := dbms_sqltune.report_tuning_task(task_name => :t); end;")

        If r Then
            'return the result
            ociRepLob = opReport.Value
            Return CStr(ociRepLob.Value)
        End If

        'return nothing
        Return Nothing

    End Function

    '
    'FUNCTION executeCommand
    'executes a command, returning true if ok or false on any error 
    Private Function executeCommand(ByRef cmd As String) As Boolean

        'check if ok to execute
        If Not ciOracleConnection Is Nothing Then

            'ensure there is a command
            If ciCommand Is Nothing Then ciCommand = ciOracleConnection.CreateCommand

            'set query
            ciCommand.CommandText = cmd

            ' All errors end here with a message box and False, and the parameters are cleared
            ' either way.
            Try

                'execute command
                ciCommand.ExecuteNonQuery()
                Return True

            Catch ex As Exception

                'show error
                MessageBox.Show("Error executing command:" + ChrW(13) + cmd + ChrW(13) + "Error Message:" + ChrW(13) + ex.Message(), "Error")
                Return False

            Finally
                'release parameters
                Me.ciCommand.Parameters.Clear()

            End Try

        Else

            ' show a message informing the connection is null -- this never should happen
            MessageBox.Show("Not connected.", "Error")
            Return False

        End If

    End Function

    '
    'FUNCTION querySysdate
    'queries the current date of the database
    Public Function querySysdate() As Date

        'holds the value returned from the scalar 
        Dim ts As OracleClient.OracleDateTime

        'check if ok to execute
        If Not ciOracleConnection Is Nothing Then

            'ensure there is a command
            If ciCommand Is Nothing Then ciCommand = ciOracleConnection.CreateCommand

            'set query
            ciCommand.CommandText = "SELECT SYSDATE FROM DUAL"

            Try

                'execute query and return result
                ts = ciCommand.ExecuteOracleScalar()
                Return ts.Value

            Catch ex As Exception

                'return default
                Return New Date(1973, 4, 19)

            End Try

        Else

            ' show a message informing the connection is null -- this never should happen
            MessageBox.Show("Not connected.", "Error")

        End If

    End Function

    '
    'SUB createPlanTable
    'creates the PLAN_TABLE if it does not exist
    Public Sub createPlanTable()

        Dim ans As DialogResult

        'check if the PLAN_TABLE exists
        If Not testQuery("select 1 from PLAN_TABLE where 1=2") Then

            ans = MessageBox.Show("Select Fast! needs to create the PLAN_TABLE " + ChrW(13) + _
                                           "to generate plans in this Oracle user. Should we proceed?", _
                                             "Question", MessageBoxButtons.OKCancel)

            'ask if wants to create
            If ans = System.Windows.Forms.DialogResult.OK Then

                'if yes, create
                If Not executeCommand("create table PLAN_TABLE (statement_id       varchar2(30)," + _
                                             "plan_id            number," + _
                                             "timestamp          date," + _
                                             "remarks            varchar2(4000)," + _
                                             "operation          varchar2(30)," + _
                                             "options            varchar2(255)," + _
                                             "object_node        varchar2(128)," + _
                                             "object_owner       varchar2(30)," + _
                                             "object_name        varchar2(30)," + _
                                             "object_alias       varchar2(65)," + _
                                             "object_instance    numeric," + _
                                             "object_type        varchar2(30)," + _
                                             "optimizer          varchar2(255)," + _
                                             "search_columns     number," + _
                                             "id                 numeric," + _
                                             "parent_id          numeric," + _
                                             "depth              numeric," + _
                                             "position           numeric," + _
                                             "cost               numeric," + _
                                             "cardinality        numeric," + _
                                             "bytes              numeric," + _
                                             "other_tag          varchar2(255)," + _
                                             "partition_start    varchar2(255)," + _
                                             "partition_stop     varchar2(255)," + _
                                             "partition_id       numeric," + _
                                             "other              long," + _
                                             "distribution       varchar2(30)," + _
                                             "cpu_cost           numeric," + _
                                             "io_cost            numeric," + _
                                             "temp_space         numeric," + _
                                             "access_predicates  varchar2(4000)," + _
                                             "filter_predicates  varchar2(4000)," + _
                                             "projection         varchar2(4000)," + _
                                             "time               numeric," + _
                                             "qblock_name        varchar2(30))") Then

                    Throw New SfaStopException()
                End If

            Else
                ' Declining to create the table stops the current operation.
                Throw New SfaStopException()
            End If

        End If

    End Sub

End Class
