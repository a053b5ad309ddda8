''' <summary>
''' Records the load time and starts a timer whose ticks enable OK once enough time has passed;
''' clicking OK stops the timer and closes the form.
''' </summary>
Public Class TrialSplash
    Inherits System.Windows.Forms.Form


    Private loadTime As Date

    Private Sub TrialSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loadTime = Now
        Me.tmrVigia.Start()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Me.tmrVigia.Stop()
        Me.Close()
    End Sub

    Private Sub tmrVigia_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrVigia.Tick
        Dim aux As Date = Now
        Dim diff As Long

        diff = aux.Ticks - loadTime.Ticks

        ' Date ticks are 100 ns each, so 40,000,000 ticks means OK is enabled 4 seconds after
        ' load.
        If diff > 40000000 Then
            Me.btOK.Enabled = True
        End If

    End Sub
End Class
