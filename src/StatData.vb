' Pairs a statistic's number and name with a long value and renders that value as display text,
' with any explicitly set text taking precedence over the computed form.
Option Strict On
Option Explicit On 
Public Class StatData
    Inherits PrioTabItem
    Public sdNumber As Integer
    Public sdName As String
    Public sdValue As Long
    Private sdTextValue As String
    Public Overrides Property TextValue() As String
        Get
            ' The value is formatted only while no text has been set, so setting Nothing restores
            ' the formatted value.
            If sdTextValue Is Nothing Then
            ' These statistics are scaled by 10000 before formatting, so a stored 25 reaches
            ' GTextMicros as 250000.
            If sdName = "recursive cpu usage" Or sdName.ToLower = "cpu used by this session" Or sdNumber = 29031973 Then
                Return GTextMicros(sdValue * 10000)
            ElseIf sdName = ExecInfo.CLIENT_TIME Then
                Return GTextMicros(sdValue)
            Else
                Return CStr(sdValue)
            End If
            Else
                Return sdTextValue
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
    Public Sub New(ByVal nNumber As Integer, ByVal nName As String, ByVal nValue As Long)
        sdNumber = nNumber
        sdName = nName
        sdValue = nValue
    End Sub
End Class
