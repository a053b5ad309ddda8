Partial Class PrmForm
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

    Friend WithEvents pnSelect As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents splVer As System.Windows.Forms.Splitter
    Friend WithEvents btGo As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents pnVars As System.Windows.Forms.Panel
    Friend WithEvents lbMMM As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lvSelBar As System.Windows.Forms.ListView
    Friend WithEvents ListImages As System.Windows.Forms.ImageList
    Friend WithEvents tbcParams As System.Windows.Forms.TabControl
    Friend WithEvents tbpBind As System.Windows.Forms.TabPage
    Friend WithEvents tbpPars As System.Windows.Forms.TabPage
    Friend WithEvents pnArea As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lvIPars As System.Windows.Forms.ListView
    Friend WithEvents tbIParValue As System.Windows.Forms.TextBox
    Friend WithEvents cbIParam As System.Windows.Forms.ComboBox
    Friend WithEvents btAddIPar As System.Windows.Forms.Button
    Friend WithEvents chdName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chdValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents tbpLimits As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbMaxRecCount As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PrmForm))
        Me.pnSelect = New System.Windows.Forms.Panel()
        Me.lvSelBar = New System.Windows.Forms.ListView()
        Me.ListImages = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.splVer = New System.Windows.Forms.Splitter()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbMMM = New System.Windows.Forms.Label()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btGo = New System.Windows.Forms.Button()
        Me.pnVars = New System.Windows.Forms.Panel()
        Me.tbcParams = New System.Windows.Forms.TabControl()
        Me.tbpBind = New System.Windows.Forms.TabPage()
        Me.tbpPars = New System.Windows.Forms.TabPage()
        Me.btAddIPar = New System.Windows.Forms.Button()
        Me.tbIParValue = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbIParam = New System.Windows.Forms.ComboBox()
        Me.lvIPars = New System.Windows.Forms.ListView()
        Me.chdName = New System.Windows.Forms.ColumnHeader()
        Me.chdValue = New System.Windows.Forms.ColumnHeader()
        Me.pnArea = New System.Windows.Forms.Panel()
        Me.tbpLimits = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbTimeout = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbMaxRecCount = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pnSelect.SuspendLayout()
        Me.tbcParams.SuspendLayout()
        Me.tbpBind.SuspendLayout()
        Me.tbpPars.SuspendLayout()
        Me.pnArea.SuspendLayout()
        Me.tbpLimits.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnSelect
        '
        Me.pnSelect.Controls.Add(Me.lvSelBar)
        Me.pnSelect.Controls.Add(Me.Label1)
        Me.pnSelect.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnSelect.Location = New System.Drawing.Point(0, 0)
        Me.pnSelect.Name = "pnSelect"
        Me.pnSelect.Size = New System.Drawing.Size(168, 406)
        Me.pnSelect.TabIndex = 0
        '
        'lvSelBar
        '
        Me.lvSelBar.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvSelBar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvSelBar.LabelWrap = False
        Me.lvSelBar.Location = New System.Drawing.Point(8, 24)
        Me.lvSelBar.MultiSelect = False
        Me.lvSelBar.Name = "lvSelBar"
        Me.lvSelBar.Size = New System.Drawing.Size(152, 376)
        Me.lvSelBar.SmallImageList = Me.ListImages
        Me.lvSelBar.TabIndex = 2
        Me.lvSelBar.View = System.Windows.Forms.View.SmallIcon
        '
        'ListImages
        '
        Me.ListImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.ListImages.ImageStream = CType(resources.GetObject("ListImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Existing Parametrizations:"
        '
        'splVer
        '
        Me.splVer.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.splVer.Location = New System.Drawing.Point(168, 0)
        Me.splVer.MinExtra = 550
        Me.splVer.MinSize = 168
        Me.splVer.Name = "splVer"
        Me.splVer.Size = New System.Drawing.Size(4, 406)
        Me.splVer.TabIndex = 1
        Me.splVer.TabStop = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(255, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(249, 24)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Value"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(119, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(137, 24)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Type"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Variable"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbMMM
        '
        Me.lbMMM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbMMM.Location = New System.Drawing.Point(16, 16)
        Me.lbMMM.Name = "lbMMM"
        Me.lbMMM.Size = New System.Drawing.Size(528, 56)
        Me.lbMMM.TabIndex = 3
        Me.lbMMM.Text = "Here you can set bind variables and session parameters to execute your query. If " & _
        "you have already created parametrization sets for this query, you can select one" & _
        " of them in the left browser and reuse it. You can also use it as a base for a n" & _
        "ew one, just select it and modify what you wish."
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(368, 368)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(80, 24)
        Me.btCancel.TabIndex = 1
        Me.btCancel.Text = "Cancel"
        '
        'btGo
        '
        Me.btGo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btGo.Location = New System.Drawing.Point(464, 368)
        Me.btGo.Name = "btGo"
        Me.btGo.Size = New System.Drawing.Size(80, 24)
        Me.btGo.TabIndex = 0
        Me.btGo.Text = "OK"
        '
        'pnVars
        '
        Me.pnVars.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnVars.AutoScroll = True
        Me.pnVars.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnVars.Location = New System.Drawing.Point(16, 39)
        Me.pnVars.Name = "pnVars"
        Me.pnVars.Size = New System.Drawing.Size(488, 176)
        Me.pnVars.TabIndex = 2
        '
        'tbcParams
        '
        Me.tbcParams.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcParams.Controls.Add(Me.tbpBind)
        Me.tbcParams.Controls.Add(Me.tbpPars)
        Me.tbcParams.Controls.Add(Me.tbpLimits)
        Me.tbcParams.Location = New System.Drawing.Point(16, 88)
        Me.tbcParams.Name = "tbcParams"
        Me.tbcParams.SelectedIndex = 0
        Me.tbcParams.Size = New System.Drawing.Size(528, 264)
        Me.tbcParams.TabIndex = 3
        '
        'tbpBind
        '
        Me.tbpBind.Controls.Add(Me.pnVars)
        Me.tbpBind.Controls.Add(Me.Label2)
        Me.tbpBind.Controls.Add(Me.Label3)
        Me.tbpBind.Controls.Add(Me.Label4)
        Me.tbpBind.Location = New System.Drawing.Point(4, 22)
        Me.tbpBind.Name = "tbpBind"
        Me.tbpBind.Size = New System.Drawing.Size(520, 238)
        Me.tbpBind.TabIndex = 0
        Me.tbpBind.Text = "Bind Variables"
        '
        'tbpPars
        '
        Me.tbpPars.Controls.Add(Me.btAddIPar)
        Me.tbpPars.Controls.Add(Me.tbIParValue)
        Me.tbpPars.Controls.Add(Me.Label6)
        Me.tbpPars.Controls.Add(Me.Label5)
        Me.tbpPars.Controls.Add(Me.cbIParam)
        Me.tbpPars.Controls.Add(Me.lvIPars)
        Me.tbpPars.Location = New System.Drawing.Point(4, 22)
        Me.tbpPars.Name = "tbpPars"
        Me.tbpPars.Size = New System.Drawing.Size(520, 238)
        Me.tbpPars.TabIndex = 1
        Me.tbpPars.Text = "Parameters"
        '
        'btAddIPar
        '
        Me.btAddIPar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btAddIPar.Location = New System.Drawing.Point(440, 32)
        Me.btAddIPar.Name = "btAddIPar"
        Me.btAddIPar.Size = New System.Drawing.Size(64, 20)
        Me.btAddIPar.TabIndex = 5
        Me.btAddIPar.Text = "Change"
        '
        'tbIParValue
        '
        Me.tbIParValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbIParValue.Location = New System.Drawing.Point(272, 32)
        Me.tbIParValue.Name = "tbIParValue"
        Me.tbIParValue.Size = New System.Drawing.Size(160, 20)
        Me.tbIParValue.TabIndex = 4
        Me.tbIParValue.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(272, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Value:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Add/Change Parameter:"
        '
        'cbIParam
        '
        Me.cbIParam.Location = New System.Drawing.Point(16, 32)
        Me.cbIParam.Name = "cbIParam"
        Me.cbIParam.Size = New System.Drawing.Size(248, 21)
        Me.cbIParam.Sorted = True
        Me.cbIParam.TabIndex = 1
        '
        'lvIPars
        '
        Me.lvIPars.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvIPars.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvIPars.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chdName, Me.chdValue})
        Me.lvIPars.FullRowSelect = True
        Me.lvIPars.GridLines = True
        Me.lvIPars.HideSelection = False
        Me.lvIPars.LabelWrap = False
        Me.lvIPars.Location = New System.Drawing.Point(16, 64)
        Me.lvIPars.MultiSelect = False
        Me.lvIPars.Name = "lvIPars"
        Me.lvIPars.Size = New System.Drawing.Size(488, 160)
        Me.lvIPars.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvIPars.TabIndex = 0
        Me.lvIPars.View = System.Windows.Forms.View.Details
        '
        'chdName
        '
        Me.chdName.Text = "Name"
        Me.chdName.Width = 200
        '
        'chdValue
        '
        Me.chdValue.Text = "Value"
        Me.chdValue.Width = 100
        '
        'pnArea
        '
        Me.pnArea.Controls.Add(Me.lbMMM)
        Me.pnArea.Controls.Add(Me.tbcParams)
        Me.pnArea.Controls.Add(Me.btCancel)
        Me.pnArea.Controls.Add(Me.btGo)
        Me.pnArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnArea.Location = New System.Drawing.Point(172, 0)
        Me.pnArea.Name = "pnArea"
        Me.pnArea.Size = New System.Drawing.Size(556, 406)
        Me.pnArea.TabIndex = 4
        '
        'tbpLimits
        '
        Me.tbpLimits.Controls.Add(Me.Label9)
        Me.tbpLimits.Controls.Add(Me.tbMaxRecCount)
        Me.tbpLimits.Controls.Add(Me.Label10)
        Me.tbpLimits.Controls.Add(Me.Label8)
        Me.tbpLimits.Controls.Add(Me.tbTimeout)
        Me.tbpLimits.Controls.Add(Me.Label7)
        Me.tbpLimits.Location = New System.Drawing.Point(4, 22)
        Me.tbpLimits.Name = "tbpLimits"
        Me.tbpLimits.Size = New System.Drawing.Size(520, 238)
        Me.tbpLimits.TabIndex = 2
        Me.tbpLimits.Text = "Limits"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(104, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 20)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Timeout:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbTimeout
        '
        Me.tbTimeout.Location = New System.Drawing.Point(160, 56)
        Me.tbTimeout.Name = "tbTimeout"
        Me.tbTimeout.Size = New System.Drawing.Size(72, 20)
        Me.tbTimeout.TabIndex = 1
        Me.tbTimeout.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(248, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(240, 32)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "(executions will be automatically interrupted after specified number of seconds)" & _
        ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(248, 128)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(240, 32)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "(executions will be automatically interrupted after specified number of records i" & _
        "s retrieved)"
        '
        'tbMaxRecCount
        '
        Me.tbMaxRecCount.Location = New System.Drawing.Point(160, 128)
        Me.tbMaxRecCount.Name = "tbMaxRecCount"
        Me.tbMaxRecCount.Size = New System.Drawing.Size(72, 20)
        Me.tbMaxRecCount.TabIndex = 4
        Me.tbMaxRecCount.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(24, 128)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(136, 20)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Maximum Record Count:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PrmForm
        '
        Me.AcceptButton = Me.btGo
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(728, 406)
        Me.Controls.Add(Me.pnArea)
        Me.Controls.Add(Me.splVer)
        Me.Controls.Add(Me.pnSelect)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(736, 440)
        Me.Name = "PrmForm"
        Me.ShowInTaskbar = False
        Me.Text = "Edit Bind Variables and Parameters"
        Me.pnSelect.ResumeLayout(False)
        Me.tbcParams.ResumeLayout(False)
        Me.tbpBind.ResumeLayout(False)
        Me.tbpPars.ResumeLayout(False)
        Me.pnArea.ResumeLayout(False)
        Me.tbpLimits.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
