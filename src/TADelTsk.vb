''' <summary>
''' Modal dialog that lets the user keep or delete a list of tuning tasks. ShowUp hands it the task
''' names and the connection, shows it modally and disposes it once it closes. Delete drops each
''' listed task through that connection, while Keep simply closes the dialog.
''' </summary>
Public Class TADelTsk
    Inherits System.Windows.Forms.Form

#Region " Codice generato da Progettazione Windows Form "

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

#End Region
    Private tasksCreated As ArrayList
    Private advisorConnInfo As ConnInfo
    Private Sub btKeep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btKeep.Click
        Me.Close()
    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        Me.Cursor = Cursors.WaitCursor
        Dim taskName As String
        ' Each list entry is read as a task name string.
        For Each taskName In tasksCreated
            Me.advisorConnInfo.dropTuningTask(taskName)
        Next
        Me.Cursor = Cursors.Arrow
        Me.Close()
    End Sub
    Public Shared Sub ShowUp(ByVal tasks As ArrayList, ByVal advisor As ConnInfo)
        Dim tadt As New TADelTsk
        tadt.tasksCreated = tasks
        tadt.advisorConnInfo = advisor
        tadt.ShowDialog()
        tadt.Dispose()
    End Sub
End Class
