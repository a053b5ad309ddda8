''' <summary>
''' A dialog that manages the shared connection list ConnInfo.ListOfConnInfo. On load it builds one
''' ConnControl row per stored entry. The add button validates the text boxes, then either appends a
''' new ConnInfo with a matching row or offers to update the password of an existing one. Each row
''' raises NotifyActivation and RemoveMe, which this form handles by resetting the previously active
''' row's display or dropping the row from the panel. Every change to the list or its rows sets
''' GlobItems.FileSaved to False.
''' </summary>
Public Class ManConn

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim ci As ConnInfo
        Dim ca As Integer
        ' The add is gated by License.checkH: a result of 0 shows the expiry message and stops, a
        ' result of 1 refuses the add once four connections exist, and any other result lets it
        ' proceed.
        ca = License.checkH(Today)
        If ca = 0 Then
            GlobItems.expMessage()
            Exit Sub
        End If

        If ca = 1 Then
            If ConnInfo.ListOfConnInfo.Count >= 4 Then
                MessageBox.Show("The trial version of Select Fast! allows a maximum of 4 connections per analysis file." + Chr(13) + "To remove this limitation, you need to purchase a license. See details in About/License box.", "Limitation", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If

        ' Fields are checked in order (connection string, user, password), so only the first empty
        ' one is reported.
        If tbDB.Text = "" Then
            MessageBox.Show("Please type a connection string.", "Error")
            Exit Sub
        End If

        If tbUser.Text = "" Then
            MessageBox.Show("Please type the username.", "Error")
            Exit Sub
        End If
        If tbPass.Text = "" Then
            MessageBox.Show("Please type the password.", "Error")
            Exit Sub
        End If

        Dim ci2 As New ConnInfo
        ' User and database are trimmed and upper-cased before lookup and keying, so " scott " and
        ' "Scott" both become "SCOTT". The password is stored exactly as typed.
        ci2.ciUsername = tbUser.Text.ToUpper.Trim
        ci2.ciPassword = tbPass.Text
        ci2.ciDatabase = tbDB.Text.ToUpper.Trim

        ' Writes the normalized values back so the boxes show what was stored.
        tbUser.Text = ci2.ciUsername
        tbDB.Text = ci2.ciDatabase

        ' The first connection added to an empty list is made active.
        If ConnInfo.ListOfConnInfo.Count = 0 Then
            ci2.setActive()
        End If

        ' Identity is user plus database only, so a repeat with a different password counts as a
        ' duplicate.
        ci = ConnInfo.findByData(ci2.ciUsername, ci2.ciDatabase)
        If ci Is Nothing Then
            ' The key joins the normalized values, e.g. "SCOTT@ORCL".
            ConnInfo.ListOfConnInfo.Add(ci2.ciUsername + "@" + ci2.ciDatabase, ci2)

            Dim cc As New ConnControl
            cc.setConnInfoRef(ci2)
            cc.Dock = DockStyle.Top
            cc.BringToFront()
            Me.pnCC.Controls.Add(cc)
            AddHandler cc.NotifyActivation, AddressOf ConnActiveChanged
            AddHandler cc.RemoveMe, AddressOf ConnRemoved

            GlobItems.FileSaved = False
        Else
            If MessageBox.Show("This connection already exists in the list. Do you want to update the password?", "Question", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ci.ciPassword = ci2.ciPassword
                Dim cc As ConnControl
                ' The row is found by its label text and used without a Nothing check, so a row
                ' must exist for every listed ConnInfo.
                cc = Me.FindByData(ci2.ciUsername, ci2.ciDatabase)
                If GlobItems.Pref_ShowPass Then
                    cc.lbPass.Text = ci2.ciPassword
                Else
                    cc.lbPass.Text = "(hidden)"
                End If
                GlobItems.FileSaved = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear scan of the panel's rows that compares the user and connection-string labels exactly
    ''' and returns the first match, or Nothing.
    ''' </summary>
    Public Function FindByData(ByVal user As String, ByVal database As String) As ConnControl
        Dim cc As ConnControl
        For Each cc In Me.pnCC.Controls
            If cc.lbUser.Text = user And cc.lbString.Text = database Then
                Return cc
            End If
        Next
        Return Nothing
    End Function

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub ManConn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ci As ConnInfo
        Dim de As DictionaryEntry

        ' Builds one row per dictionary entry; unlike an add, no duplicate check or activation
        ' happens here.
        For Each de In ConnInfo.ListOfConnInfo
            ci = de.Value
            Dim cc As New ConnControl
            cc.setConnInfoRef(ci)
            cc.Dock = DockStyle.Top
            cc.SendToBack()
            Me.pnCC.Controls.Add(cc)
            AddHandler cc.NotifyActivation, AddressOf ConnActiveChanged
            AddHandler cc.RemoveMe, AddressOf ConnRemoved
        Next

    End Sub

    ''' <summary>
    ''' Only the previously active row is reset here, and nowAct is not used. A prevAct with no
    ''' visible row is tolerated.
    ''' </summary>
    Private Sub ConnActiveChanged(ByVal prevAct As ConnInfo, ByVal nowAct As ConnInfo)
        Dim cc As ConnControl = FindByData(prevAct.ciUsername, prevAct.ciDatabase)
        If Not cc Is Nothing Then
            cc.lbActive.Text = "No"
            cc.btMarkActive.Visible = True
        End If

        GlobItems.FileSaved = False
    End Sub

    Private Sub ConnRemoved(ByVal crtr As ConnControl)
        ' Only the panel row is removed here.
        Me.pnCC.Controls.Remove(crtr)
        GlobItems.FileSaved = False
    End Sub

    Private Sub ManConn_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim grfx As Graphics = e.Graphics
        ' Draws two separators: one fixed at y=79 and one 144 pixels above the bottom edge, e.g.
        ' at y=456 for a 600-pixel-high form.
        grfx.DrawLine(Pens.Black, 0, 79, Me.Width, 79)
        Dim hp As Integer = Me.Height - 144
        grfx.DrawLine(Pens.Black, 0, hp, Me.Width, hp)
    End Sub

    Private Sub tbPass_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPass.GotFocus
        ' Selecting all text on focus lets a retyped password replace the old one.
        Me.tbPass.SelectAll()
    End Sub
End Class
