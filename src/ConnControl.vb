' A user control that shows one connection's username, password, database and its active and
' connected state, and lets the user connect or disconnect, mark it active or remove it.
' setConnInfoRef binds the control to a ConnInfo and fills the labels. The three link handlers
' then act on that same stored reference and update the labels in place. Activation and removal
' are reported to the owner through the NotifyActivation and RemoveMe events, so the owner can
' update other controls or drop this one.
Imports System.Data.OracleClient

Public Class ConnControl
    Inherits System.Windows.Forms.UserControl

#Region " Codice generato da Progettazione Windows Form "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Set only by setConnInfoRef, and every link handler dereferences it, so that call must come
    ''' before any click.
    ''' </summary>
    Private connRef As ConnInfo

    Private Sub ConnControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics
        g.DrawLine(Pens.Black, 0, 0, Width, 0)
        g.DrawLine(Pens.Black, 0, 63, Width, 63)
    End Sub

    ''' <summary>
    ''' The password label shows "(no info)" for an empty password, otherwise the password itself
    ''' when Pref_ShowPass is set, else "(hidden)". The mark-active link is visible only while the
    ''' connection is not active.
    ''' </summary>
    Public Sub setConnInfoRef(ByVal cr As ConnInfo)
        connRef = cr

        lbUser.Text = cr.ciUsername
        If cr.ciPassword = "" Then
            lbPass.Text = "(no info)"
        Else
            If Pref_ShowPass Then
                lbPass.Text = cr.ciPassword
            Else
                lbPass.Text = "(hidden)"
            End If
        End If
        lbString.Text = cr.ciDatabase

        If cr.isActive() Then
            lbActive.Text = "Yes"
            btMarkActive.Visible = False
        Else
            lbActive.Text = "No"
            btMarkActive.Visible = True
        End If

        If cr.IsConnected Then
            lbConnected.Text = "Yes"
            btConn.Text = "Disconnect"
        Else
            lbConnected.Text = "No"
            btConn.Text = "Connect"
        End If
    End Sub

    Private Sub btConn_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btConn.LinkClicked
        Cursor = Cursors.WaitCursor
        If connRef.IsConnected Then
            Try
                connRef.closeConnection()
                lbConnected.Text = "No"
                btConn.Text = "Connect"
            Catch ex As SfaStopException
            End Try
        Else
            If connRef.openConnection() Then
                lbConnected.Text = "Yes"
                btConn.Text = "Disconnect"

                ' Only the "(no info)" placeholder is replaced, and ciPassword is read again after
                ' the open, so a password label that was already filled stays as it is.
                If lbPass.Text = "(no info)" Then
                    If Pref_ShowPass Then
                        lbPass.Text = connRef.ciPassword
                    Else
                        lbPass.Text = "(hidden)"
                    End If
                End If
            End If
        End If
        Cursor = Cursors.Arrow
    End Sub

    Private Sub btMarkActive_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btMarkActive.LinkClicked
        ' Read before setActive so the event can carry both the old and the new active connection.
        ' If no connection was active before, no event is raised.
        Dim prevActiveCI As ConnInfo = ConnInfo.getActive()

        connRef.setActive()
        lbActive.Text = "Yes"
        btMarkActive.Visible = False

        If prevActiveCI IsNot Nothing Then
            RaiseEvent NotifyActivation(prevActiveCI, connRef)
        End If
    End Sub

    Private Sub btRemove_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btRemove.LinkClicked
        ' A connection whose ToString text was used for results of the current analysis cannot be
        ' removed.
        If MainForm.theMainForm.SearchConnInfoUse(connRef.ToString) Then
            MessageBox.Show("Cannot remove this connection because it was used to produce result for this analysis.", "Error")
        Else
            Dim s As String = "Do you really want to "
            If connRef.IsConnected() Then s &= "disconnect and "
            s &= "remove the connection to " & connRef.ciUsername & "@" & connRef.ciDatabase & "?"
            If MessageBox.Show(s, "Confirmation", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Try
                    If connRef.IsConnected() Then connRef.closeConnection()
                    ' The list key is rebuilt as username@database, the same form shown in the
                    ' confirmation text.
                    ConnInfo.ListOfConnInfo.Remove(connRef.ciUsername & "@" & connRef.ciDatabase)
                    ' Raised only after the close and the list removal succeed. An
                    ' SfaStopException skips it, so the control stays.
                    RaiseEvent RemoveMe(Me)
                Catch ex As SfaStopException
                End Try
            End If
        End If
    End Sub

    Public Delegate Sub NotifyActivationEventHandler(ByVal prevAct As ConnInfo, ByVal nowAct As ConnInfo)
    Public Event NotifyActivation As NotifyActivationEventHandler

    Public Delegate Sub RemoveMeEventHandler(ByVal crtr As ConnControl)
    Public Event RemoveMe As RemoveMeEventHandler

End Class
