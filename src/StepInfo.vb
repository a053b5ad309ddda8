''' <summary>
''' Holds one named step value, either a long with an optional unit or a preset text, and turns it
''' into display text. Numeric values are rescaled by their unit into microseconds or bytes before
''' GTextMicros or GTextBytes formats them, and an unknown unit prints the plain number. Text given
''' through the property or the text constructor takes precedence over the number.
''' </summary>
Public Class StepInfo
    Inherits PrioTabItem

    Private sdName As String
    Private sdValue As Long
    Private sdTextValue As String
    Public Overrides Property TextValue() As String
        Get
            If sdTextValue Is Nothing Then
                ' A value of -1 marks a missing value and is shown as blank.
                If sdValue = -1 Then
                    Return ""
                ElseIf siUnit = "micros" Then
                    Return GTextMicros(sdValue)
                ElseIf siUnit = "s" Then
                    Return GTextMicros(sdValue * 1000000)
                ElseIf siUnit = "cs" Then
                    ' Centiseconds are converted to microseconds, so 5 becomes 50000.
                    Return GTextMicros(sdValue * 10000)
                ElseIf siUnit = "b" Then
                    Return GTextBytes(sdValue)
                ElseIf siUnit = "KB" Then
                    Return GTextBytes(sdValue * 1024)
                Else
                    Return CStr(sdValue)
                End If
            Else
                ' The literal "(null)" text is also shown as blank.
                If sdTextValue = "(null)" Then
                    Return ""
                Else
                    Return sdTextValue
                End If
            End If
        End Get
        Set(ByVal value As String)
            sdTextValue = value
        End Set
    End Property
    Public Overrides Property Name() As String
        Get
            Return sdName
        End Get
        Set(ByVal Value As String)
            sdName = Value
        End Set
    End Property
    Private siUnit As String
    ''' <summary>
    ''' With no unit given, no unit branch matches, so the raw number is shown.
    ''' </summary>
    Public Sub New(ByVal nName As String, ByVal nValue As Long)
        sdName = nName
        sdValue = nValue
    End Sub
    Public Sub New(ByVal nName As String, ByVal nValue As Long, ByVal nUnit As String)
        sdName = nName
        sdValue = nValue
        siUnit = nUnit
    End Sub
    Public Sub New(ByVal nName As String, ByVal txValue As String)
        sdName = nName
        sdTextValue = txValue
    End Sub
End Class
