''' <summary>
''' A named set of query parameters belonging to a QueryInfo parent: bind variables, instance
''' parameters keyed by name, a timeout and a maximum record count. getHashParamSet builds a
''' PrioHash fingerprint over all of these once and caches it. After that the set must stay fixed,
''' and the Add methods throw SfaStopException once the fingerprint exists. GetListViewItem hands
''' the same collections to a list view item.
''' </summary>
Public Class ParamSet
    Inherits EventInfo

    Public ciLastExecution As ExecInfo
    Public ciLastPlan As ExecPlanInfo

    Private ciVarData As New ArrayList
    Private ciIParData As New SortedList

    Public ciTimeout As Integer
    Public ciMaxRecCount As Integer

    Private ciHashParamSet As PrioHash
    Private ciHashBVTypes As PrioHash

    Public Function getHashParamSet() As PrioHash
        If ciHashParamSet Is Nothing Then
            'el empleado para identificar el conjunto de parametros
            ciHashParamSet = New PrioHash
            Dim bv As BindVar
            ' Folds in each bind variable's name plus type and then its value, then each instance
            ' parameter in SortedList key order, and finally timeout and max record count.
            For Each bv In ciVarData
                ciHashParamSet.ReHash(bv.biName + bv.biType.ToString)
                ciHashParamSet.ReHash(bv.biValue)
            Next

            Dim de As DictionaryEntry
            Dim ip As IPar
            For Each de In ciIParData
                ip = de.Value
                ciHashParamSet.ReHash(ip.IParName)
                ciHashParamSet.ReHash(ip.IParValue)
            Next

            ciHashParamSet.ReHash(Me.ciTimeout)
            ciHashParamSet.ReHash(Me.ciMaxRecCount)
        End If

        Return ciHashParamSet
    End Function

    Public Function GetVarData() As ArrayList
        Return ciVarData
    End Function

    Public Sub AddVarData(ByVal bv As BindVar)
        ' The item is added before the check, so a late add both changes the data and throws.
        Me.ciVarData.Add(bv)
        If Not ciHashParamSet Is Nothing Then
            Throw New SfaStopException
        End If
    End Sub

    Public Function GetIParData() As SortedList
        Return Me.ciIParData
    End Function

    Public Sub AddIParData(ByVal ip As IPar)
        ' SortedList.Add throws ArgumentException on a duplicate key, so each instance parameter
        ' name can appear only once.
        Me.ciIParData.Add(ip.IParName, ip)
        If Not ciHashParamSet Is Nothing Then
            Throw New SfaStopException
        End If
    End Sub

    Public Overrides ReadOnly Property DefaultLabel() As String
        Get
            Return Me.ciLabel
        End Get
    End Property

    Public Sub AddBasicIParData()
        Dim ip As IPar
        For Each ip In Me.BasicParameters()
            ' The same duplicate rule applies here, so calling this twice, or after adding one of
            ' these names, throws.
            Me.ciIParData.Add(ip.IParName, ip)
        Next
        If Not ciHashParamSet Is Nothing Then
            Throw New SfaStopException
        End If
    End Sub

    Public Function HasVars() As Boolean
        Return Me.ciVarData.Count > 0
    End Function

    Public Function getQuery() As QueryInfo
        Return Parent
    End Function

    Public Function GetListViewItem() As LVBVS
        Dim lvi As New LVBVS
        ' The collections are passed by reference, so the item and this set share the same lists.
        lvi.ciVarData = Me.ciVarData
        lvi.ciIParData = Me.ciIParData
        lvi.Text = Me.ciLabel
        lvi.ImageIndex = 0
        lvi.ciMaxRecCount = Me.ciMaxRecCount
        lvi.ciTimeout = Me.ciTimeout
        Return lvi
    End Function

    Public Shared Function BasicParameters() As IPar()
        ' With As New, each of the three names gets its own IPar instance.
        Dim ip1, ip2, ip3 As New IPar

        ip1.IParName = "statistics_level"
        ip1.IParValue = "ALL"

        ip2.IParName = "cursor_sharing"
        ip2.IParValue = "EXACT"

        ip3.IParName = "timed_statistics"
        ip3.IParValue = "TRUE"

        Return New IPar() {ip1, ip2, ip3}
    End Function
End Class
