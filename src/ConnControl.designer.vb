Partial Class ConnControl
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l overload del metodo dispose per pulire l elenco dei componenti.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbUser As System.Windows.Forms.Label
    Friend WithEvents lbString As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbConnected As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btMarkActive As System.Windows.Forms.LinkLabel
    Friend WithEvents lbActive As System.Windows.Forms.Label
    Friend WithEvents btRemove As System.Windows.Forms.LinkLabel
    Friend WithEvents btConn As System.Windows.Forms.LinkLabel
    Friend WithEvents lbPass As System.Windows.Forms.Label

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lbUser = New System.Windows.Forms.Label
        Me.lbPass = New System.Windows.Forms.Label
        Me.lbString = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lbConnected = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btMarkActive = New System.Windows.Forms.LinkLabel
        Me.lbActive = New System.Windows.Forms.Label
        Me.btRemove = New System.Windows.Forms.LinkLabel
        Me.btConn = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Username:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Password:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Connect String:"
        '
        'lbUser
        '
        Me.lbUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUser.Location = New System.Drawing.Point(88, 8)
        Me.lbUser.Name = "lbUser"
        Me.lbUser.Size = New System.Drawing.Size(176, 16)
        Me.lbUser.TabIndex = 3
        Me.lbUser.Text = "x"
        '
        'lbPass
        '
        Me.lbPass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPass.Location = New System.Drawing.Point(88, 24)
        Me.lbPass.Name = "lbPass"
        Me.lbPass.Size = New System.Drawing.Size(176, 16)
        Me.lbPass.TabIndex = 4
        Me.lbPass.Text = "x"
        '
        'lbString
        '
        Me.lbString.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbString.Location = New System.Drawing.Point(88, 40)
        Me.lbString.Name = "lbString"
        Me.lbString.Size = New System.Drawing.Size(176, 16)
        Me.lbString.TabIndex = 5
        Me.lbString.Text = "x"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(272, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Connected:"
        '
        'lbConnected
        '
        Me.lbConnected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbConnected.Location = New System.Drawing.Point(336, 24)
        Me.lbConnected.Name = "lbConnected"
        Me.lbConnected.Size = New System.Drawing.Size(48, 16)
        Me.lbConnected.TabIndex = 7
        Me.lbConnected.Text = "Yes"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(272, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Active:"
        '
        'btMarkActive
        '
        Me.btMarkActive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btMarkActive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btMarkActive.Location = New System.Drawing.Point(384, 24)
        Me.btMarkActive.Name = "btMarkActive"
        Me.btMarkActive.Size = New System.Drawing.Size(80, 16)
        Me.btMarkActive.TabIndex = 11
        Me.btMarkActive.TabStop = True
        Me.btMarkActive.Text = "Mark Active"
        Me.btMarkActive.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbActive
        '
        Me.lbActive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbActive.Location = New System.Drawing.Point(336, 40)
        Me.lbActive.Name = "lbActive"
        Me.lbActive.Size = New System.Drawing.Size(48, 16)
        Me.lbActive.TabIndex = 10
        Me.lbActive.Text = "Yes"
        '
        'btRemove
        '
        Me.btRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRemove.Location = New System.Drawing.Point(384, 40)
        Me.btRemove.Name = "btRemove"
        Me.btRemove.Size = New System.Drawing.Size(80, 16)
        Me.btRemove.TabIndex = 12
        Me.btRemove.TabStop = True
        Me.btRemove.Text = "Remove"
        Me.btRemove.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btConn
        '
        Me.btConn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btConn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConn.Location = New System.Drawing.Point(384, 8)
        Me.btConn.Name = "btConn"
        Me.btConn.Size = New System.Drawing.Size(80, 16)
        Me.btConn.TabIndex = 14
        Me.btConn.TabStop = True
        Me.btConn.Text = "Connect"
        Me.btConn.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ConnControl
        '
        Me.Controls.Add(Me.btConn)
        Me.Controls.Add(Me.btRemove)
        Me.Controls.Add(Me.btMarkActive)
        Me.Controls.Add(Me.lbActive)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbConnected)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbString)
        Me.Controls.Add(Me.lbPass)
        Me.Controls.Add(Me.lbUser)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ConnControl"
        Me.Size = New System.Drawing.Size(472, 64)
        Me.ResumeLayout(False)

    End Sub

End Class
