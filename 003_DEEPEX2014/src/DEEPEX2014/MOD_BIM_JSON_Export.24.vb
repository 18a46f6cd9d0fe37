' Writes IFC STEP relation lines that link exported slab, wall and lagging elements to the stage
' tasks they belong to. Each of the three Create...TaskAssignments methods reads its shared
' stage-assignment list and groups elements by construction stage and by removal stage. It then
' looks each stage up in stageTaskIds and hands the element ids to CreateElementToTaskAssignment,
' which appends one IFCRELASSIGNSTOPROCESS line. All methods share the entityId counter and the
' output builder by reference, so the task entities named in stageTaskIds must be written and
' numbered before these run. Each line written uses up one entity number.
Imports System.Text
Imports System.Text.Json
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters
Imports Newtonsoft.Json.Linq
Imports System.Security.Cryptography

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ' Stage Assignment System Variables

#Region "IFC Stage Task Helper Methods"

        ''' <summary>
        ''' Creates slab task assignments based on slab stage assignments
        ''' </summary>
        Private Shared Sub CreateSlabTaskAssignments(ByVal stageTaskIds As Dictionary(Of Integer, Integer),
                                                    ByRef entityId As Integer, ByRef output As StringBuilder)

            ' An empty list writes no relations and leaves entityId unchanged.
            If SlabStageAssignments.Count = 0 Then Return

            ' Create construction task assignments
            Dim constructionAssignments = SlabStageAssignments.Where(Function(s) s.ConstructionStage >= 0).GroupBy(Function(s) s.ConstructionStage)
            ' Entries with a negative stage are left out of that phase's grouping, so they get no
            ' relation for it.
            Dim removalAssignments = SlabStageAssignments.Where(Function(s) s.RemovalStage >= 0).GroupBy(Function(s) s.RemovalStage)

            ' Construction assignments
            For Each constructionStage In constructionAssignments
                ' GroupBy keeps keys in the order they first appear in the list, so relations come
                ' out in that order rather than sorted by stage number.
                Dim stageIndex = constructionStage.Key
                ' A stage with no entry in stageTaskIds is skipped without error, and its elements
                ' get no relation for that phase.
                If stageTaskIds.ContainsKey(stageIndex) Then
                    Dim elementIds = constructionStage.Select(Function(s) s.ElementId).ToList()
                    ' Example: slabs 101 and 102 in construction stage 2, with stageTaskIds(2) =
                    ' 50 and entityId = 200, produce one line #200 that references (#101,#102) and
                    ' #50, leaving entityId at 201.
                    CreateElementToTaskAssignment(elementIds, stageTaskIds(stageIndex),
                                                "Slab Construction", entityId, output)
                End If
            Next

            ' Removal assignments
            For Each removalStage In removalAssignments
                ' An element can sit in both a construction group and a removal group, giving it
                ' two relations to different tasks.
                Dim stageIndex = removalStage.Key
                If stageTaskIds.ContainsKey(stageIndex) Then
                    Dim elementIds = removalStage.Select(Function(s) s.ElementId).ToList()
                    CreateElementToTaskAssignment(elementIds, stageTaskIds(stageIndex),
                                                "Slab Removal", entityId, output)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Creates wall task assignments based on wall stage assignments
        ''' </summary>
        Private Shared Sub CreateWallTaskAssignments(ByVal stageTaskIds As Dictionary(Of Integer, Integer),
                                                    ByRef entityId As Integer, ByRef output As StringBuilder)

            ' Follows the slab method step for step, using the wall list and wall labels.
            If WallStageAssignments.Count = 0 Then Return

            ' Create construction task assignments
            Dim constructionAssignments = WallStageAssignments.Where(Function(w) w.ConstructionStage >= 0).GroupBy(Function(w) w.ConstructionStage)
            Dim removalAssignments = WallStageAssignments.Where(Function(w) w.RemovalStage >= 0).GroupBy(Function(w) w.RemovalStage)

            ' Construction assignments
            For Each constructionStage In constructionAssignments
                Dim stageIndex = constructionStage.Key
                If stageTaskIds.ContainsKey(stageIndex) Then
                    Dim elementIds = constructionStage.Select(Function(w) w.ElementId).ToList()
                    CreateElementToTaskAssignment(elementIds, stageTaskIds(stageIndex),
                                                "Wall Construction", entityId, output)
                End If
            Next

            ' Removal assignments
            For Each removalStage In removalAssignments
                Dim stageIndex = removalStage.Key
                If stageTaskIds.ContainsKey(stageIndex) Then
                    Dim elementIds = removalStage.Select(Function(w) w.ElementId).ToList()
                    CreateElementToTaskAssignment(elementIds, stageTaskIds(stageIndex),
                                                "Wall Removal", entityId, output)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Creates lagging task assignments based on lagging stage assignments
        ''' </summary>
        Private Shared Sub CreateLaggingTaskAssignments(ByVal stageTaskIds As Dictionary(Of Integer, Integer),
                                                       ByRef entityId As Integer, ByRef output As StringBuilder)

            ' The same pattern again for the lagging list, with lagging labels.
            If LaggingStageAssignments.Count = 0 Then Return

            ' Create construction task assignments
            Dim constructionAssignments = LaggingStageAssignments.Where(Function(w) w.ConstructionStage >= 0).GroupBy(Function(w) w.ConstructionStage)
            Dim removalAssignments = LaggingStageAssignments.Where(Function(w) w.RemovalStage >= 0).GroupBy(Function(w) w.RemovalStage)

            ' Construction assignments
            For Each constructionStage In constructionAssignments
                Dim stageIndex = constructionStage.Key
                If stageTaskIds.ContainsKey(stageIndex) Then
                    Dim elementIds = constructionStage.Select(Function(w) w.ElementId).ToList()
                    CreateElementToTaskAssignment(elementIds, stageTaskIds(stageIndex),
                                                "Lagging Construction", entityId, output)
                End If
            Next

            ' Removal assignments
            For Each removalStage In removalAssignments
                Dim stageIndex = removalStage.Key
                If stageTaskIds.ContainsKey(stageIndex) Then
                    Dim elementIds = removalStage.Select(Function(w) w.ElementId).ToList()
                    CreateElementToTaskAssignment(elementIds, stageTaskIds(stageIndex),
                                                "Lagging Removal", entityId, output)
                End If
            Next
        End Sub


        ''' <summary>
        ''' Creates an IFC element to task assignment (IfcRelAssignsToProcess)
        ''' </summary>
        Private Shared Sub CreateElementToTaskAssignment(ByVal elementIds As List(Of Integer), ByVal taskId As Integer,
                                                        ByVal assignmentType As String, ByRef entityId As Integer,
                                                        ByRef output As StringBuilder)

            ' Prevents writing a relation whose related-object list would be empty; entityId is
            ' not advanced in that case.
            If elementIds.Count = 0 Then Return

            ' Called once per relation line, so each line carries its own GlobalId.
            Dim relAssignGuid = GenerateIFCGUID()


            ' Each element id becomes a STEP reference; duplicate ids in the input stay duplicated
            ' in the list.
            Dim elementRefs As List(Of String) = elementIds.Select(Function(id) $"#{id}").ToList()

            Dim definingProcess = $"#{taskId}"
            Dim assignmentName = $"{assignmentType} assignment for stage task"

            ' In the IfcRelAssignsToProcess attribute order, these are GlobalId, #4 in the
            ' owner-history slot, Name, Description, related objects, object type, relating
            ' process and quantity; $ is the STEP marker for an omitted value.
            output.AppendLine($"#{entityId}= IFCRELASSIGNSTOPROCESS('{relAssignGuid}',#4,'{assignmentType} Assignment','{assignmentName}',({String.Join(",", elementRefs)}),$,{definingProcess},$);")
            ' Advancing after the append keeps the counter on the next free entity number for
            ' whatever writes after this.
            entityId += 1
        End Sub

#End Region

    End Class

End Module
End Namespace
