''' <summary>
''' Modal dialog for editing a parameter set: bind variable values, a list of named parameters, a
''' maximum record count and a timeout. ShowUp fills the form from the chosen set and lists the
''' existing sets, shows it, and after OK writes the edited values back into the chosen set. It then
''' swaps in an existing set if one has the same hash. The status field carries the outcome from the
''' button handlers to ShowUp. Clicking an existing set copies its values into the edit controls.
''' The parameter list is edited through the name box, the value box and one Add/Change button.
''' </summary>
Public Class PrmForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Only btGo sets this True, and only after every check passes; closing the form any other way
    ''' leaves it False, so ShowUp treats that as a cancel.
    ''' </summary>
    Private status As Boolean
    ''' <summary>
    ''' Checks each field in order; the first failure switches to its tab, focuses the field and
    ''' throws SfaStopException. The exception is caught at the end, so the dialog stays open.
    ''' </summary>
    Private Sub btGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGo.Click
        Dim bvc As BVControl
        Try
            ' Every child of pnVars is cast to BVControl, so the panel must hold nothing else.
            For Each bvc In pnVars.Controls
                If Not bvc.ValidateValue Then
                    tbcParams.SelectedIndex = 0
                    bvc.tbValue.Focus()
                    Throw (New SfaStopException)
                End If
            Next
            ' An empty maximum record count is allowed and later stored as -1, but the timeout is
            ' always checked, even when empty.
            If tbMaxRecCount.Text <> "" Then
                If Not ValidateCInt(tbMaxRecCount.Text) Then
                    tbcParams.SelectedIndex = 2
                    tbMaxRecCount.Focus()
                    Throw (New SfaStopException)
                End If
            End If
            If Not ValidateCInt(tbTimeout.Text) Then
                tbcParams.SelectedIndex = 2
                tbTimeout.Focus()
                Throw (New SfaStopException)
            End If
            status = True
            Close()
        Catch stpE As SfaStopException
        End Try
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        status = False
        Close()
    End Sub
    '#######################################################################
    Public Shared Function ShowUp(ByVal sets As ArrayList, ByRef chosenSet As ParamSet, ByRef isNew As Boolean) As Boolean
        ' chosenSet is ByRef: it serves as the template for the controls, and on OK it may be
        ' replaced by a matching existing set.
        Dim frmParamSets As New PrmForm()
        Dim s As ParamSet
        Dim bv As BindVar
        Dim bvc As BVControl
        Dim ip As IPar
        Dim ycounter As Integer

        For Each s In sets
            frmParamSets.lvSelBar.Items.Add(s.GetListViewItem())
        Next

        ' Each variable control sits 25 pixels below the previous one, so the third starts at y =
        ' 50.
        ycounter = 0
        For Each bv In chosenSet.GetVarData
            bvc = New BVControl
            bvc.SetVarData(bv)
            bvc.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            bvc.Location = New Point(0, ycounter)
            bvc.Width = frmParamSets.pnVars.Width - 1
            frmParamSets.pnVars.Controls.Add(bvc)
            ycounter += 25
        Next

        frmParamSets.lvIPars.Items.AddRange(ParamSet.BasicParameters)
        frmParamSets.tbTimeout.Text = CStr(Pref_qTimeout)
        frmParamSets.ShowDialog()

        ' The chosen set is updated before the hash comparison, so the search for an existing set
        ' uses the edited values.
        If frmParamSets.status Then
            isNew = True
            For Each ip In frmParamSets.lvIPars.Items
                chosenSet.AddIParData(ip)
            Next
            chosenSet.ciTimeout = CInt(frmParamSets.tbTimeout.Text)
            If frmParamSets.tbMaxRecCount.Text = "" Then
                chosenSet.ciMaxRecCount = -1
            Else
                chosenSet.ciMaxRecCount = CInt(frmParamSets.tbMaxRecCount.Text)
            End If
            For Each s In sets
                ' Sets are treated as equal when their hashes give the same string; the first
                ' match wins.
                If s.getHashParamSet.ToString = chosenSet.getHashParamSet.ToString Then
                    isNew = False
                    chosenSet = s
                    Exit For
                End If
            Next
            ' Values are read before Dispose because a form shown with ShowDialog is not disposed
            ' when it closes.
            frmParamSets.Dispose()
            Return True
        Else
            frmParamSets.Dispose()
            Return False
        End If
    End Function
    Private Sub lvSelBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelBar.MouseDown
        Dim l As LVBVS
        ' Hit-testing an empty area of the list returns Nothing, which is ignored.
        l = CType(lvSelBar.GetItemAt(e.X, e.Y), LVBVS)
        If Not l Is Nothing Then
            CopyParametrizationIntoTemplate(l)
        End If
    End Sub
    ''' <summary>
    ''' Copies a stored set into the form's controls.
    ''' </summary>
    Private Sub CopyParametrizationIntoTemplate(ByVal l As LVBVS)
        Dim be As DictionaryEntry
        Dim bv As BindVar
        Dim bvc As BVControl
        Dim ip As IPar
        Dim ipie As IDictionaryEnumerator
        Dim ec As IEnumerator
        Dim vc As IEnumerator

        ' Variables and panel controls are paired by position. Using And rather than AndAlso
        ' advances both enumerators on every pass, and the loop stops at the shorter sequence.
        ec = l.ciVarData.GetEnumerator
        vc = pnVars.Controls.GetEnumerator
        While ec.MoveNext And vc.MoveNext
            bv = CType(ec.Current, BindVar)
            bvc = CType(vc.Current, BVControl)
            bvc.lbName.Text = bv.biName
            bvc.cbType.SelectedItem = bv.biType
            bvc.tbValue.Text = bv.biValue
        End While

        ' The parameter list is rebuilt from the dictionary values, adding the items returned by
        ' IParClone.
        lvIPars.Items.Clear()
        ipie = l.ciIParData.GetEnumerator
        While ipie.MoveNext
            be = CType(ipie.Current, DictionaryEntry)
            ip = CType(be.Value, IPar)
            lvIPars.Items.Add(ip.IParClone)
        End While

        cbIParam.Text = ""
        ' -1 is the "no limit" value that ShowUp writes for an empty box, so it is shown as empty
        ' again.
        If l.ciMaxRecCount = -1 Then
            tbMaxRecCount.Text = ""
        Else
            tbMaxRecCount.Text = CStr(l.ciMaxRecCount)
        End If
        tbTimeout.Text = CStr(l.ciTimeout)
    End Sub
    Private Sub PrmForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim delta As Integer
        ' A zero width is skipped; it happens, for example, when the form is minimized.
        If pnArea.Width = 0 Then Return
        ' If pnArea is narrower than the splitter's MinExtra, pnSelect shrinks by the shortfall.
        ' For example, a width of 150 with MinExtra 200 gives a delta of -50.
        delta = pnArea.Width - splVer.MinExtra
        If delta < 0 Then
            pnSelect.Width += delta
        End If
        LayoutIParsColumns()
    End Sub

    Private Sub btAddIPar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddIPar.Click
        ' Names are kept lowercase and values uppercase, matching the case forced by the two
        ' TextChanged handlers.
        Dim ipar As String = cbIParam.Text.ToLower
        Dim svl As String = tbIParValue.Text.ToUpper
        Dim ai As IPar
        Dim ae As Boolean
        If ipar = "" Or svl = "" Then
            MessageBox.Show("Both name and value must be set.", "Invalid Data")
            Return
        End If
        ae = False
        ' An existing parameter with the same name has its value overwritten instead of being
        ' added twice.
        For Each ai In lvIPars.Items
            If ai.IParName = ipar Then
                ai.IParValue = svl
                ae = True
                Exit For
            End If
        Next
        If Not ae Then
            ai = New IPar
            ai.IParName = ipar
            ai.IParValue = svl
            lvIPars.Items.Add(ai)
            ' Once the name is in the list, the button changes to Change.
            SetBtAdd(False)
        End If
    End Sub
    Private Sub LayoutIParsColumns()
        'sets width of iPars listview columns 
        'should be called after lvIPars.Width change
        Dim wnm As Integer
        Dim wvl As Integer
        Dim wvb As Integer

        wvb = lvIPars.Width
        ' The name column gets 60% of the width and the value column the rest minus 4, with
        ' minimums of 200 and 100. For example, a width of 500 gives 300 and 196; a width of 300
        ' gives 180 (raised to 200) and 116.
        wnm = (wvb * 6) \ 10
        wvl = wvb - wnm - 4
        If wnm < 200 Then
            wnm = 200
        End If
        If wvl < 100 Then
            wvl = 100
        End If
        chdName.Width = wnm
        chdValue.Width = wvl
    End Sub
    Private Sub SetBtAdd(ByVal bAdd As Boolean)
        If bAdd Then
            ' Text is assigned only when it differs.
            If btAddIPar.Text <> "Add" Then
                btAddIPar.Text = "Add"
            End If
        Else
            If btAddIPar.Text <> "Change" Then
                btAddIPar.Text = "Change"
            End If
        End If
    End Sub
    Private Sub PrmForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LayoutIParsColumns()
        cbIParam.Items.AddRange(IPar.KNOWN_PARAMETERS)
        SetBtAdd(True)
    End Sub

    Private Sub splVer_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splVer.SplitterMoved
        LayoutIParsColumns()
    End Sub

    Private Sub tbcParams_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbcParams.SelectedIndexChanged
        If tbcParams.SelectedIndex = 1 Then
            LayoutIParsColumns()
        End If
    End Sub

    Private Sub cbIParam_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIParam.TextChanged
        ' Assigning Text raises this event again, but the second pass finds the text already
        ' lowercase. The caret and selection are restored so typing is not disturbed.
        Dim ln As String = cbIParam.Text.ToLower
        If ln <> cbIParam.Text Then
            Dim ss As Integer = cbIParam.SelectionStart
            Dim sl As Integer = cbIParam.SelectionLength
            cbIParam.Text = ln
            cbIParam.SelectionStart = ss
            cbIParam.SelectionLength = sl
        End If
        ' While the user types, a parameter with the same name is selected and scrolled into view,
        ' and the button shows Change. When the text was set from code, as in ItemActivate, the
        ' button shows Change.
        If cbIParam.Focused Then
            Dim ai As IPar
            'here we will try to set focus on parameter in lviPars which name
            'has been typed in cbIpars editbox. 
            'If we find such parameter, we change label of button to CHANGE.
            For Each ai In lvIPars.Items
                If ai.IParName = ln Then
                    ai.Selected = True
                    lvIPars.EnsureVisible(ai.Index)
                    SetBtAdd(False)
                    Return
                End If
            Next
            SetBtAdd(True)
        Else
            SetBtAdd(False)
        End If
    End Sub
    ''' <summary>
    ''' Loads the first selected parameter into the edit boxes.
    ''' </summary>
    Private Sub ItemActivate()
        Dim avi As IPar
        If lvIPars.SelectedIndices.Count > 0 Then
            avi = CType(lvIPars.SelectedItems(0), IPar)
            ' Skipped while cbIParam has focus, so the selection made by cbIParam_TextChanged does
            ' not overwrite what the user is typing.
            If Not cbIParam.Focused Then
                cbIParam.Text = avi.IParName
                tbIParValue.Text = avi.IParValue
            End If
            SetBtAdd(False)
        End If
    End Sub
    Private Sub lvIPars_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvIPars.Click
        ItemActivate()
    End Sub

    Private Sub lvIPars_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvIPars.SelectedIndexChanged
        ItemActivate()
    End Sub

    Private Sub tbIParValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbIParValue.TextChanged
        Dim lm As String = tbIParValue.Text.ToUpper
        If lm <> tbIParValue.Text Then
            Dim ss As Integer = tbIParValue.SelectionStart
            Dim sl As Integer = tbIParValue.SelectionLength
            tbIParValue.Text = lm
            tbIParValue.SelectionStart = ss
            tbIParValue.SelectionLength = sl
        End If
    End Sub

    Private Sub lvIPars_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvIPars.KeyDown
        ' Only a plain Delete removes a parameter; any modifier key cancels it.
        If e.KeyCode = Keys.Delete And Not e.Alt And Not e.Control And Not e.Shift Then
            DeleteSelectedPar()
        End If
    End Sub
    Private Sub DeleteSelectedPar()
        Dim ip As Integer
        Dim ln As Integer
        Dim cn As Integer
        If lvIPars.SelectedIndices.Count > 0 Then
            ' The next item is selected before removal, or the previous one when the last is
            ' deleted. For example, with 3 items, deleting index 2 gives ln = 3, which becomes 1.
            ' Indices are computed before RemoveAt shifts them.
            ip = lvIPars.SelectedIndices(0)
            ln = ip + 1
            cn = lvIPars.Items.Count
            If ln >= cn Then
                ln = cn - 2
            End If
            If cn > 1 Then
                lvIPars.Items(ln).Selected = True
            Else
                ' A single remaining item leaves nothing to select, so the button goes back to
                ' Add.
                SetBtAdd(True)
            End If
            lvIPars.Items.RemoveAt(ip)
        End If
    End Sub

End Class
