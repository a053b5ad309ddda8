' A ListViewItem that only adds four public fields, two collections and two integers, and no
' logic.
Imports System.Collections
Public Class LVBVS
    Inherits ListViewItem
    Public ciVarData As ArrayList
    Public ciIParData As SortedList
    Public ciTimeout As Integer
    Public ciMaxRecCount As Integer
    Public Sub New()
        MyBase.New()
    End Sub
End Class
