''' <summary>
''' Dialog for entering and removing a license key. On load and after each action, FornStatus checks
''' the key and switches the form between the trial view and the licensed view. Installing a key
''' stores it through RegFnc.saveLicense and in the License module. Uninstalling clears both places
''' and returns the form to the trial view.
''' </summary>
Public Class LicForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Starts far in the past so the first click is never delayed.
    ''' </summary>
    Private LastExecInstall As Date = #1/1/1973 1:01:01 AM#
    Private Sub btInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btInstall.Click
        Cursor = Cursors.WaitCursor
        Dim DateN As Date = Now
        ' 10,000,000 ticks is one second, so a click within a second of the previous one waits a
        ' second before the key is checked.
        If DateN.Subtract(LastExecInstall).Ticks < 10000000 Then
            System.Threading.Thread.Sleep(1000)
        End If
        LastExecInstall = DateN
        ' Validates the key and updates the form in the same call.
        Dim ok As Boolean = FornStatus(tbLicKey.Text)
        If Not ok Then
            MessageBox.Show("The license you typed is not valid for this product. Please check the license and try again." & ControlChars.CrLf & _
                    "(Note that Garsanix license key system is case-sensitive).", "Error")
            tbLicKey.Text = ""
        Else
            ' The key is saved first, then installed in memory. SetLicense checks the key again
            ' before accepting it.
            RegFnc.saveLicense(tbLicKey.Text)
            License.SetLicense(tbLicKey.Text)
            MessageBox.Show("Congratulations! You have successfully registered your copy of Select Fast!" & ControlChars.Cr & _
                    "This is now a Licensed Version with all features enabled without limitations." & ControlChars.Cr & _
                    "Garsanix thanks you very much for your purchase.", "Congratulations", MessageBoxButtons.OK)
        End If
        Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' SfaTcl fills the cached number and name as a side effect, so GetLC and GetLN in the licensed
    ''' branch report the key just checked.
    ''' </summary>
    Private Function FornStatus(ByVal l As String) As Boolean
        Dim p As String
        Dim ok As Boolean = SfaTcl(l)
        If ok Then
            lbBanner1.Visible = False
            btInstall.Visible = False
            btUninstall.Visible = True
            tbLicKey.Visible = False
            lbLicKey.Visible = False
            lbInfo.Text = "This is a licensed version of Select Fast!" & ControlChars.CrLf & ControlChars.CrLf & _
                    "License Number: #" & License.GetLC()
            p = License.GetLN()
            ' A non-empty name marks a named license.
            If p <> "" Then
                lbInfo.Text = lbInfo.Text & " (special named license)" & ControlChars.CrLf
                lbInfo.Text = lbInfo.Text & "Licensed to: " & p
            End If
        Else
            lbInfo.Text = "This is the trial version of Select Fast! To convert it into a licensed version, copy and paste your license key in the box below."
            lbBanner1.Visible = True
            btInstall.Visible = True
            btUninstall.Visible = False
            tbLicKey.Visible = True
            lbLicKey.Visible = True
        End If
        Return ok
    End Function
    Private Sub LicForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbVersion.Text = "Version: 1.0"
        ' An empty installed key fails the length check, so the form opens in the trial view.
        tbLicKey.Text = License.GetInstalledLicense()
        FornStatus(tbLicKey.Text)
    End Sub
    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub
    Private Sub btUninstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUninstall.Click
        License.UnsetLicense()
        ' Passing an empty string forces the trial view before the saved key is cleared.
        FornStatus("")
        RegFnc.saveLicense("")
    End Sub

    Private Sub lbBannerLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbBannerLink.LinkClicked
        Dim sProc As New Process
        Dim sProcStart As New ProcessStartInfo()
        With sProcStart
            ' Opens the banner's web address through the shell's Open verb.
            .Verb = "Open"
            .FileName = "www.garsanix.example"
        End With
        sProc.StartInfo = sProcStart
        sProc.Start()
    End Sub
End Class
