Partial Class LicForm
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbLicKey As System.Windows.Forms.TextBox
    Friend WithEvents btInstall As System.Windows.Forms.Button
    Friend WithEvents btUninstall As System.Windows.Forms.Button
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents lbBanner1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbInfo As System.Windows.Forms.Label
    Friend WithEvents lbLicKey As System.Windows.Forms.Label
    Friend WithEvents lbBannerLink As System.Windows.Forms.LinkLabel
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(LicForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbVersion = New System.Windows.Forms.Label()
        Me.lbBanner1 = New System.Windows.Forms.Label()
        Me.lbLicKey = New System.Windows.Forms.Label()
        Me.tbLicKey = New System.Windows.Forms.TextBox()
        Me.lbInfo = New System.Windows.Forms.Label()
        Me.btInstall = New System.Windows.Forms.Button()
        Me.btUninstall = New System.Windows.Forms.Button()
        Me.btClose = New System.Windows.Forms.Button()
        Me.lbBannerLink = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(448, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "GarsaNix Select Fast!"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbVersion
        '
        Me.lbVersion.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVersion.Location = New System.Drawing.Point(16, 48)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(448, 16)
        Me.lbVersion.TabIndex = 1
        Me.lbVersion.Text = "Version: X.X"
        Me.lbVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbBanner1
        '
        Me.lbBanner1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBanner1.Location = New System.Drawing.Point(40, 232)
        Me.lbBanner1.Name = "lbBanner1"
        Me.lbBanner1.Size = New System.Drawing.Size(416, 16)
        Me.lbBanner1.TabIndex = 2
        Me.lbBanner1.Text = "You can buy your license key at our web site. Click the link below."
        '
        'lbLicKey
        '
        Me.lbLicKey.Location = New System.Drawing.Point(32, 144)
        Me.lbLicKey.Name = "lbLicKey"
        Me.lbLicKey.Size = New System.Drawing.Size(200, 16)
        Me.lbLicKey.TabIndex = 3
        Me.lbLicKey.Text = "License Key:"
        '
        'tbLicKey
        '
        Me.tbLicKey.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbLicKey.Location = New System.Drawing.Point(32, 160)
        Me.tbLicKey.MaxLength = 54
        Me.tbLicKey.Name = "tbLicKey"
        Me.tbLicKey.Size = New System.Drawing.Size(408, 20)
        Me.tbLicKey.TabIndex = 4
        Me.tbLicKey.Text = ""
        '
        'lbInfo
        '
        Me.lbInfo.Location = New System.Drawing.Point(32, 80)
        Me.lbInfo.Name = "lbInfo"
        Me.lbInfo.Size = New System.Drawing.Size(416, 56)
        Me.lbInfo.TabIndex = 6
        Me.lbInfo.Text = "nn"
        '
        'btInstall
        '
        Me.btInstall.Location = New System.Drawing.Point(32, 192)
        Me.btInstall.Name = "btInstall"
        Me.btInstall.Size = New System.Drawing.Size(120, 24)
        Me.btInstall.TabIndex = 7
        Me.btInstall.Text = "Install License"
        '
        'btUninstall
        '
        Me.btUninstall.Location = New System.Drawing.Point(176, 192)
        Me.btUninstall.Name = "btUninstall"
        Me.btUninstall.Size = New System.Drawing.Size(120, 24)
        Me.btUninstall.TabIndex = 8
        Me.btUninstall.Text = "Uninstall License"
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(320, 192)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(120, 24)
        Me.btClose.TabIndex = 9
        Me.btClose.Text = "Close"
        '
        'lbBannerLink
        '
        Me.lbBannerLink.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBannerLink.Location = New System.Drawing.Point(344, 256)
        Me.lbBannerLink.Name = "lbBannerLink"
        Me.lbBannerLink.Size = New System.Drawing.Size(128, 16)
        Me.lbBannerLink.TabIndex = 10
        Me.lbBannerLink.TabStop = True
        Me.lbBannerLink.Text = "www.garsanix.example"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 256)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(344, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Copyright 2006 by Garsanix Software - all rights reserved"
        '
        'LicForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(474, 280)
        Me.Controls.Add(Me.lbBannerLink)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.btUninstall)
        Me.Controls.Add(Me.btInstall)
        Me.Controls.Add(Me.lbInfo)
        Me.Controls.Add(Me.tbLicKey)
        Me.Controls.Add(Me.lbLicKey)
        Me.Controls.Add(Me.lbBanner1)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LicForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Window"
        Me.ResumeLayout(False)

    End Sub

End Class
