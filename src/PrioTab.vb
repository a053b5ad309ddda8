''' <summary>
''' Draws a scrollable two-column list of name and value pairs on a control, or a single centred
''' message in its place. Callers pass a list of PrioTabItem through SetItems, with an optional
''' heading row. Paint measures every entry once, caching the column maxima in maxWidthN and
''' maxWidthV and each item's own first-column width in sdFirstWidth. It then right-aligns the first
''' column and sizes the scroll area from those widths. SetItems, SetFixedMsg and Clear zero the
''' cached widths and invalidate, so the next paint measures again.
''' </summary>
Public MustInherit Class PrioTabItem
    Public sdFirstWidth As Single
    Public MustOverride Property TextValue() As String
    Public MustOverride Property Name() As String

    Public Sub New()
    End Sub
End Class

Public Class PrioTab

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Decides which column comes first and is right-aligned. sdFirstWidth is only measured when
    ''' the widths are zero, so set this before SetItems.
    ''' </summary>
    Public NameFirst As Boolean

    Private _prioTabItems As ArrayList

    Private Sub PrioTab_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If _prioTabItems Is Nothing And fixedMsg Is Nothing Then Exit Sub

        Dim g As Graphics = e.Graphics
        Dim lrow As Integer

        Dim fontV As New Font(System.Drawing.FontFamily.GenericSansSerif, 8, FontStyle.Bold)
        ' A fixed message replaces the whole list and returns before any list drawing.
        If fixedMsg IsNot Nothing Then
            Dim sz As SizeF = g.MeasureString(fixedMsg, fontV)
            g.DrawString(fixedMsg, fontV, Brushes.Black, Me.Width \ 2 - CInt(sz.Width) \ 2, Me.Height \ 2 - CInt(sz.Height) \ 2)
            fontV.Dispose()
            Exit Sub
        End If
        Dim fontN As New Font(System.Drawing.FontFamily.GenericSansSerif, 8)

        ' Zero widths mean the items are new since SetItems or a clear, so every item is measured
        ' once. Values use the bold font.
        If maxWidthN = 0 Or maxWidthV = 0 Then
            For Each sdItem As PrioTabItem In _prioTabItems
                Dim szN As SizeF = g.MeasureString(sdItem.Name, fontN)
                Dim szV As SizeF = g.MeasureString(sdItem.TextValue, fontV)
                If NameFirst Then
                    sdItem.sdFirstWidth = szN.Width
                Else
                    sdItem.sdFirstWidth = szV.Width
                End If
                If szN.Width > maxWidthN Then maxWidthN = CInt(szN.Width)
                If szV.Width > maxWidthV Then maxWidthV = CInt(szV.Width)
            Next
        End If
        lrow = 0
        Dim gOff As Point = Me.AutoScrollPosition

        If Me.topMsg IsNot Nothing Then
            Dim szT As SizeF = g.MeasureString(topMsg, fontV)
            ' The heading scrolls with the content and is skipped once it is more than a row above
            ' the top. It takes row 0, so items start one row lower.
            If gOff.Y > -17 Then g.DrawString(topMsg, fontV, Brushes.Black, Me.Width \ 2 - CInt(szT.Width) \ 2, gOff.Y)
            lrow += 1
        End If

        For Each sdItem As PrioTabItem In _prioTabItems
            Dim ypos As Single = gOff.Y + lrow * 16
            If ypos > -17 Or ypos < Me.Height + 1 Then
                If NameFirst Then
                    ' Subtracting the item's own width from the column maximum right-aligns it.
                    ' With a maximum of 60 and a width of 40 the text starts at x 20, and the
                    ' second column starts at 64.
                    g.DrawString(sdItem.Name, fontN, Brushes.Black, gOff.X + maxWidthN - sdItem.sdFirstWidth, ypos)
                    g.DrawString(sdItem.TextValue, fontV, Brushes.Black, gOff.X + maxWidthN + 4, ypos)
                Else
                    g.DrawString(sdItem.TextValue, fontV, Brushes.Black, gOff.X + maxWidthV - sdItem.sdFirstWidth, ypos)
                    g.DrawString(sdItem.Name, fontN, Brushes.Black, gOff.X + maxWidthV + 4, ypos)
                End If
            End If
            lrow += 1
        Next
        Dim minSz As Size = Me.AutoScrollMinSize
        ' The scroll area is sized from the cached widths plus the 4 pixel gap, and 16 pixels per
        ' row, the heading included, plus 2.
        minSz.Width = maxWidthN + maxWidthV + 4
        minSz.Height = 2 + lrow * 16
        Me.AutoScrollMinSize = minSz
        fontN.Dispose()
        fontV.Dispose()
    End Sub


    Private maxWidthN As Integer = 0
    Private maxWidthV As Integer = 0
    Private lbsN() As Label
    Private lbsV() As Label
    Private fixedMsg As String
    Private topMsg As String

    ''' <summary>
    ''' The list is kept, not copied, so later changes to it show on the next paint. Zeroing the
    ''' widths forces them to be measured again.
    ''' </summary>
    Public Sub SetItems(ByRef items As ArrayList, ByVal tMsg As String)
        fixedMsg = Nothing
        topMsg = tMsg
        _prioTabItems = items
        maxWidthN = 0
        maxWidthV = 0
        Me.Invalidate()
    End Sub

    Private Sub intClear()
        _prioTabItems = Nothing
        maxWidthN = 0
        maxWidthV = 0
        Me.AutoScrollMinSize = New Size(0, 0)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The message is stored before intClear invalidates, so the repaint shows it instead of the
    ''' list.
    ''' </summary>
    Public Sub SetFixedMsg(ByVal fs As String)
        fixedMsg = fs
        intClear()
    End Sub

    Public Sub Clear()
        fixedMsg = Nothing
        intClear()
    End Sub

    Private Sub PrioTab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ResizeRedraw = True
    End Sub

    ''' <summary>
    ''' Any layout change repaints, so the centred message and the right-aligned column follow the
    ''' new size.
    ''' </summary>
    Private Sub PrioTab_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        Me.Invalidate()
    End Sub
End Class
