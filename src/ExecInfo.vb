''' <summary>
''' One execution of a parametrization, shown in the browser under it. Its task fills the
''' statistics; RunningStatus is 1 while it runs, then 2 finished, 3 failed or 4 interrupted.
''' </summary>
Public Class ExecInfo
    Inherits EventInfo

    ''' <summary>
    ''' Must stay lowercase: AddStatItem compares them with each stat name after lowering it, so a
    ''' capital letter here would never match.
    ''' </summary>
    Public Const CLIENT_TIME As String = "client time"
    Public Const ROWS_FETCHED As String = "rows fetched"

    Public ciConnectionName As String
    Public ciExecTimestamp As String
    Public theExecTsk As ExecTask
    Private eiRunningStatus As Integer
    Private eiStatData As New ArrayList

    Public Property RunningStatus() As Integer
        Get
            Return eiRunningStatus
        End Get
        Set(ByVal value As Integer)
            eiRunningStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the list itself, not a copy, so whatever a caller adds to it also shows in the
    ''' label.
    ''' </summary>
    Public Function GetStatData() As ArrayList
        Return eiStatData
    End Function

    Public Sub AddStatData(ByVal sd As StatData)
        eiStatData.Add(sd)
    End Sub

    Public Function getParam() As ParamSet
        Return CType(Parent, ParamSet)
    End Function

    Public Function getQuery() As QueryInfo
        Return getParam.getQuery
    End Function

    ''' <summary>
    ''' Takes the first stat whose lowercased name equals name and appends its TextValue followed by
    ''' unit. When show is off or no stat matches, nothing is added and the label simply lacks that
    ''' item. For example, a stat named "Rows Fetched" whose TextValue is 120 gives "120 rows".
    ''' </summary>
    Private Sub AddStatItem(ByVal items As ArrayList, ByVal show As Boolean, ByVal name As String, ByVal unit As String)
        If Not show Then Return
        For Each sd As StatData In eiStatData
            If sd.sdName.ToLower = name Then
                items.Add(sd.TextValue & unit)
                Return
            End If
        Next
    End Sub

    Public Overrides ReadOnly Property DefaultLabel() As String
        Get
            Dim items As New ArrayList
            AddStatItem(items, Pref_ILEElaps, CLIENT_TIME, "")
            AddStatItem(items, Pref_ILESLR, "session logical reads", " SLR")
            AddStatItem(items, Pref_ILERows, ROWS_FETCHED, " rows")
            Return LabelWith(items, ciConnectionName, ciExecTimestamp, Pref_ILEConn, Pref_ILEDate, Pref_ILETime)
        End Get
    End Property
End Class
