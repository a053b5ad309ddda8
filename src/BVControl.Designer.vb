Partial Class BVControl
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents cbType As System.Windows.Forms.ComboBox
    Friend WithEvents tbValue As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbName = New System.Windows.Forms.Label
        Me.cbType = New System.Windows.Forms.ComboBox
        Me.tbValue = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lbName
        '
        Me.lbName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbName.Location = New System.Drawing.Point(0, 0)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(102, 24)
        Me.lbName.TabIndex = 0
        Me.lbName.Text = ":v"
        Me.lbName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbType
        '
        Me.cbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbType.Location = New System.Drawing.Point(105, 2)
        Me.cbType.Name = "cbType"
        Me.cbType.Size = New System.Drawing.Size(133, 21)
        Me.cbType.TabIndex = 1
        '
        'tbValue
        '
        Me.tbValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbValue.Location = New System.Drawing.Point(241, 2)
        Me.tbValue.Name = "tbValue"
        Me.tbValue.Size = New System.Drawing.Size(237, 20)
        Me.tbValue.TabIndex = 2
        Me.tbValue.Text = ""
        '
        'BVControl
        '
        Me.Controls.Add(Me.tbValue)
        Me.Controls.Add(Me.cbType)
        Me.Controls.Add(Me.lbName)
        Me.Name = "BVControl"
        Me.Size = New System.Drawing.Size(480, 25)
        Me.ResumeLayout(False)

    End Sub

End Class
