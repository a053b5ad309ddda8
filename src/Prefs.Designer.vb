Partial Public Class Prefs
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbTimeout As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Prefs))
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbTimeout = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbPConn = New System.Windows.Forms.CheckBox
        Me.cbPTime = New System.Windows.Forms.CheckBox
        Me.cbPDate = New System.Windows.Forms.CheckBox
        Me.cbPCost = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cbEConn = New System.Windows.Forms.CheckBox
        Me.cbRows = New System.Windows.Forms.CheckBox
        Me.cbSlr = New System.Windows.Forms.CheckBox
        Me.cbETime = New System.Windows.Forms.CheckBox
        Me.cbEDate = New System.Windows.Forms.CheckBox
        Me.cbElapsed = New System.Windows.Forms.CheckBox
        Me.btOK = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.xbShowPass = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.rbSavePass3 = New System.Windows.Forms.RadioButton
        Me.rbSavePass2 = New System.Windows.Forms.RadioButton
        Me.rbSavePass1 = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Default Timeout for Executions (in seconds):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbTimeout
        '
        Me.tbTimeout.Location = New System.Drawing.Point(248, 16)
        Me.tbTimeout.Name = "tbTimeout"
        Me.tbTimeout.Size = New System.Drawing.Size(64, 20)
        Me.tbTimeout.TabIndex = 1
        Me.tbTimeout.Text = ""
        Me.tbTimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbPConn)
        Me.GroupBox1.Controls.Add(Me.cbPTime)
        Me.GroupBox1.Controls.Add(Me.cbPDate)
        Me.GroupBox1.Controls.Add(Me.cbPCost)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 176)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 88)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Browser Label for Plans Include:"
        '
        'cbPConn
        '
        Me.cbPConn.Location = New System.Drawing.Point(24, 48)
        Me.cbPConn.Name = "cbPConn"
        Me.cbPConn.Size = New System.Drawing.Size(120, 24)
        Me.cbPConn.TabIndex = 3
        Me.cbPConn.Text = "Parsing Schema"
        '
        'cbPTime
        '
        Me.cbPTime.Location = New System.Drawing.Point(152, 48)
        Me.cbPTime.Name = "cbPTime"
        Me.cbPTime.Size = New System.Drawing.Size(160, 24)
        Me.cbPTime.TabIndex = 2
        Me.cbPTime.Text = "Time Generated/Captured"
        '
        'cbPDate
        '
        Me.cbPDate.Location = New System.Drawing.Point(152, 24)
        Me.cbPDate.Name = "cbPDate"
        Me.cbPDate.Size = New System.Drawing.Size(160, 24)
        Me.cbPDate.TabIndex = 1
        Me.cbPDate.Text = "Date Generated/Captured"
        '
        'cbPCost
        '
        Me.cbPCost.Location = New System.Drawing.Point(24, 24)
        Me.cbPCost.Name = "cbPCost"
        Me.cbPCost.Size = New System.Drawing.Size(120, 24)
        Me.cbPCost.TabIndex = 0
        Me.cbPCost.Text = "Cost"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbEConn)
        Me.GroupBox2.Controls.Add(Me.cbRows)
        Me.GroupBox2.Controls.Add(Me.cbSlr)
        Me.GroupBox2.Controls.Add(Me.cbETime)
        Me.GroupBox2.Controls.Add(Me.cbEDate)
        Me.GroupBox2.Controls.Add(Me.cbElapsed)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 48)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 112)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Browser Label for Executions Include:"
        '
        'cbEConn
        '
        Me.cbEConn.Location = New System.Drawing.Point(192, 24)
        Me.cbEConn.Name = "cbEConn"
        Me.cbEConn.Size = New System.Drawing.Size(120, 24)
        Me.cbEConn.TabIndex = 5
        Me.cbEConn.Text = "Connection Info"
        '
        'cbRows
        '
        Me.cbRows.Location = New System.Drawing.Point(24, 72)
        Me.cbRows.Name = "cbRows"
        Me.cbRows.Size = New System.Drawing.Size(160, 24)
        Me.cbRows.TabIndex = 4
        Me.cbRows.Text = "Nr. of Rows Returned"
        '
        'cbSlr
        '
        Me.cbSlr.Location = New System.Drawing.Point(24, 48)
        Me.cbSlr.Name = "cbSlr"
        Me.cbSlr.Size = New System.Drawing.Size(160, 24)
        Me.cbSlr.TabIndex = 3
        Me.cbSlr.Text = "Session Logical Reads"
        '
        'cbETime
        '
        Me.cbETime.Location = New System.Drawing.Point(192, 72)
        Me.cbETime.Name = "cbETime"
        Me.cbETime.Size = New System.Drawing.Size(120, 24)
        Me.cbETime.TabIndex = 2
        Me.cbETime.Text = "Time of Execution"
        '
        'cbEDate
        '
        Me.cbEDate.Location = New System.Drawing.Point(192, 48)
        Me.cbEDate.Name = "cbEDate"
        Me.cbEDate.Size = New System.Drawing.Size(120, 24)
        Me.cbEDate.TabIndex = 1
        Me.cbEDate.Text = "Date of Execution"
        '
        'cbElapsed
        '
        Me.cbElapsed.Location = New System.Drawing.Point(24, 24)
        Me.cbElapsed.Name = "cbElapsed"
        Me.cbElapsed.Size = New System.Drawing.Size(160, 24)
        Me.cbElapsed.TabIndex = 0
        Me.cbElapsed.Text = "Client Elapsed Time"
        '
        'btOK
        '
        Me.btOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btOK.Location = New System.Drawing.Point(352, 280)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(88, 24)
        Me.btOK.TabIndex = 5
        Me.btOK.Text = "OK"
        '
        'btCancel
        '
        Me.btCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(456, 280)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(88, 24)
        Me.btCancel.TabIndex = 6
        Me.btCancel.Text = "Cancel"
        '
        'xbShowPass
        '
        Me.xbShowPass.Location = New System.Drawing.Point(48, 96)
        Me.xbShowPass.Name = "xbShowPass"
        Me.xbShowPass.Size = New System.Drawing.Size(136, 32)
        Me.xbShowPass.TabIndex = 7
        Me.xbShowPass.Text = "Show Passwords in Connections Window"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbSavePass3)
        Me.GroupBox3.Controls.Add(Me.rbSavePass2)
        Me.GroupBox3.Controls.Add(Me.rbSavePass1)
        Me.GroupBox3.Controls.Add(Me.xbShowPass)
        Me.GroupBox3.Location = New System.Drawing.Point(344, 48)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(192, 144)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Passwords in Analysis Files"
        '
        'rbSavePass3
        '
        Me.rbSavePass3.Location = New System.Drawing.Point(16, 72)
        Me.rbSavePass3.Name = "rbSavePass3"
        Me.rbSavePass3.Size = New System.Drawing.Size(120, 16)
        Me.rbSavePass3.TabIndex = 10
        Me.rbSavePass3.Text = "Never Include"
        '
        'rbSavePass2
        '
        Me.rbSavePass2.Location = New System.Drawing.Point(16, 48)
        Me.rbSavePass2.Name = "rbSavePass2"
        Me.rbSavePass2.Size = New System.Drawing.Size(120, 16)
        Me.rbSavePass2.TabIndex = 9
        Me.rbSavePass2.Text = "Ask Before Saving"
        '
        'rbSavePass1
        '
        Me.rbSavePass1.Location = New System.Drawing.Point(16, 24)
        Me.rbSavePass1.Name = "rbSavePass1"
        Me.rbSavePass1.Size = New System.Drawing.Size(120, 16)
        Me.rbSavePass1.TabIndex = 8
        Me.rbSavePass1.Text = "Always Include"
        '
        'Prefs
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(558, 316)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.tbTimeout)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Prefs"
        Me.ShowInTaskbar = False
        Me.Text = "Preferences"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPCost As System.Windows.Forms.CheckBox
    Friend WithEvents cbPDate As System.Windows.Forms.CheckBox
    Friend WithEvents cbPTime As System.Windows.Forms.CheckBox
    Friend WithEvents cbETime As System.Windows.Forms.CheckBox
    Friend WithEvents cbEDate As System.Windows.Forms.CheckBox
    Friend WithEvents cbElapsed As System.Windows.Forms.CheckBox
    Friend WithEvents cbSlr As System.Windows.Forms.CheckBox
    Friend WithEvents cbPConn As System.Windows.Forms.CheckBox
    Friend WithEvents cbRows As System.Windows.Forms.CheckBox
    Friend WithEvents cbEConn As System.Windows.Forms.CheckBox
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents xbShowPass As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSavePass3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbSavePass2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbSavePass1 As System.Windows.Forms.RadioButton
End Class
