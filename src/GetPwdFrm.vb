''' <summary>
''' Asks the password of an account that has none, such as one read from a file saved without
''' passwords.
''' </summary>
Public Class GetPwdFrm
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbPass As New TextBox
    Friend WithEvents btOK As New Button
    Friend WithEvents btCancel As New Button

    Public Sub New()
        MyBase.New()
        Dim lbPass As New Label
        lbPass.SetBounds(8, 12, 280, 16)
        lbPass.Name = "lbPass"
        tbPass.SetBounds(8, 32, 280, 20)
        tbPass.PasswordChar = "*"c
        btOK.SetBounds(132, 64, 75, 23)
        btOK.Text = "OK"
        btOK.DialogResult = DialogResult.OK
        btCancel.SetBounds(213, 64, 75, 23)
        btCancel.Text = "Cancel"
        btCancel.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange(New Control() {lbPass, tbPass, btOK, btCancel})
        Me.AcceptButton = btOK
        Me.CancelButton = btCancel
        Me.ClientSize = New Size(296, 96)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Password"
    End Sub

    ''' <summary>
    ''' OK stores the typed password in the account and returns True; Cancel returns False.
    ''' </summary>
    Public Shared Function GetPassword(ByVal ci As ConnInfo) As Boolean
        Dim frm As New GetPwdFrm
        frm.Controls("lbPass").Text = "Password for " & ci.ToString & ":"
        Dim ok As Boolean = frm.ShowDialog() = DialogResult.OK
        If ok Then ci.ciPassword = frm.tbPass.Text
        frm.Dispose()
        Return ok
    End Function
End Class
