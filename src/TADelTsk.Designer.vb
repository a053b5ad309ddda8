<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TADelTsk
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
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
    Friend WithEvents btKeep As System.Windows.Forms.Button
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
#End Region

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TADelTsk))
        Me.Label1 = New System.Windows.Forms.Label
        Me.btKeep = New System.Windows.Forms.Button
        Me.btDelete = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 48)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Do you want to delete the tuning tasks you created in this Tuning Advisor session" & _
        "? If you choose Keep, they will remain stored in the database, and you'll have t" & _
        "o manually delete them later."
        '
        'btKeep
        '
        Me.btKeep.Location = New System.Drawing.Point(208, 120)
        Me.btKeep.Name = "btKeep"
        Me.btKeep.Size = New System.Drawing.Size(88, 24)
        Me.btKeep.TabIndex = 2
        Me.btKeep.Text = "Keep"
        '
        'btDelete
        '
        Me.btDelete.Location = New System.Drawing.Point(64, 120)
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Size = New System.Drawing.Size(88, 24)
        Me.btDelete.TabIndex = 1
        Me.btDelete.Text = "Delete"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(336, 48)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Tip: choose Keep only if you plan to do something with the tuning task (for exampl" & _
        "e accepting a SQL profile), otherwise delete them in order to clean up."
        '
        'TADelTsk
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(358, 156)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.btKeep)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TADelTsk"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cleaning Up"
        Me.ResumeLayout(False)

    End Sub

End Class
