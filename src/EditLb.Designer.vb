Partial Class EditLb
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbNewLabel As System.Windows.Forms.TextBox
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents pn1 As System.Windows.Forms.Panel
    Friend WithEvents btCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbNewLabel = New System.Windows.Forms.TextBox
        Me.pn1 = New System.Windows.Forms.Panel
        Me.btCancel = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.pn1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Enter New Label:"
        '
        'tbNewLabel
        '
        Me.tbNewLabel.Location = New System.Drawing.Point(8, 24)
        Me.tbNewLabel.Name = "tbNewLabel"
        Me.tbNewLabel.Size = New System.Drawing.Size(304, 20)
        Me.tbNewLabel.TabIndex = 1
        Me.tbNewLabel.Text = ""
        '
        'pn1
        '
        Me.pn1.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(255, Byte), CType(223, Byte))
        Me.pn1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pn1.Controls.Add(Me.btCancel)
        Me.pn1.Controls.Add(Me.btOK)
        Me.pn1.Controls.Add(Me.Label1)
        Me.pn1.Controls.Add(Me.tbNewLabel)
        Me.pn1.Location = New System.Drawing.Point(0, 0)
        Me.pn1.Name = "pn1"
        Me.pn1.Size = New System.Drawing.Size(320, 72)
        Me.pn1.TabIndex = 2
        '
        'btCancel
        '
        Me.btCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancel.Location = New System.Drawing.Point(256, 48)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(56, 16)
        Me.btCancel.TabIndex = 3
        Me.btCancel.Text = "Cancel"
        '
        'btOK
        '
        Me.btOK.BackColor = System.Drawing.SystemColors.Control
        Me.btOK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.Location = New System.Drawing.Point(216, 48)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(32, 16)
        Me.btOK.TabIndex = 2
        Me.btOK.Text = "OK"
        '
        'EditLb
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(320, 72)
        Me.ControlBox = False
        Me.Controls.Add(Me.pn1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditLb"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Garsanix Select Fast!"
        Me.pn1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
