''' <summary>
''' A TreeNode holding one Oracle execution-plan row plus optional runtime, partition and work-area
''' statistics. addChild first buffers child nodes in a SortedList ordered by position, and
''' populateNodes then moves them into the TreeNode's Nodes. Complete builds the node text from the
''' plan columns and skips values equal to the "(null)" or -1 sentinels.
''' </summary>
Public Class PlanNode
    Inherits TreeNode

#Region "data for EXPLAIN PLAN"
    Public Id As Integer
    Public ParentId As Integer
    Public Operation As String
    Public Options As String
    Public ObjectOwner As String
    Public ObjectName As String
    Public ObjectLastAnalyzed As String
    Public ObjectNumRows As Long
    Public Optimizer As String
    Public Position As Long
    Public Cost As Long
    Public Cardinality As Long
    Public Bytes As Long
    Public CpuCost As Long
    Public IoCost As Long
    Public SearchColumns As Integer
    Public TempSpace As Long
    Public AccessPredicates As String
    Public FilterPredicates As String

#End Region

#Region "additional data for execution statistics"
    Public OutputRows As Long
    Public CrBufferGets As Long
    Public DiskReads As Long
    Public ElapsedTime As Long
    Public LastExecution As String
#End Region

#Region "additional data for partitions"
    Public OtherTag As String
    Public PartitionStart As String
    Public PartitionStop As String
    Public Distribution As String
#End Region

#Region "additional data for v$sql_workarea_active"
    Public LastStarts As Long
    Public CuBufferGets As Long
    Public DiskWrites As Long
    Public Policy As String
    Public EstimatedOptimalSize As Long
    Public EstimatedOnepassSize As Long
    Public LastMemoryUsed As Long
    Public LastDegreeOfParallelism As Long
    Public AvgActiveTime As Long 'only in newer versions
    Public LastTempsegSize As Long 'only in newer versions
#End Region

    Private children As SortedList

    Public Sub addChild(ByVal pos As Long, ByVal child As PlanNode)
        ' Keys are scaled by 1000 so children sharing a position keep insertion order: two at
        ' position 2 get keys 2000 and 2001. Ordering stays by position while fewer than 1000
        ' children share one.
        Dim key As Long = pos * 1000

        If Me.children Is Nothing Then
            Me.children = New SortedList
        End If

        While Me.children.ContainsKey(key)
            key += 1
        End While

        Me.children.Add(key, child)
    End Sub

    Public Sub populateNodes()
        If Not Me.children Is Nothing Then
            Dim de As DictionaryEntry
            ' Children are added in ascending key order, which is position order.
            For Each de In Me.children
                Dim pn As PlanNode = CType(de.Value, PlanNode)
                Me.Nodes.Add(pn)
            Next
            ' Clearing the buffer stops a second call from adding the same nodes again; later
            ' addChild calls start a new buffer.
            Me.children = Nothing
        End If
    End Sub

    Public Sub Complete()
        Dim t As String = Operation

        ' Parts are appended in a fixed order. For example, Operation "TABLE ACCESS", Options
        ' "FULL", owner SCOTT, object EMP and Cost 3, with a null optimizer and cardinality -1,
        ' give "TABLE ACCESS FULL on SCOTT.EMP Cost=3".
        If Me.Options <> "(null)" Then
            t += " " + Options
        End If
        If Me.ObjectOwner <> "(null)" Then
            ' ObjectName is shown only when ObjectOwner is not the null sentinel.
            t += " on " + Me.ObjectOwner + "." + Me.ObjectName
        End If
        If Me.Optimizer <> "(null)" Then
            t += " Optimizer=" + Me.Optimizer
        End If
        If Me.Cost <> -1 Then
            t += " Cost=" + CStr(Me.Cost)
        End If
        If Me.Cardinality <> -1 Then
            t += " Cardinality=" + CStr(Cardinality)
        End If
        Me.Text = t
    End Sub

End Class
