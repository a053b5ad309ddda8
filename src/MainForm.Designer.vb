Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnControl As System.Windows.Forms.Panel
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents pnLine As System.Windows.Forms.Panel
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents miFile As System.Windows.Forms.MenuItem
    Friend WithEvents miOpen As System.Windows.Forms.MenuItem
    Friend WithEvents miSave As System.Windows.Forms.MenuItem
    Friend WithEvents miSaveAss As System.Windows.Forms.MenuItem
    Friend WithEvents miClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents miExit As System.Windows.Forms.MenuItem
    Friend WithEvents miEdit As System.Windows.Forms.MenuItem
    Friend WithEvents miCut As System.Windows.Forms.MenuItem
    Friend WithEvents miCopy As System.Windows.Forms.MenuItem
    Friend WithEvents miPaste As System.Windows.Forms.MenuItem
    Friend WithEvents miConn As System.Windows.Forms.MenuItem
    Friend WithEvents miManageConn As System.Windows.Forms.MenuItem
    Friend WithEvents miQuery As System.Windows.Forms.MenuItem
    Friend WithEvents miHelp As System.Windows.Forms.MenuItem
    Friend WithEvents miManual As System.Windows.Forms.MenuItem
    Friend WithEvents miLicense As System.Windows.Forms.MenuItem
    Friend WithEvents tbMessageLog As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnMsg As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pnPtb As System.Windows.Forms.Panel
    Friend WithEvents ptbStepInfo As SelectFast.PrioTab
    Friend WithEvents cmiStop As System.Windows.Forms.MenuItem
    Friend WithEvents cmiSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents cmiConfig As System.Windows.Forms.MenuItem
    Friend WithEvents tbFilterPredicates As System.Windows.Forms.TextBox
    Friend WithEvents tbAccessPredicates As System.Windows.Forms.TextBox
    Friend WithEvents cmiExec As System.Windows.Forms.MenuItem
    Friend WithEvents pnPlan As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnTree As System.Windows.Forms.Panel
    Friend WithEvents tvBrowser As System.Windows.Forms.TreeView
    Friend WithEvents pnQuery As System.Windows.Forms.Panel
    Friend WithEvents btExec As System.Windows.Forms.Button
    Friend WithEvents btGenPlan As System.Windows.Forms.Button
    Friend WithEvents btCaptPlan As System.Windows.Forms.Button
    Friend WithEvents cbSelectActive As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cmiCaptPlan As System.Windows.Forms.MenuItem
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lbExecConnection As System.Windows.Forms.Label
    Friend WithEvents miGenPlan As System.Windows.Forms.MenuItem
    Friend WithEvents miCaptPlan As System.Windows.Forms.MenuItem
    Friend WithEvents miExec As System.Windows.Forms.MenuItem
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents lbParsingSchema As System.Windows.Forms.Label
    Friend WithEvents btStoreVersion As System.Windows.Forms.Button
    Friend WithEvents miStoreVersion As System.Windows.Forms.MenuItem
    Friend WithEvents tbQuery As System.Windows.Forms.TextBox
    Friend WithEvents TreeImages As System.Windows.Forms.ImageList
    Friend WithEvents prioTab As SelectFast.PrioTab
    Friend WithEvents cmiGenPlan As System.Windows.Forms.MenuItem
    Friend WithEvents pnStats As System.Windows.Forms.Panel
    Friend WithEvents lbExecStats As System.Windows.Forms.Label
    Friend WithEvents lbExecTime As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents splitterVer As System.Windows.Forms.Splitter
    Friend WithEvents splitterHor1 As System.Windows.Forms.Splitter
    Friend WithEvents splitterLog As System.Windows.Forms.Splitter
    Friend WithEvents lbPlanTitle As System.Windows.Forms.Label
    Friend WithEvents tvPlan1 As System.Windows.Forms.TreeView
    Friend WithEvents tvPlan2 As System.Windows.Forms.TreeView
    Friend WithEvents cmBrowser As System.Windows.Forms.ContextMenu
    Friend WithEvents cmiRename As System.Windows.Forms.MenuItem
    Friend WithEvents miReconn As System.Windows.Forms.MenuItem
    Friend WithEvents cmiDelete As System.Windows.Forms.MenuItem
    Friend WithEvents pnSeparator2 As System.Windows.Forms.Panel
    Friend WithEvents pnExStats As System.Windows.Forms.Panel
    Friend WithEvents splitterStats As System.Windows.Forms.Splitter
    Friend WithEvents pnTxtQuery As System.Windows.Forms.Panel
    Friend WithEvents miTools As System.Windows.Forms.MenuItem
    Friend WithEvents miPrefs As System.Windows.Forms.MenuItem
    Friend WithEvents btSetParam As System.Windows.Forms.Button
    Friend WithEvents miSetParam As System.Windows.Forms.MenuItem
    Friend WithEvents miTA As System.Windows.Forms.MenuItem
    Friend WithEvents miRecMnu As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents miRec4 As System.Windows.Forms.MenuItem
    Friend WithEvents miRec1 As System.Windows.Forms.MenuItem
    Friend WithEvents miRec2 As System.Windows.Forms.MenuItem
    Friend WithEvents miRec3 As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.pnControl = New System.Windows.Forms.Panel
        Me.pnPlan = New System.Windows.Forms.Panel
        Me.pnPtb = New System.Windows.Forms.Panel
        Me.ptbStepInfo = New SelectFast.PrioTab
        Me.lbParsingSchema = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.lbPlanTitle = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.tbFilterPredicates = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.tbAccessPredicates = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.tvPlan1 = New System.Windows.Forms.TreeView
        Me.tvPlan2 = New System.Windows.Forms.TreeView
        Me.splitterHor1 = New System.Windows.Forms.Splitter
        Me.pnQuery = New System.Windows.Forms.Panel
        Me.pnTxtQuery = New System.Windows.Forms.Panel
        Me.tbQuery = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.cbSelectActive = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btStoreVersion = New System.Windows.Forms.Button
        Me.btSetParam = New System.Windows.Forms.Button
        Me.btCaptPlan = New System.Windows.Forms.Button
        Me.btGenPlan = New System.Windows.Forms.Button
        Me.btExec = New System.Windows.Forms.Button
        Me.splitterStats = New System.Windows.Forms.Splitter
        Me.pnExStats = New System.Windows.Forms.Panel
        Me.lbExecStats = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.lbExecConnection = New System.Windows.Forms.Label
        Me.lbExecTime = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.pnStats = New System.Windows.Forms.Panel
        Me.prioTab = New SelectFast.PrioTab
        Me.splitterVer = New System.Windows.Forms.Splitter
        Me.pnTree = New System.Windows.Forms.Panel
        Me.tvBrowser = New System.Windows.Forms.TreeView
        Me.TreeImages = New System.Windows.Forms.ImageList(Me.components)
        Me.splitterLog = New System.Windows.Forms.Splitter
        Me.pnMsg = New System.Windows.Forms.Panel
        Me.tbMessageLog = New System.Windows.Forms.TextBox
        Me.pnLine = New System.Windows.Forms.Panel
        Me.cmBrowser = New System.Windows.Forms.ContextMenu
        Me.cmiGenPlan = New System.Windows.Forms.MenuItem
        Me.cmiCaptPlan = New System.Windows.Forms.MenuItem
        Me.cmiExec = New System.Windows.Forms.MenuItem
        Me.cmiConfig = New System.Windows.Forms.MenuItem
        Me.cmiSep1 = New System.Windows.Forms.MenuItem
        Me.cmiStop = New System.Windows.Forms.MenuItem
        Me.cmiRename = New System.Windows.Forms.MenuItem
        Me.cmiDelete = New System.Windows.Forms.MenuItem
        Me.pnSeparator2 = New System.Windows.Forms.Panel
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.miFile = New System.Windows.Forms.MenuItem
        Me.miOpen = New System.Windows.Forms.MenuItem
        Me.miClose = New System.Windows.Forms.MenuItem
        Me.miSave = New System.Windows.Forms.MenuItem
        Me.miSaveAss = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.miRecMnu = New System.Windows.Forms.MenuItem
        Me.miRec1 = New System.Windows.Forms.MenuItem
        Me.miRec2 = New System.Windows.Forms.MenuItem
        Me.miRec3 = New System.Windows.Forms.MenuItem
        Me.miRec4 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.miExit = New System.Windows.Forms.MenuItem
        Me.miEdit = New System.Windows.Forms.MenuItem
        Me.miCut = New System.Windows.Forms.MenuItem
        Me.miCopy = New System.Windows.Forms.MenuItem
        Me.miPaste = New System.Windows.Forms.MenuItem
        Me.miConn = New System.Windows.Forms.MenuItem
        Me.miManageConn = New System.Windows.Forms.MenuItem
        Me.miReconn = New System.Windows.Forms.MenuItem
        Me.miQuery = New System.Windows.Forms.MenuItem
        Me.miGenPlan = New System.Windows.Forms.MenuItem
        Me.miCaptPlan = New System.Windows.Forms.MenuItem
        Me.miExec = New System.Windows.Forms.MenuItem
        Me.miSetParam = New System.Windows.Forms.MenuItem
        Me.miStoreVersion = New System.Windows.Forms.MenuItem
        Me.miTools = New System.Windows.Forms.MenuItem
        Me.miTA = New System.Windows.Forms.MenuItem
        Me.miPrefs = New System.Windows.Forms.MenuItem
        Me.miHelp = New System.Windows.Forms.MenuItem
        Me.miManual = New System.Windows.Forms.MenuItem
        Me.miLicense = New System.Windows.Forms.MenuItem
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.pnControl.SuspendLayout()
        Me.pnPlan.SuspendLayout()
        Me.pnPtb.SuspendLayout()
        Me.pnQuery.SuspendLayout()
        Me.pnTxtQuery.SuspendLayout()
        Me.pnExStats.SuspendLayout()
        Me.pnStats.SuspendLayout()
        Me.pnTree.SuspendLayout()
        Me.pnMsg.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnControl
        '
        Me.pnControl.Controls.Add(Me.pnPlan)
        Me.pnControl.Controls.Add(Me.splitterHor1)
        Me.pnControl.Controls.Add(Me.pnQuery)
        Me.pnControl.Controls.Add(Me.splitterVer)
        Me.pnControl.Controls.Add(Me.pnTree)
        Me.pnControl.Controls.Add(Me.splitterLog)
        Me.pnControl.Controls.Add(Me.pnMsg)
        Me.pnControl.Controls.Add(Me.pnLine)
        Me.pnControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnControl.Location = New System.Drawing.Point(0, 1)
        Me.pnControl.Name = "pnControl"
        Me.pnControl.Size = New System.Drawing.Size(1016, 672)
        Me.pnControl.TabIndex = 3
        '
        'pnPlan
        '
        Me.pnPlan.Controls.Add(Me.pnPtb)
        Me.pnPlan.Controls.Add(Me.lbParsingSchema)
        Me.pnPlan.Controls.Add(Me.Label27)
        Me.pnPlan.Controls.Add(Me.lbPlanTitle)
        Me.pnPlan.Controls.Add(Me.Label12)
        Me.pnPlan.Controls.Add(Me.tbFilterPredicates)
        Me.pnPlan.Controls.Add(Me.Label5)
        Me.pnPlan.Controls.Add(Me.tbAccessPredicates)
        Me.pnPlan.Controls.Add(Me.Label4)
        Me.pnPlan.Controls.Add(Me.tvPlan1)
        Me.pnPlan.Controls.Add(Me.tvPlan2)
        Me.pnPlan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnPlan.Location = New System.Drawing.Point(180, 284)
        Me.pnPlan.Name = "pnPlan"
        Me.pnPlan.Size = New System.Drawing.Size(836, 287)
        Me.pnPlan.TabIndex = 17
        '
        'pnPtb
        '
        Me.pnPtb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnPtb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnPtb.Controls.Add(Me.ptbStepInfo)
        Me.pnPtb.Location = New System.Drawing.Point(16, 152)
        Me.pnPtb.Name = "pnPtb"
        Me.pnPtb.Size = New System.Drawing.Size(312, 120)
        Me.pnPtb.TabIndex = 72
        '
        'ptbStepInfo
        '
        Me.ptbStepInfo.AutoScroll = True
        Me.ptbStepInfo.BackColor = System.Drawing.SystemColors.Control
        Me.ptbStepInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ptbStepInfo.Location = New System.Drawing.Point(0, 0)
        Me.ptbStepInfo.Name = "ptbStepInfo"
        Me.ptbStepInfo.Size = New System.Drawing.Size(308, 116)
        Me.ptbStepInfo.TabIndex = 71
        '
        'lbParsingSchema
        '
        Me.lbParsingSchema.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbParsingSchema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbParsingSchema.Location = New System.Drawing.Point(680, 8)
        Me.lbParsingSchema.Name = "lbParsingSchema"
        Me.lbParsingSchema.Size = New System.Drawing.Size(144, 16)
        Me.lbParsingSchema.TabIndex = 67
        Me.lbParsingSchema.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label27
        '
        Me.Label27.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label27.Location = New System.Drawing.Point(568, 8)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(96, 16)
        Me.Label27.TabIndex = 64
        Me.Label27.Text = "Parsing Schema:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip.SetToolTip(Me.Label27, "Connection used to parse the statement before capturing/generating this plan")
        '
        'lbPlanTitle
        '
        Me.lbPlanTitle.Location = New System.Drawing.Point(16, 8)
        Me.lbPlanTitle.Name = "lbPlanTitle"
        Me.lbPlanTitle.Size = New System.Drawing.Size(336, 16)
        Me.lbPlanTitle.TabIndex = 62
        Me.lbPlanTitle.Text = "Execution Plan (none):"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(16, 135)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(272, 16)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "Execution Plan Step Info:"
        '
        'tbFilterPredicates
        '
        Me.tbFilterPredicates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbFilterPredicates.Location = New System.Drawing.Point(336, 223)
        Me.tbFilterPredicates.Multiline = True
        Me.tbFilterPredicates.Name = "tbFilterPredicates"
        Me.tbFilterPredicates.ReadOnly = True
        Me.tbFilterPredicates.Size = New System.Drawing.Size(488, 48)
        Me.tbFilterPredicates.TabIndex = 36
        Me.tbFilterPredicates.Text = ""
        Me.ToolTip.SetToolTip(Me.tbFilterPredicates, "Predicates used to filter rows before producing them")
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(336, 207)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 16)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Filter Predicates:"
        Me.ToolTip.SetToolTip(Me.Label5, "Predicates used to filter rows before producing them")
        '
        'tbAccessPredicates
        '
        Me.tbAccessPredicates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAccessPredicates.Location = New System.Drawing.Point(336, 152)
        Me.tbAccessPredicates.Multiline = True
        Me.tbAccessPredicates.Name = "tbAccessPredicates"
        Me.tbAccessPredicates.ReadOnly = True
        Me.tbAccessPredicates.Size = New System.Drawing.Size(488, 48)
        Me.tbAccessPredicates.TabIndex = 34
        Me.tbAccessPredicates.Text = ""
        Me.ToolTip.SetToolTip(Me.tbAccessPredicates, "Predicates used to locate rows in an access structure. For example, start or stop" & _
                " predicates for an index range scan")
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(336, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Access Predicates:"
        Me.ToolTip.SetToolTip(Me.Label4, "Predicates used to locate rows in an access structure. For example, start or stop" & _
                " predicates for an index range scan")
        '
        'tvPlan1
        '
        Me.tvPlan1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvPlan1.HideSelection = False
        Me.tvPlan1.ImageIndex = -1
        Me.tvPlan1.Location = New System.Drawing.Point(16, 24)
        Me.tvPlan1.Name = "tvPlan1"
        Me.tvPlan1.SelectedImageIndex = -1
        Me.tvPlan1.Size = New System.Drawing.Size(808, 96)
        Me.tvPlan1.TabIndex = 68
        '
        'tvPlan2
        '
        Me.tvPlan2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvPlan2.HideSelection = False
        Me.tvPlan2.ImageIndex = -1
        Me.tvPlan2.Location = New System.Drawing.Point(16, 24)
        Me.tvPlan2.Name = "tvPlan2"
        Me.tvPlan2.SelectedImageIndex = -1
        Me.tvPlan2.Size = New System.Drawing.Size(808, 96)
        Me.tvPlan2.TabIndex = 69
        '
        'splitterHor1
        '
        Me.splitterHor1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.splitterHor1.Dock = System.Windows.Forms.DockStyle.Top
        Me.splitterHor1.Location = New System.Drawing.Point(180, 280)
        Me.splitterHor1.MinExtra = 280
        Me.splitterHor1.MinSize = 150
        Me.splitterHor1.Name = "splitterHor1"
        Me.splitterHor1.Size = New System.Drawing.Size(836, 4)
        Me.splitterHor1.TabIndex = 21
        Me.splitterHor1.TabStop = False
        '
        'pnQuery
        '
        Me.pnQuery.Controls.Add(Me.pnTxtQuery)
        Me.pnQuery.Controls.Add(Me.splitterStats)
        Me.pnQuery.Controls.Add(Me.pnExStats)
        Me.pnQuery.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnQuery.Location = New System.Drawing.Point(180, 0)
        Me.pnQuery.Name = "pnQuery"
        Me.pnQuery.Size = New System.Drawing.Size(836, 280)
        Me.pnQuery.TabIndex = 20
        '
        'pnTxtQuery
        '
        Me.pnTxtQuery.Controls.Add(Me.tbQuery)
        Me.pnTxtQuery.Controls.Add(Me.Label24)
        Me.pnTxtQuery.Controls.Add(Me.cbSelectActive)
        Me.pnTxtQuery.Controls.Add(Me.Label1)
        Me.pnTxtQuery.Controls.Add(Me.btStoreVersion)
        Me.pnTxtQuery.Controls.Add(Me.btSetParam)
        Me.pnTxtQuery.Controls.Add(Me.btCaptPlan)
        Me.pnTxtQuery.Controls.Add(Me.btGenPlan)
        Me.pnTxtQuery.Controls.Add(Me.btExec)
        Me.pnTxtQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnTxtQuery.Location = New System.Drawing.Point(0, 0)
        Me.pnTxtQuery.Name = "pnTxtQuery"
        Me.pnTxtQuery.Size = New System.Drawing.Size(576, 280)
        Me.pnTxtQuery.TabIndex = 76
        '
        'tbQuery
        '
        Me.tbQuery.AcceptsReturn = True
        Me.tbQuery.AcceptsTab = True
        Me.tbQuery.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbQuery.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbQuery.Location = New System.Drawing.Point(16, 88)
        Me.tbQuery.Multiline = True
        Me.tbQuery.Name = "tbQuery"
        Me.tbQuery.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbQuery.Size = New System.Drawing.Size(544, 176)
        Me.tbQuery.TabIndex = 12
        Me.tbQuery.Text = ""
        Me.tbQuery.WordWrap = False
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(264, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(104, 16)
        Me.Label24.TabIndex = 63
        Me.Label24.Text = "Active Connection:"
        '
        'cbSelectActive
        '
        Me.cbSelectActive.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSelectActive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSelectActive.Location = New System.Drawing.Point(264, 32)
        Me.cbSelectActive.Name = "cbSelectActive"
        Me.cbSelectActive.Size = New System.Drawing.Size(296, 21)
        Me.cbSelectActive.TabIndex = 62
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "SQL Query:"
        '
        'btStoreVersion
        '
        Me.btStoreVersion.Image = CType(resources.GetObject("btStoreVersion.Image"), System.Drawing.Image)
        Me.btStoreVersion.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btStoreVersion.Location = New System.Drawing.Point(208, 16)
        Me.btStoreVersion.Name = "btStoreVersion"
        Me.btStoreVersion.Size = New System.Drawing.Size(40, 40)
        Me.btStoreVersion.TabIndex = 69
        Me.ToolTip.SetToolTip(Me.btStoreVersion, "Store Version [Ctrl-R]: Stores the current version of the query in the browser")
        '
        'btSetParam
        '
        Me.btSetParam.Image = CType(resources.GetObject("btSetParam.Image"), System.Drawing.Image)
        Me.btSetParam.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btSetParam.Location = New System.Drawing.Point(160, 16)
        Me.btSetParam.Name = "btSetParam"
        Me.btSetParam.Size = New System.Drawing.Size(40, 40)
        Me.btSetParam.TabIndex = 66
        Me.ToolTip.SetToolTip(Me.btSetParam, "Configure [F7]: Set bind variables and session parameters to execute this query")
        '
        'btCaptPlan
        '
        Me.btCaptPlan.BackColor = System.Drawing.SystemColors.Control
        Me.btCaptPlan.Image = CType(resources.GetObject("btCaptPlan.Image"), System.Drawing.Image)
        Me.btCaptPlan.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btCaptPlan.Location = New System.Drawing.Point(64, 16)
        Me.btCaptPlan.Name = "btCaptPlan"
        Me.btCaptPlan.Size = New System.Drawing.Size(40, 40)
        Me.btCaptPlan.TabIndex = 16
        Me.ToolTip.SetToolTip(Me.btCaptPlan, "Capture Plan [F6]: Capture and display last execution plan for this query from V$" & _
                "SQL_PLAN")
        '
        'btGenPlan
        '
        Me.btGenPlan.BackColor = System.Drawing.SystemColors.Control
        Me.btGenPlan.Image = CType(resources.GetObject("btGenPlan.Image"), System.Drawing.Image)
        Me.btGenPlan.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btGenPlan.Location = New System.Drawing.Point(16, 16)
        Me.btGenPlan.Name = "btGenPlan"
        Me.btGenPlan.Size = New System.Drawing.Size(40, 40)
        Me.btGenPlan.TabIndex = 15
        Me.ToolTip.SetToolTip(Me.btGenPlan, "Generate Plan [F5]: Generate and display execution plan for this query using the " & _
                "EXPLAIN PLAN statement")
        '
        'btExec
        '
        Me.btExec.BackColor = System.Drawing.SystemColors.Control
        Me.btExec.Image = CType(resources.GetObject("btExec.Image"), System.Drawing.Image)
        Me.btExec.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.btExec.Location = New System.Drawing.Point(112, 16)
        Me.btExec.Name = "btExec"
        Me.btExec.Size = New System.Drawing.Size(40, 40)
        Me.btExec.TabIndex = 14
        Me.ToolTip.SetToolTip(Me.btExec, "Execute [F8]: Execute query and get statistics")
        '
        'splitterStats
        '
        Me.splitterStats.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.splitterStats.Dock = System.Windows.Forms.DockStyle.Right
        Me.splitterStats.Location = New System.Drawing.Point(576, 0)
        Me.splitterStats.MinExtra = 416
        Me.splitterStats.MinSize = 248
        Me.splitterStats.Name = "splitterStats"
        Me.splitterStats.Size = New System.Drawing.Size(4, 280)
        Me.splitterStats.TabIndex = 75
        Me.splitterStats.TabStop = False
        '
        'pnExStats
        '
        Me.pnExStats.Controls.Add(Me.lbExecStats)
        Me.pnExStats.Controls.Add(Me.Label19)
        Me.pnExStats.Controls.Add(Me.lbExecConnection)
        Me.pnExStats.Controls.Add(Me.lbExecTime)
        Me.pnExStats.Controls.Add(Me.Label26)
        Me.pnExStats.Controls.Add(Me.pnStats)
        Me.pnExStats.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnExStats.Location = New System.Drawing.Point(580, 0)
        Me.pnExStats.Name = "pnExStats"
        Me.pnExStats.Size = New System.Drawing.Size(256, 280)
        Me.pnExStats.TabIndex = 74
        '
        'lbExecStats
        '
        Me.lbExecStats.Location = New System.Drawing.Point(16, 16)
        Me.lbExecStats.Name = "lbExecStats"
        Me.lbExecStats.Size = New System.Drawing.Size(200, 16)
        Me.lbExecStats.TabIndex = 61
        Me.lbExecStats.Text = "Execution Statistics:"
        Me.ToolTip.SetToolTip(Me.lbExecStats, "Statistics for the selected or last execution")
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label19.Location = New System.Drawing.Point(16, 248)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 16)
        Me.Label19.TabIndex = 72
        Me.Label19.Text = "Started:"
        Me.ToolTip.SetToolTip(Me.Label19, "Date/time when this execution started.")
        '
        'lbExecConnection
        '
        Me.lbExecConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbExecConnection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbExecConnection.Location = New System.Drawing.Point(104, 232)
        Me.lbExecConnection.Name = "lbExecConnection"
        Me.lbExecConnection.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbExecConnection.Size = New System.Drawing.Size(136, 16)
        Me.lbExecConnection.TabIndex = 65
        '
        'lbExecTime
        '
        Me.lbExecTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbExecTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbExecTime.Location = New System.Drawing.Point(80, 248)
        Me.lbExecTime.Name = "lbExecTime"
        Me.lbExecTime.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbExecTime.Size = New System.Drawing.Size(160, 16)
        Me.lbExecTime.TabIndex = 73
        '
        'Label26
        '
        Me.Label26.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label26.Location = New System.Drawing.Point(16, 232)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(72, 16)
        Me.Label26.TabIndex = 64
        Me.Label26.Text = "Executed at:"
        Me.ToolTip.SetToolTip(Me.Label26, "The connection used to make this execution")
        '
        'pnStats
        '
        Me.pnStats.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnStats.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnStats.Controls.Add(Me.prioTab)
        Me.pnStats.Location = New System.Drawing.Point(16, 32)
        Me.pnStats.Name = "pnStats"
        Me.pnStats.Size = New System.Drawing.Size(224, 192)
        Me.pnStats.TabIndex = 71
        '
        'prioTab
        '
        Me.prioTab.AutoScroll = True
        Me.prioTab.BackColor = System.Drawing.SystemColors.Control
        Me.prioTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prioTab.DockPadding.All = 3
        Me.prioTab.Location = New System.Drawing.Point(0, 0)
        Me.prioTab.Name = "prioTab"
        Me.prioTab.Size = New System.Drawing.Size(220, 188)
        Me.prioTab.TabIndex = 70
        Me.prioTab.TabStop = False
        '
        'splitterVer
        '
        Me.splitterVer.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.splitterVer.Location = New System.Drawing.Point(176, 0)
        Me.splitterVer.MinExtra = 660
        Me.splitterVer.MinSize = 140
        Me.splitterVer.Name = "splitterVer"
        Me.splitterVer.Size = New System.Drawing.Size(4, 571)
        Me.splitterVer.TabIndex = 19
        Me.splitterVer.TabStop = False
        '
        'pnTree
        '
        Me.pnTree.Controls.Add(Me.tvBrowser)
        Me.pnTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnTree.DockPadding.All = 8
        Me.pnTree.Location = New System.Drawing.Point(0, 0)
        Me.pnTree.Name = "pnTree"
        Me.pnTree.Size = New System.Drawing.Size(176, 571)
        Me.pnTree.TabIndex = 18
        '
        'tvBrowser
        '
        Me.tvBrowser.BackColor = System.Drawing.Color.White
        Me.tvBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvBrowser.ImageList = Me.TreeImages
        Me.tvBrowser.ItemHeight = 18
        Me.tvBrowser.Location = New System.Drawing.Point(8, 8)
        Me.tvBrowser.Name = "tvBrowser"
        Me.tvBrowser.Size = New System.Drawing.Size(160, 555)
        Me.tvBrowser.TabIndex = 0
        '
        'TreeImages
        '
        Me.TreeImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.TreeImages.ImageStream = CType(resources.GetObject("TreeImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'splitterLog
        '
        Me.splitterLog.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.splitterLog.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splitterLog.Location = New System.Drawing.Point(0, 571)
        Me.splitterLog.MinExtra = 280
        Me.splitterLog.MinSize = 56
        Me.splitterLog.Name = "splitterLog"
        Me.splitterLog.Size = New System.Drawing.Size(1016, 4)
        Me.splitterLog.TabIndex = 16
        Me.splitterLog.TabStop = False
        '
        'pnMsg
        '
        Me.pnMsg.Controls.Add(Me.tbMessageLog)
        Me.pnMsg.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnMsg.DockPadding.All = 8
        Me.pnMsg.Location = New System.Drawing.Point(0, 575)
        Me.pnMsg.Name = "pnMsg"
        Me.pnMsg.Size = New System.Drawing.Size(1016, 96)
        Me.pnMsg.TabIndex = 15
        '
        'tbMessageLog
        '
        Me.tbMessageLog.BackColor = System.Drawing.Color.White
        Me.tbMessageLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbMessageLog.ForeColor = System.Drawing.Color.Blue
        Me.tbMessageLog.Location = New System.Drawing.Point(8, 8)
        Me.tbMessageLog.Multiline = True
        Me.tbMessageLog.Name = "tbMessageLog"
        Me.tbMessageLog.ReadOnly = True
        Me.tbMessageLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbMessageLog.Size = New System.Drawing.Size(1000, 80)
        Me.tbMessageLog.TabIndex = 13
        Me.tbMessageLog.TabStop = False
        Me.tbMessageLog.Text = ""
        '
        'pnLine
        '
        Me.pnLine.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pnLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnLine.Location = New System.Drawing.Point(0, 671)
        Me.pnLine.Name = "pnLine"
        Me.pnLine.Size = New System.Drawing.Size(1016, 1)
        Me.pnLine.TabIndex = 11
        '
        'cmBrowser
        '
        Me.cmBrowser.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmiGenPlan, Me.cmiCaptPlan, Me.cmiExec, Me.cmiConfig, Me.cmiSep1, Me.cmiStop, Me.cmiRename, Me.cmiDelete})
        '
        'cmiGenPlan
        '
        Me.cmiGenPlan.Index = 0
        Me.cmiGenPlan.Text = "Generate Plan"
        '
        'cmiCaptPlan
        '
        Me.cmiCaptPlan.Index = 1
        Me.cmiCaptPlan.Text = "Capture Plan"
        '
        'cmiExec
        '
        Me.cmiExec.Index = 2
        Me.cmiExec.Text = "Execute"
        '
        'cmiConfig
        '
        Me.cmiConfig.Index = 3
        Me.cmiConfig.Text = "Configure..."
        '
        'cmiSep1
        '
        Me.cmiSep1.Index = 4
        Me.cmiSep1.Text = "-"
        '
        'cmiStop
        '
        Me.cmiStop.Index = 5
        Me.cmiStop.Text = "Interrupt"
        '
        'cmiRename
        '
        Me.cmiRename.Index = 6
        Me.cmiRename.Text = "Rename"
        '
        'cmiDelete
        '
        Me.cmiDelete.Index = 7
        Me.cmiDelete.Text = "Delete"
        '
        'pnSeparator2
        '
        Me.pnSeparator2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pnSeparator2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnSeparator2.Location = New System.Drawing.Point(0, 0)
        Me.pnSeparator2.Name = "pnSeparator2"
        Me.pnSeparator2.Size = New System.Drawing.Size(1016, 1)
        Me.pnSeparator2.TabIndex = 4
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miFile, Me.miEdit, Me.miConn, Me.miQuery, Me.miTools, Me.miHelp})
        '
        'miFile
        '
        Me.miFile.Index = 0
        Me.miFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miOpen, Me.miClose, Me.miSave, Me.miSaveAss, Me.MenuItem2, Me.miRecMnu, Me.MenuItem6, Me.miExit})
        Me.miFile.Text = "&File"
        '
        'miOpen
        '
        Me.miOpen.Index = 0
        Me.miOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.miOpen.Text = "&Open"
        '
        'miClose
        '
        Me.miClose.Index = 1
        Me.miClose.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.miClose.Text = "&Close"
        '
        'miSave
        '
        Me.miSave.Index = 2
        Me.miSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.miSave.Text = "&Save"
        '
        'miSaveAss
        '
        Me.miSaveAss.Index = 3
        Me.miSaveAss.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.miSaveAss.Text = "Save &As..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 4
        Me.MenuItem2.Text = "-"
        '
        'miRecMnu
        '
        Me.miRecMnu.Index = 5
        Me.miRecMnu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miRec1, Me.miRec2, Me.miRec3, Me.miRec4})
        Me.miRecMnu.Text = "&Recent Files"
        '
        'miRec1
        '
        Me.miRec1.Enabled = False
        Me.miRec1.Index = 0
        Me.miRec1.Text = "(Empty)"
        '
        'miRec2
        '
        Me.miRec2.Index = 1
        Me.miRec2.Text = "&2"
        Me.miRec2.Visible = False
        '
        'miRec3
        '
        Me.miRec3.Index = 2
        Me.miRec3.Text = "&3"
        Me.miRec3.Visible = False
        '
        'miRec4
        '
        Me.miRec4.Index = 3
        Me.miRec4.Text = "&4"
        Me.miRec4.Visible = False
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 6
        Me.MenuItem6.Text = "-"
        '
        'miExit
        '
        Me.miExit.Index = 7
        Me.miExit.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.miExit.Text = "&Exit"
        '
        'miEdit
        '
        Me.miEdit.Index = 1
        Me.miEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miCut, Me.miCopy, Me.miPaste})
        Me.miEdit.Text = "&Edit"
        '
        'miCut
        '
        Me.miCut.Index = 0
        Me.miCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.miCut.Text = "Cut"
        '
        'miCopy
        '
        Me.miCopy.Index = 1
        Me.miCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.miCopy.Text = "Copy"
        '
        'miPaste
        '
        Me.miPaste.Index = 2
        Me.miPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.miPaste.Text = "Paste"
        '
        'miConn
        '
        Me.miConn.Index = 2
        Me.miConn.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miManageConn, Me.miReconn})
        Me.miConn.Text = "&Connections"
        '
        'miManageConn
        '
        Me.miManageConn.Index = 0
        Me.miManageConn.Text = "&Manage Connections..."
        '
        'miReconn
        '
        Me.miReconn.Index = 1
        Me.miReconn.Shortcut = System.Windows.Forms.Shortcut.CtrlF2
        Me.miReconn.Text = "&Connect All"
        '
        'miQuery
        '
        Me.miQuery.Index = 3
        Me.miQuery.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miGenPlan, Me.miCaptPlan, Me.miExec, Me.miSetParam, Me.miStoreVersion})
        Me.miQuery.Text = "&Query"
        '
        'miGenPlan
        '
        Me.miGenPlan.Index = 0
        Me.miGenPlan.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.miGenPlan.Text = "Generate &Plan"
        '
        'miCaptPlan
        '
        Me.miCaptPlan.Index = 1
        Me.miCaptPlan.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.miCaptPlan.Text = "C&apture Plan"
        '
        'miExec
        '
        Me.miExec.Index = 2
        Me.miExec.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.miExec.Text = "&Execute"
        '
        'miSetParam
        '
        Me.miSetParam.Index = 3
        Me.miSetParam.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.miSetParam.Text = "&Configure..."
        '
        'miStoreVersion
        '
        Me.miStoreVersion.Index = 4
        Me.miStoreVersion.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.miStoreVersion.Text = "Sto&re Version"
        '
        'miTools
        '
        Me.miTools.Index = 4
        Me.miTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miTA, Me.miPrefs})
        Me.miTools.Text = "Tools"
        '
        'miTA
        '
        Me.miTA.Index = 0
        Me.miTA.Text = "&Tuning Advisor..."
        '
        'miPrefs
        '
        Me.miPrefs.Index = 1
        Me.miPrefs.Text = "&Preferences..."
        '
        'miHelp
        '
        Me.miHelp.Index = 5
        Me.miHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miManual, Me.miLicense})
        Me.miHelp.Text = "&Help"
        '
        'miManual
        '
        Me.miManual.Index = 0
        Me.miManual.Text = "&User Manual..."
        '
        'miLicense
        '
        Me.miLicense.Index = 1
        Me.miLicense.Text = "&About / License Info..."
        '
        'dlgSave
        '
        Me.dlgSave.DefaultExt = "sfa"
        Me.dlgSave.Filter = "Select Fast! Analysis Files (*.sfa)|*.sfa|All Files (*.*)|*.*"
        Me.dlgSave.Title = "Save Analysis To"
        '
        'dlgOpen
        '
        Me.dlgOpen.DefaultExt = "sfa"
        Me.dlgOpen.Filter = "Select Fast! Analysis Files (*.sfa)|*.sfa|All Files (*.*)|*.*"
        Me.dlgOpen.Title = "Open Analysis"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1016, 673)
        Me.Controls.Add(Me.pnControl)
        Me.Controls.Add(Me.pnSeparator2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GarsaNix Select Fast!"
        Me.pnControl.ResumeLayout(False)
        Me.pnPlan.ResumeLayout(False)
        Me.pnPtb.ResumeLayout(False)
        Me.pnQuery.ResumeLayout(False)
        Me.pnTxtQuery.ResumeLayout(False)
        Me.pnExStats.ResumeLayout(False)
        Me.pnStats.ResumeLayout(False)
        Me.pnTree.ResumeLayout(False)
        Me.pnMsg.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
