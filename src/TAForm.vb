' Runs a query through a tuning advisor and shows the advisor's report in a modal dialog. ShowUp
' builds the form with the caller's connection, fills the query list, and blocks until the dialog
' closes. btAction_Click either creates and starts a task or stops the running one. While a task
' runs, the timer polls it until it reaches a final status, and then GetReport fetches the report
' and resets the controls. taskRunning, taskName and advisorConnInfo are shared by these handlers,
' and every created task name is kept so that closing can pass the list to TADelTsk.
Option Strict On
Option Explicit On

Imports System.Data.OracleClient

Public Class TAForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private userConnInfo As ConnInfo
    ''' <summary>
    ''' advisorConnInfo and taskName are given to createTuningTask and then serve every later start,
    ''' poll, stop and report call; nothing else in this form assigns them.
    ''' </summary>
    Private advisorConnInfo As ConnInfo
    Private taskName As String
    ''' <summary>
    ''' True from a successful start until GetReport runs; it decides what the button does and
    ''' blocks closing.
    ''' </summary>
    Private taskRunning As Boolean = False
    Private tasksCreated As New ArrayList()

    Public Shared Sub ShowUp(ByVal cx As ConnInfo)
        Dim adv As New TAForm()
        adv.userConnInfo = cx
        Dim qI As QueryInfo
        ' fill query combo box
        For Each qI In QueryInfo.ListOfQueries
            adv.cbQueries.Items.Add(New ProQueryText(qI))
        Next
        ' fill trgUser label
        adv.lbTrgUser.Text = cx.ciUsername
        adv.ShowDialog()
    End Sub

#Region " Handlers de eventos de esta forma "

    Private Sub btAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAction.Click
        ' cbQueries_SelectedIndexChanged fills this box, so an empty box means no query has been
        ' picked yet.
        If Me.tbROQry.Text = "" Then
            MessageBox.Show("Please choose a query.", "Error", MessageBoxButtons.OK)
            Return
        End If
        Cursor = Cursors.WaitCursor
        ' if a task has not been launched (or it has already finished), create and launch it
        If Not taskRunning Then
            ' If creation fails, the state and the controls stay unchanged, so the user can try
            ' again.
            If userConnInfo.createTuningTask(tbROQry.Text, advisorConnInfo, taskName) Then
                ' save info about created task 
                tasksCreated.Add(taskName)
                ' launch it
                advisorConnInfo.startTuningTask(taskName)
                ' update state
                taskRunning = True
                ' update UI
                cbQueries.Enabled = False
                lbTskOwner.Text = advisorConnInfo.ciUsername
                lbTskName.Text = taskName
                lbTskId.Text = ""
                lbStarted.Text = ""
                lbElapsed.Text = ""
                rtbAdvReport.Text = ""
                btAction.Text = "Stop Tuning Task"
                ' start watching task
                tmrTimer.Start()
            End If
            ' else (if a task is running) stop it
        Else
            ' Stopping fetches the report at once instead of waiting for the timer to see a final
            ' status.
            advisorConnInfo.stopTuningTask(taskName)
            GetReport()
        End If
        Cursor = Cursors.Arrow
    End Sub

    Private Sub tmrTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTimer.Tick
        If taskRunning Then
            Dim st As String
            Dim idTask As Integer
            Dim elapsed, started As String
            ' A failed check stops polling, but the labels below still take whatever values came
            ' back.
            If Not advisorConnInfo.verifyTuningTask(taskName, st, idTask, started, elapsed) Then
                tmrTimer.Stop()
            End If
            lbTskId.Text = CStr(idTask)
            lbStarted.Text = started
            lbElapsed.Text = elapsed
            ' These three statuses end the task; any other status waits for the next tick.
            If (st = "COMPLETED") Or (st = "ERROR") Or (st = "INTERRUPTED") Then
                GetReport()
            End If
        End If
    End Sub

#End Region

    Private Sub GetReport()
        rtbAdvReport.Text = advisorConnInfo.getTuningTaskReport(taskName)
        taskRunning = False
        tmrTimer.Stop()
        cbQueries.Enabled = True
        btAction.Text = "Start Tuning Task"
    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub TAForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If taskRunning Then
            MessageBox.Show("You cannot close the advisor while a task is running. Please stop it first.", "Error", MessageBoxButtons.OK)
            e.Cancel = True
            Return
        End If
        ' Names build up across runs, so TADelTsk gets all of them together with the last advisor
        ' connection.
        If tasksCreated.Count > 0 Then
            TADelTsk.ShowUp(tasksCreated, advisorConnInfo)
        End If
    End Sub

    Private Sub cbQueries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbQueries.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, and in that case the previous query text
        ' is kept.
        If Me.cbQueries.SelectedIndex <> -1 Then
            Me.tbROQry.Text = CType(Me.cbQueries.SelectedItem, ProQueryText).QueryText
        End If
    End Sub
End Class
