' A user control that edits one bind variable: it shows the variable's name, offers a fixed list
' of Oracle types in a combo box and holds the value in a text box. Every change to the combo or
' the text is written straight into the BindVar object that SetVarData received. SetVarData must
' run before the control loads, because Load reads varData to preselect the type. ValidateValue
' checks the text against the chosen type before the caller uses it.
Option Strict On
Imports System.Drawing
Imports System.Windows.Forms

Public Class BVControl
    Inherits System.Windows.Forms.UserControl

    Private varData As BindVar

    Private Sub BVControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Load Combo Box with entries
        cbType.Items.Add(ProOraType.P_VARCHAR)
        cbType.Items.Add(ProOraType.P_NUMBER)
        cbType.Items.Add(ProOraType.P_DATE)
        cbType.Items.Add(ProOraType.P_CHAR)
        cbType.Items.Add(ProOraType.P_TIMESTAMP)
        cbType.Items.Add(ProOraType.P_NVARCHAR)
        cbType.Items.Add(ProOraType.P_NCHAR)
        cbType.Items.Add(ProOraType.P_ROWID)
        ' Select the current type
        cbType.SelectedItem = varData.biType
    End Sub

    Private Sub BVControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Draw lines between controls
        Dim g As Graphics
        g = e.Graphics
        ' Vertical separators at x 102 and 238 split the row, and a rule at y 24 spans the full
        ' control width.
        g.DrawLine(Pens.Black, 102, 0, 102, 24)
        g.DrawLine(Pens.Black, 238, 0, 238, 24)
        g.DrawLine(Pens.Black, 0, 24, Me.Width, 24)
    End Sub

    Public Sub SetVarData(ByRef b As BindVar)
        ' varData is assigned before the text box is filled, because setting tbValue.Text raises
        ' TextChanged, which writes to varData.
        varData = b
        Me.lbName.Text = b.biName
        Me.tbValue.Text = b.biValue
    End Sub

    Private Sub cbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbType.SelectedIndexChanged
        ' Save the changed combo value
        varData.biType = CType(cbType.SelectedItem, ProOraType)
    End Sub

    Private Sub tbValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbValue.TextChanged
        ' Save the changed value
        varData.biValue = tbValue.Text
    End Sub

    Public Function ValidateValue() As Boolean
        ' Validate based on current type
        If varData.biType Is ProOraType.P_DATE Then
            If Not GlobItems.OraParseDate(tbValue.Text, Nothing, True) Then
                MessageBox.Show("Value cannot be converted to a date. Dates must be in the format YYYY-MM-DD-HH24:MI:SS or YYYY-MM-DD (for pure dates).", "Validation Error")
                Return False
            End If
        ElseIf varData.biType Is ProOraType.P_TIMESTAMP Then
            If Not GlobItems.OraParseTimestamp(tbValue.Text, Nothing, True) Then
                MessageBox.Show("Value cannot be converted to a timestamp. Timestamps must be in the format YYYY-MM-DD-HH24:MI:SS.FF3 or YYYY-MM-DD (for pure dates).", "Validation Error")
                Return False
            End If
        ElseIf varData.biType Is ProOraType.P_NUMBER Then
            If Not GlobItems.OraParseNumber(tbValue.Text, Nothing, True) Then
                MessageBox.Show("Value cannot be converted to a number.", "Validation Error")
                Return False
            End If
        End If
        ' Default true
        Return True
    End Function

End Class

Public Class BindVar
    Public biName As String
    Public biOrder As Integer
    Public biType As ProOraType
    Public biValue As String
    Public biPosition As Integer

    ''' <summary>
    ''' New variables start as VARCHAR with an empty value.
    ''' </summary>
    Public Sub New(ByVal piName As String, ByVal piOrder As Integer, ByVal piPosition As Integer)
        biName = piName
        biOrder = piOrder
        biPosition = piPosition
        biType = ProOraType.P_VARCHAR
        biValue = ""
    End Sub
End Class
