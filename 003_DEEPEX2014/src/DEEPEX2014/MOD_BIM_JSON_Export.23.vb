' Turns the stored strut, anchor and wale stage records into element-to-task assignments in the
' export output. Each method makes two passes over its own list. The first groups element ids by
' construction stage and the second by removal stage, and each group goes to
' CreateElementToTaskAssignment with the task id mapped from that stage. Records with a negative
' stage are left out of that pass, and stages absent from stageTaskIds produce nothing. entityId
' and output pass by reference through every call, so construction groups are written before
' removal groups and share one id counter.
Imports DEEPEX2014
Imports Newtonsoft.Json
Imports System.Text

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM


        ' Track which beam elements are struts, anchors, or wales

#Region "Two-Case Strategy Assignment Creation"

        ''' <summary>
        ''' One element can land in two groups. For example, elements 10 and 11 built at stage 2,
        ''' with 10 removed at stage 5 and 11 at stage -1, give a "Strut Construction" group [10,
        ''' 11] for stage 2 and a "Strut Removal" group [10] for stage 5.
        ''' </summary>
        Private Shared Sub CreateStrutTaskAssignments(
        ByVal stageTaskIds As Dictionary(Of Integer, Integer),
        ByRef entityId As Integer,
        ByRef output As System.Text.StringBuilder)

            ' An empty list leaves entityId and output untouched.
            If StrutStageAssignments.Count = 0 Then Return

            For Each group In StrutStageAssignments _
            .Where(Function(s) s.ConstructionStage >= 0) _
            .GroupBy(Function(s) s.ConstructionStage)

                ' A stage with no task id in the map is skipped silently instead of failing on the
                ' dictionary lookup.
                If stageTaskIds.ContainsKey(group.Key) Then
                    CreateElementToTaskAssignment(group.Select(Function(s) s.ElementId).ToList(),
                                              stageTaskIds(group.Key), "Strut Construction", entityId, output)
                End If
            Next

            For Each group In StrutStageAssignments _
                .Where(Function(s) s.RemovalStage >= 0) _
                .GroupBy(Function(s) s.RemovalStage)

                If stageTaskIds.ContainsKey(group.Key) Then
                    CreateElementToTaskAssignment(group.Select(Function(s) s.ElementId).ToList(),
                                              stageTaskIds(group.Key), "Strut Removal", entityId, output)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Uses the same two-pass grouping as the strut method, applied to anchor records with
        ''' anchor labels.
        ''' </summary>
        Private Shared Sub CreateAnchorTaskAssignments(
            ByVal stageTaskIds As Dictionary(Of Integer, Integer),
            ByRef entityId As Integer,
            ByRef output As System.Text.StringBuilder)

            If AnchorStageAssignments.Count = 0 Then Return

            For Each group In AnchorStageAssignments _
                .Where(Function(a) a.ConstructionStage >= 0) _
                .GroupBy(Function(a) a.ConstructionStage)

                If stageTaskIds.ContainsKey(group.Key) Then
                    CreateElementToTaskAssignment(group.Select(Function(a) a.ElementId).ToList(),
                                                  stageTaskIds(group.Key), "Anchor Construction", entityId, output)
                End If
            Next

            For Each group In AnchorStageAssignments _
                .Where(Function(a) a.RemovalStage >= 0) _
                .GroupBy(Function(a) a.RemovalStage)

                If stageTaskIds.ContainsKey(group.Key) Then
                    CreateElementToTaskAssignment(group.Select(Function(a) a.ElementId).ToList(),
                                                  stageTaskIds(group.Key), "Anchor Removal", entityId, output)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Uses the same two-pass grouping, applied to wale records.
        ''' </summary>
        Private Shared Sub CreateWaleTaskAssignments(
            ByVal stageTaskIds As Dictionary(Of Integer, Integer),
            ByRef entityId As Integer,
            ByRef output As System.Text.StringBuilder)

            If WaleStageAssignments.Count = 0 Then Return

            For Each group In WaleStageAssignments _
                .Where(Function(w) w.ConstructionStage >= 0) _
                .GroupBy(Function(w) w.ConstructionStage)

                If stageTaskIds.ContainsKey(group.Key) Then
                    CreateElementToTaskAssignment(group.Select(Function(w) w.ElementId).ToList(),
                                                  stageTaskIds(group.Key), "Wale Construction", entityId, output)
                End If
            Next

            ' Wale removal groups are written only after all wale construction groups.
            For Each group In WaleStageAssignments _
                .Where(Function(w) w.RemovalStage >= 0) _
                .GroupBy(Function(w) w.RemovalStage)

                If stageTaskIds.ContainsKey(group.Key) Then
                    CreateElementToTaskAssignment(group.Select(Function(w) w.ElementId).ToList(),
                                                  stageTaskIds(group.Key), "Wale Removal", entityId, output)
                End If
            Next

        End Sub

#End Region


    End Class
End Module
End Namespace
