' A preferences dialog that mirrors shared GlobItems settings: Prefs_Load copies each Pref field
' into its control, and btOK_Click copies the controls back, calls RegFnc.savePrefs, then closes.
' The timeout box is checked by GlobItems.ValidateCInt during Validating.
Option Strict Off
Option Explicit On
Partial Public Class Prefs

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' CInt turns text such as "30" into 30; text that cannot convert makes CInt throw here.
        GlobItems.Pref_qTimeout = CInt(tbTimeout.Text)
        ' If no radio button is checked, Pref_SavePass keeps its previous value.
        If rbSavePass1.Checked Then
            GlobItems.Pref_SavePass = 1
        ElseIf rbSavePass2.Checked Then
            GlobItems.Pref_SavePass = 2
        ElseIf rbSavePass3.Checked Then
            GlobItems.Pref_SavePass = 3
        End If
        ' Each check box maps to one Pref field, mirrored in Prefs_Load, so a new option needs a
        ' line in both handlers.
        GlobItems.Pref_ShowPass = xbShowPass.Checked
        GlobItems.Pref_ILPCost = cbPCost.Checked
        GlobItems.Pref_ILPConn = cbPConn.Checked
        GlobItems.Pref_ILPDate = cbPDate.Checked
        GlobItems.Pref_ILPTime = cbPTime.Checked
        GlobItems.Pref_ILEElaps = cbElapsed.Checked
        GlobItems.Pref_ILESLR = cbSlr.Checked
        GlobItems.Pref_ILERows = cbRows.Checked
        GlobItems.Pref_ILEConn = cbEConn.Checked
        GlobItems.Pref_ILEDate = cbEDate.Checked
        GlobItems.Pref_ILETime = cbETime.Checked
        ' The fields are assigned first so savePrefs sees the new values.
        RegFnc.savePrefs()
        Me.Close()
    End Sub

    Private Sub tbTimeout_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbTimeout.Validating
        If Not (GlobItems.ValidateCInt(Me.tbTimeout.Text)) Then
            ' Cancelling keeps focus in the box until its text passes ValidateCInt.
            e.Cancel = True
        End If
    End Sub

    Private Sub Prefs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tbTimeout.Text = CStr(GlobItems.Pref_qTimeout)
        ' A value other than 1, 2 or 3 leaves every radio button in its designer state.
        If GlobItems.Pref_SavePass = 1 Then
            rbSavePass1.Checked = True
        ElseIf GlobItems.Pref_SavePass = 2 Then
            rbSavePass2.Checked = True
        ElseIf GlobItems.Pref_SavePass = 3 Then
            rbSavePass3.Checked = True
        End If
        xbShowPass.Checked = GlobItems.Pref_ShowPass
        cbPCost.Checked = GlobItems.Pref_ILPCost
        cbPConn.Checked = GlobItems.Pref_ILPConn
        cbPDate.Checked = GlobItems.Pref_ILPDate
        cbPTime.Checked = GlobItems.Pref_ILPTime
        cbElapsed.Checked = GlobItems.Pref_ILEElaps
        cbSlr.Checked = GlobItems.Pref_ILESLR
        cbRows.Checked = GlobItems.Pref_ILERows
        cbEConn.Checked = GlobItems.Pref_ILEConn
        cbEDate.Checked = GlobItems.Pref_ILEDate
        cbETime.Checked = GlobItems.Pref_ILETime
    End Sub
End Class
