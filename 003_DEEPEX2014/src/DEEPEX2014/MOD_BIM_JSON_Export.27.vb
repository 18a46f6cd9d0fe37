' Writes IFC STEP entity lines as text for a project's ground and excavation surfaces, and builds
' lagging plate records for retaining walls together with the construction stage at which each
' plate appears. The shown entity writers take a shared id counter by reference, write a line
' under the current id and then advance it, so later lines can refer back to earlier ones.
' Excavation export fills the shared ExcavationStageAssignments list, which
' CreateExcavationTaskAssignments later reads, so the export has to run first. Lagging generation
' walks wall perimeters, then their segments, then the spans between top nodes, and collects
' per-stage plates into LaggingAssignments.
Imports System.Text
Imports System.Globalization
Imports System.Speech.Synthesis
Imports DeepExLink

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
    Partial Public Class ExportDeepEX3DtoJSONBIM

        ''' <summary>
        ''' Creates the main GROUND geometry (as IfcGeographicElement)
        ''' This REPLACES the generic IfcEarthworksCut from createExcavationSolid()
        ''' </summary>
        Public Shared Function CreateGroundSurfaceWithClipping(ByRef P3 As Project3D_Deep, ByRef globalEntityId As Integer, ByVal subContextId As Integer, ByVal storeyPlacementId As Integer, ByVal convL As Double) As String
            ' Builds the terrain as one CSG body: the ground solid from surface 0 is clipped by
            ' the solids of each EXCAVATION surface, then wrapped in a shape representation, a
            ' product shape, a placement and an IfcGeographicElement, and the per-excavation
            ' entities are appended to the same text. All output is buffered and returned only at
            ' the end, so a failure at any step yields an empty string instead of a partial entity
            ' set.
            Dim output As New StringBuilder()

            ' Create ground surface similar to createExcavationSolid(groundSolid) but as IfcGeographicElement
            Try
                ' Get the main ground surface (index 0) and its perimeter
                If P3.Surfaces3D Is Nothing OrElse P3.Surfaces3D.Count = 0 Then
                    ' With no surfaces there is no ground to model, so nothing is written and the
                    ' id counter is left untouched.
                    Return ""
                End If

                ' Surface 0 is treated as the ground; the loop below starts at 1 so the ground
                ' never clips itself.
                Dim groundSurface As Surface3D = P3.Surfaces3D(0) ' Always use index 0
                Dim perimeter0 As Perimeter3D = P3.Perimeters3D(groundSurface.iPER)

                ' Get perimeter nodes using same logic as original code
                Dim perim0 As Perimeter3D = perimeter0
                ' Plan nodes are taken at elevation 0.0, giving the footprint from which the
                ' ground solid is built.
                Dim perimNodes As List(Of NODE) = perim0.GetPerimeterPlanNodes(0.0, P3.NODES, P3.NODES_VAR)

                ' Step 1: Create original ground solid (no box, direct extrusion)
                Dim groundSolidId As Integer = CreateOriginalGroundSolid(perimNodes, groundSurface, globalEntityId, convL, output)

                ' Step 2: Create excavation solids for boolean clipping  
                Dim excavationSolids As New List(Of ExcavationSolid)()
                ' The stage count is read once and handed to each excavation, so all of them are
                ' cut over the same stage range.
                Dim maxStageIndex As Integer = P3.MaxNumberOfStages()

                For i As Integer = 1 To P3.Surfaces3D.Count - 1
                    Dim excavationSurface As Surface3D = P3.Surfaces3D(i)
                    ' Surfaces of any other type are skipped and add no clipping solid.
                    If excavationSurface.Type = Surface3D.Surface3Dtype.EXCAVATION Then
                        Dim solids As List(Of ExcavationSolid) = CreateExcavationSolidsForBoolean(P3, excavationSurface, i, globalEntityId, convL, maxStageIndex, output)
                        excavationSolids.AddRange(solids)
                    End If
                Next

                ' Step 3: Create progressive boolean differences (clipping)
                Dim clippedGroundId As Integer = CreateProgressiveBooleanClipping(groundSolidId, excavationSolids, globalEntityId, output)

                ' Step 4: Create final ground geometry with clipping result
                output.AppendLine($"#{globalEntityId}= IFCSHAPEREPRESENTATION(#{subContextId},'Body','CSG',(#{clippedGroundId}));")
                ' Each id is captured right after its line is written and the counter is then
                ' advanced, so the next line gets a fresh id and later lines can reference this
                ' one.
                Dim groundShapeId As Integer = globalEntityId
                globalEntityId += 1

                ' Step 5: Create product definition shape
                output.AppendLine($"#{globalEntityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{groundShapeId}));")
                Dim productShapeId As Integer = globalEntityId
                globalEntityId += 1

                ' Step 6: Create local placement
                Dim groundPlacementAxisId As Integer = AppendOriginAxisPlacement(output, globalEntityId)
                ' The placement is relative to the storey placement passed in, so the ground sits
                ' in the storey's frame on an origin axis placement.
                output.AppendLine($"#{globalEntityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{groundPlacementAxisId});")
                Dim groundPlacementId As Integer = globalEntityId
                globalEntityId += 1

                ' Step 7: Create IFCGEOGRAPHICELEMENT (Ground Surface)
                Dim groundGUID As String = GenerateIFCGUID()
                ' In IFC attribute order, #4 fills the owner-history slot, the placement and
                ' product shape ids come from the steps above, and .TERRAIN. is the predefined
                ' type.
                output.AppendLine($"#{globalEntityId}= IFCGEOGRAPHICELEMENT('{groundGUID}',#4,'Natural Ground Surface','Terrain surface representing natural ground with excavations',$,#{groundPlacementId},#{productShapeId},$,.TERRAIN.);")
                Dim groundElementId As Integer = globalEntityId
                globalEntityId += 1

                ' Step 8: Create separate IFC entities for each excavation surface
                Dim excavationSurfacesOutput As String = CreateSeparateExcavationEntities(excavationSolids, globalEntityId, subContextId, storeyPlacementId, groundElementId, output)
                ' The excavation entities receive the ground element id and the shared builder,
                ' and the text they return is appended after the ground element.
                output.Append(excavationSurfacesOutput)

            Catch ex As Exception
                ' Any exception discards everything buffered so far, but ids already taken from
                ' globalEntityId stay taken because the counter is passed by reference.
                Return ""
            End Try

            Return output.ToString()
        End Function

        ''' <summary>
        ''' Export ALL excavation surfaces with proper construction stage associations
        ''' </summary>
        Public Shared Function ExportExcavationSurfaces(ByRef P3 As Project3D_Deep, ByRef globalEntityId As Integer, ByVal subContextId As Integer, ByVal storeyPlacementId As Integer, ByRef allExcavationIds As List(Of Integer), ByVal convL As Double) As String
            ' Writes one IfcEarthworksCut per active stage of each EXCAVATION surface. The shared
            ' ExcavationStageAssignments list is cleared first, so it holds only this run's
            ' records, and CreateExcavationTaskAssignments must be called after this export to see
            ' them.
            Dim output As New StringBuilder()

            ' Process ALL excavation surfaces
            If P3.Surfaces3D Is Nothing OrElse P3.Surfaces3D.Count <= 1 Then
                ' A count of one means only the ground surface exists, so there are no excavations
                ' to write.
                Return ""
            End If

            ' Get the maximum stage index to access elevation Zuser() array
            Dim maxStageIndex As Integer = P3.MaxNumberOfStages()

            ' Clear previous assignments
            ExcavationStageAssignments.Clear()

            ' Process all EXCAVATION surfaces
            For surfaceIndex As Integer = 1 To P3.Surfaces3D.Count - 1
                Dim surface As Surface3D = P3.Surfaces3D(surfaceIndex)

                If surface.Type = Surface3D.Surface3Dtype.EXCAVATION Then
                    ' Each surface's text is built on its own; an empty result, from a failure or
                    ' a perimeter with fewer than three nodes, is simply not appended.
                    Dim excavationOutput As String = ExportSingleExcavationSurface(P3, surface, surfaceIndex, globalEntityId, subContextId, storeyPlacementId, allExcavationIds, convL, maxStageIndex)
                    If Not String.IsNullOrEmpty(excavationOutput) Then
                        output.Append(excavationOutput)
                    End If
                End If
            Next

            Return output.ToString()
        End Function

        ''' <summary>
        ''' Export a single excavation surface with its construction stage
        ''' </summary>
        Private Shared Function ExportSingleExcavationSurface(ByRef P3 As Project3D_Deep, ByRef surface As Surface3D, ByVal surfaceIndex As Integer, ByRef globalEntityId As Integer, ByVal subContextId As Integer, ByVal storeyPlacementId As Integer, ByRef allExcavationIds As List(Of Integer), ByVal convL As Double, ByVal maxStages As Integer) As String
            ' For each stage from 0 to maxStages inclusive at which the surface is active, writes
            ' the extruded geometry, a product shape, a placement and an IfcEarthworksCut, and
            ' records the cut's stage. A surface active in stages 2 to 4 therefore produces three
            ' cuts, each at its own stage elevation.
            Dim output As New StringBuilder()

            Try
                ' Get perimeter
                Dim excavationPerimeter As Perimeter3D = P3.Perimeters3D(surface.iPER)
                Dim perim0 As Perimeter3D = excavationPerimeter
                ' The plan outline at elevation 0.0 becomes the extrusion profile for every stage
                ' of this surface.
                Dim perimeterNodes As List(Of NODE) = perim0.GetPerimeterPlanNodes(0.0, P3.NODES, P3.NODES_VAR)

                ' Create excavation elements ONLY for active construction stages
                If perimeterNodes.Count >= 3 Then
                    ' The upper bound of Zuser, not its length, is kept, so it can serve directly
                    ' as the highest valid index.
                    Dim excavationElevationCount As Integer = surface.Zuser.GetUpperBound(0)
                    For stageIndex As Integer = 0 To maxStages

                        ' Check if surface is active at this stage before creating element
                        If surface.GetActiveState(stageIndex) Then
                            ' Stages past the end of Zuser reuse its last elevation: with an upper
                            ' bound of 3, stage 5 reads Zuser(3).
                            Dim zuserIndex As Integer = Math.Min(stageIndex, excavationElevationCount)
                            Dim excavationElevation As Double = surface.Zuser(zuserIndex) * convL

                            ' The cut's id is reserved before its geometry, and the geometry lines
                            ' take the ids after it. The cut line itself is written last under
                            ' this reserved id, so in the text it follows entities with higher
                            ' ids.
                            Dim shapeRepIds As Integer = globalEntityId
                            allExcavationIds.Add(shapeRepIds)
                            globalEntityId += 1

                            ' Receives the shape representation id from
                            ' CreateExcavationStageGeometry, which adds exactly one id when it
                            ' completes.
                            Dim TEMP As New List(Of Integer)

                            ' Create only IFCEXTRUDEDAREASOLID geometry (complete geometric definition)
                            Dim IDSRA As String = CreateExcavationStageGeometry(perimeterNodes, excavationElevation, convL, globalEntityId, subContextId, TEMP, surfaceIndex, stageIndex)
                            output.Append(IDSRA)

                            ' The element lines are written only when exactly one representation
                            ' id came back.
                            If TEMP.Count = 1 Then
                                Dim shapeRepresentationId As Integer = CInt(TEMP.Item(0))
                                output.AppendLine($"#{globalEntityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepresentationId}));")
                                Dim productShapeId As Integer = globalEntityId
                                globalEntityId += 1

                                ' As for the ground element, the placement is relative to the
                                ' storey placement.
                                Dim placementAxisId As Integer = AppendOriginAxisPlacement(output, globalEntityId)
                                output.AppendLine($"#{globalEntityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{placementAxisId});")
                                Dim placementId As Integer = globalEntityId
                                globalEntityId += 1

                                Dim excavationGUID As String = GenerateIFCGUID()
                                Dim excavationName As String = $"Excavation_Surface_{surfaceIndex}_Stage_{stageIndex}"
                                Dim excavationDescription As String = $"DeepEX Excavation Surface {surfaceIndex} - Construction Stage {stageIndex}"
                                ' The cut refers to the product shape and placement written just
                                ' above, and the trailing $ values leave its tag and predefined
                                ' type unset.
                                output.AppendLine($"#{shapeRepIds}= IFCEARTHWORKSCUT('{excavationGUID}',#4,'{excavationName}','{excavationDescription}',$,#{placementId},#{productShapeId},$,$);")

                                ' Store stage information for task creation (NO IfcRelAssociatesClassification)
                                ' Store stage information using the Element Stage Assignment system
                                Dim elementStageAssignment As New ElementStageAssignment()
                                ' The stored element id is the cut's reserved id, which task
                                ' assignment later links to the stage.
                                elementStageAssignment.ElementId = shapeRepIds
                                elementStageAssignment.ConstructionStage = stageIndex
                                elementStageAssignment.RemovalStage = -1 ' Excavations don't have removal stages
                                elementStageAssignment.ElementTag = $"Excavation_Surface{surfaceIndex}_Stage{stageIndex}"
                                ExcavationStageAssignments.Add(elementStageAssignment)
                            End If

                        End If
                    Next
                End If
            Catch ex As Exception
                ' A failure anywhere in this surface drops its whole text; ids already reserved,
                ' including those added to allExcavationIds, are not taken back.
                Return ""
            End Try

            Return output.ToString()
        End Function

        ''' <summary>
        ''' Create geometry for a single excavation stage
        ''' </summary>
        Private Shared Function CreateExcavationStageGeometry(ByVal perimeterNodes As List(Of NODE), ByVal excavationElevation As Double, ByVal convL As Double, ByRef globalEntityId As Integer, ByVal subContextId As Integer, ByRef shapeRepresentationIds As List(Of Integer), ByVal surfaceIndex As Integer, ByVal stageNumber As Integer) As String
            ' Writes the geometry chain for one excavation stage: 2D profile points, a closed
            ' polyline, an area profile, a 3D placement at the stage elevation and an extruded
            ' solid, ending in a SweptSolid shape representation whose id goes into
            ' shapeRepresentationIds. Numbers use invariant culture with six decimals, so the
            ' decimal separator is a period regardless of the machine's locale.
            Dim output As New StringBuilder()

            ' Create polyline points
            Dim pointRefs As New List(Of String)
            Dim numNodes As Integer = perimeterNodes.Count

            ' Create cartesian points for polyline
            For i As Integer = 0 To numNodes - 1
                Dim node As NODE = perimeterNodes(i)
                pointRefs.Add($"#{globalEntityId}")
                ' Plan coordinates are scaled by convL, and the points are 2D because the profile
                ' lies in the placement's XY plane.
                output.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT(({(node.X * convL).ToString("F6", CultureInfo.InvariantCulture)},{(node.Y * convL).ToString("F6", CultureInfo.InvariantCulture)}));")
                globalEntityId += 1
            Next

            ' Create polyline, closed by repeating the first point
            Dim firstPointId As Integer = globalEntityId - numNodes
            ' The points took consecutive ids, so the first one is the counter minus the node
            ' count: starting at 100 with 4 nodes, the points are 100 to 103, the counter is 104
            ' and the polyline ends with #100.
            output.AppendLine($"#{globalEntityId}= IFCPOLYLINE(({String.Join(",", pointRefs)},#{firstPointId}));")
            Dim polylineId As Integer = globalEntityId
            globalEntityId += 1

            ' Create ArbitraryClosedProfileDef
            Dim profileName As String = $"Excavation_S{surfaceIndex}_Stage{stageNumber}_Profile"
            ' .AREA. makes the closed polyline a filled profile rather than a bare curve.
            output.AppendLine($"#{globalEntityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{profileName}',#{polylineId});")
            Dim profileId As Integer = globalEntityId
            globalEntityId += 1

            ' *** USE EXCAVATION ELEVATION DIRECTLY AS BASE - NO GROUND SURFACE NEEDED ***
            Dim groundBasePosition As Double = 0.0  ' Ground surface elevation (not used for excavations)
            ' Depth runs from elevation 0 down to the stage elevation: an elevation of -5.0 gives
            ' a depth of 5.0, so the solid placed at z = -5.0 and extruded upward spans -5.0 to
            ' 0.0.
            Dim heightToExcavation As Double = groundBasePosition - excavationElevation

            ' Position at the excavation elevation
            output.AppendLine($"#{globalEntityId}= IFCCARTESIANPOINT((0.0,0.0,{excavationElevation.ToString("F6", CultureInfo.InvariantCulture)}));")
            Dim originPointId As Integer = globalEntityId
            globalEntityId += 1

            ' This one +Z direction serves both as the placement axis and as the extrusion
            ' direction.
            output.AppendLine($"#{globalEntityId}= IFCDIRECTION((0.0,0.0,1.0));")
            Dim zDirectionId As Integer = globalEntityId
            globalEntityId += 1

            ' The #12 reference fills the placement's reference-direction slot.
            output.AppendLine($"#{globalEntityId}= IFCAXIS2PLACEMENT3D(#{originPointId},#{zDirectionId},#12);")
            Dim axisId As Integer = globalEntityId
            globalEntityId += 1

            ' Create the extruded solid
            output.AppendLine($"#{globalEntityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{axisId},#{zDirectionId},{heightToExcavation.ToString("F6", CultureInfo.InvariantCulture)});")
            Dim extrudedSolidId As Integer = globalEntityId
            globalEntityId += 1

            ' Create shape representation - pure geometric excavation without material assignment
            Dim representationIdentifier As String = $"Excavation_Stage_{stageNumber}"
            ' SweptSolid marks the body as a single extruded area solid.
            output.AppendLine($"#{globalEntityId}= IFCSHAPEREPRESENTATION(#{subContextId},'Body','SweptSolid',(#{extrudedSolidId}));")
            Dim shapeRepId As Integer = globalEntityId
            globalEntityId += 1

            ' The caller reads this id back to build the product definition shape.
            shapeRepresentationIds.Add(shapeRepId)

            Return output.ToString()
        End Function

        ''' <summary>
        ''' Assign the stored excavation elements to the tasks of their construction stages
        ''' </summary>
        Private Shared Sub CreateExcavationTaskAssignments(ByVal stageTaskIds As Dictionary(Of Integer, Integer), ByRef entityId As Integer, ByRef output As StringBuilder)
            ' Links each stored excavation cut to the task of its construction stage, grouping the
            ' cuts so that each stage gets one assignment call. It relies on
            ' ExcavationStageAssignments having been filled by the excavation export, and writes
            ' nothing when the list is empty.
            If ExcavationStageAssignments.Count = 0 Then Return

            ' Negative stages are left out before grouping.
            Dim stageGroups = ExcavationStageAssignments.Where(Function(e) e.ConstructionStage >= 0).GroupBy(Function(e) e.ConstructionStage)
            For Each stageGroup In stageGroups
                Dim stageIndex As Integer = stageGroup.Key
                ' Stages with no task id in the dictionary are skipped, so their cuts stay
                ' unassigned.
                If stageTaskIds.ContainsKey(stageIndex) Then
                    Dim elementIds As List(Of Integer) = stageGroup.Select(Function(e) e.ElementId).ToList()
                    CreateElementToTaskAssignment(elementIds, stageTaskIds(stageIndex), "Excavation Construction", entityId, output)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Generate lagging elements for all wall perimeters and store their stage assignments
        ''' </summary>
        Public Shared Sub GenerateLaggingElementsForWallPerimeters(ByRef P3 As Project3D_Deep, ByRef convDX As Double, ByRef convL As Double)
            ' Rebuilds LaggingAssignments from scratch for all wall perimeters, then records each
            ' plate's activation and removal stage. The list is replaced before the early returns,
            ' so a project without wall perimeters leaves it empty instead of holding an earlier
            ' call's results.
            LaggingAssignments = New List(Of LaggingBIM)

            LaggingAssignments.Clear()

            If P3.WallPerimeters Is Nothing Then Return
            If P3.WallPerimeters.Count = 0 Then Return

            ' The same stage count goes to every perimeter, so all plates share one stage scale.
            Dim nStages As Integer = P3.MaxNumberOfStages()
            Dim iWP As Integer

            For iWP = 0 To P3.WallPerimeters.Count - 1

                Dim WP As WallPerimeter = P3.WallPerimeters(iWP)
                Dim S As List(Of LaggingBIM) = GenerateLaggingElementsForWallPerimeter(WP, iWP, P3, nStages, convDX, convL)
                ' Perimeters with no matching excavation surface return Nothing and add no plates.
                If S IsNot Nothing Then LaggingAssignments.AddRange(S)

            Next

            Dim l As LaggingBIM
            For Each l In LaggingAssignments
                ' Stage records are stored only after all perimeters are processed, in the order
                ' of LaggingAssignments.
                StoreLaggingStageAssignment(l.LaggingItemID, l.ActivateFirst, l.RemovalStage, l.TAG)
            Next

        End Sub

        ''' <summary>
        ''' Returns the lagging plates of one wall perimeter, or Nothing when no excavation surface
        ''' matches it. The matched surface index is passed to each segment so that its plates
        ''' follow that surface's stage elevations.
        ''' </summary>
        Public Shared Function GenerateLaggingElementsForWallPerimeter(ByRef wp As WallPerimeter, ByRef iWP As Integer, ByRef P3 As Project3D_Deep, ByRef nST As Integer, ByRef convDX As Double, ByRef convL As Double) As List(Of LaggingBIM)

            Dim iSUR As Integer
            ' The lookup uses the perimeter at index iWP in the project list, so iWP is expected
            ' to point at wp.
            iSUR = P3.FindMatchingExcavationSurfaceIndexForWallPerimeter(P3.WallPerimeters(iWP))

            If iSUR < 0 Then
                Return Nothing
            Else

                Dim lagLBIM As New List(Of LaggingBIM)
                ' Create lagging for each WallSegment (IfcWallStandardCase), not each WallItemDx
                ' Each IfcWallStandardCase may have multiple WallItemDx sections that need section interpolation

                Dim iSEG As Integer = -1
                Dim WSEG As WallSegment
                For Each WSEG In wp.SEGS

                    ' iSEG counts segments from 0 in enumeration order and becomes the segment
                    ' index stored on each plate.
                    iSEG = iSEG + 1
                    Dim segs2 As WallSegment = WSEG
                    Dim tempNODE_TOP_START As Node3D = segs2.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
                    Dim tempNODE_TOP_END As Node3D = segs2.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)

                    ' Create lagging for the WallSegment (handles all WallItemDx sections internally)
                    Dim lagLres As List(Of LaggingBIM) = GenerateLaggingPlateElementsForWallSegment(WSEG, wp, iSEG, iWP, P3, nST, iSUR, convDX, convL)
                    If lagLres IsNot Nothing Then lagLBIM.AddRange(lagLres)

                Next

                Return lagLBIM

            End If


        End Function

        ''' <summary>
        ''' Create lagging plate elements between beam nodes - follows deeP² pattern
        ''' For one WallSegment, create ONE IfcWallStandardCase with multiple lagging plates
        ''' positioned on geographic face, using section interpolation for proper curved depth
        ''' </summary>
        Public Shared Function GenerateLaggingPlateElementsForWallSegment(ByRef WSEG As WallSegment, ByRef WP As WallPerimeter, ByRef iSEG As Integer, ByRef iWP As Integer, ByRef P3 As Project3D_Deep, ByRef nST As Integer, ByRef iSUR As Integer, ByRef ConvDX As Double, ByRef ConvL As Double) As List(Of LaggingBIM)

            ' Get wall top and bottom geometric nodes
            Dim SURFTNODES As List(Of NODE) = WSEG.GetWallItemPositionTop(P3, False, False)
            ' Builds one segment's plates span by span between consecutive top nodes taken with
            ' the first position flag set. It returns Nothing when there are no top nodes or the
            ' segment uses a single section; otherwise every returned plate carries the perimeter
            ' and segment index.
            Dim SURFBNODES As List(Of NODE) = WSEG.GetWallItemPositionBottom(P3, False, False)
            ' Without top nodes there are no spans to fill.
            If SURFTNODES.Count = 0 Then Return Nothing

            Dim wallDx As WallSegmentDx = WSEG.GetSegmentDx(P3)
            ' Segments with a single section are skipped entirely and get no lagging.
            If wallDx.useSingleSection = True Then Return Nothing

            Dim i As List(Of WallItemDx) = WSEG.GetItemList(P3)

            ' lagLitems is the last item index, so the loop below covers every item.
            Dim lagLitems As Integer = i.Count - 1

            ' Get face nodes ON geographic surface
            Dim surfTOPnodes As List(Of NODE) = WSEG.GetWallItemPositionTop(P3, True, False)
            Dim SURFBnodesFULL As List(Of NODE) = WSEG.GetWallItemPositionBottom(P3, True, False)

            ' Get full segment DX for section interpolation (critical for curved walls)
            Dim FULLDX As WallSegmentDx = WSEG.GetSegmentDx(P3)

            ' Generate lagging label for this segment
            Dim laggingLabel As String = "WP_" & CStr(iWP) & "_SEG_" & CStr(iSEG) & "_PILE_"

            ' Calculate segment rotation angle
            Dim SEGang As Double = WSEG.GetAngleFromXrad(P3.NODES, P3.NODES_VAR) + Math.PI / 2

            ' Get wall perimeter stage activation
            Dim SEGisACTIVE(nST) As Boolean
            For ist = 0 To nST
                If WP.IsActiveGeneral(ist) Then SEGisACTIVE(ist) = WSEG.IsActive(ist)
            Next

            ' Pre-calculate all unique sections used in this WallSegment
            Dim uniqueSections As New List(Of String)
            Dim lagLitemSec As New List(Of Integer)
            For jITM = 0 To lagLitems
                Dim sectiont As String = i(jITM).GetSectionTag
                Dim iWSEC As Integer = GetWallSectionIndexByTag(P3.WallSections, sectiont)
                ' A section tag that is not found falls back to section 0 instead of failing.
                If iWSEC < 0 Then iWSEC = 0
                lagLitemSec.Add(iWSEC)
            Next

            ' Create ONE IfcWallStandardCase for this entire WallSegment
            Dim Xr As New List(Of LaggingBIM)

            ' With iItmPrec at -1, the stored match below works out to iITM + 1 - 1, which is the
            ' plain item index.
            Dim iItmPrec As Integer = -1


            If iSUR >= 0 Then

                Dim iNS As New List(Of Integer)
                Dim iNS2 As Integer = 0
                Dim S As Surface3D = P3.Surfaces3D(iSUR)

                ' For each surface top node, finds the first item top node at the same plan
                ' position and stores its index, or -1 when none matches.
                For iST = 0 To surfTOPnodes.Count - 1
                    iNS.Add(-1)
                    For iITM = 0 To SURFTNODES.Count - 1
                        If Mod_Math.NodesMatchPlan(surfTOPnodes(iST), SURFTNODES(iITM), False) = True Then
                            iNS.Item(iNS.Count - 1) = iITM + 1 + iItmPrec
                            iNS2 = iITM
                            Exit For
                        End If
                    Next
                Next

                Dim Tag As String = "LAG_" & WSEG.TAG & "_ND_"

                ' Spans run between consecutive surface top nodes, so n nodes give n - 1 spans.
                For ixNode = 0 To surfTOPnodes.Count - 2

                    Dim iWSEC As Integer = lagLitemSec(0)
                    ' The span uses the section of the item matched at its start node, or the
                    ' first item's section when nothing matched. The index into the top-node list
                    ' is reused as an index into the item section list, so the two lists are taken
                    ' to line up one to one.
                    If iNS(ixNode) >= 0 Then iWSEC = lagLitemSec(iNS(ixNode))

                    Dim wsec1 As Wall = P3.WallSections(iWSEC)

                    Dim LagLBIM2 As New List(Of LaggingBIM)
                    ' Only sections with WallType 0 produce lagging; spans with any other type add
                    ' nothing.
                    If wsec1.WallType = 0 Then
                        LagLBIM2 = GenerateLaggingPlateElementsBetweenBeams(S, nST, surfTOPnodes(ixNode), surfTOPnodes(ixNode + 1), wsec1, P3, ConvDX, ConvL)

                        If LagLBIM2 IsNot Nothing Then
                            ' The outer ends of the segment get no offset: the first span starts
                            ' at 0 and the last span ends at 0, while inner span ends take the
                            ' plate's OffsetX. With a single span only this first branch runs, so
                            ' its end still takes OffsetX.
                            If ixNode = 0 Then
                                For Each ITM In LagLBIM2
                                    ITM.OffsetXstart = 0.0
                                    ITM.OffsetXend = ITM.OffsetX
                                Next
                            ElseIf ixNode = surfTOPnodes.Count - 2 Then
                                For Each ITM In LagLBIM2
                                    ITM.OffsetXstart = ITM.OffsetX
                                    ITM.OffsetXend = 0.0
                                Next
                            Else
                                For Each ITM In LagLBIM2
                                    ITM.OffsetXstart = ITM.OffsetX
                                    ITM.OffsetXend = ITM.OffsetX
                                Next

                            End If

                            Xr.AddRange(LagLBIM2)

                        End If

                    End If

                Next
            End If

            ' Every plate is stamped with the perimeter and segment it came from.
            For Each ITMX In Xr
                ITMX.WallPerimeterIndex = iWP
                ITMX.WallSegmentIndex = iSEG
            Next

            Return Xr

        End Function

        ''' <summary>
        ''' Creates one plate for each stage at which the surface elevation drops at either end of
        ''' the span from NT1 to NT2. The plate reaches from the previous stage's elevations down to
        ''' the new ones and is activated at that stage. Returns Nothing when the elevation list has
        ''' fewer than two entries, since no drop can be detected.
        ''' </summary>
        Public Shared Function GenerateLaggingPlateElementsBetweenBeams(ByRef S As Surface3D, ByRef nST As Integer, ByRef NT1 As NODE, ByRef NT2 As NODE, ByRef wsec As Wall, ByRef P3 As Project3D_Deep, ByRef convDX As Double, ByRef convL As Double) As List(Of LaggingBIM)

            ' Both lists hold one surface elevation per stage, in stage order, at the two span
            ' ends; SB1 needs at least as many entries as ST1.
            Dim ST1 As List(Of Double) = systematicFEMmodel3D.GetSurfaceElevationAtEdgePointStageList(S, NT1, nST, NT1, True)
            Dim SB1 As List(Of Double) = systematicFEMmodel3D.GetSurfaceElevationAtEdgePointStageList(S, NT2, nST, NT2, True)

            If ST1.Count <= 1 Then Return Nothing
            Dim W1 = Math.Sqrt((NT2.X - NT1.X) ^ 2 + (NT2.Y - NT1.Y) ^ 2 + (NT2.Z - NT1.Z) ^ 2)

            Dim Ls As New List(Of LaggingBIM)
            Dim N As Integer = 0

            Dim stage(nST) As Boolean
            For ist = 1 To ST1.Count - 1
                ' A stage counts when the elevation at either end is lower than at the previous
                ' stage; unchanged or rising elevations add no plate.
                If ST1.Item(ist) < ST1.Item(ist - 1) Or SB1.Item(ist) < SB1.Item(ist - 1) Then

                    Dim NODarr As New List(Of NODE)

                    ' The outline starts with both ends at the previous elevations and closes with
                    ' the new lower ones, NT2 before NT1, so the nodes run around the plate's
                    ' edge. When both ends drop the plate is a quadrilateral, and when only one
                    ' drops it is a triangle.
                    NODarr.Add(New NODE(False) With {.X = NT1.X, .Y = NT1.Y, .Z = ST1.Item(ist - 1)})
                    NODarr.Add(New NODE(False) With {.X = NT2.X, .Y = NT2.Y, .Z = SB1.Item(ist - 1)})

                    ' With ST1 = [0, -2, -2] and SB1 = [0, -2, -3], stage 1 gives the
                    ' quadrilateral (NT1,0), (NT2,0), (NT2,-2), (NT1,-2), and stage 2 gives the
                    ' triangle (NT1,-2), (NT2,-2), (NT2,-3).
                    If SB1.Item(ist) < SB1.Item(ist - 1) Then NODarr.Add(New NODE(False) With {.X = NT2.X, .Y = NT2.Y, .Z = SB1.Item(ist)})
                    If ST1.Item(ist) < ST1.Item(ist - 1) Then NODarr.Add(New NODE(False) With {.X = NT1.X, .Y = NT1.Y, .Z = ST1.Item(ist)})

                    N = N + 1

                    stage = New Boolean(nST) {}

                    For ist2 = ist To nST
                        stage(ist2) = True
                    Next
                    Dim LCHK As New LaggingBIM
                    LCHK.n.AddRange(NODarr)
                    ' The list position of the drop is taken as the stage at which the plate is
                    ' first activated.
                    LCHK.ActivateFirst = ist
                    LCHK.RemovalStage = -1
                    ' The wall section and unit factors are handed over to complete the plate
                    ' before it is collected.
                    LaggingBimSetFromWallSectionLagging(LCHK, wsec, P3, convDX, convL, True)
                    Ls.Add(LCHK)

                End If
            Next

            ' When the elevations never drop, an empty list is returned rather than Nothing.
            Return Ls

        End Function

    End Class
End Module
End Namespace
