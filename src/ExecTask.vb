Imports System.Threading

''' <summary>
''' Runs one execution on its own thread. ConnInfo.executeReadAll fills the fields and hands the
''' task over with both sessions marked InUse; the binds already sit on execSfaConn's command. The
''' task fetches every row, or up to maxRecCount (-1 for no limit), maxDuration (100 ns ticks) or an
''' interrupt, stores what the session's statistics grew by, frees both sessions and reports to
''' MainForm.NotifyEndExecQuery on the window's thread. It shows no dialog.
''' </summary>
Public Class ExecTask
    Public execSfaConn As SfaConn
    Public statsSfaConn As SfaConn
    Public adaptedQueryText As String
    Public prevStatsHash As Hashtable
    Public theExecInfo As ExecInfo
    Public maxDuration As Long
    Public maxRecCount As Integer

    Private interrupted As Boolean = False

    Public Sub Start()
        Dim execThread As New Thread(AddressOf runTask)
        execThread.IsBackground = True
        execThread.Start()
    End Sub

    ''' <summary>
    ''' Cancels what the session runs; the execution ends as partial (status 4).
    ''' </summary>
    Public Sub interruptTask()
        interrupted = True
        execSfaConn.cancelQuery()
    End Sub

    Private Sub timeoutElapsed(ByVal state As Object)
        interruptTask()
    End Sub

    Private Sub runTask()
        Dim status As Integer = 2
        Dim msgErro As String = Nothing
        Dim rows As Long = 0
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim timer As Timer = Nothing
        If maxDuration > 0 Then timer = New Timer(AddressOf timeoutElapsed, Nothing, maxDuration \ 10000, Timeout.Infinite)
        Try
            Dim dr As OracleClient.OracleDataReader = execSfaConn.executeQuery(adaptedQueryText, False)
            Try
                While Not interrupted AndAlso (maxRecCount = -1 OrElse rows < maxRecCount) AndAlso dr.Read()
                    rows += 1
                End While
                If maxRecCount <> -1 AndAlso rows >= maxRecCount Then status = 4
            Finally
                dr.Close()
            End Try
        Catch ex As Exception
            status = 3
            msgErro = ex.Message
        End Try
        clock.Stop()
        If timer IsNot Nothing Then timer.Dispose()
        If interrupted Then status = 4

        If status <> 3 Then
            theExecInfo.AddStatData(New StatData(-1, ExecInfo.CLIENT_TIME, clock.Elapsed.Ticks \ 10))
            theExecInfo.AddStatData(New StatData(-1, ExecInfo.ROWS_FETCHED, rows))
            Try
                For Each sd As StatData In statsSfaConn.queryExecStats(execSfaConn.ciSID)
                    Dim prev As StatData = CType(prevStatsHash(sd.sdName.ToLower), StatData)
                    If prev IsNot Nothing Then sd.sdValue -= prev.sdValue
                    If sd.sdValue <> 0 Then theExecInfo.AddStatData(sd)
                Next
            Catch ex As Exception
                status = 3
                msgErro = "Error when getting session statistics: " & ex.Message
            End Try
        End If

        execSfaConn.InUse = False
        statsSfaConn.InUse = False

        Dim label As String
        If status = 2 Then
            label = "Execution"
        ElseIf status = 3 Then
            label = "Failed Execution"
        Else
            label = "Partial Execution"
        End If
        MainForm.theMainForm.BeginInvoke(New Action(Of ExecInfo, String, Integer, String)(AddressOf MainForm.theMainForm.NotifyEndExecQuery), _
                                         theExecInfo, msgErro, status, label)
    End Sub
End Class
