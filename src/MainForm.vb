' Main window for analysing SQL statements. The user types a statement and stores it as a numbered
' query version, adds parametrizations to it, and then generates or captures execution plans or
' runs the statement on the active connection. All of these hang as nodes in the tvBrowser tree in
' the order query, parametrization, then plans and executions. Selecting a node loads its query
' text and fills the plan and statistics panels; plans are drawn into two TreeViews that swap
' roles. Handlers share currentQuery, currentParam and queryChanged, and every action calls
' StoreVersion first so edited text becomes a query before a parametrization and a connection are
' resolved. Saving, opening and closing apply license checks, and SfaStopException aborts a chain
' of steps that the outer menu or closing handlers catch.
Imports System.ComponentModel
Imports System.Data.OracleClient
Imports System.IO


Public Class MainForm

    ''' <summary>
    ''' The visible plan tree. Because it is WithEvents, reassigning it in tvPlanToggle moves the
    ''' tvPlan_AfterSelect handler to whichever TreeView it now points at, so only the shown tree
    ''' drives the step details.
    ''' </summary>
    Friend WithEvents tvPlan As System.Windows.Forms.TreeView

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set by every TextChanged of tbQuery, including assignments made in code. That is why code
    ''' that loads a query's text resets it right after. StoreVersion acts only while it is True.
    ''' </summary>
    Private queryChanged As Boolean = False

    ''' <summary>
    ''' The query and parametrization that the next plan or execution uses. StoreVersion resets
    ''' currentParam to Nothing whenever it stores or matches edited text, so GenPlan, CaptPlan and
    ''' ExecQuery then resolve a parametrization again.
    ''' </summary>
    Private currentQuery As QueryInfo
    Private currentParam As ParamSet

    ''' <summary>
    ''' The hidden counterpart of tvPlan. A new plan is built here and then swapped in by
    ''' tvPlanToggle.
    ''' </summary>
    Private tvPlanX As System.Windows.Forms.TreeView

    ''' <summary>
    ''' Tuning Advisor runs in this session, counted by miTA_Click to enforce the one-run trial
    ''' limit.
    ''' </summary>
    Private taRuns As Integer = 0
    ''' <summary>
    ''' Holds the running instance from MainForm_Load onward.
    ''' </summary>
    Public Shared theMainForm As MainForm

    ''' <summary>
    ''' Title modes for displayExecStats: RG_SELECTED writes "Selected", RG_LAST writes "Last", and
    ''' RG_UNCHANGED leaves the current title text as it is.
    ''' </summary>
    Private Const RG_SELECTED As Integer = 1
    Private Const RG_LAST As Integer = 2
    Private Const RG_UNCHANGED As Integer = 3

    ''' <summary>
    ''' The license and the log box are set up before anything else, so a file opened from the
    ''' command line below is already checked and its log messages reach tbMessageLog.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        theMainForm = Me
        ' setup license
        RegFnc.createKeys()
        License.SetLicense(RegFnc.getLicense())

        ' setup activity log
        GlobItems.SetLogControl(tbMessageLog)

        ' get screen sizes
        Dim pos As Point
        Dim formSize As Size
        RegFnc.getFormPos("Main", pos, formSize)
        ' A stored height equal to REGISTRY_INTEGER_NULL means no position was saved, so the
        ' designer layout is kept.
        If formSize.Height <> RegFnc.REGISTRY_INTEGER_NULL Then
            Me.Location = pos
            Me.Size = formSize
        End If

        ' read preferences
        RegFnc.loadPrefs()

        ' population of recent files menu
        RegFnc.loadRecFiles()
        ' Builds the four recent-file menu entries from the list just loaded.
        SetRecFileMenu()

        ' tvPlan1 starts as the visible tree and tvPlan2 as the hidden one; tvPlanToggle swaps
        ' them later.
        tvPlan = tvPlan1
        tvPlanX = tvPlan2

        UsrManFm.ManFilePath = CurDir()

        ' A path passed on the command line loses surrounding spaces and then surrounding double
        ' quotes, so a quoted path containing spaces arrives bare. It is opened only when checkH
        ' returns more than zero.
        Dim myArg As String = Command().Trim().Trim(""""c)
        If myArg <> "" Then
            Dim daysAvail As Integer = License.checkH(Today)
            If daysAvail > 0 Then
                OpenAnalysis(myArg)
            End If
        End If
        tbQuery.Focus()

        prioTab.NameFirst = False
        ptbStepInfo.NameFirst = True
    End Sub

#Region "Internals on working with connections and queries"
    ''' <summary>
    ''' Refills the combo from ConnInfo.ListOfConnInfo and selects the entry flagged active. With
    ''' several flagged, the last one wins; with none flagged, nothing is selected. Setting
    ''' SelectedIndex raises cbSelectActive_SelectedIndexChanged, which calls setActive on that same
    ''' connection.
    ''' </summary>
    Private Sub LoadConnectionsIntoCombo()
        cbSelectActive.Items.Clear()
        Dim at As ConnInfo
        Dim de As DictionaryEntry
        Dim i As Integer
        For Each de In ConnInfo.ListOfConnInfo
            at = DirectCast(de.Value, ConnInfo)
            i = cbSelectActive.Items.Add(at)
            If at.isActive Then
                cbSelectActive.SelectedIndex = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing in three cases: no active connection, the user declines to connect, or
    ''' openConnection reports failure. Callers simply stop on Nothing.
    ''' </summary>
    Private Function GetActiveConnected() As ConnInfo
        ' gets the active connection and connects it up (if not already)
        Dim myConnection As ConnInfo = ConnInfo.getActive
        If myConnection Is Nothing Then
            MessageBox.Show("There is no active connection. Please create/select one in the connection management window.", "Error", MessageBoxButtons.OK)
            Return Nothing
        End If
        If Not myConnection.IsConnected Then
            If MessageBox.Show("The active connection is not open. Do you want to connect?", "Warning", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' The wait cursor covers only the blocking openConnection call.
                Cursor = Cursors.WaitCursor
                Dim myResult As Boolean = myConnection.openConnection
                Cursor = Cursors.Arrow
                If myResult = False Then
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End If


        Return myConnection
    End Function

#End Region

#Region "Menus - File"
    ''' <summary>
    ''' Rebuilds the browser from QueryInfo.ListOfQueries in list order. After the loop, at still
    ''' holds the last query, so that one ends up selected. With an empty list it stays Nothing and
    ''' no node is selected.
    ''' </summary>
    Private Sub LoadQueriesIntoTree()
        Dim at As QueryInfo
        tvBrowser.Nodes.Clear()
        For Each at In QueryInfo.ListOfQueries
            tvBrowser.Nodes.Add(at)
        Next

        ' select a node
        tvBrowser.SelectedNode = at
    End Sub

    ''' <summary>
    ''' Depth-first walk of the analysis tree. Query and parametrization nodes recurse into their
    ''' children, while plan and execution leaves compare their ciConnectionName with ciId. It
    ''' returns True on the first match, so a connection used by any plan or execution below ex is
    ''' reported.
    ''' </summary>
    Private Function RecurseSearchConnInfoUse(ByVal ciId As String, ByVal ex As EventInfo) As Boolean
        If TypeOf (ex) Is QueryInfo Or TypeOf (ex) Is ParamSet Then
            Dim at As EventInfo
            For Each at In ex.Nodes
                If RecurseSearchConnInfoUse(ciId, at) Then
                    Return True
                End If
            Next
        ElseIf TypeOf (ex) Is ExecInfo Then
            Dim myEx As ExecInfo = DirectCast(ex, ExecInfo)
            Return myEx.ciConnectionName = ciId
        ElseIf TypeOf (ex) Is ExecPlanInfo Then
            Dim myEx As ExecPlanInfo = DirectCast(ex, ExecPlanInfo)
            Return myEx.ciConnectionName = ciId
        End If
        Return False
    End Function

    ''' <summary>
    ''' Entry point for the walk above, trying each query root of tvBrowser in turn.
    ''' </summary>
    Public Function SearchConnInfoUse(ByVal ciId As String) As Boolean
        Dim at As EventInfo
        For Each at In tvBrowser.Nodes
            If RecurseSearchConnInfoUse(ciId, at) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same walk as RecurseSearchConnInfoUse, but a leaf matches only when it is an ExecInfo with
    ''' RunningStatus 1; plans never count as running.
    ''' </summary>
    Private Function RecurseSearchRunning(ByVal ex As EventInfo) As Boolean
        If TypeOf (ex) Is QueryInfo Or TypeOf (ex) Is ParamSet Then
            Dim at As EventInfo
            For Each at In ex.Nodes
                If RecurseSearchRunning(at) Then
                    Return True
                End If
            Next
        ElseIf TypeOf (ex) Is ExecInfo Then
            Dim myEx As ExecInfo = DirectCast(ex, ExecInfo)
            Return myEx.RunningStatus() = 1
        End If
        Return False
    End Function

    ''' <summary>
    ''' Gates saving, opening, closing and deleting. It is True while any execution anywhere in the
    ''' analysis still has RunningStatus 1.
    ''' </summary>
    Public Function SearchRunning() As Boolean
        Dim at As EventInfo
        For Each at In tvBrowser.Nodes
            If RecurseSearchRunning(at) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Keeps a step-info entry only when its TextValue is not empty, so the step panel lists just
    ''' the figures that produce text.
    ''' </summary>
    Private Sub DecideAdd(ByVal its As ArrayList, ByVal si As StepInfo)
        If si.TextValue <> "" Then
            its.Add(si)
        End If
    End Sub

    ''' <summary>
    ''' Fills the step panel for the step just selected in the visible plan tree. The cast expects
    ''' every node in that tree to be a PlanNode. Entries appear in this fixed order, and the two
    ''' predicate boxes are filled through GlobItems.GText.
    ''' </summary>
    Private Sub tvPlan_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvPlan.AfterSelect
        Dim items As ArrayList
        Dim myNode As PlanNode = DirectCast(tvPlan.SelectedNode, PlanNode)
        items = New ArrayList
        DecideAdd(items, New StepInfo("bytes produced (estimated)", myNode.Bytes))
        DecideAdd(items, New StepInfo("CPU cost", myNode.CpuCost))
        DecideAdd(items, New StepInfo("IO Cost", myNode.IoCost))
        DecideAdd(items, New StepInfo("last starts", myNode.LastStarts))
        DecideAdd(items, New StepInfo("search columns", CLng(myNode.SearchColumns)))
        DecideAdd(items, New StepInfo("last output rows", myNode.OutputRows))
        DecideAdd(items, New StepInfo("last CR (consistent) buffer gets", myNode.CrBufferGets))
        DecideAdd(items, New StepInfo("last disk reads", myNode.DiskReads))
        ' The third StepInfo argument is a unit suffix: times here are given in micros and memory
        ' sizes in b.
        DecideAdd(items, New StepInfo("last elapsed time", myNode.ElapsedTime, "micros"))
        DecideAdd(items, New StepInfo("object's row count (analyzed)", myNode.ObjectNumRows))
        DecideAdd(items, New StepInfo("date of object's last analyze", myNode.ObjectLastAnalyzed))
        DecideAdd(items, New StepInfo("temp space (estimated)", myNode.TempSpace))
        DecideAdd(items, New StepInfo("estimated size for OPTIMAL execution", myNode.EstimatedOptimalSize, "b"))
        DecideAdd(items, New StepInfo("estimated size for ONEPASS execution", myNode.EstimatedOnepassSize, "b"))
        DecideAdd(items, New StepInfo("last memory used", myNode.LastMemoryUsed, "b"))
        DecideAdd(items, New StepInfo("last temp segment size", myNode.LastTempsegSize, "b"))
        DecideAdd(items, New StepInfo("last execution", myNode.LastExecution))
        DecideAdd(items, New StepInfo("sizing policy", myNode.Policy))
        DecideAdd(items, New StepInfo("last CU (current) buffer gets", myNode.CuBufferGets))
        DecideAdd(items, New StepInfo("last disk writes", myNode.DiskWrites))
        DecideAdd(items, New StepInfo("other tag", myNode.OtherTag))
        DecideAdd(items, New StepInfo("partition start", myNode.PartitionStart))
        DecideAdd(items, New StepInfo("partition stop", myNode.PartitionStop))
        DecideAdd(items, New StepInfo("distribution", myNode.Distribution))
        DecideAdd(items, New StepInfo("degree of parallelism", myNode.LastDegreeOfParallelism))
        DecideAdd(items, New StepInfo("average active time", myNode.AvgActiveTime, "micros"))
        tbAccessPredicates.Text = GlobItems.GText(myNode.AccessPredicates)
        tbFilterPredicates.Text = GlobItems.GText(myNode.FilterPredicates)
        ' Nothing as the second argument is the same form displayExecStats uses for a complete run
        ' without a fixed banner.
        ptbStepInfo.SetItems(items, Nothing)
    End Sub

    Private Sub miManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miManual.Click
        Dim myform As New UsrManFm()
        myform.ShowDialog()
    End Sub

    Private Sub miLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miLicense.Click
        Dim myform As New LicForm()
        myform.ShowDialog()
    End Sub

    ''' <summary>
    ''' Connections may be added, removed or activated in the dialog, so the combo is rebuilt after
    ''' it closes.
    ''' </summary>
    Private Sub miManageConn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miManageConn.Click
        Dim myform As New ManConn
        myform.ShowDialog()
        ' fills active combo
        LoadConnectionsIntoCombo()
    End Sub

    ''' <summary>
    ''' SubSave signals a user cancel or an already reported error by throwing SfaStopException;
    ''' here the action only needs to end quietly.
    ''' </summary>
    Private Sub miSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSave.Click
        ' subroutine may throw a sfa stop exception, that must be caught
        Try
            SubSave(False)
        Catch ex As SfaStopException
        End Try
    End Sub

    ''' <summary>
    ''' Maps the three-way answer: Yes saves passwords, No leaves them out, and Cancel or closing
    ''' the box aborts the whole save by throwing SfaStopException.
    ''' </summary>
    Private Function AskSavePasswords() As Boolean
        Dim res As DialogResult
        res = MessageBox.Show("Do you want to include connection passwords in this file?", _
                              "Security Question", _
                              MessageBoxButtons.YesNoCancel)
        If res = DialogResult.Yes Then
            Return True
        ElseIf res = DialogResult.No Then
            Return False
        Else
            Throw New SfaStopException
        End If
    End Function

    ''' <summary>
    ''' Saves the whole analysis; forceShowDialog is True for Save As. The steps run in order: store
    ''' pending edits, check the license, refuse while executions run, pick a file, decide on
    ''' passwords, write. Any refusal throws SfaStopException, so callers such as CloseFile and
    ''' OpenAnalysis stop their own sequence as well.
    ''' </summary>
    Private Sub SubSave(ByVal forceShowDialog As Boolean)
        ' store current version of query
        Dim myResult As DialogResult = DialogResult.OK
        ' Pending edits become a query first so the saved file includes them. Empty text is
        ' skipped to avoid StoreVersion's error box.
        If queryChanged And tbQuery.Text <> "" Then
            StoreVersion()
        End If

        ' verify limitations on trial version
        Dim validityScne As Integer = License.checkH(Today)
        ' A checkH result of 0 ends the save with the expiry message. A result of 1 allows it only
        ' when the tree holds at most 10 nodes counted across all levels; for example, 3 queries
        ' with 8 children in total makes 11 and is refused.
        If validityScne = 0 Then
            GlobItems.expMessage()
            Throw New SfaStopException
        ElseIf validityScne = 1 Then
            If tvBrowser.GetNodeCount(True) > 10 Then
                MessageBox.Show("The trial version of Select Fast! does not allow you to save an analysis with more than 10 items." + Chr(13) + "To remove this limitation, you need to purchase a license. See details in About/License box.", _
                                "Limitation", MessageBoxButtons.OK)
                Throw New SfaStopException
            End If
        End If

        ' warn message if trying to save in a dirty state
        If SearchRunning() Then
            MessageBox.Show("Analysis cannot be saved while queries are running.", "Error", MessageBoxButtons.OK)
            Throw New SfaStopException
        End If

        ' open "save" dialog
        If dlgSave.FileName = "" Or forceShowDialog Then
            myResult = dlgSave.ShowDialog()
        End If
        If myResult <> DialogResult.OK Then
            Throw New SfaStopException
        End If

        ' save file
        Dim savePass As Boolean
        ' Pref_SavePass 1 always includes passwords, 2 asks each time and 3 never does; any other
        ' value leaves savePass False.
        If GlobItems.Pref_SavePass = 1 Then
            savePass = True
        ElseIf GlobItems.Pref_SavePass = 2 Then
            savePass = AskSavePasswords()
        ElseIf GlobItems.Pref_SavePass = 3 Then
            savePass = False
        End If

        Dim myStr As Stream
        Try
            ' OpenFile opens dlgSave.FileName, whether it came from the dialog just shown or was
            ' set earlier by OpenAnalysis.
            myStr = dlgSave.OpenFile()
            If myStr Is Nothing Then
                MessageBox.Show("Could not open file for save.", "Error")
                Throw New SfaStopException
            End If
            ' The stream is closed and the recent list, saved flag and log are updated only after
            ' AnalysisSave returns without an exception.
            LoadSave.AnalysisSave(myStr, savePass)
            myStr.Close()
            AddRecentFile(dlgSave.FileName)
            GlobItems.FileSaved = True
            GlobItems.WriteLog("Saved analysis to " & dlgSave.FileName)
        Catch ex As SfaStopException
            ' A stop thrown inside the Try passes through unchanged instead of being reported as a
            ' save error by the next Catch.
            Throw
        Catch ex As Exception
            MessageBox.Show("Error saving file:" + Chr(13) + ex.Message, "Error", MessageBoxButtons.OK)
            ' The file is released even when what is still buffered for it cannot be written.
            If myStr IsNot Nothing Then
                Try
                    myStr.Close()
                Catch
                End Try
            End If
            ' The error has already been shown, so the caller is told to stop rather than carry on
            ' as if the save had worked.
            Throw New SfaStopException
        End Try
    End Sub

    ''' <summary>
    ''' Loads an analysis file. A fileName of Nothing means ask with dlgOpen; otherwise the given
    ''' path is opened directly, as the command line and recent-file entries do. Every stop
    ''' condition, including a cancelled save, is caught at the end of this method, so it never
    ''' passes SfaStopException to its caller.
    ''' </summary>
    Private Sub OpenAnalysis(ByVal fileName As String)
        ' search conditions to prohibit file loading
        Dim myStr As Stream
        Try
            If queryChanged And tbQuery.Text <> "" Then
                StoreVersion()
            End If
            If SearchRunning() Then
                MessageBox.Show("You cannot open another analysis while a query is still running.", "Error", MessageBoxButtons.OK)
                Throw New SfaStopException
            End If
            ' Yes saves first through SubSave, and if that save is cancelled or fails, its
            ' SfaStopException skips the load. Cancel returns at once. No goes on and discards the
            ' unsaved state.
            If Not GlobItems.FileSaved Then
                Dim result As DialogResult = MessageBox.Show("Your current analysis is not saved. Do you want to save before opening another?", _
                                                          "Warning", MessageBoxButtons.YesNoCancel)
                If result = DialogResult.Yes Then
                    ' save analysis with a "file" dialog
                    SubSave(False)
                ElseIf result = DialogResult.Cancel Then
                    Return
                End If
            End If

            If fileName Is Nothing Then
                Dim result As DialogResult = dlgOpen.ShowDialog()
                If result = DialogResult.OK Then
                    fileName = dlgOpen.FileName
                End If
            Else
                ' Setting dlgOpen.FileName lets the same OpenFile call below read a path that did
                ' not come from the dialog.
                dlgOpen.FileName = fileName
            End If
            ' fileName stays Nothing when the dialog was cancelled, and then nothing is loaded.
            If fileName Is Nothing = False Then
                myStr = dlgOpen.OpenFile()
                If myStr Is Nothing Then
                    MessageBox.Show("Could not open file for reading.", "Error")
                Else
                    ' After loading, dlgSave gets the path so a later Save writes back to it. The
                    ' combo and tree are then rebuilt from the lists that AnalysisLoad filled.
                    LoadSave.AnalysisLoad(myStr)
                    myStr.Close()
                    GlobItems.FileSaved = True
                    AddRecentFile(fileName)
                    GlobItems.WriteLog("Loaded analysis from " & fileName)
                    'Sends analysis name to the 'save as' dialog
                    dlgSave.FileName = fileName
                    LoadConnectionsIntoCombo()
                    LoadQueriesIntoTree()
                End If
            End If
        Catch ex As SfaStopException
        Catch ex As Exception
            MessageBox.Show("Error opening file:" & Chr(13) & ex.Message, "Error")
            ' The stream is closed here only if it had been opened before the failure.
            If Not myStr Is Nothing Then
                myStr.Close()
                myStr = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' An expired license (checkH 0) blocks opening from the menu. Opening from the command line in
    ''' MainForm_Load instead requires a value above zero.
    ''' </summary>
    Private Sub miOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOpen.Click
        Dim daysAvail As Integer = License.checkH(Today)
        ' tests license limitations
        If daysAvail = 0 Then
            GlobItems.expMessage()
            Return
        End If

        OpenAnalysis(Nothing)
    End Sub

    Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExit.Click
        Me.Close()
    End Sub

    Private Sub miSaveAss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSaveAss.Click
        Try
            SubSave(True)
        Catch ex As SfaStopException
        End Try
    End Sub

    Private Sub miClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miClose.Click
        Try
            CloseFile()
        Catch ex As SfaStopException
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to an empty analysis. It refuses while executions run and offers to save
    ''' unsaved work. A refusal, a cancel or a failed save throws SfaStopException, which
    ''' miClose_Click swallows and MainForm_Closing turns into a cancelled close.
    ''' </summary>
    Private Sub CloseFile()
        ' automatic storage if needed
        If queryChanged And tbQuery.Text <> "" Then
            StoreVersion()
        End If

        If SearchRunning() Then
            MessageBox.Show("Analysis cannot be closed while queries are running.", "Error", MessageBoxButtons.OK)
            Throw New SfaStopException
        End If

        If Not GlobItems.FileSaved Then
            Dim result As DialogResult = MessageBox.Show("Your current analysis is not saved. Do you want to save before closing?", _
                                                      "Warning", MessageBoxButtons.YesNoCancel)
            If result = DialogResult.Yes Then
                ' save analysis, possibly asking for file name
                SubSave(False)
            ElseIf result = DialogResult.Cancel Then
                Throw New SfaStopException
            End If
        End If

        ' Guards tvBrowser_AfterSelect while nodes are cleared, so selection events raised by the
        ' cleanup do not reload text or panels from nodes being discarded.
        isClosingFile = True
        'cleanup visual components
        ConnInfo.closeAllConnections()
        ConnInfo.Clear()
        cbSelectActive.Items.Clear()
        GlobItems.nextLabel = 1

        QueryInfo.ListOfQueries = New ArrayList()
        ' Passing Nothing empties both plan trees, the step panel and the statistics panel, and
        ' resets displayedEpi and displayedEi.
        displayExecPlan(Nothing, False)
        displayExecStats(Nothing, RG_LAST)
        tvBrowser.Nodes.Clear()
        tbQuery.Text = ""

        ' clear state
        GlobItems.FileSaved = True
        currentQuery = Nothing
        currentParam = Nothing
        queryChanged = False
        dlgSave.FileName = ""

        GlobItems.WriteLog("Analysis closed.")
        isClosingFile = False
    End Sub
#End Region

    ''' <summary>
    ''' Closing the window runs the same CloseFile checks. Window position and recent files are
    ''' written only when the close goes ahead, and any SfaStopException cancels the close.
    ''' </summary>
    Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            CloseFile()
            RegFnc.saveFormPos("Main", Me.Location, Me.Size)
            RegFnc.saveRecFiles()
        Catch ex As SfaStopException
            e.Cancel = True
        End Try
    End Sub

#Region "Menus - Query"
    Private Sub btGenPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenPlan.Click
        GenPlan()
    End Sub

    Private Sub miGenPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGenPlan.Click
        GenPlan()
    End Sub

    Private Sub cmiGenPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiGenPlan.Click
        GenPlan()
    End Sub

    ''' <summary>
    ''' Order matters here. StoreVersion first turns edited text into the current query and clears
    ''' currentParam; then a parametrization is resolved; then a connected ConnInfo is obtained. A
    ''' plan is kept only when generatePlan returns one with a top step; it is then appended under
    ''' the parametrization and recorded as its ciLastPlan.
    ''' </summary>
    Private Sub GenPlan()
        ' query requirements
        If Not StoreVersion() Then
            Return
        End If
        If currentQuery Is Nothing Then
            MessageBox.Show("No query selected.", "Error")
            Return
        End If

        ' Param set requirements
        If currentParam Is Nothing Then
            ' False means plain plan generation: when the query has no parametrization yet, a
            ' default one is created without opening the dialog, even if the text has bind
            ' variables.
            VerifyParam(False)
        End If
        If currentParam Is Nothing Then
            Return
        End If

        ' Selecting the parametrization node also runs tvBrowser_AfterSelect, which sets
        ' currentQuery and currentParam from that node.
        tvBrowser.SelectedNode = currentParam

        ' Connection requirements:
        Dim theCi As ConnInfo = GetActiveConnected()
        If theCi Is Nothing Then
            Return
        End If

        ' execution plan
        Cursor = Cursors.WaitCursor
        Dim theEPi As ExecPlanInfo = theCi.generatePlan(currentQuery, currentParam)
        If theEPi Is Nothing Then
            GlobItems.WriteLog("Execution plan could not be generated for this statement.")
        ElseIf theEPi.ciTopStep Is Nothing Then
            GlobItems.WriteLog("Execution plan could not be generated for this statement.")
        Else
            ' Image pair 2/3 marks generated plans; CaptPlan uses 6/7 and executions use 4/5.
            theEPi.ImageIndex = 2
            theEPi.SelectedImageIndex = 3
            currentParam.Nodes.Add(theEPi)
            currentParam.ciLastPlan = theEPi
            ' Selecting the new node shows it through tvBrowser_AfterSelect as the selected plan,
            ' with the parametrization's last execution beside it.
            tvBrowser.SelectedNode = theEPi
            GlobItems.FileSaved = False
            GlobItems.WriteLog("Execution plan successfully generated for " & currentQuery.ciLabel & "/" & currentParam.ciLabel & ".")
        End If
        Cursor = Cursors.Arrow
    End Sub

    Private Sub btExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExec.Click
        ExecQuery()
    End Sub

    Private Sub miExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExec.Click
        ExecQuery()
    End Sub

    Private Sub cmiExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiExec.Click
        ExecQuery()
    End Sub

    ''' <summary>
    ''' The steps of GenPlan, except that a text with bind variables and no parametrization opens the
    ''' dialog. The execution runs on its task's thread and ends in NotifyEndExecQuery.
    ''' </summary>
    Private Sub ExecQuery()
        ' query requirements
        If Not StoreVersion() Then
            Return
        End If
        If currentQuery Is Nothing Then
            MessageBox.Show("No query selected.", "Error")
            Return
        End If

        ' Param set requirements
        If currentParam Is Nothing Then
            VerifyParam(True)
        End If
        If currentParam Is Nothing Then
            Return
        End If

        tvBrowser.SelectedNode = currentParam

        ' Connection requirements:
        Dim theCi As ConnInfo = GetActiveConnected()
        If theCi Is Nothing Then
            Return
        End If

        ' execution
        Cursor = Cursors.WaitCursor
        ' The ExecInfo comes back with its task not yet started. The node is placed in the tree
        ' and recorded as ciLastExecution before Start, so it is already visible while the task
        ' runs.
        Dim theEi As ExecInfo = theCi.executeReadAll(currentQuery, currentParam)
        If theEi Is Nothing Then
            GlobItems.WriteLog("Execution could not be started for this statement.")
        Else
            theEi.ImageIndex = 4
            theEi.SelectedImageIndex = 5
            currentParam.Nodes.Add(theEi)
            currentParam.ciLastExecution = theEi
            tvBrowser.SelectedNode = theEi
            GlobItems.FileSaved = False
            theEi.theExecTsk.Start()
            GlobItems.WriteLog("Executing " & currentQuery.ciLabel & "/" & currentParam.ciLabel & "...")
        End If
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Receives the final state of an execution. rStatus 2 is success, 3 is failure with msgErro,
    ''' and 4 is interruption, matching the log lines below and the banners in displayExecStats.
    ''' newLabel becomes the node's label, and its Text is refreshed from DefaultLabel.
    ''' </summary>
    Public Sub NotifyEndExecQuery(ByVal ei As ExecInfo, ByVal msgErro As String, ByVal rStatus As Integer, ByVal newLabel As String)
        ' do proper name assignment, generates error if one is not provided
        ei.ciLabel = newLabel
        ei.RunningStatus = rStatus
        ei.Text = ei.DefaultLabel

        ' Stats are refreshed only when this execution is the one on screen. RG_UNCHANGED keeps its
        ' "Selected"/"Last" title.
        If ei Is displayedEi Then
            displayExecStats(ei, RG_UNCHANGED)
        End If

        If rStatus = 2 Then
            GlobItems.WriteLog("Execution statistics successfully collected for " & ei.getQuery.ciLabel & "/" & ei.getParam.ciLabel & ".")
        ElseIf rStatus = 3 Then
            GlobItems.WriteLog("Failed execution for " & ei.getQuery.ciLabel & "/" & ei.getParam.ciLabel & ":")
            GlobItems.WriteLog(msgErro)
        ElseIf rStatus = 4 Then
            GlobItems.WriteLog("Execution interrupted for " & ei.getQuery.ciLabel & "/" & ei.getParam.ciLabel & ".")
        End If
    End Sub

    Private Sub btCaptPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCaptPlan.Click
        CaptPlan()
    End Sub

    Private Sub miCaptPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCaptPlan.Click
        CaptPlan()
    End Sub

    Private Sub cmiCaptPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiCaptPlan.Click
        CaptPlan()
    End Sub

    ''' <summary>
    ''' Same sequence as GenPlan, but the plan comes from capturePlan and is logged as captured.
    ''' Both methods store their result as the parametrization's ciLastPlan.
    ''' </summary>
    Private Sub CaptPlan()
        ' query requirements
        If Not StoreVersion() Then
            Return
        End If
        If currentQuery Is Nothing Then
            MessageBox.Show("No query selected.", "Error")
            Return
        End If

        ' Param set requirements
        If currentParam Is Nothing Then
            VerifyParam(False)
        End If
        If currentParam Is Nothing Then
            Return
        End If

        tvBrowser.SelectedNode = currentParam

        ' Connection requirements:
        Dim theCi As ConnInfo = GetActiveConnected()
        If theCi Is Nothing Then
            Return
        End If

        ' execution plan
        Cursor = Cursors.WaitCursor
        Dim theEPi As ExecPlanInfo = theCi.capturePlan(currentQuery, currentParam)
        If theEPi Is Nothing Then
            GlobItems.WriteLog("Execution plan could not be retrieved for this statement.")
        ElseIf theEPi.ciTopStep Is Nothing Then
            GlobItems.WriteLog("Execution plan could not be retrieved for this statement.")
        Else
            theEPi.ImageIndex = 6
            theEPi.SelectedImageIndex = 7
            currentParam.Nodes.Add(theEPi)
            currentParam.ciLastPlan = theEPi
            tvBrowser.SelectedNode = theEPi
            GlobItems.FileSaved = False
            GlobItems.WriteLog("Execution plan successfully captured for " & currentQuery.ciLabel & "/" & currentParam.ciLabel & ".")
        End If
        Cursor = Cursors.Arrow
    End Sub

    Private Sub btSetParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSetParam.Click
        SetParam()
    End Sub

    Private Sub miSetParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSetParam.Click
        SetParam()
    End Sub

    Private Sub cmiConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiConfig.Click
        SetParam()
    End Sub

    ''' <summary>
    ''' Numbers parametrizations per query from ciNextBVNumber: with the counter at 3, the new set
    ''' is labelled Parametrization #3 and the counter becomes 4, so a deletion never frees a
    ''' number. It appends p under currentQuery and makes it ciLastParamSet, so currentQuery must
    ''' already be set.
    ''' </summary>
    Private Sub AddNewParamSet(ByVal p As ParamSet)
        p.ImageIndex = 8
        p.SelectedImageIndex = 9
        p.ciLabel = "Parametrization #" & currentQuery.ciNextBVNumber
        p.Text = p.DefaultLabel
        currentQuery.ciNextBVNumber += 1
        currentQuery.Nodes.Add(p)
        currentQuery.ciLastParamSet = p
        GlobItems.FileSaved = False
        GlobItems.WriteLog("Created " & p.ciLabel & " for " & currentQuery.ciLabel & ".")
    End Sub

    ''' <summary>
    ''' Explicit parametrization. It builds a template from the query's bind variables and always
    ''' opens the dialog, even without variables. On success a new set is appended when chgd is
    ''' True, and in every successful case the template becomes currentParam.
    ''' </summary>
    Private Sub SetParam()
        If StoreVersion() = False Then
            Return
        End If

        If currentQuery Is Nothing Then
            MessageBox.Show("No query selected.", "Error")
            Return
        End If

        Dim chgd, status As Boolean
        Dim template As New ParamSet
        GlobItems.parseBindVariables(currentQuery.ciQueryText, template)
        CreateOrChooseParam(template, chgd, status)

        If status Then
            If chgd Then
                AddNewParamSet(template)
            End If

            currentParam = template
            tvBrowser.SelectedNode = currentParam
        End If
    End Sub

    ''' <summary>
    ''' Finds a parametrization when none is current; the loop stops counting at 2 because only
    ''' zero, one or several matters. A single set is reused as is unless it has variables. With
    ''' none, a default set is created, and the dialog opens only for an execution with bind
    ''' variables. Several sets always open the dialog. currentParam stays Nothing if the dialog
    ''' reports failure.
    ''' </summary>
    Private Sub VerifyParam(ByVal isExec As Boolean)
        Dim lastParamSet As ParamSet = Nothing
        Dim noPsets As Integer = 0
        Dim isNew As Boolean = False
        Dim status As Boolean = True

        Dim at As TreeNode
        For Each at In currentQuery.Nodes
            If TypeOf (at) Is ParamSet Then
                lastParamSet = DirectCast(at, ParamSet)
                noPsets += 1
                If noPsets >= 2 Then
                    Exit For
                End If
            End If
        Next

        ' validation of parameters before execution
        If noPsets = 1 Then
            isNew = False
            If lastParamSet.HasVars Then
                lastParamSet = New ParamSet
                GlobItems.parseBindVariables(currentQuery.ciQueryText, lastParamSet)
                CreateOrChooseParam(lastParamSet, isNew, status)
            End If
        ElseIf noPsets = 0 Then
            isNew = True
            lastParamSet = New ParamSet
            GlobItems.parseBindVariables(currentQuery.ciQueryText, lastParamSet)
            If isExec And lastParamSet.HasVars Then
                CreateOrChooseParam(lastParamSet, isNew, status)
            Else
                ' Defaults for a set created without the dialog: basic parameter data, the
                ' preferred query timeout and a ciMaxRecCount of -1.
                lastParamSet.AddBasicIParData()
                lastParamSet.ciTimeout = GlobItems.Pref_qTimeout
                lastParamSet.ciMaxRecCount = -1
            End If
        Else
            ' isNew is still False on this branch and is passed on ByRef to CreateOrChooseParam.
            lastParamSet = New ParamSet
            GlobItems.parseBindVariables(currentQuery.ciQueryText, lastParamSet)
            'Not neccessary to check for existing parameters since it is a new instance.
            CreateOrChooseParam(lastParamSet, isNew, status)
        End If

        If status Then
            If isNew Then
                AddNewParamSet(lastParamSet)
            End If

            currentParam = lastParamSet
        End If
    End Sub

    ''' <summary>
    ''' Collects the existing parametrizations of currentQuery and hands them, with the template, to
    ''' PrmForm.ShowUp, whose result becomes status. template, isNew and status are ByRef, so
    ''' callers read back whatever this call leaves in them.
    ''' </summary>
    Private Sub CreateOrChooseParam(ByRef template As ParamSet, ByRef isNew As Boolean, ByRef status As Boolean)
        Dim params As New ArrayList
        Dim ei As EventInfo
        For Each ei In currentQuery.Nodes
            If TypeOf (ei) Is ParamSet Then
                params.Add(ei)
            End If
        Next

        ' opens param management form, returning the parameters or an event that defines a new one as selected
        status = PrmForm.ShowUp(params, template, isNew)
    End Sub

    ''' <summary>
    ''' Calls setActive on the chosen connection; GetActiveConnected later asks ConnInfo.getActive
    ''' for it.
    ''' </summary>
    Private Sub cbSelectActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSelectActive.SelectedIndexChanged
        Dim myConnInfo As ConnInfo = DirectCast(cbSelectActive.SelectedItem, ConnInfo)
        myConnInfo.setActive()
    End Sub
#End Region

#Region " Query storing and associated parameter sets "
    ''' <summary>
    ''' Any change, typed or assigned in code, marks the editor as holding an unstored version.
    ''' </summary>
    Private Sub txQuery_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbQuery.TextChanged
        queryChanged = True
    End Sub

    Private Sub btStoreVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStoreVersion.Click
        StoreVersion()
    End Sub

    Private Sub miStoreVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miStoreVersion.Click
        StoreVersion()
    End Sub

    ''' <summary>
    ''' Turns the editor text into the current query. It returns False only when there are changes
    ''' and the text is empty; with no changes it returns True without touching currentQuery. Texts
    ''' are compared exactly, so retyping the text of Query #2 reselects Query #2 instead of adding
    ''' a copy, while any difference in spacing creates a new query.
    ''' </summary>
    Private Function StoreVersion() As Boolean
        ' store only if there are changes
        If queryChanged Then
            ' also store only if query not null
            If tbQuery.Text = "" Then
                MessageBox.Show("Please type a SQL statement.", "Error", MessageBoxButtons.OK)
                Return False
            End If
            ' verify if exists
            Dim myQueryInfo As QueryInfo
            Dim match As Boolean = False
            For Each myQueryInfo In QueryInfo.ListOfQueries
                If myQueryInfo.ciQueryText = tbQuery.Text Then
                    match = True
                    Exit For
                End If
            Next

            If match Then
                ' turn off change flag if it is hit
                queryChanged = False
                tvBrowser.SelectedNode = myQueryInfo
                GlobItems.WriteLog("The query you edited already exists (" & myQueryInfo.ciLabel & ").")
            Else
                myQueryInfo = New QueryInfo
                myQueryInfo.ciQueryText = tbQuery.Text
                ' nextLabel is shared across the analysis and reset to 1 by CloseFile. For
                ' example, after Query #4 comes Query #5 even if earlier queries were deleted.
                myQueryInfo.ciLabel = "Query #" & GlobItems.nextLabel
                GlobItems.nextLabel += 1
                myQueryInfo.Text = myQueryInfo.DefaultLabel
                myQueryInfo.ImageIndex = 0
                myQueryInfo.SelectedImageIndex = 1

                ' The node and the list entry are added together. DeleteNode removes the query
                ' from both, and LoadQueriesIntoTree rebuilds the tree from the list.
                tvBrowser.Nodes.Add(myQueryInfo)
                QueryInfo.ListOfQueries.Add(myQueryInfo)
                queryChanged = False
                tvBrowser.SelectedNode = myQueryInfo
                GlobItems.FileSaved = False
                GlobItems.WriteLog("New query version saved as " & myQueryInfo.ciLabel & ".")

            End If

            ' A new or matched version has no chosen parametrization yet, so the caller's next
            ' step resolves one.
            currentQuery = myQueryInfo
            currentParam = Nothing
        End If
        Return True
    End Function
#End Region

#Region " Plan Information Display "
    ''' <summary>
    ''' The plan and execution currently on screen. displayExecPlan skips rebuilding the same plan,
    ''' and NotifyEndExecQuery refreshes statistics only for displayedEi.
    ''' </summary>
    Private displayedEpi As ExecPlanInfo = Nothing
    Private displayedEi As ExecInfo
    ''' <summary>
    ''' True only while CloseFile runs; tvBrowser_AfterSelect returns at once while it is set.
    ''' </summary>
    Private isClosingFile As Boolean = False

    ''' <summary>
    ''' Swaps the roles of the two plan trees. The freshly filled hidden tree becomes tvPlan and is
    ''' shown; the old one becomes tvPlanX and is hidden, to be cleared by the caller.
    ''' </summary>
    Private Sub tvPlanToggle()
        Dim myTemp As System.Windows.Forms.TreeView = tvPlan
        tvPlan = tvPlanX
        tvPlanX = myTemp
        tvPlan.Visible = True
        tvPlanX.Visible = False
    End Sub

    ''' <summary>
    ''' With Nothing, it clears the hidden tree, swaps, and clears the newly hidden one, so both
    ''' trees end up empty. Otherwise the title is always rewritten, but the tree is rebuilt only
    ''' for a different plan: the top step goes into the hidden tree, which is expanded and swapped
    ''' in, and the top step is then selected, which fires tvPlan_AfterSelect on the visible tree.
    ''' </summary>
    Private Sub displayExecPlan(ByVal epi As ExecPlanInfo, ByVal selected As Boolean)
        Dim planType As String
        If epi Is Nothing Then
            lbPlanTitle.Text = "Execution Plan (none):"
            lbParsingSchema.Text = ""
            tvPlanX.Nodes.Clear()
            tvPlanToggle()
            tvPlanX.Nodes.Clear()
            ptbStepInfo.Clear()
            tbAccessPredicates.Text = ""
            tbFilterPredicates.Text = ""
            displayedEpi = Nothing
        Else
            ' ciType 2 is shown as captured and 1 as generated.
            If epi.ciType = 2 Then
                planType = "captured"
            ElseIf epi.ciType = 1 Then
                planType = "generated"
            End If

            Dim planKind As String
            If selected Then
                planKind = "Selected"
            Else
                planKind = "Last"
            End If
            lbPlanTitle.Text = planKind & " Execution Plan (" & planType & "):"

            If Not epi Is displayedEpi Then
                ' displays plan
                tvPlanX.Nodes.Clear()
                tvPlanX.Nodes.Add(epi.ciTopStep)
                tvPlanX.ExpandAll()
                tvPlanX.Select()

                ' displays physical information
                lbParsingSchema.Text = epi.ciConnectionName

                displayedEpi = epi
                tvPlanToggle()
                ' Clearing the tree just hidden releases the previous plan's top step. A TreeNode
                ' can belong to only one TreeView at a time, and reselecting that plan adds its
                ' top step again.
                tvPlanX.Nodes.Clear()
                tvPlan.SelectedNode = epi.ciTopStep
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows an execution's connection, timestamp and statistics. The banner follows RunningStatus:
    ''' 1 running, 3 error, 4 partial figures, 2 full figures, and any other value is shown as
    ''' running. The selected argument picks the title, and RG_UNCHANGED keeps the current one.
    ''' </summary>
    Private Sub displayExecStats(ByVal ei As ExecInfo, ByVal selected As Integer)
        If ei Is Nothing Then
            lbExecStats.Text = "Execution Statistics:"
            lbExecTime.Text = ""
            lbExecConnection.Text = ""
            prioTab.Clear()
            displayedEi = Nothing
        Else
            Dim runType As String
            If selected <> RG_UNCHANGED Then
                If selected = RG_SELECTED Then
                    runType = "Selected"
                Else
                    runType = "Last"
                End If
                lbExecStats.Text = runType & " Execution Statistics:"
            End If

            ' write connection use
            lbExecConnection.Text = ei.ciConnectionName

            ' write executed time
            SyncLock ei.ciExecTimestamp
                ' The timestamp is read while holding a lock on the timestamp object itself, so
                ' the read is serialized with any other code that locks the same object.
                lbExecTime.Text = ei.ciExecTimestamp
            End SyncLock

            If ei.RunningStatus = 1 Then
                prioTab.SetFixedMsg("* * * Running * * *")
            ElseIf ei.RunningStatus = 3 Then
                prioTab.SetFixedMsg("* * * Error * * *")
            ElseIf ei.RunningStatus = 4 Then
                prioTab.SetItems(ei.GetStatData(), "* * * Partial Execution * * *")
            ElseIf ei.RunningStatus = 2 Then
                prioTab.SetItems(ei.GetStatData(), Nothing)
            Else
                prioTab.SetFixedMsg("* * * Running * * *")
            End If

            displayedEi = ei

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Keeps currentQuery, currentParam, the editor and both panels in step with the selected node.
    ''' A query shows its last parametrization's last plan and execution and clears currentParam. An
    ''' execution or plan sets its parent parametrization as current and shows the sibling
    ''' counterpart as Last. A parametrization shows its own last plan and execution.
    ''' </summary>
    Private Sub tvBrowser_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvBrowser.AfterSelect
        If isClosingFile Then
            Return
        End If
        Dim nd As TreeNode = e.Node
        If TypeOf (nd) Is QueryInfo Then
            Dim myQi As QueryInfo = DirectCast(nd, QueryInfo)

            ' checks the change of text, so that a change of the node itself is not generated
            Dim hash1 As Integer = tbQuery.Text.GetHashCode
            Dim hash2 As Integer = myQi.ciQueryText.GetHashCode
            If hash1 <> hash2 Then
                tbQuery.Text = myQi.ciQueryText
            End If
            ' Loading text raises TextChanged, so the flag is reset to keep the stored query from
            ' being treated as a new version.
            queryChanged = False

            currentQuery = myQi
            Dim myP As ParamSet = myQi.ciLastParamSet
            Dim myEi As ExecInfo
            Dim myEpi As ExecPlanInfo
            If Not myP Is Nothing Then
                myEi = myP.ciLastExecution
                myEpi = myP.ciLastPlan
            Else
                myEi = Nothing
                myEpi = Nothing
            End If

            displayExecStats(myEi, RG_LAST)
            displayExecPlan(myEpi, False)

            currentParam = Nothing
        ElseIf TypeOf (nd) Is ExecInfo Then
            Dim myEi As ExecInfo = DirectCast(nd, ExecInfo)
            Dim myP As ParamSet
            Dim myQi As QueryInfo
            Dim myEpi As ExecPlanInfo

            myQi = myEi.getQuery
            tbQuery.Text = myQi.ciQueryText
            queryChanged = False

            currentQuery = myQi
            ' ExecQuery adds executions under a parametrization, and this cast expects that
            ' parent; the plan branch below relies on the same layout.
            myP = DirectCast(nd.Parent, ParamSet)
            currentParam = myP
            myEpi = myP.ciLastPlan

            displayExecStats(myEi, RG_SELECTED)
            displayExecPlan(myEpi, False)

        ElseIf TypeOf (nd) Is ExecPlanInfo Then
            Dim myEpi As ExecPlanInfo = DirectCast(nd, ExecPlanInfo)
            Dim myP As ParamSet
            Dim myQi As QueryInfo
            Dim myEi As ExecInfo

            myQi = myEpi.getQuery
            tbQuery.Text = myQi.ciQueryText
            queryChanged = False

            currentQuery = myQi
            myP = DirectCast(nd.Parent, ParamSet)
            currentParam = myP
            myEi = myP.ciLastExecution

            displayExecPlan(myEpi, True)
            displayExecStats(myEi, RG_LAST)

        ElseIf TypeOf (nd) Is ParamSet Then
            Dim myP As ParamSet = DirectCast(nd, ParamSet)
            Dim myQi As QueryInfo
            Dim myEpi As ExecPlanInfo
            Dim myEi As ExecInfo

            myQi = myP.getQuery
            myEpi = myP.ciLastPlan
            myEi = myP.ciLastExecution


            tbQuery.Text = myQi.ciQueryText
            queryChanged = False


            currentQuery = myQi
            currentParam = myP

            displayExecPlan(myEpi, False)
            displayExecStats(myEi, RG_LAST)
        End If
    End Sub

#Region " Menus - edit "
    ''' <summary>
    ''' Edit commands act only on tbQuery, and cut and copy do nothing when the selection is empty.
    ''' </summary>
    Private Sub miCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCut.Click
        If tbQuery.SelectedText = "" Then
            Return
        End If
        Clipboard.SetDataObject(tbQuery.SelectedText)
        tbQuery.SelectedText = ""
    End Sub

    Private Sub miCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopy.Click
        If tbQuery.SelectedText = "" Then
            Return
        End If
        Clipboard.SetDataObject(tbQuery.SelectedText)
    End Sub

    Private Sub miPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPaste.Click
        Dim cbData As IDataObject
        cbData = Clipboard.GetDataObject
        ' Only text data is pasted, and it replaces the current selection.
        If cbData.GetDataPresent(DataFormats.Text) Then
            tbQuery.SelectedText = CStr(cbData.GetData(DataFormats.Text))
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Keeps each panel at least as large as its splitter's minimum after a resize, and does
    ''' nothing while pnPlan has zero width. Widths: if pnPlan is 150 wide and MinExtra is 200,
    ''' extra is -50 and pnTree narrows by 50; the same check shrinks pnExStats for pnTxtQuery.
    ''' </summary>
    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If pnPlan.Width = 0 Then
            Return
        End If
        Dim extra As Integer = pnPlan.Width - splitterVer.MinExtra
        If extra < 0 Then
            pnTree.Width += extra
        End If

        extra = pnTxtQuery.Width - splitterStats.MinExtra
        If extra < 0 Then
            pnExStats.Width += extra
        End If

        ' Height shortfall of the plan panel is taken first from the message panel, then from the
        ' query panel. With MinExtra 200 and pnPlan 120 high, 80 is missing. If pnMsg is 100 high
        ' with MinSize 50, it can give 50, and the remaining 30 comes from pnQuery.
        extra = splitterLog.MinExtra - pnPlan.Height
        If extra > 0 Then
            Dim maxMsg As Integer = pnMsg.Height - splitterLog.MinSize
            If maxMsg > extra Then
                pnMsg.Height -= extra
                extra = 0
            ElseIf maxMsg > 0 Then
                pnMsg.Height -= maxMsg
                extra -= maxMsg
            End If
        End If

        If extra > 0 Then
            pnQuery.Height -= extra
            extra = 0
        End If
    End Sub

    ''' <summary>
    ''' Right-click selects the node under the pointer first, so the context commands act on
    ''' SelectedNode. Query and parametrization nodes get the plan, execute and configure items.
    ''' Plans and finished executions get only rename and delete, and a running execution gets only
    ''' Stop. Clicking empty space shows no menu.
    ''' </summary>
    Private Sub tvBrowser_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvBrowser.MouseDown
        ' if we have righclick, bring the context menu
        If (e.Button = MouseButtons.Right) Then
            Dim myPoint As Point = New Point(e.X, e.Y)
            Dim at As TreeNode = tvBrowser.GetNodeAt(myPoint)
            If Not at Is Nothing Then
                tvBrowser.SelectedNode = at
                cmiStop.Visible = False
                cmiDelete.Visible = True
                cmiRename.Visible = True
                If TypeOf (at) Is QueryInfo Or TypeOf (at) Is ParamSet Then
                    cmiGenPlan.Visible = True
                    cmiCaptPlan.Visible = True
                    cmiExec.Visible = True
                    cmiConfig.Visible = True
                    cmiSep1.Visible = True
                Else
                    cmiGenPlan.Visible = False
                    cmiCaptPlan.Visible = False
                    cmiExec.Visible = False
                    cmiConfig.Visible = False
                    cmiSep1.Visible = False
                    If TypeOf (at) Is ExecInfo Then
                        Dim myEx As ExecInfo = DirectCast(at, ExecInfo)
                        If myEx.RunningStatus = 1 Then
                            cmiStop.Visible = True
                            cmiRename.Visible = False
                            cmiDelete.Visible = False
                        End If
                    End If
                End If
                cmBrowser.Show(tvBrowser, New Point(e.X, e.Y))
            End If
            ' if we have leftclick, only select current item.
        ElseIf (e.Button = MouseButtons.Left) Then
            ' Clicks at an X of 19 or less are ignored by this branch.
            If e.X > 19 Then
                Dim myPoint As Point = New Point(e.X, e.Y)
                Dim at As TreeNode = tvBrowser.GetNodeAt(myPoint)
                If Not at Is Nothing Then
                    ' Pending edits are stored before another query's text replaces them in the
                    ' editor.
                    If queryChanged And tbQuery.Text <> "" Then
                        StoreVersion()
                    End If
                    If TypeOf (at) Is QueryInfo Then
                        Dim myQi As QueryInfo = DirectCast(at, QueryInfo)
                        tbQuery.Text = myQi.ciQueryText
                        queryChanged = False
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' A running execution cannot be renamed. The label, and the unsaved flag, change only when
    ''' EditLb returns a different text.
    ''' </summary>
    Private Sub cmiRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiRename.Click
        Dim myEv As EventInfo = DirectCast(tvBrowser.SelectedNode, EventInfo)
        If TypeOf (myEv) Is ExecInfo Then
            Dim myEx As ExecInfo = DirectCast(myEv, ExecInfo)
            If myEx.RunningStatus = 1 Then
                MessageBox.Show("You cannot rename this execution now, it's still running.", "Error", MessageBoxButtons.OK)
                Return
            End If
        End If
        Dim myLb As String = myEv.ciLabel
        myLb = EditLb.ShowEditLb(myLb)
        If myLb <> myEv.ciLabel() Then
            myEv.ciLabel = myLb
            myEv.Text = myEv.DefaultLabel
            GlobItems.FileSaved = False
        End If
    End Sub

    Private Sub cmiDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiDelete.Click
        DeleteNode(tvBrowser.SelectedNode)
    End Sub

    ''' <summary>
    ''' Removes a node of any of the four kinds. Queries and parametrizations with running
    ''' executions below them and running executions themselves are refused. Nodes with children
    ''' need confirmation, and the parent's last-item pointers are moved back to the nearest earlier
    ''' sibling of the same kind.
    ''' </summary>
    Private Sub DeleteNode(ByVal t As TreeNode)
        If TypeOf (t) Is QueryInfo Then
            ' search for "playing" query before continuing
            Dim myQi As QueryInfo = DirectCast(t, QueryInfo)
            If RecurseSearchRunning(myQi) Then
                MessageBox.Show("You cannot delete this query, there are executions in progress for it.", "Error", MessageBoxButtons.OK)
                Return
            End If
            ' check for confirmation of the "delete" action under specific conditions.
            Dim noSubTreeItems As Integer = t.GetNodeCount(True)
            If noSubTreeItems > 0 Then
                Dim resp As DialogResult
                resp = MessageBox.Show("This will delete this query and all " & noSubTreeItems & " child objects. Are you sure?", _
                            "Question", MessageBoxButtons.YesNo)
                If resp = DialogResult.No Or resp = DialogResult.Cancel Then
                    Return
                End If
            End If
            ' delete object
            GlobItems.WriteLog("Deleted query """ & myQi.ciLabel & """.")
            tvBrowser.Nodes.Remove(myQi)
            ' The query leaves both the tree and ListOfQueries. If it was current, the query now
            ' at the same index takes over, clamped to the end. With [Q1, Q2, Q3], deleting Q2
            ' selects Q3, and deleting Q3 selects Q2. Deleting the only query clears the editor
            ' and both panels.
            Dim ls As ArrayList = QueryInfo.ListOfQueries
            Dim iq As Integer = ls.IndexOf(myQi)
            ls.RemoveAt(iq)
            If myQi Is currentQuery Then
                ' recompute & store last query selected
                If iq >= ls.Count Then
                    iq = ls.Count - 1
                End If
                If iq >= 0 Then
                    currentQuery = DirectCast(ls(iq), QueryInfo)
                Else
                    currentQuery = Nothing
                    tbQuery.Text = ""
                    ' if has no queries, initializes statistics
                    displayExecStats(Nothing, RG_LAST)
                    displayExecPlan(Nothing, False)
                End If
                currentParam = Nothing
                tvBrowser.SelectedNode = currentQuery
            End If
        ElseIf TypeOf (t) Is ParamSet Then
            ' search for "playing" query before continuing
            Dim myP As ParamSet = DirectCast(t, ParamSet)
            If RecurseSearchRunning(myP) Then
                MessageBox.Show("You cannot delete this parametrization, there are executions in progress under it.", "Error", MessageBoxButtons.OK)
                Return
            End If
            ' check for confirmation of the "delete" action under specific conditions.
            Dim noSubTreeItems As Integer = t.GetNodeCount(True)
            If noSubTreeItems > 0 Then
                Dim resp As DialogResult
                resp = MessageBox.Show("This will delete this parametrization and all " & noSubTreeItems & " child objects. Are you sure?", _
                            "Question", MessageBoxButtons.YesNo)
                If resp = DialogResult.No Or resp = DialogResult.Cancel Then
                    Return
                End If
            End If

            ' delete object
            Dim myQi As QueryInfo = DirectCast(t.Parent, QueryInfo)
            ' readjusts "last executed" pointer
            If t Is myQi.ciLastParamSet Then
                myQi.ciLastParamSet = Nothing
                ' If the deleted set was ciLastParamSet, the child at Count - 2 takes over: with
                ' [P1, P2, P3] and P3 deleted that is P2, and with a single child i is -1 and
                ' ciLastParamSet stays Nothing. The cast expects that child to be a ParamSet.
                Dim i As Integer = myQi.Nodes.Count - 2
                If i >= 0 Then
                    myQi.ciLastParamSet = DirectCast(myQi.Nodes(i), ParamSet)
                End If
            End If
            GlobItems.WriteLog("Deleted parametrization """ & myP.ciLabel & """ of query """ & myQi.ciLabel & """.")
            myQi.Nodes.Remove(t)

        ElseIf TypeOf (t) Is ExecInfo Then

            ' search for "playing" query before continuing
            Dim myEi As ExecInfo = DirectCast(t, ExecInfo)
            If myEi.RunningStatus = 1 Then
                MessageBox.Show("You cannot delete this execution, it is still in progress.", "Error", MessageBoxButtons.OK)
                Return
            End If

            ' delete object
            Dim myP As ParamSet = DirectCast(myEi.Parent, ParamSet)
            ' Walks back from the deleted node to the nearest earlier ExecInfo sibling. With
            ' [Plan1, Exec1, Plan2, Exec2] and Exec2 deleted, index 2 is a plan and index 1 gives
            ' Exec1. Removal uses the saved myPos, since myLevel has moved.
            Dim myLevel As Integer = myP.Nodes.IndexOf(t)
            Dim myPos As Integer = myLevel
            If t Is myP.ciLastExecution Then
                myLevel -= 1
                myP.ciLastExecution = Nothing
                Do While myLevel >= 0
                    If TypeOf (myP.Nodes(myLevel)) Is ExecInfo Then
                        myP.ciLastExecution = DirectCast(myP.Nodes(myLevel), ExecInfo)
                        Exit Do
                    End If
                    myLevel -= 1
                Loop
            End If

            myP.Nodes.RemoveAt(myPos)

        ElseIf TypeOf (t) Is ExecPlanInfo Then

            ' delete object
            Dim myEpi As ExecPlanInfo = DirectCast(t, ExecPlanInfo)
            Dim myP As ParamSet = DirectCast(myEpi.Parent, ParamSet)
            ' Same backward search for the nearest earlier ExecPlanInfo. Plans carry no running
            ' state, so no running check precedes it.
            Dim myLevel As Integer = myP.Nodes.IndexOf(t)
            Dim myPos As Integer = myLevel
            If t Is myP.ciLastPlan Then
                myLevel -= 1
                myP.ciLastPlan = Nothing
                Do While myLevel >= 0
                    If TypeOf (myP.Nodes(myLevel)) Is ExecPlanInfo Then
                        myP.ciLastPlan = DirectCast(myP.Nodes(myLevel), ExecPlanInfo)
                        Exit Do
                    End If
                    myLevel -= 1
                Loop
            End If
            myP.Nodes.RemoveAt(myPos)

        End If
        ' Every branch that gets here has changed the tree, so the analysis is marked unsaved; the
        ' refusals above return before this line.
        GlobItems.FileSaved = False
    End Sub

    ''' <summary>
    ''' The same width check as in MainForm_Resize, applied after the vertical splitter moves.
    ''' </summary>
    Private Sub splitterVer_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splitterVer.SplitterMoved
        'Resize of Query and Performance Spliter
        Dim pntstats As Integer = pnTxtQuery.Width - splitterStats.MinExtra
        If pntstats < 0 Then
            pnExStats.Width += pntstats
        End If
    End Sub

    ''' <summary>
    ''' Re-applies DefaultLabel to every node at all depths.
    ''' </summary>
    Private Sub RecurseResetNodes(ByVal nodes As TreeNodeCollection)
        Dim at As EventInfo
        For Each at In nodes
            at.Text = at.DefaultLabel
            RecurseResetNodes(at.Nodes)
        Next
    End Sub

    ''' <summary>
    ''' After the preferences dialog closes, every node's text is rebuilt from DefaultLabel.
    ''' </summary>
    Private Sub miPrefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPrefs.Click
        Dim prfForm As New Prefs
        prfForm.ShowDialog()

        RecurseResetNodes(tvBrowser.Nodes)
    End Sub

    ''' <summary>
    ''' Pending edits are stored first, then the license is checked. The trial tier (checkH 1)
    ''' allows one run per session, and taRuns rises only after TAForm.ShowUp returns, so a failed
    ''' connection check does not use up the run.
    ''' </summary>
    Private Sub miTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTA.Click
        If queryChanged And tbQuery.Text <> "" Then
            StoreVersion()
        End If

        ' checks value of limitations
        Dim validityScne As Integer = License.checkH(Today)
        If validityScne = 0 Then
            GlobItems.expMessage()
            Return
        ElseIf validityScne = 1 Then
            If taRuns >= 1 Then
                MessageBox.Show("The trial version of Select Fast! allows you to run Tuning Advisor once per session." + _
                                Chr(13) + "To run again, you'll have to close Select Fast! and restart again." + _
                                Chr(13) + "To remove this limitation, you need to purchase a license. See details in About/License box.", _
                                "Limitation", MessageBoxButtons.OK)
                Return
            End If
        End If

        ' Connection requirements:
        Dim theCi As ConnInfo = GetActiveConnected()
        If theCi Is Nothing Then
            Return
        End If

        ' passes control
        TAForm.ShowUp(theCi)
        Me.taRuns += 1
    End Sub

#Region " recent files "

    ''' <summary>
    ''' Keeps four most-recent paths, with the newest in slot 0; a path already in slot 0 changes
    ''' nothing. If the path is found in slot i, slots 0 to i-1 move down one and it goes to the
    ''' top, so [A,B,C,D] opening C gives [C,A,B,D]. If it is not found, all slots move down and the
    ''' oldest drops, so opening E gives [E,A,B,C].
    ''' </summary>
    Private Sub AddRecentFile(ByVal fileName As String)
        Dim i As Integer
        If GlobItems.recFile(0) = fileName Then
            Return
        End If

        Dim found As Boolean = False
        For i = 3 To 1 Step -1
            If (GlobItems.recFile(i) Is Nothing = False) AndAlso _
                (GlobItems.recFile(i) = fileName) Then
                For j As Integer = i To 1 Step -1
                    GlobItems.recFile(j) = GlobItems.recFile(j - 1)
                Next
                found = True
                Exit For
            End If
        Next

        If found = False Then
            For i = 3 To 1 Step -1
                GlobItems.recFile(i) = GlobItems.recFile(i - 1)
            Next
        End If

        GlobItems.recFile(0) = fileName
        SetRecFileMenu()
    End Sub

    ''' <summary>
    ''' Empty slots after the first are hidden, and an empty first slot shows a disabled (Empty)
    ''' entry.
    ''' </summary>
    Private Sub SetRecFileMenu()
        Dim i As Integer
        ' recFile slots 0 to 3 map to miRec1 to miRec4. The ampersand makes the digit a menu
        ' access key, so slot 0 shows &1 followed by the path.
        Dim arrayMenu As MenuItem() = New MenuItem(3) {miRec1, miRec2, miRec3, miRec4}
        For i = 0 To 3
            If GlobItems.recFile(i) Is Nothing Then
                If i = 0 Then
                    arrayMenu(i).Visible = True
                    arrayMenu(i).Enabled = False
                    arrayMenu(i).Text = "(Empty)"
                Else
                    arrayMenu(i).Visible = False
                End If
            Else
                arrayMenu(i).Text = "&" & i + 1 & " " & GlobItems.recFile(i)
                arrayMenu(i).Visible = True
                arrayMenu(i).Enabled = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each entry reopens the path in its slot, and OpenAnalysis then moves that path to slot 0
    ''' through AddRecentFile.
    ''' </summary>
    Private Sub miRec1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRec1.Click
        OpenAnalysis(GlobItems.recFile(0))
    End Sub

    Private Sub miRec2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRec2.Click
        OpenAnalysis(GlobItems.recFile(1))
    End Sub

    Private Sub miRec3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRec3.Click
        OpenAnalysis(GlobItems.recFile(2))
    End Sub

    Private Sub miRec4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRec4.Click
        OpenAnalysis(GlobItems.recFile(3))
    End Sub

#End Region

    ''' <summary>
    ''' Tries to open every connection that is not connected; the result of openConnection is not
    ''' checked, and the wait cursor stays for the whole loop.
    ''' </summary>
    Private Sub miReconn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miReconn.Click
        Cursor = Cursors.WaitCursor
        Dim de As DictionaryEntry
        Dim at As ConnInfo
        ' connections...
        For Each de In ConnInfo.ListOfConnInfo
            at = DirectCast(de.Value, ConnInfo)
            If Not at.IsConnected Then
                at.openConnection()
            End If
        Next
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Makes MainForm_Activated act only on the first activation, which shows the trial splash when
    ''' checkH returns 1.
    ''' </summary>
    Dim flagActivatedFirst As Boolean = False
    Private Sub MainForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If flagActivatedFirst Then
            Return
        End If
        flagActivatedFirst = True

        Dim daysAvail As Integer = License.checkH(Today)
        If daysAvail <> 1 Then
            Return
        End If

        Dim myform As New TrialSplash()
        myform.ShowDialog()
    End Sub

    ''' <summary>
    ''' The status is checked again because the run may have finished after the menu was shown; only
    ''' a running execution has its task interrupted.
    ''' </summary>
    Private Sub cmiStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiStop.Click
        Dim myEv As EventInfo = DirectCast(tvBrowser.SelectedNode, EventInfo)
        If TypeOf (myEv) Is ExecInfo Then
            Dim myEx As ExecInfo = DirectCast(myEv, ExecInfo)
            If myEx.RunningStatus <> 1 Then
                MessageBox.Show("You cannot abort this execution anymore, it's finished running.", "Error", MessageBoxButtons.OK)
                Return
            End If
            myEx.theExecTsk.interruptTask()
        End If
    End Sub

End Class
