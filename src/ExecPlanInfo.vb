''' <summary>
''' One execution plan of a parametrization: ciType 1 when generated, 2 when captured. ciSteps holds
''' its PlanNode steps by Id; arvorize links them into the tree under ciTopStep.
''' </summary>
Public Class ExecPlanInfo
    Inherits EventInfo

    Public ciType As Integer
    Public ciConnectionName As String
    Public ciExecTimestamp As String
    Public ciSteps As Hashtable
    Public ciTopStep As PlanNode

    ''' <summary>
    ''' Each step goes under the step named by its ParentId, ordered by Position. The step whose
    ''' parent is not in the plan (the statement, with ID 0) becomes ciTopStep.
    ''' </summary>
    Public Sub arvorize()
        Dim pn As PlanNode
        For Each pn In ciSteps.Values
            Dim parentStep As PlanNode = CType(ciSteps(pn.ParentId), PlanNode)
            If parentStep Is Nothing Then
                If ciTopStep Is Nothing OrElse pn.Id < ciTopStep.Id Then ciTopStep = pn
            Else
                parentStep.addChild(pn.Position, pn)
            End If
        Next
        For Each pn In ciSteps.Values
            pn.populateNodes()
        Next
    End Sub

    Public Function getQuery() As QueryInfo
        Return CType(Parent, ParamSet).getQuery
    End Function

    Public Overrides ReadOnly Property DefaultLabel() As String
        Get
            Dim items As New ArrayList
            If Pref_ILPCost And ciTopStep IsNot Nothing AndAlso ciTopStep.Cost <> -1 Then items.Add("Cost=" & CStr(ciTopStep.Cost))
            Return LabelWith(items, ciConnectionName, ciExecTimestamp, Pref_ILPConn, Pref_ILPDate, Pref_ILPTime)
        End Get
    End Property
End Class
