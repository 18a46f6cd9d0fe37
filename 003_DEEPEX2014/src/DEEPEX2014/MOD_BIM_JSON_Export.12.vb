' Turns the waler material records gathered earlier in the export into IFC STEP text that links
' each waler to its material and its property set. The store routines append one WalerMaterialInfo
' per waler to the shared WalerMaterialAssociations list, setting the material indices that don't
' apply to -1. CreateWaleSegmentMaterialAssociations then reads that list together with
' MaterialAssociations, so the store calls and the material entries holding MaterialId and
' PropertySetId must exist before it runs. Walers are grouped by material type and index, and each
' group yields one pair of relationship entities numbered from the caller's running entity
' counter.
Imports System.Text
Imports DeepEx2.MOD_MATH_PROC
Imports DeepEx2.MOD_MATCurves
Imports Newtonsoft.Json
Imports netDxf

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
    Partial Public Class ExportDeepEX3DtoJSONBIM
        ' Material association tracking for IFC

        ''' <summary>
        ''' Creates IFCRELASSOCIATESMATERIAL relationships for all Walers
        ''' Associates each waler instance with its material
        ''' </summary>
        Public Shared Function CreateWaleSegmentMaterialAssociations(ByRef P3 As Project3D_Deep, ByRef entityId As Integer) As String
            ' With nothing stored, the result is an empty string and entityId is left unchanged,
            ' so the caller can append the result without checking it.
            If WalerMaterialAssociations.Count = 0 Then
                Return ""
            End If

            Dim sb As New StringBuilder()

            ' Get unique steel materials from walers
            Dim uniqueSteelIndices As New HashSet(Of Integer)
            ' Only steel records with a non-negative index count here; the -1 written by the
            ' timber and concrete store routines keeps those records out of this pass.
            For Each walerMat In WalerMaterialAssociations
                If walerMat.WalerType = WalerMaterialType.Steel AndAlso walerMat.SteelMatIndex >= 0 Then
                    uniqueSteelIndices.Add(walerMat.SteelMatIndex)
                End If
            Next

            ' Create one IfcMaterialDefinitionRepresentation per unique steel material
            For Each matIndex As Integer In uniqueSteelIndices
                ' Find the material ID for this steel material
                Dim steelMatInfo = MaterialAssociations.FirstOrDefault(Function(m) m.MatIndex = matIndex)
                ' The lookup matches on MatIndex alone and takes the first hit. If no entry is
                ' found, or its MaterialId is zero or less, this index is skipped and its walers
                ' get no relationship lines.
                If steelMatInfo IsNot Nothing AndAlso steelMatInfo.MaterialId > 0 Then
                    ' Find all Walers using this material
                    Dim walersUsingThisMat As List(Of WalerMaterialInfo) = New List(Of WalerMaterialInfo)
                    For Each walerMat In WalerMaterialAssociations
                        If walerMat.WalerType = WalerMaterialType.Steel AndAlso walerMat.SteelMatIndex = matIndex Then
                            walersUsingThisMat.Add(walerMat)
                        End If
                    Next


                    If walersUsingThisMat.Count > 0 Then
                        ' Create the material representation
                        ' Multiple Walers can share the same material definition
                        Dim walerIfcRefs = String.Join(",", walersUsingThisMat.Select(Function(w) $"#{w.WalerId}"))
                        ' Falls back to the generic name when the project has no steel array or
                        ' the index lies past its end; the index is already known to be
                        ' non-negative.
                        Dim materialName As String = If(P3.Steel IsNot Nothing AndAlso matIndex < P3.Steel.Length, P3.Steel(matIndex).Name, "Steel")

                        ' Single quotes in the name are doubled because STEP strings are delimited
                        ' by them, and a Nothing name becomes an empty string through the
                        ' null-conditional call. The second attribute, the owner history in IFC,
                        ' always points at entity #4.
                        sb.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Steel Waler Material Association','{materialName?.Replace("'", "''")} steel for walers',({walerIfcRefs}),#{steelMatInfo.MaterialId});")
                        ' entityId is ByRef, so each emitted line uses one number and the caller
                        ' gets back the next free one. For example, entering at 500 with one steel
                        ' group emits #500 and #501 and leaves entityId at 502.
                        entityId += 1

                        ' The property relationship reuses the same waler list, so both entities
                        ' of the pair cover exactly the same walers and point at the same material
                        ' entry's property set.
                        sb.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Steel Waler Material Properties','Steel properties for walers',({walerIfcRefs}),#{steelMatInfo.PropertySetId});")
                        entityId += 1
                    End If
                End If
            Next

            ' Get unique rebar materials from walers
            Dim uniqueRebarIndices As New HashSet(Of Integer)
            ' Concrete walers are grouped by their rebar index, not by a concrete index; that
            ' value is matched against MaterialAssociations and also used to read the name.
            For Each walerMat In WalerMaterialAssociations
                If walerMat.WalerType = WalerMaterialType.Concrete AndAlso walerMat.RebarMatIndex >= 0 Then
                    uniqueRebarIndices.Add(walerMat.RebarMatIndex)
                End If
            Next

            ' Create material representations for unique rebar materials
            For Each rebarIndex As Integer In uniqueRebarIndices
                ' Find the material ID for this rebar material
                Dim rebarMatInfo = MaterialAssociations.FirstOrDefault(Function(m) m.MatIndex = rebarIndex)
                If rebarMatInfo IsNot Nothing AndAlso rebarMatInfo.MaterialId > 0 Then
                    ' Find all Walers using this material
                    Dim walersUsingThisMat As List(Of WalerMaterialInfo) = New List(Of WalerMaterialInfo)
                    For Each walerMat In WalerMaterialAssociations
                        If walerMat.WalerType = WalerMaterialType.Concrete AndAlso walerMat.RebarMatIndex = rebarIndex Then
                            walersUsingThisMat.Add(walerMat)
                        End If
                    Next

                    If walersUsingThisMat.Count > 0 Then
                        ' Create the material representation
                        ' Multiple Walers can share the same material definition
                        Dim walerIfcRefs = String.Join(",", walersUsingThisMat.Select(Function(w) $"#{w.WalerId}"))
                        ' The name is read from the project's concrete array at the rebar index,
                        ' with "Concrete" as the fallback when the array is missing or too short.
                        Dim materialName As String = If(P3.Concrete IsNot Nothing AndAlso rebarIndex < P3.Concrete.Length, P3.Concrete(rebarIndex).Name, "Concrete")

                        sb.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Concrete Waler Material Association','{materialName?.Replace("'", "''")} concrete for walers',({walerIfcRefs}),#{rebarMatInfo.MaterialId});")
                        entityId += 1

                        sb.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Concrete Waler Material Properties','Concrete properties for walers',({walerIfcRefs}),#{rebarMatInfo.PropertySetId});")
                        entityId += 1
                    End If
                End If
            Next

            ' Get unique timber materials from walers
            Dim uniqueWallerTimberIndices As New HashSet(Of Integer)
            ' Timber follows the same pattern as steel, keyed by TimberMatIndex. It is emitted
            ' after steel and concrete, so entity numbers follow that type order.
            For Each walerMat In WalerMaterialAssociations
                If walerMat.WalerType = WalerMaterialType.Timber AndAlso walerMat.TimberMatIndex >= 0 Then
                    uniqueWallerTimberIndices.Add(walerMat.TimberMatIndex)
                End If
            Next

            For Each wallerTimberIndex As Integer In uniqueWallerTimberIndices
                ' Find the material ID for this timber material
                Dim timberMatInfo = MaterialAssociations.FirstOrDefault(Function(m) m.MatIndex = wallerTimberIndex)
                If timberMatInfo IsNot Nothing AndAlso timberMatInfo.MaterialId > 0 Then
                    ' Find all Walers using this material
                    Dim walersUsingThisMat As List(Of WalerMaterialInfo) = New List(Of WalerMaterialInfo)
                    For Each walerMat In WalerMaterialAssociations
                        If walerMat.WalerType = WalerMaterialType.Timber AndAlso walerMat.TimberMatIndex = wallerTimberIndex Then
                            walersUsingThisMat.Add(walerMat)
                        End If
                    Next

                    If walersUsingThisMat.Count > 0 Then
                        ' Create the material representation
                        Dim walerIfcRefs = String.Join(",", walersUsingThisMat.Select(Function(w) $"#{w.WalerId}"))
                        ' Uses the same bounds check as the other passes, falling back to
                        ' "Timber".
                        Dim materialName As String = If(P3.Timber IsNot Nothing AndAlso wallerTimberIndex < P3.Timber.Length, P3.Timber(wallerTimberIndex).Name, "Timber")

                        sb.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Timber Waler Material Association','{materialName?.Replace("'", "''")} timber for walers',({walerIfcRefs}),#{timberMatInfo.MaterialId});")
                        entityId += 1

                        sb.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Timber Waler Material Properties','Timber properties for walers',({walerIfcRefs}),#{timberMatInfo.PropertySetId});")
                        entityId += 1
                    End If
                End If
            Next
            ' We return the string with relationship creation statements

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Store waler material information for later association
        ''' </summary>
        Private Shared Sub StoreWalerMaterialAssociation(walerId As Integer, steelMatIndex As Integer, walerName As String)
            ' Records a steel waler; the -1 rebar and timber indices keep it out of the concrete
            ' and timber passes.
            WalerMaterialAssociations.Add(New WalerMaterialInfo() With {
            .WalerId = walerId,
            .SteelMatIndex = steelMatIndex,
            .RebarMatIndex = -1, ' No rebar for walers
            .TimberMatIndex = -1,
            .WalerName = walerName,
            .WalerType = WalerMaterialType.Steel})
        End Sub

        ''' <summary>
        ''' Records a timber waler with only TimberMatIndex set, so only the timber pass picks it
        ''' up.
        ''' </summary>
        Private Shared Sub StoreWalerMaterialAssociationTimber(walerId As Integer, timberMatIndex As Integer, walerName As String)
            WalerMaterialAssociations.Add(New WalerMaterialInfo() With {
            .WalerId = walerId,
            .SteelMatIndex = -1,
            .RebarMatIndex = -1,
            .TimberMatIndex = timberMatIndex,
            .WalerName = walerName,
            .WalerType = WalerMaterialType.Timber})
        End Sub

        ''' <summary>
        ''' Records a concrete waler. Only rebarMatIndex is stored, and that is the value the
        ''' concrete pass groups by and uses for the name.
        ''' </summary>
        Private Shared Sub StoreWalerMaterialAssociationConcrete(walerId As Integer, concreteMatIndex As Integer, rebarMatIndex As Integer, walerName As String)
            WalerMaterialAssociations.Add(New WalerMaterialInfo() With {
            .WalerId = walerId,
            .SteelMatIndex = -1, ' No steel for walers
            .RebarMatIndex = rebarMatIndex,
            .TimberMatIndex = -1,
            .WalerName = walerName,
            .WalerType = WalerMaterialType.Concrete})
        End Sub

    End Class
End Module
End Namespace
