Partial Class ManConn
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents tbUser As System.Windows.Forms.TextBox
    Friend WithEvents tbPass As System.Windows.Forms.TextBox
    Friend WithEvents tbDB As System.Windows.Forms.TextBox
    Friend WithEvents pnCC As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ManConn))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.tbUser = New System.Windows.Forms.TextBox
        Me.tbPass = New System.Windows.Forms.TextBox
        Me.tbDB = New System.Windows.Forms.TextBox
        Me.btClose = New System.Windows.Forms.Button
        Me.btAdd = New System.Windows.Forms.Button
        Me.pnCC = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(456, 56)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "In this window you will manage the Oracle database connections you will use in yo" & _
            "ur analysis. You can have multiple connections for the same analysis. All comman" & _
            "ds that need a database connection will operate in the connection you mark as ac" & _
            "tive. However, you can change the active connection at any moment during your an" & _
            "alysis."
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(16, 248)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Username:"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(136, 248)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Password:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(256, 248)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Connect String:"
        '
        'tbUser
        '
        Me.tbUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbUser.Location = New System.Drawing.Point(16, 264)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(112, 20)
        Me.tbUser.TabIndex = 1
        Me.tbUser.Text = ""
        '
        'tbPass
        '
        Me.tbPass.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbPass.Location = New System.Drawing.Point(136, 264)
        Me.tbPass.Name = "tbPass"
        Me.tbPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPass.Size = New System.Drawing.Size(112, 20)
        Me.tbPass.TabIndex = 2
        Me.tbPass.Text = ""
        '
        'tbDB
        '
        Me.tbDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbDB.Location = New System.Drawing.Point(256, 264)
        Me.tbDB.Name = "tbDB"
        Me.tbDB.Size = New System.Drawing.Size(112, 20)
        Me.tbDB.TabIndex = 3
        Me.tbDB.Text = ""
        '
        'btClose
        '
        Me.btClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(196, 304)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(104, 24)
        Me.btClose.TabIndex = 5
        Me.btClose.Text = "Close"
        '
        'btAdd
        '
        Me.btAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btAdd.Location = New System.Drawing.Point(384, 256)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(88, 24)
        Me.btAdd.TabIndex = 4
        Me.btAdd.Text = "Add to List"
        '
        'pnCC
        '
        Me.pnCC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnCC.AutoScroll = True
        Me.pnCC.Location = New System.Drawing.Point(0, 80)
        Me.pnCC.Name = "pnCC"
        Me.pnCC.Size = New System.Drawing.Size(488, 152)
        Me.pnCC.TabIndex = 13
        '
        'ManConn
        '
        Me.AcceptButton = Me.btAdd
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btClose
        Me.ClientSize = New System.Drawing.Size(488, 342)
        Me.Controls.Add(Me.pnCC)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.tbDB)
        Me.Controls.Add(Me.tbPass)
        Me.Controls.Add(Me.tbUser)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(496, 360)
        Me.Name = "ManConn"
        Me.ShowInTaskbar = False
        Me.Text = "Manage Connections"
        Me.ResumeLayout(False)

    End Sub
End Class
