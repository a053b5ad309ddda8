''' <summary>
''' Loads a rich-text user manual when the form opens, from the folder in the shared path, which
''' must be set first.
''' </summary>
Public Class UsrManFm
    Inherits System.Windows.Forms.Form

    Public Shared ManFilePath As String

    Private Sub UsrManFm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.rtb1.LoadFile(ManFilePath & "\\UserMan.rtf", RichTextBoxStreamType.RichText)
        Catch ex As Exception
            ' Any load failure, such as a missing file, shows only its message.
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
End Class
