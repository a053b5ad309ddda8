Option Strict On
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TAForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents tmrTimer As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbQueries As System.Windows.Forms.ComboBox
    Friend WithEvents tbROQry As System.Windows.Forms.TextBox
    Friend WithEvents btAction As System.Windows.Forms.Button
    Friend WithEvents rtbAdvReport As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbTskName As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbTskOwner As System.Windows.Forms.Label
    Friend WithEvents lbTrgUser As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lbStarted As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lbElapsed As System.Windows.Forms.Label
    Friend WithEvents lbTskId As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TAForm))
        Me.btAction = New System.Windows.Forms.Button
        Me.tmrTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbQueries = New System.Windows.Forms.ComboBox
        Me.tbROQry = New System.Windows.Forms.TextBox
        Me.rtbAdvReport = New System.Windows.Forms.RichTextBox
        Me.btClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lbTskName = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lbTskOwner = New System.Windows.Forms.Label
        Me.lbTrgUser = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lbStarted = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lbElapsed = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lbTskId = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btAction
        '
        Me.btAction.Location = New System.Drawing.Point(16, 224)
        Me.btAction.Name = "btAction"
        Me.btAction.Size = New System.Drawing.Size(136, 24)
        Me.btAction.TabIndex = 1
        Me.btAction.Text = "Start Tuning Task"
        '
        'tmrTimer
        '
        Me.tmrTimer.Interval = 500
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 21)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Select Query to Tune:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbQueries
        '
        Me.cbQueries.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbQueries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbQueries.Location = New System.Drawing.Point(136, 80)
        Me.cbQueries.Name = "cbQueries"
        Me.cbQueries.Size = New System.Drawing.Size(576, 21)
        Me.cbQueries.TabIndex = 7
        '
        'tbROQry
        '
        Me.tbROQry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbROQry.BackColor = System.Drawing.Color.White
        Me.tbROQry.Location = New System.Drawing.Point(16, 112)
        Me.tbROQry.Multiline = True
        Me.tbROQry.Name = "tbROQry"
        Me.tbROQry.ReadOnly = True
        Me.tbROQry.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbROQry.Size = New System.Drawing.Size(696, 104)
        Me.tbROQry.TabIndex = 8
        Me.tbROQry.TabStop = False
        Me.tbROQry.Text = ""
        '
        'rtbAdvReport
        '
        Me.rtbAdvReport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbAdvReport.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbAdvReport.Location = New System.Drawing.Point(16, 280)
        Me.rtbAdvReport.Name = "rtbAdvReport"
        Me.rtbAdvReport.ReadOnly = True
        Me.rtbAdvReport.Size = New System.Drawing.Size(696, 136)
        Me.rtbAdvReport.TabIndex = 9
        Me.rtbAdvReport.Text = ""
        '
        'btClose
        '
        Me.btClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btClose.Location = New System.Drawing.Point(312, 432)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(104, 24)
        Me.btClose.TabIndex = 10
        Me.btClose.Text = "Close"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 264)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(696, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Advisor Report"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(16, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(696, 48)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "In this window you can run Oracle Tuning Advisor tasks. This advisor is a feature" & _
        " of the Oracle Database that provides advice on how you can improve performance " & _
        "of your queries. This feature is available only in Oracle 10g or later, and you " & _
        "must have some user with ADVISOR privilege."
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(168, 224)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Task Name:"
        '
        'lbTskName
        '
        Me.lbTskName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTskName.Location = New System.Drawing.Point(240, 224)
        Me.lbTskName.Name = "lbTskName"
        Me.lbTskName.Size = New System.Drawing.Size(136, 16)
        Me.lbTskName.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(392, 224)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Task Owner:"
        '
        'lbTskOwner
        '
        Me.lbTskOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTskOwner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTskOwner.Location = New System.Drawing.Point(464, 224)
        Me.lbTskOwner.Name = "lbTskOwner"
        Me.lbTskOwner.Size = New System.Drawing.Size(136, 16)
        Me.lbTskOwner.TabIndex = 20
        '
        'lbTrgUser
        '
        Me.lbTrgUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbTrgUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTrgUser.Location = New System.Drawing.Point(464, 240)
        Me.lbTrgUser.Name = "lbTrgUser"
        Me.lbTrgUser.Size = New System.Drawing.Size(136, 16)
        Me.lbTrgUser.TabIndex = 22
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(392, 240)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Target User:"
        '
        'lbStarted
        '
        Me.lbStarted.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbStarted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStarted.Location = New System.Drawing.Point(656, 224)
        Me.lbStarted.Name = "lbStarted"
        Me.lbStarted.Size = New System.Drawing.Size(56, 16)
        Me.lbStarted.TabIndex = 24
        Me.lbStarted.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Location = New System.Drawing.Point(608, 224)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Started:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbElapsed
        '
        Me.lbElapsed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbElapsed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbElapsed.Location = New System.Drawing.Point(656, 240)
        Me.lbElapsed.Name = "lbElapsed"
        Me.lbElapsed.Size = New System.Drawing.Size(56, 16)
        Me.lbElapsed.TabIndex = 26
        Me.lbElapsed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(608, 240)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 16)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "Elapsed:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbTskId
        '
        Me.lbTskId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTskId.Location = New System.Drawing.Point(240, 240)
        Me.lbTskId.Name = "lbTskId"
        Me.lbTskId.Size = New System.Drawing.Size(136, 16)
        Me.lbTskId.TabIndex = 28
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(168, 240)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 16)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Task Id:"
        '
        'TAForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(728, 470)
        Me.Controls.Add(Me.lbTskId)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lbElapsed)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lbStarted)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lbTrgUser)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lbTskOwner)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lbTskName)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.rtbAdvReport)
        Me.Controls.Add(Me.tbROQry)
        Me.Controls.Add(Me.cbQueries)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btAction)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(736, 504)
        Me.Name = "TAForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tuning Advisor"
        Me.ResumeLayout(False)

    End Sub

End Class
