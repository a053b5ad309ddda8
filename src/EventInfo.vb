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
