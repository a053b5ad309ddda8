''' <summary>
''' A list-view row that stores one parameter's name and value, showing the name as the row text and
''' the value in the second column. Each property setter updates the stored string and the visible
''' row together, so the row always matches the stored pair. The shared KNOWN_PARAMETERS array is a
''' fixed list of parameter names held alongside the class.
''' </summary>
Public Class IPar
    Inherits ListViewItem
    Public Shared KNOWN_PARAMETERS As String() = _
    New String() {"cursor_sharing", "timed_statistics", _
    "statistics_level", _
    "optimizer_dynamic_sampling", "optimizer_features_enable", _
    "optimizer_index_caching", "optimizer_index_cost_adj", _
    "optimizer_mode", "query_rewrite_enabled", "query_rewrite_integrity", _
    "star_transformation_enabled", _
    "hash_area_size", "sort_area_size", "workarea_size_policy", _
    "db_file_multiblock_read_count", "nls_sort", "hash_join_enabled", _
    "optimizer_max_permutations"}


    Private niParName As String
    Private niParValue As String
    ''' <summary>
    ''' Copies only the name and value, through the property setters, so the new row rebuilds its
    ''' own text and subitem.
    ''' </summary>
    Public Function IParClone() As IPar
        Dim retObj As IPar = New IPar()
        retObj.IParName = niParName
        retObj.IParValue = niParValue
        Return retObj
    End Function

    Public Property IParName() As String
        Get
            Return niParName
        End Get
        Set(ByVal Value As String)
            niParName = Value
            MyBase.Text = Value
        End Set
    End Property

    Public Property IParValue() As String
        Get
            Return niParValue
        End Get
        Set(ByVal Value As String)
            niParValue = Value
            ' The value lives in subitem 1. The first assignment adds that column, and later
            ' assignments overwrite its text.
            If SubItems.Count < 2 Then
                SubItems.Add(Value)
            Else
                SubItems.Item(1).Text = Value
            End If
        End Set
    End Property

End Class
