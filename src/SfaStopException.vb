' Application exception type that can be created with or without a message.
Option Strict On
Option Explicit On 
Public Class SfaStopException
    Inherits ApplicationException

    Public Sub New()

    End Sub
    Public Sub New(ByVal msg As String)
        MyBase.New(msg)
    End Sub
End Class
