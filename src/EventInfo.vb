''' <summary>
''' A node of the browser tree: a query, a parametrization, an execution or a plan. The text shown is
''' DefaultLabel, built from the label and whatever else the kind of node shows.
''' </summary>
Public MustInherit Class EventInfo
    Inherits TreeNode

    Private eiLabel As String

    Public Property ciLabel() As String
        Get
            Return eiLabel
        End Get
        Set(ByVal value As String)
            eiLabel = value
        End Set
    End Property

    Public MustOverride ReadOnly Property DefaultLabel() As String

    ''' <summary>
    ''' Adds the connection, date and time of the timestamp (yyyy-MM-dd-HH:mm:ss) to the items as
    ''' asked, then puts the items after the label, e.g. "Execution (1.25 s, 2026-12-15)".
    ''' </summary>
    Protected Function LabelWith(ByVal items As ArrayList, ByVal conn As String, ByVal stamp As String, ByVal showConn As Boolean, ByVal showDate As Boolean, ByVal showTime As Boolean) As String
        If showConn Then items.Add(conn)
        If showDate Then items.Add(stamp.Substring(0, 10))
        If showTime Then items.Add(stamp.Substring(11))
        If items.Count = 0 Then Return ciLabel
        Return ciLabel & " (" & String.Join(", ", CType(items.ToArray(GetType(String)), String())) & ")"
    End Function
End Class

''' <summary>
''' Holds one saved query. The shared ListOfQueries is a single list for every instance, and
''' bind-variable numbering starts at 1.
''' </summary>
Public Class QueryInfo
    Inherits EventInfo

    Public ciQueryText As String
    Public ciLastParamSet As ParamSet
    Public ciNextBVNumber As Integer = 1
    Public Shared ListOfQueries As New ArrayList

    Public Overrides ReadOnly Property DefaultLabel() As String
        Get
            Return ciLabel
        End Get
    End Property
End Class

Public Class ProQueryText
    Private theQueryInfo As QueryInfo

    Public Sub New(ByVal qi As QueryInfo)
        theQueryInfo = qi
    End Sub

    Public ReadOnly Property QueryText() As String
        Get
            Return theQueryInfo.ciQueryText
        End Get
    End Property

    ''' <summary>
    ''' Returns the label rather than the text, so a list control holding these items shows each
    ''' query's label.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return theQueryInfo.ciLabel
    End Function
End Class
