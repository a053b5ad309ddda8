''' <summary>
''' Shows a modal dialog at the mouse pointer, prefilled with the given text, and returns the edited
''' text if OK is pressed or the original text otherwise.
''' </summary>
Public Class EditLb

    Private Shared textInput As String

    Public Shared Function ShowEditLb(ByVal initVal As String) As String
        Dim editForm As New EditLb()

        editForm.Location = Control.MousePosition

        editForm.tbNewLabel.Text = initVal

        ' Seeding the shared result with the initial value means Cancel or closing the window
        ' returns it unchanged.
        textInput = initVal

        editForm.tbNewLabel.SelectAll()

        editForm.ShowDialog()
        editForm.Dispose()

        Return textInput

    End Function

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' Only OK overwrites the shared result with the edited text.
        textInput = Me.tbNewLabel.Text
        Me.Close()
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

End Class
