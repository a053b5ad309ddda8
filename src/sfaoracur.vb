' Plain holder for two string fields and one integer field.
Option Strict On
Option Explicit On 
Public Class SfaOraCur
    Public rfAddr As String
    Public rfHash As String
    Public rfChild As Integer
End Class
