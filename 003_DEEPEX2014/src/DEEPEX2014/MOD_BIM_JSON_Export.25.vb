Imports DeepEX2014.MOD_SiteLayoutGrid
Imports ValriLix.Dtm
Imports MathNet.Numerics.LinearAlgebra
Imports Microsoft.VisualBasic.CompilerServices
Imports MOD_3D_Project
Imports MOD_3D_Supports
Imports MOD_NodeClass
Imports MOD_Perimeters3D
Imports MOD_Surfaces3D
Imports netDxf.Blocks
Imports System
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq
Imports System.Text

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ' Stage-aware element assignments for dynamic visibility control via project phases

        ''' <summary>
        ''' Export natural ground surface with excavation openings for boolean subtraction
        ''' </summary>
        Public Shared Function ExportNaturalGroundSurfaceWithCuts(ByRef P3 As Project3D_Deep, _
                                                                  ByRef globalEntityId As Integer, _
                                                                  subContextId As Integer, _
                                                                  sitePlacementId As Integer, _
                                                                  ByRef groundGeometryId As Integer, _
                                                                  ByRef groundElementId As Integer, _
                                                                  convL As Double) As String

            ' Output is only produced when the surface has no DTM. When a DTM exists, the function
            ' returns "" after resetting both ids to 0, so callers can test those ids for "nothing
            ' written".
            Dim ifcContent As New StringBuilder()

            ' Check if we have valid terrain data
            If P3.Surfaces3D Is Nothing OrElse P3.Surfaces3D.Count = 0 Then Return ""

            ' Get the first natural ground surface
            Dim naturalGroundSurface As Surface3D = P3.Surfaces3D(0)
            ' When no DTM is available, the extruded fallback below is used.
            Dim dtm As sDtm = naturalGroundSurface.GetDtm()

            ' Initialize output tracking
            groundGeometryId = 0
            groundElementId = 0

            ' Collect all active excavation perimeters for cutting
            Dim activeExcavations As New List(Of ExcavationStageInfo)
            ' Excavations are collected with convL, so their elevations are in the same units as
            ' the scaled groundLevel.
            CollectActiveExcavations(P3, activeExcavations, convL)

            ' Check if we have valid DTM data
            If dtm Is Nothing Then
                ' Fallback to simple extruded solid for now
                If naturalGroundSurface.Zuser Is Nothing Then Return ""

                ' Zuser(0) is the stage-0 level, scaled here to model units.
                Dim groundLevel As Double = naturalGroundSurface.Zuser(0) * convL

                Try
                    ' Get the perimeter nodes
                    Dim perimeter As Perimeter3D = P3.Perimeters3D(naturalGroundSurface.iPER)
                    ' Only X and Y of these nodes are used; they are scaled later inside the
                    ' extrusion helper.
                    Dim perimeterNodes As List(Of NODE) = perimeter.GetPerimeterPlanNodes(0, P3.NODES, P3.NODES_VAR)
                    If perimeterNodes.Count < 3 Then Return ""

                    ' Create extruded solid geometry
                    Dim extrudedGroundSolidId As Integer = CreateExtrudedGroundSurfaceWithCuts(perimeterNodes, groundLevel, convL, globalEntityId, subContextId, activeExcavations, ifcContent)

                    ' Create shape representation
                    ' The cuts are boolean differences of two extrusions (CSG); without cuts the body is the plain extrusion.
                    ifcContent.AppendLine($"#{globalEntityId}= IFCSHAPEREPRESENTATION(#{subContextId},'Body','{If(activeExcavations.Count > 0, "CSG", "SweptSolid")}',(#{extrudedGroundSolidId}));")
                    Dim groundShapeRepresentationId As Integer = globalEntityId : globalEntityId += 1

                    ' Create product definition shape
                    ifcContent.AppendLine($"#{globalEntityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{groundShapeRepresentationId}));")
                    ' groundGeometryId is the product definition shape, which is what the element
                    ' references.
                    groundGeometryId = globalEntityId : globalEntityId += 1

                    ' Create placement for ground element
                    Dim groundPlacementAxisId As Integer = AppendOriginAxisPlacement(ifcContent, globalEntityId)
                    ifcContent.AppendLine($"#{globalEntityId}= IFCLOCALPLACEMENT(#{sitePlacementId},#{groundPlacementAxisId});")
                    Dim groundPlacementId As Integer = globalEntityId : globalEntityId += 1

                    ' Create base slab element (adapted IfcSlab - used as base for geographic element)
                    ifcContent.AppendLine($"#{globalEntityId}= IFCSLAB('{GenerateIFCGUID()}',#4,'Natural Ground Surface','Ground surface with excavated holes',$,#{groundPlacementId},#{groundGeometryId},$,.BASESLAB.);")
                    groundElementId = globalEntityId : globalEntityId += 1

                    Return ifcContent.ToString()

                Catch ex As Exception
                    ' The text is discarded on failure, but globalEntityId keeps any numbers
                    ' already taken, so the caller's counter may skip values.
                    Return ""
                End Try
            End If

            ' For now, handle only non-triangulated case with excavation cuts
            Return ""

        End Function

        ''' <summary>
        ''' Collect all active excavation perimeters for Boolean subtraction
        ''' </summary>
        Private Shared Sub CollectActiveExcavations(ByRef P3 As Project3D_Deep, _
                                                    ByRef activeExcavations As List(Of ExcavationStageInfo), _
                                                    convL As Double)

            ' A single surface is the natural ground alone, so there is nothing to cut.
            If P3.Surfaces3D.Count <= 1 Then Return

            ' The stage loop below runs 0 To totalStages inclusive, so totalStages + 1 stages are
            ' checked.
            Dim totalStages As Integer = P3.MaxNumberOfStages()

            ' Iterate through excavation surfaces (skip surface 0 which is natural ground)
            For surfaceID = 1 To P3.Surfaces3D.Count - 1
                Dim excavationSurface As Surface3D = P3.Surfaces3D(surfaceID)
                If excavationSurface.Type <> Surface3D.SurfaceType.EXCAVATION_BORDER Then Continue For

                ' An exception drops the rest of this surface's stages, keeps those already added,
                ' and moves on to the next surface.
                Try
                    ' Get the excavation perimeter
                    Dim excavationPerimeter As Perimeter3D = P3.Perimeters3D(excavationSurface.iPER)
                    Dim perimeterNodes As List(Of NODE) = excavationPerimeter.GetPerimeterPlanNodes(0, P3.NODES, P3.NODES_VAR)
                    ' Fewer than three plan nodes cannot enclose an area.
                    If perimeterNodes.Count < 3 Then Continue For

                    ' Make sure Zuser array covers all stages
                    Dim maxZuserIndex As Integer = excavationSurface.Zuser.GetUpperBound(0)

                    ' Check each construction stage
                    For currentStage = 0 To totalStages
                        If excavationSurface.GetActiveState(currentStage) Then
                            ' This excavation is active at this stage
                            Dim zuserIndex As Integer = Math.Min(currentStage, maxZuserIndex)
                            Dim excavationElevation As Double = excavationSurface.Zuser(zuserIndex) * convL

                            ' Every stage entry of one surface shares the same perimeterNodes list
                            ' instance.
                            activeExcavations.Add(New ExcavationStageInfo() With {
                                .PerimeterNodes = perimeterNodes,
                                .ExcavationElevation = excavationElevation,
                                .StageName = $"Excavation_S{surfaceID}_Stage{currentStage}",
                                .StageNumber = currentStage
                            })
                        End If
                    Next

                Catch ex As Exception
                End Try
            Next

        End Sub

        ''' <summary>
        ''' Create extruded ground surface with excavation openings using boolean difference
        ''' </summary>
        Private Shared Function CreateExtrudedGroundSurfaceWithCuts(perimeterNodes As List(Of NODE), _
                                                                    elevation As Double, _
                                                                    convL As Double, _
                                                                    ByRef globalEntityId As Integer, _
                                                                    subContextId As Integer, _
                                                                    activeExcavations As List(Of ExcavationStageInfo), _
                                                                    ifcContent As StringBuilder) As Integer

            ' Step 1: Create the base ground solid (without excavation cuts)
            Dim baseGroundSolidId As Integer = CreateBaseGroundSolid(perimeterNodes, elevation, convL, globalEntityId, ifcContent)

            ' Step 2: Apply excavation clipping using Boolean difference
            If activeExcavations.Count > 0 Then
                ' elevation is already scaled to model units, so it is passed as the ground level,
                ' while convL is still needed for the plan coordinates.
                Return ApplyExcavationCuts(activeExcavations, baseGroundSolidId, elevation, globalEntityId, ifcContent, convL)
            Else
                ' No excavations, return base ground solid
                Return baseGroundSolidId
            End If

        End Function

        ''' <summary>
        ''' Create the base ground solid perimeter without excavation cuts
        ''' </summary>
        Private Shared Function CreateBaseGroundSolid(perimeterNodes As List(Of NODE), _
                                                                     elevation As Double, _
                                                                     convL As Double, _
                                                                     ByRef globalEntityId As Integer, _
                                                                     ifcContent As StringBuilder) As Integer

            ' Step 1: Create cartesian points for the perimeter
            Dim pointRefs As New List(Of String)
            ' The count is fixed before the loop, so the closing reference can be found from it
            ' afterwards.
            Dim pointCount As Integer = perimeterNodes.Count

            ' Create all points at once
            For pointIndex As Integer = 0 To pointCount - 1
                Dim perimeterNode As NODE = perimeterNodes(pointIndex)
                pointRefs.Add($"#{globalEntityId}")
                ' Perimeter nodes are in project units, so convL is applied here. Points are 2D
                ' because the profile lies in the placement's XY plane.
                ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT(({(perimeterNode.X * convL).ToString("F6", CultureInfo.InvariantCulture)},{(perimeterNode.Y * convL).ToString("F6", CultureInfo.InvariantCulture)}));")
                globalEntityId += 1
            Next

            ' Create polyline
            Dim firstPointId As Integer = globalEntityId - pointCount
            ifcContent.AppendLine($"#{globalEntityId}= IFCPOLYLINE(({String.Join(",", pointRefs)},#{firstPointId}));")
            Dim polylineId As Integer = globalEntityId : globalEntityId += 1

            ' Create closed profile
            ifcContent.AppendLine($"#{globalEntityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'Natural_Ground_Profile',#{polylineId});")
            Dim closeProfileDefId As Integer = globalEntityId : globalEntityId += 1

            ' Step 2: Create extruded area solid
            Dim extrusionDepth As Double = elevation - Project3D.DesignSections(0).ProjectInfo.Bottom * convL
            ' The solid spans from Bottom up to elevation. For elevation 100 and Bottom 80, the
            ' origin is at z 80 and the depth is 20. IFC needs a positive depth, so elevation must
            ' be above Bottom.
            Dim localOriginZ As Double = Project3D.DesignSections(0).ProjectInfo.Bottom * convL

            ' Create extrusion coordinate system
            ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT((0.0,0.0,{localOriginZ.ToString("F6", CultureInfo.InvariantCulture)}));")
            Dim extrusionOriginId As Integer = globalEntityId : globalEntityId += 1

            ifcContent.AppendLine($"#{globalEntityId}= IFCDIRECTION((0.0,0.0,1.0));")
            Dim extrusionDirectionId As Integer = globalEntityId : globalEntityId += 1

            ' The fixed reference #12 must already exist in the file as the direction entity for
            ' the placement.
            ifcContent.AppendLine($"#{globalEntityId}= IFCAXIS2PLACEMENT3D(#{extrusionOriginId},#{extrusionDirectionId},#12);")
            Dim extrudedAxisPlacementId As Integer = globalEntityId : globalEntityId += 1

            ' Create extruded area solid
            ifcContent.AppendLine($"#{globalEntityId}= IFCEXTRUDEDAREASOLID(#{closeProfileDefId},#{extrudedAxisPlacementId},#{extrusionDirectionId},{extrusionDepth.ToString("F6", CultureInfo.InvariantCulture)});")
            Dim extrudedSolidId As Integer = globalEntityId : globalEntityId += 1

            Return extrudedSolidId

        End Function

        ''' <summary>
        ''' Subtracts each excavation from the ground solid in turn. Entries with fewer than three
        ''' nodes, or that throw, are skipped, and the chain continues from the last good solid. If
        ''' none succeed, baseGroundSolidId is returned unchanged.
        ''' </summary>
        Private Shared Function ApplyExcavationCuts(ByRef excavations As List(Of ExcavationStageInfo), _
                                                    ByRef baseGroundSolidId As Integer, _
                                                    groundLevel As Double, _
                                                    ByRef entityId As Integer, _
                                                    ByRef output As StringBuilder, _
                                                    ByRef convL As Double) As Integer

            ' Start with the base ground solid
            Dim currentSolidId As Integer = baseGroundSolidId

            ' Apply each excavation void sequentially using Boolean difference
            For i As Integer = 0 To excavations.Count - 1
                Try
                    Dim excavation As ExcavationStageInfo = excavations(i)
                    If excavation.PerimeterNodes Is Nothing OrElse excavation.PerimeterNodes.Count < 3 Then
                        ' A profile needs at least three points to bound an area.
                        Continue For
                    End If

                    ' Create excavation perimeter points
                    Dim perimeterPointIds As New List(Of Integer)
                    For Each node As NODE In excavation.PerimeterNodes
                        output.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({(node.X * convL).ToString("F6", CultureInfo.InvariantCulture)},{(node.Y * convL).ToString("F6", CultureInfo.InvariantCulture)}));")
                        perimeterPointIds.Add(entityId)
                        entityId += 1
                    Next

                    ' Close the polyline by adding the first point at the end
                    perimeterPointIds.Add(perimeterPointIds(0))

                    Dim pointRefs As String = String.Join(",", perimeterPointIds.Select(Function(id) $"#{id}"))
                    output.AppendLine($"#{entityId}= IFCPOLYLINE(({pointRefs}));")
                    ' Ids are taken before incrementing, so each entity number is used exactly
                    ' once.
                    Dim polylineId As Integer = entityId
                    entityId += 1

                    output.AppendLine($"#{entityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{excavation.StageName}',#{polylineId});")
                    Dim profileDefId As Integer = entityId
                    entityId += 1

                    ' Create extrusion placement
                    Dim extrusionHeight As Double = groundLevel - excavation.ExcavationElevation + 0.2

                    ' The void runs from 0.1 below the excavation level to 0.1 above ground level,
                    ' so its faces never coincide with the pit floor or the ground top. For ground
                    ' 100.0 and excavation 92.0, the bottom is at 91.9 and the height is 8.2, so
                    ' the top is at 100.1.
                    Dim structuralRelocatedBottom As Double = excavation.ExcavationElevation - 0.1
                    output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{structuralRelocatedBottom.ToString("F6", CultureInfo.InvariantCulture)}));")
                    Dim extrusionOriginId As Integer = entityId
                    entityId += 1

                    output.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));")
                    Dim extrusionDirectionId As Integer = entityId
                    entityId += 1

                    output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{extrusionOriginId},#{extrusionDirectionId},#12);")
                    Dim placementId As Integer = entityId
                    entityId += 1

                    ' Create excavation void solid
                    output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileDefId},#{placementId},#{extrusionDirectionId},{extrusionHeight.ToString("F6", CultureInfo.InvariantCulture)});")
                    Dim excavationVoidSolidId As Integer = entityId
                    entityId += 1

                    ' Apply Boolean difference to subtract the excavation void from the current ground solid
                    output.AppendLine($"#{entityId}= IFCBOOLEANRESULT(.DIFFERENCE.,#{currentSolidId},#{excavationVoidSolidId});")
                    ' Each difference becomes the first operand of the next one, so the cuts form
                    ' a chain in list order (surface, then stage). The last id in the chain is the
                    ' fully excavated ground.
                    currentSolidId = entityId
                    entityId += 1

                Catch ex As Exception
                    ' A failure is only written to the console. Entities already appended for this
                    ' cut stay in the output, but nothing in the chain references them.
                    Console.WriteLine($"Error processing excavation cut {i}: {ex.Message}")
                End Try
            Next

            ' Return the final result after applying all excavation cuts
            Return currentSolidId

        End Function

        ''' <summary>
        ''' Export natural ground surface from DTM with support for both triangulated and non-triangulated types
        ''' </summary>
        Public Shared Function ExportNaturalGroundSurface(ByRef P3 As Project3D_Deep, _
                                                          ByRef globalEntityId As Integer, _
                                                          subContextId As Integer, _
                                                          sitePlacementId As Integer, _
                                                          ByRef groundGeometryId As Integer, _
                                                          ByRef groundElementId As Integer) As String

            Dim ifcContent As New StringBuilder()

            ' Check if we have valid terrain data
            If P3.Surfaces3D Is Nothing OrElse P3.Surfaces3D.Count = 0 Then Return ""

            ' Get the first natural ground surface
            Dim naturalGroundSurface As Surface3D = P3.Surfaces3D(0)
            Dim dtm As sDtm = naturalGroundSurface.GetDtm()
            ' 0.3048 converts feet to metres. Unlike the other exporters, this one derives convL
            ' itself rather than taking it as a parameter.
            Dim convL As Double = 1 : If P3.GeneralInfo.UnitSystem = unitSystem.IMPERIAL Then convL = 0.3048 ' Conversion factor for length from Project Units to MKS System model units

            ' Initialize output tracking
            groundGeometryId = 0
            groundElementId = 0

            ' Check if we have valid DTM data
            If dtm Is Nothing Then
                ' Fallback to simple extruded solid
                If naturalGroundSurface.Zuser Is Nothing Then Return ""

                Dim groundLevel As Double = naturalGroundSurface.Zuser(0) * convL

                Try
                    ' Get the perimeter nodes
                    Dim perimeter As Perimeter3D = P3.Perimeters3D(naturalGroundSurface.iPER)
                    Dim perimeterNodes As List(Of NODE) = perimeter.GetPerimeterPlanNodes(0, P3.NODES, P3.NODES_VAR)
                    If perimeterNodes.Count < 3 Then Return ""

                    ' Create extruded solid geometry
                    Dim extrudedGroundSolidId As String = CreateExtrudedGroundSurface(perimeterNodes, groundLevel, convL, globalEntityId, subContextId, groundGeometryId, ifcContent)

                    ' Create placement for ground element
                    Dim groundPlacementAxisId As Integer = AppendOriginAxisPlacement(ifcContent, globalEntityId)
                    ifcContent.AppendLine($"#{globalEntityId}= IFCLOCALPLACEMENT(#{sitePlacementId},#{groundPlacementAxisId});")
                    Dim groundPlacementId As Integer = globalEntityId : globalEntityId += 1

                    ' Create ground terrain element - differentiated based on export type
                    If ExportDeepEX3DtoJSONBIM.ExcavationExportType = 0 Then
                        ' Geographic element (terrain with textures) - Option 0
                        ifcContent.AppendLine($"#{globalEntityId}= IFCGEOGRAPHICELEMENT('{GenerateIFCGUID()}',#4,'Natural Ground Surface','Terrain surface representing natural ground',$,#{groundPlacementId},#{groundGeometryId},$,.TERRAIN.);")
                    Else
                        ' Base slab for structural foundation - Option 1 (BASESLAB.) only.
                        ifcContent.AppendLine($"#{globalEntityId}= IFCSLAB('{GenerateIFCGUID()}',#4,'Natural Ground Surface','Ground surface base slab',$,#{groundPlacementId},#{groundGeometryId},$,.BASESLAB.);")
                    End If
                    groundElementId = globalEntityId : globalEntityId += 1

                    Return ifcContent.ToString()

                Catch ex As Exception
                    Return ""
                End Try
            End If

            ' Extract triangles and vertices from DTM - handle both triangulated and non-triangulated cases
            Dim triangles As List(Of sDtmTriangleL) = dtm.triangleList
            ' Vertices are scaled once here, because CreateTriangulatedGroundSurface writes
            ' coordinates unchanged.
            Dim vertices As List(Of sDtmVertexL) = dtm.vertexList

            ' Convert vertices to Node format for IFC export
            Dim coordinates As New List(Of NODE)

            ' Add all coordinates from DTM vertices - scale to model units
            For i As Integer = 0 To vertices.Count - 1
                Dim vertex As sDtmVertexL = vertices(i)
                Dim newNode As New NODE(False)
                newNode.X = vertex.x * convL
                newNode.Y = vertex.y * convL
                newNode.Z = vertex.z * convL
                coordinates.Add(newNode)
            Next

            ' Extract triangles and convert to topology format - handle non-triangulated surfaces
            Dim topology As New List(Of String)

            ' Process triangles and convert to topology format - handle inverted triangle direction (normals downward)
            For i As Integer = 0 To triangles.Count - 1
                ' Clockwise triangles are flipped so that every face is counter-clockwise seen
                ' from above. A clockwise triangle with indices 0, 4, 7 is written as (8,5,1).
                Dim tri As sDtmTriangleL = triangles(i)
                ' IFC uses 1-based indexing and expects particular vertex ordering
                ' Check if triangle is clockwise - if so, reverse the vertex order
                If tri.isClockwise(vertices) Then
                    ' Reverse the vertex order to fix inverted normal
                    topology.Add($"({tri.v2 + 1},{tri.v1 + 1},{tri.v0 + 1})") ' Swap v0 and v2
                Else
                    ' Keep original order if already counter-clockwise
                    topology.Add($"({tri.v0 + 1},{tri.v1 + 1},{tri.v2 + 1})")
                End If
            Next

            ' Create triangulated surface geometry
            Dim tessellationId As String = CreateTriangulatedGroundSurface(coordinates, topology, globalEntityId, subContextId, groundGeometryId, ifcContent)

            ' Create placement for ground element
            Dim groundPlacementId2AxisId As Integer = AppendOriginAxisPlacement(ifcContent, globalEntityId)
            ifcContent.AppendLine($"#{globalEntityId}= IFCLOCALPLACEMENT(#{sitePlacementId},#{groundPlacementId2AxisId});")
            ' This placement is for the triangulated branch, and it is parented to the site
            ' placement just like the extruded one.
            Dim groundPlacementId2 As Integer = globalEntityId : globalEntityId += 1

            ' Create ground terrain element - differentiated based on export type
            If ExportDeepEX3DtoJSONBIM.ExcavationExportType = 0 Then
                ' Geographic element (terrain with textures) - Option 0
                ifcContent.AppendLine($"#{globalEntityId}= IFCGEOGRAPHICELEMENT('{GenerateIFCGUID()}',#4,'Natural Ground Surface','Terrain surface representing natural ground',$,#{groundPlacementId2},#{groundGeometryId},$,.TERRAIN.);")
            Else
                ' Base slab for structural foundation - Option 1 (BASESLAB.) only.
                ifcContent.AppendLine($"#{globalEntityId}= IFCSLAB('{GenerateIFCGUID()}',#4,'Natural Ground Surface','Ground surface base slab',$,#{groundPlacementId2},#{groundGeometryId},$,.BASESLAB.);")
            End If
            groundElementId = globalEntityId : globalEntityId += 1

            Return ifcContent.ToString()

        End Function

        ''' <summary>
        ''' Unlike CreateBaseGroundSolid, this also writes the shape representation and product
        ''' definition shape. It sets groundGeometryId and returns the accumulated builder text.
        ''' </summary>
        Private Shared Function CreateExtrudedGroundSurface(perimeterNodes As List(Of NODE), _
                                                            elevation As Double, _
                                                            convL As Double, _
                                                            ByRef globalEntityId As Integer, _
                                                            subContextId As Integer, _
                                                            ByRef groundGeometryId As Integer, _
                                                            ifcContent As StringBuilder) As String

            ' Step 1: Create cartesian points for the perimeter
            Dim pointRefs As New List(Of String)
            Dim pointCount As Integer = perimeterNodes.Count

            ' Create all points at once
            For pointIndex As Integer = 0 To pointCount - 1
                Dim perimeterNode As NODE = perimeterNodes(pointIndex)
                pointRefs.Add($"#{globalEntityId}")
                ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT(({(perimeterNode.X * convL).ToString("F6", CultureInfo.InvariantCulture)},{(perimeterNode.Y * convL).ToString("F6", CultureInfo.InvariantCulture)}));")
                globalEntityId += 1
            Next

            ' Create polyline using point references and closing the polyline (repeat first point to close)
            Dim polylineFirstPointId As Integer = globalEntityId - pointCount
            ifcContent.AppendLine($"#{globalEntityId}= IFCPOLYLINE(({String.Join(",", pointRefs)},#{polylineFirstPointId}));")
            Dim polylineId As Integer = globalEntityId : globalEntityId += 1

            ' Create profile
            ifcContent.AppendLine($"#{globalEntityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'Natural_Ground_Profile',#{polylineId});")
            Dim closeProfileDefId As Integer = globalEntityId : globalEntityId += 1

            ' Step 2: Create extruded area solid
            Dim extrusionDepth As Double = elevation - Project3D.DesignSections(0).ProjectInfo.Bottom * convL
            Dim localOriginZ As Double = Project3D.DesignSections(0).ProjectInfo.Bottom * convL

            ' Create extrusion coordinate system
            ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT((0.0,0.0,{localOriginZ.ToString("F6", CultureInfo.InvariantCulture)}));")
            Dim extrusionOriginId As Integer = globalEntityId : globalEntityId += 1

            ifcContent.AppendLine($"#{globalEntityId}= IFCDIRECTION((0.0,0.0,1.0));")
            Dim extrusionDirectionId As Integer = globalEntityId : globalEntityId += 1

            ifcContent.AppendLine($"#{globalEntityId}= IFCAXIS2PLACEMENT3D(#{extrusionOriginId},#{extrusionDirectionId},#12);")
            Dim extrudedAxisPlacementId As Integer = globalEntityId : globalEntityId += 1

            ifcContent.AppendLine($"#{globalEntityId}= IFCEXTRUDEDAREASOLID(#{closeProfileDefId},#{extrudedAxisPlacementId},#{extrusionDirectionId},{extrusionDepth.ToString("F6", CultureInfo.InvariantCulture)});")
            ' This solid is wrapped below, so callers never see its id directly.
            Dim extrudedSolidId As Integer = globalEntityId : globalEntityId += 1

            ' Step 3: Create geometric representation
            ifcContent.AppendLine($"#{globalEntityId}= IFCSHAPEREPRESENTATION(#{subContextId},'Body','SweptSolid',(#{extrudedSolidId}));")
            Dim groundShapeRepresentationId As Integer = globalEntityId : globalEntityId += 1

            ' Step 4: Create product definition shape
            ifcContent.AppendLine($"#{globalEntityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{groundShapeRepresentationId}));")
            Dim groundProductDefId As Integer = globalEntityId : globalEntityId += 1

            ' Set return values
            groundGeometryId = groundProductDefId

            Return ifcContent.ToString()

        End Function

        ''' <summary>
        ''' Expects coordinates already in model units and triangle strings already using 1-based
        ''' indices, in the same order as coordinates. Normals and the closed flag are written as $.
        ''' </summary>
        Private Shared Function CreateTriangulatedGroundSurface(coordinates As List(Of NODE), _
                                                                triangles As List(Of String), _
                                                                ByRef globalEntityId As Integer, _
                                                                subContextId As Integer, _
                                                                ByRef groundGeometryId As Integer, _
                                                                ifcContent As StringBuilder) As String

            ' Step 1: Create coordinate list for the vertices
            Dim coordListEntity As New List(Of String)
            For Each coordinate As NODE In coordinates
                coordListEntity.Add($"({coordinate.X.ToString("F6", CultureInfo.InvariantCulture)},{coordinate.Y.ToString("F6", CultureInfo.InvariantCulture)},{coordinate.Z.ToString("F6", CultureInfo.InvariantCulture)})")
            Next
            ' The list order fixes each point's 1-based index, which the triangle strings refer
            ' to.
            ifcContent.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINTLIST3D(({String.Join(",", coordListEntity)}));")
            Dim pointListId As Integer = globalEntityId : globalEntityId += 1

            ' Step 2: Create triangulated face set using the coordinate list and topology triangle strings 
            ifcContent.AppendLine($"#{globalEntityId}= IFCTRIANGULATEDFACESET(#{pointListId},$,({String.Join(",", triangles)}),$);")
            ' CoordIndex is written from the triangle strings exactly as built by the caller.
            Dim triangulatedSetId As Integer = globalEntityId : globalEntityId += 1

            ' Step 3: Create geometric representation
            ifcContent.AppendLine($"#{globalEntityId}= IFCSHAPEREPRESENTATION(#{subContextId},'Body','Tessellation',(#{triangulatedSetId}));")
            Dim groundShapeRepresentationId As Integer = globalEntityId : globalEntityId += 1

            ' Step 4: Create product definition shape
            ifcContent.AppendLine($"#{globalEntityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{groundShapeRepresentationId}));")
            Dim groundProductDefId As Integer = globalEntityId : globalEntityId += 1

            ' Set return value
            groundGeometryId = groundProductDefId

            Return ifcContent.ToString()

        End Function

        ''' <summary>
        ''' Export natural ground surface with Boolean clipping approach for excavations
        ''' Creates separate SweptSolidBodies for original ground and each excavation
        ''' Then references them progressively in IFCBOOLEANRESULT (difference) operations
        ''' </summary>
        Public Shared Function ExportNaturalGroundSurfaceWithBooleanClipping(ByRef P3 As Project3D_Deep, _
                                                                             ByRef globalEntityId As Integer, _
                                                                             subContextId As Integer, _
                                                                             storeyPlacementId As Integer, _
                                                                             ByRef groundGeometryId As Integer, _
                                                                             ByRef groundElementId As Integer, _
                                                                             convL As Double) As String

            Dim ifcContent As New StringBuilder()

            Try
                ' Check if we have valid terrain data
                If P3.Surfaces3D Is Nothing OrElse P3.Surfaces3D.Count = 0 Then Return ""

                ' Get the natural ground surface (surface 0)
                Dim naturalGroundSurface As Surface3D = P3.Surfaces3D(0)

                ' Get the perimeter nodes
                Dim perimeter0 As Perimeter3D = P3.Perimeters3D(naturalGroundSurface.iPER)
                ' There is no node-count check on this path, so a short perimeter reaches
                ' CreateOriginalGroundSolid as is.
                Dim perimeterNodes0 As List(Of NODE) = perimeter0.GetPerimeterPlanNodes(0, P3.NODES, P3.NODES_VAR)

                ' Step 1: Create the original ground SweptSolidBody
                Dim originalGroundSolidId As Integer = CreateOriginalGroundSolid(perimeterNodes0, naturalGroundSurface, globalEntityId, convL, ifcContent)

                ' Step 2: Collect all excavation solids for Boolean operations
                Dim excavationSolids As New List(Of ExcavationSolid)
                Dim totalStages As Integer = P3.MaxNumberOfStages()

                For surfaceIndex As Integer = 1 To P3.Surfaces3D.Count - 1
                    Dim excavationSurface As Surface3D = P3.Surfaces3D(surfaceIndex)
                    If excavationSurface.Type <> Surface3D.SurfaceType.EXCAVATION_BORDER Then Continue For

                    ' Solids are gathered surface by surface in index order, and that order fixes
                    ' the clipping chain.
                    Dim excavationSolidsForSurface As List(Of ExcavationSolid) = CreateExcavationSolidsForBoolean(P3, excavationSurface, surfaceIndex, globalEntityId, convL, totalStages, ifcContent)
                    excavationSolids.AddRange(excavationSolidsForSurface)
                Next

                ' Step 3: Create progressive Boolean clipping chain
                ' Result: Original - Excavation1 - Excavation2 - ... = Final Ground
                Dim finalClippingResultId As Integer = CreateProgressiveBooleanClipping(originalGroundSolidId, excavationSolids, globalEntityId, ifcContent)

                ' Step 4: Create shape representation of the clipping result
                ' The excavation cuts are boolean differences of two extrusions, a CSG body.
                ifcContent.AppendLine($"#{globalEntityId}= IFCSHAPEREPRESENTATION(#{subContextId},'Body','{If(excavationSolids.Count > 0, "CSG", "Clipping")}',(#{finalClippingResultId}));")
                Dim groundShapeRepresentationId As Integer = globalEntityId
                ' Here groundGeometryId receives the shape representation id, while the element
                ' below references the product definition shape.
                groundGeometryId = globalEntityId : globalEntityId += 1

                ' Step 5: Create product definition shape
                ifcContent.AppendLine($"#{globalEntityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{groundShapeRepresentationId}));")
                Dim groundProductDefId As Integer = globalEntityId : globalEntityId += 1

                ' Step 6: Create placement for ground element
                Dim groundPlacementAxisId As Integer = AppendOriginAxisPlacement(ifcContent, globalEntityId)
                ifcContent.AppendLine($"#{globalEntityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{groundPlacementAxisId});")
                Dim groundPlacementId As Integer = globalEntityId : globalEntityId += 1

                ' Step 7: Create ground terrain element
                Dim groundElementGuid As String = GenerateIFCGUID()
                ifcContent.AppendLine($"#{globalEntityId}= IFCGEOGRAPHICELEMENT('{groundElementGuid}',#4,'Natural Ground Surface','Terrain surface representing natural ground with excavations',$,#{groundPlacementId},#{groundProductDefId},$,.TERRAIN.);")
                ' The element references the product definition shape, not the shape
                ' representation.
                groundElementId = globalEntityId : globalEntityId += 1

                ' Store excavation solids for later use in excavation element creation
                StoredExcavationSolids = excavationSolids

            Catch ex As Exception
                ' On failure StoredExcavationSolids is not updated, so it still holds the previous
                ' list or Nothing.
                Return ""
            End Try

            Return ifcContent.ToString()

        End Function

        ''' <summary>
        ''' Export excavation elements using the existing SweptSolidBody IDs and Boolean clipping approach
        ''' This method references the stored excavation solids from the ground export
        ''' </summary>
        Public Shared Function ExportExcavationEntitiesForBooleanClipping(ByRef P3 As Project3D_Deep, _
                                                                          ByRef globalEntityId As Integer, _
                                                                          subContextId As Integer, _
                                                                          storeyPlacementId As Integer, _
                                                                          ByRef allExcavationIds As List(Of Integer), _
                                                                          convL As Double) As String

            ' This must run after ExportNaturalGroundSurfaceWithBooleanClipping in the same
            ' export, because it references the ExtrudedSolidId entities already written there. If
            ' StoredExcavationSolids or ExcavationStageAssignments is Nothing, the exception is
            ' caught and "" is returned.
            Dim ifcContent As New StringBuilder()

            Try
                ' Clear storage arrays to prevent data corruption
                ExcavationStageAssignments.Clear()

                ' Use the stored excavation solids from the ground export
                For Each excavationSolid As ExcavationSolid In StoredExcavationSolids

                    ' Create shape representation for this excavation
                    ifcContent.AppendLine($"#{globalEntityId}= IFCSHAPEREPRESENTATION(#{subContextId},'Body','SweptSolid',(#{excavationSolid.ExtrudedSolidId}));")
                    ' The same extruded solid is both a clipping operand in the ground body and
                    ' the body of this cut element, so its geometry is shared rather than written
                    ' again.
                    Dim excavationShapeRepresentationId As Integer = globalEntityId
                    globalEntityId += 1

                    ' Create product definition shape
                    ifcContent.AppendLine($"#{globalEntityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{excavationShapeRepresentationId}));")
                    Dim excavationProductDefId As Integer = globalEntityId
                    globalEntityId += 1

                    ' Create placement for excavation element
                    Dim excavationPlacementAxisId As Integer = AppendOriginAxisPlacement(ifcContent, globalEntityId)
                    ifcContent.AppendLine($"#{globalEntityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{excavationPlacementAxisId});")
                    Dim excavationPlacementId As Integer = globalEntityId
                    globalEntityId += 1

                    ' Create excavation element entity with stage-specific identification
                    Dim excavationGuid As String = GenerateIFCGUID()
                    ' The surface index and stage number in the name match the ElementTag stored
                    ' for phase visibility.
                    Dim excavationName As String = $"Excavation_Surface_{excavationSolid.SurfaceIndex}_Stage_{excavationSolid.StageNumber}"
                    Dim excavationDescription As String = $"DeepEX Excavation Surface {excavationSolid.SurfaceIndex} - Construction Stage {excavationSolid.StageNumber}"
                    ' The predefined type is left as $. The stage appears only in the name and
                    ' description.
                    ifcContent.AppendLine($"#{globalEntityId}= IFCEARTHWORKSCUT('{excavationGuid}',#4,'{excavationName}','{excavationDescription}',$,#{excavationPlacementId},#{excavationProductDefId},$,$);")

                    Dim currentExcavationId As Integer = globalEntityId
                    ' allExcavationIds is appended to, never cleared. If a later iteration throws,
                    ' ids already added stay in the list even though the text returned is "".
                    allExcavationIds.Add(currentExcavationId)
                    globalEntityId += 1

                    ' Add to stage assignments for dynamic visibility control (removal stage not known yet)
                    ExcavationStageAssignments.Add(New ElementStageAssignment() With {
                        .ElementId = currentExcavationId,
                        .ConstructionStage = excavationSolid.StageNumber,
                        .RemovalStage = -1,
                        .ElementTag = excavationName
                    })

                Next

            Catch ex As Exception
                Return ""
            End Try

            Return ifcContent.ToString()

        End Function

    End Class
End Module
End Namespace
