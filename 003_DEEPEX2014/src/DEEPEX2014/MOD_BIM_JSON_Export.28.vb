' Turns lagging data attached to wall segments into IFC step-file text.
' LaggingBimSetFromWallSectionLagging fills a LaggingBIM with a scaled value in o.t, a material
' index and perpendicular offsets taken from the wall's lag position and beam section.
' ExportLaggingForWallSegment then picks the LaggingAssignments entries for one perimeter and
' segment, maps their nodes into the segment's local frame and hands each to
' CreateLaggingPlateElement. That method writes the point, profile, extrusion, placement and
' IfcPlate entities, using GetLaggingDescription for the text and CreateLaggingProperties for the
' property set. All writers share one running entityId passed ByRef, so every entity takes the
' next free number and the calls must run in sequence on the same counter.
Imports System.Globalization
Imports System.Text
Imports System.Text.Json
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        'lag created from walls class

        ' Overload that takes WallSectionLagging and offset distance parameter
        Public Shared Sub LaggingBimSetFromWallSectionLagging(ByRef o As LaggingBIM, ByRef w As Wall, ByRef P3 As Project3D_Deep,
                                                     ByRef ConvDX As Double, ByRef convL As Double, Optional OffsetForWallSegmentZero As Boolean = False)

            ' Both offsets are reset first, so any position case that sets neither (Case 0 or a
            ' LagPosition matching no Case) leaves them at zero rather than at whatever o held on
            ' entry.
            o.OffsetY = 0
            o.OffsetX = 0

            'find thickness
            Select Case w.LagType
                ' LagType picks where the value stored in o.t comes from and which material index
                ' is set: 0 reads the timber section at w.LagIndex_Timber, 1 the concrete slab at
                ' w.LagIndex_Conc, 2 the steel plate value on the wall. Any other LagType leaves
                ' o.t and all material indices as they were on entry. Each value is multiplied by
                ' ConvDX but kept whole; the offset cases below add or subtract o.t / 2 or o.t
                ' themselves.
                Case 0
                    Dim th As Double = P3.TimberLaggingSections(w.LagIndex_Timber).Thick * ConvDX 'not divided by 2
                    o.t = th 'not shifted yet!!
                    o.TimberMatIndex = P3.TimberLaggingSections(w.LagIndex_Timber).TimberMat_Index
                Case 1
                    Dim th As Double = P3.ConcreteLaggingSections(w.LagIndex_Conc).MySlab.H * ConvDX 'not divided by 2
                    o.t = th 'not shifted yet!!
                    o.ConcMatIndex = P3.ConcreteLaggingSections(w.LagIndex_Conc).MySlab.ConcMatIndex
                Case 2
                    'steel plate lagging
                    Dim th As Double = (w.Lag_SteelT) * ConvDX  'not divided by 2
                    o.t = th 'not shifted yet!!
                    ' Steel plate lagging gets material index 0. GetLaggingDescription and
                    ' CreateLaggingProperties treat it as steel only when TimberMatIndex and
                    ' ConcMatIndex are negative, since those two are checked first.
                    o.SteeMatIndex = 0
            End Select

            'get wall type
            Dim Wtypeclass As WallTypeClass = WallTypeClasses(w.WallTypeClassIndex)

            ' The default branch works from half of the beam depth or of w.W * convL and then
            ' shifts by half of o.t. The segment-zero branch uses full depths and whole o.t, and
            ' adds an overlap shift afterwards. In both branches, a LagPosition matching no Case
            ' leaves OffsetX and OffsetY at zero.
            If OffsetForWallSegmentZero = False Then
                'place it
                Select Case w.LagPosition

                    ' Before begin: the offset is minus half the depth, then a further half of o.t
                    ' outward. Example with a Universal beam, D = 0.3, ConvDX = 1 and o.t = 0.05:
                    ' OffsetY = -0.15 - 0.025 = -0.175. Beam dimensions are scaled by ConvDX while
                    ' w.W is scaled by convL.
                    Case -2  'before begin
                        If Wtypeclass.UsesSteelBeam Then
                            ' Only Universal and UC beams use their section dimensions here; any
                            ' other beam type, and any wall type without a steel beam, falls back
                            ' to w.W * convL.
                            If w.Beam.Type = BeamClass.TypeEN.Universal Or w.Beam.Type = BeamClass.TypeEN.UC Then
                                o.OffsetY = -(w.Beam.D) * ConvDX / 2
                            Else
                                'equal angle
                                o.OffsetY = -w.W * convL / 2
                            End If
                        Else
                            o.OffsetY = -w.W * convL / 2
                        End If
                        o.OffsetY += -o.t / 2

                    ' After begin: the lagging sits between the flanges, so the depth minus two
                    ' flange thicknesses is halved and half of o.t is added back. Example: D =
                    ' 0.3, tf = 0.02, ConvDX = 1 and o.t = 0.05 give -0.13 + 0.025 = -0.105.
                    Case -1  'after begin
                        If Wtypeclass.UsesSteelBeam Then
                            If w.Beam.Type = BeamClass.TypeEN.Universal Or w.Beam.Type = BeamClass.TypeEN.UC Then
                                o.OffsetY = -(w.Beam.D - 2 * w.Beam.tf) * ConvDX / 2
                                ' OffsetX is half the flange width less 0.05, but never below half
                                ' the web thickness. Example: bf = 0.2, tw = 0.01 and ConvDX = 1
                                ' give Max(0.05, 0.005) = 0.05; with bf = 0.08 it gives Max(-0.01,
                                ' 0.005) = 0.005.
                                o.OffsetX = Math.Max(w.Beam.bf / 2 * ConvDX - 0.05, w.Beam.tw * ConvDX / 2)

                            Else
                                'equal angle
                                o.OffsetY = -w.W * convL / 2
                            End If
                        Else
                            o.OffsetY = -w.W * convL / 2
                        End If
                        o.OffsetY += o.t / 2

                    ' Position 0 sets no offsets in either branch, so both stay at the zero set by
                    ' the reset above.
                    Case 0

                    ' OverBeam mirrors the after-begin case on the positive side: +(D - 2 tf) / 2
                    ' and then minus half of o.t. With the numbers above, OffsetY = 0.13 - 0.025 =
                    ' 0.105.
                    Case CType(GeneralLagPositionEN.OverBeam, Integer)
                        If Wtypeclass.UsesSteelBeam Then
                            If w.Beam.Type = BeamClass.TypeEN.Universal Or w.Beam.Type = BeamClass.TypeEN.UC Then
                                o.OffsetY = (w.Beam.D - 2 * w.Beam.tf) * ConvDX / 2
                                o.OffsetX = Math.Max(w.Beam.bf / 2 * ConvDX - 0.05, w.Beam.tw * ConvDX / 2)

                            Else
                                'equal angle
                                o.OffsetY = w.W * convL / 2
                            End If
                        Else
                            o.OffsetY = w.W * convL / 2
                        End If
                        o.OffsetY += -o.t / 2

                    ' BelowBeam mirrors before-begin on the positive side: +D / 2 plus half of
                    ' o.t, so D = 0.3 and o.t = 0.05 give 0.15 + 0.025 = 0.175.
                    Case CType(GeneralLagPositionEN.BelowBeam, Integer)
                        If Wtypeclass.UsesSteelBeam Then
                            If w.Beam.Type = BeamClass.TypeEN.Universal Or w.Beam.Type = BeamClass.TypeEN.UC Then
                                o.OffsetY = w.Beam.D * ConvDX / 2
                            Else
                                'equal angle
                                o.OffsetY = w.W * convL / 2
                            End If
                        Else
                            o.OffsetY = w.W * convL / 2
                        End If
                        o.OffsetY += o.t / 2

                End Select

            Else
                'direct offset for wall segment zero (5.8.3)
                Select Case w.LagPosition
                    ' For segment zero the base offsets are full depths, not halves, and
                    ' FrontBeforeBegin adds nothing for o.t. With D = 0.3 and ConvDX = 1, OffsetY
                    ' is 0.3 before the overlap shift below.
                    Case CType(GeneralLagPositionEN.FrontBeforeBegin, Integer)
                        If Wtypeclass.UsesSteelBeam Then
                            If w.Beam.Type = BeamClass.TypeEN.Universal Or w.Beam.Type = BeamClass.TypeEN.UC Then
                                o.OffsetY = w.Beam.D * ConvDX
                            Else
                                ' For equal angle; offset by full width
                                o.OffsetY = w.W * convL
                            End If
                        Else
                            o.OffsetY = w.W * convL
                        End If

                    ' FrontAfterBegin subtracts a single flange thickness from the full depth, so
                    ' D = 0.3 and tf = 0.02 give 0.28. OffsetX uses the same flange-width rule as
                    ' the default branch.
                    Case CType(GeneralLagPositionEN.FrontAfterBegin, Integer)
                        If Wtypeclass.UsesSteelBeam Then
                            If w.Beam.Type = BeamClass.TypeEN.Universal Or w.Beam.Type = BeamClass.TypeEN.UC Then
                                o.OffsetY = (w.Beam.D - w.Beam.tf) * ConvDX
                                o.OffsetX = Math.Max(w.Beam.bf / 2 * ConvDX - 0.05, w.Beam.tw * ConvDX / 2)

                            Else
                                'equal angle
                                o.OffsetY = w.W * convL
                            End If
                        Else
                            o.OffsetY = w.W * convL
                        End If
                        o.OffsetY += 0

                    Case 0

                    ' OverBeam for segment zero keeps only one flange thickness, so tf = 0.02
                    ' gives 0.02. Beams other than Universal and UC, and wall types without a
                    ' steel beam, still use half of w.W * convL here.
                    Case CType(GeneralLagPositionEN.OverBeam, Integer)
                        If Wtypeclass.UsesSteelBeam Then
                            If w.Beam.Type = BeamClass.TypeEN.Universal Or w.Beam.Type = BeamClass.TypeEN.UC Then
                                o.OffsetY = w.Beam.tf * ConvDX
                                o.OffsetX = Math.Max(w.Beam.bf / 2 * ConvDX - 0.05, w.Beam.tw * ConvDX / 2)

                            Else
                                'equal angle
                                o.OffsetY = w.W * convL / 2
                            End If
                        Else
                            o.OffsetY = w.W * convL / 2
                        End If
                        o.OffsetY += 0

                    ' BelowBeam for segment zero starts from zero in every sub-case and then moves
                    ' back by the whole of o.t, so o.t = 0.05 gives -0.05 before the overlap
                    ' shift.
                    Case CType(GeneralLagPositionEN.BelowBeam, Integer)
                        If Wtypeclass.UsesSteelBeam Then
                            If w.Beam.Type = BeamClass.TypeEN.Universal Or w.Beam.Type = BeamClass.TypeEN.UC Then
                                o.OffsetY = 0
                            Else
                                o.OffsetY = 0
                            End If
                        Else
                            o.OffsetY = 0
                        End If
                        o.OffsetY += -o.t

                End Select

                'wall segment zero (5.8.3): shift the lagging when the wall is wider than the beam
                If Wtypeclass.UsesSteelBeam Then
                    ' The overlap shift runs for every LagPosition, including 0 and unmatched
                    ' values, whenever the wall type uses a steel beam. It scales w.Beam.D by
                    ' P3.GeneralInfo.ConvDX, not by the ConvDX argument.
                    Dim bw As Double = w.Beam.D * P3.GeneralInfo.ConvDX 'width of the beam
                    ' Both sides are rounded to three decimals, so values that agree after
                    ' rounding add no shift. Example: w.W = 0.5, D = 0.3, ConvDX = 1 and convL = 1
                    ' give bw = 0.3 and a shift of (0.5 - 0.3) / 2 = 0.1. With w.W = 0.3004 both
                    ' sides round to 0.3 and nothing is added.
                    If Math.Round(w.W, 3) > Math.Round(bw, 3) Then
                        Dim deltaOverlap As Double = (w.W - bw) / 2 * convL
                        o.OffsetY += deltaOverlap
                    End If

                End If
            End If

        End Sub

        ''' <summary>
        ''' Exports lagging as IfcPlate elements for parent walls with different thicknesses per segment
        ''' </summary>
        Public Shared Function ExportLaggingForWallSegment(ByRef wallSegment As WallSegment, 'wall segment to export
                                            ByRef wallPerimeter As WallPerimeter, 'parent of wallsegment
                                            ByRef perimeterIndex As Integer,
                                            ByRef segmentIndex As Integer,
                                            ByRef P3 As Project3D_Deep,
                                            ByRef entityId As Integer, 'direct input! so it gets modified as well
                                            ByRef contextId As Integer, 'direct input! updates the calling module (3)
                                            ByRef wallSegmentPlacementId As Integer, 'wall placement id from wall export
                                            ByRef laggingIds As List(Of Integer), 'output: list of lagging IDs
                                            ByRef convL As Double,
                                            ByRef convDX As Double) As String

            ' Returns the step text for every lagging entry tagged with this perimeterIndex and
            ' segmentIndex, puts each created IfcPlate id into laggingIds, and advances entityId
            ' past every entity written. The plates are placed relative to wallSegmentPlacementId,
            ' so node coordinates are measured along the segment from its start vertex.
            Dim output As New StringBuilder()
            ' laggingIds is cleared before any early return, so the caller gets an empty list
            ' whenever nothing is exported.
            laggingIds.Clear()

            ' Check if we have lagging assignments
            If LaggingAssignments Is Nothing OrElse LaggingAssignments.Count = 0 Then
                ' A missing or empty shared LaggingAssignments list returns an empty string,
                ' writes no entities and leaves entityId unchanged.
                Return ""
            End If

            ' Get wall segment vertices
            Dim V1 As Node3D = wallSegment.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
            Dim V2 As Node3D = wallSegment.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)

            ' Calculate segment direction for perpendicular offset
            Dim len_seg As Double = Math.Sqrt((V2.X - V1.X) ^ 2 + (V2.Y - V1.Y) ^ 2)
            ' Only the plan length in X and Y is measured. A segment shorter than 0.001 would give
            ' no usable direction for the division below, so it exports nothing.
            If len_seg < 0.001 Then Return ""  ' Degenerate segment

            ' tx and ty form the unit plan direction from V1 to V2. Example: V1 = (0,0) and V2 =
            ' (3,4) give a length of 5, tx = 0.6 and ty = 0.8.
            Dim tx As Double = (V2.X - V1.X) / len_seg  ' Tangent X
            Dim ty As Double = (V2.Y - V1.Y) / len_seg  ' Tangent Y
            Dim distfromstart As Double = 0 'is running distance, therefore zero

            ' Filter lagging for THIS wall perimeter and THIS wall segment
            Dim applicableLagging As New List(Of LaggingBIM)
            For Each lagging As LaggingBIM In LaggingAssignments
                ' An entry matches only when both indices match. The order of LaggingAssignments
                ' is kept, and an entry's position in applicableLagging becomes the laggingIndex
                ' used in the names and properties written below.
                If lagging.WallSegmentIndex = segmentIndex AndAlso lagging.WallPerimeterIndex = perimeterIndex Then
                    applicableLagging.Add(lagging)
                End If
            Next

            ' Process each applicable lagging element
            For laggingIndex As Integer = 0 To applicableLagging.Count - 1

                Dim lagging As LaggingBIM = applicableLagging(laggingIndex)
                ' Entries whose lagging.n is Nothing or holds fewer than three items cannot form a
                ' closed profile and are skipped. laggingIndex still counts them, so plate names
                ' can have gaps.
                If lagging.n Is Nothing OrElse lagging.n.Count < 3 Then
                    Continue For  ' Skip degenerate lagging
                End If

                ' Convert lagging nodes to local coordinates (parallel to wall segment axis)
                Dim localNodes As New List(Of Node3D)

                For Each nd As NODE In lagging.n
                    ' Transform to local coordinate system
                    Dim dx As Double = (nd.X - V1.X) * convL
                    Dim dy As Double = (nd.Y - V1.Y) * convL
                    ' dz is positive for nodes below V1: V1.Z = 10, nd.Z = 7 and convL = 1 give 3.
                    ' The extrusion frame in CreateLaggingPlateElement has its second profile axis
                    ' pointing down, which turns this depth back into elevation.
                    Dim dz As Double = (V1.Z - nd.Z) * convL  ' Invert Z for top-to-bottom IFC elevation

                    ' localX is the projection onto the segment direction and localY the
                    ' projection onto its left normal. With tx = 0.6, ty = 0.8 and convL = 1, a
                    ' node at (3,4) gives localX = 5 and localY = 0, and a node at (0,1) gives
                    ' localX = 0.8 and localY = 0.6.
                    Dim localX As Double = dx * tx + dy * ty 'distance along the segment direction
                    Dim localY As Double = -dx * ty + dy * tx 'neg(orthogonal distance of the point from the segment direction)
                    Dim localZ As Double = dz                 ' Z parallel to wall central axis (vertical)

                    ' Add offset Y to lagging base location
                    localY += -lagging.OffsetY

                    Dim localNode As New Node3D With {
                        .X = localX,
                        .Y = localY,
                        .Z = localZ
                    }
                    localNodes.Add(localNode)
                Next

                'apply offsetxend/start
                Dim cc As Integer = localNodes.Count
                ' Start and end trims apply only to four-node outlines: nodes 0 and 3 move by
                ' +OffsetXstart along the segment and nodes 1 and 2 by -OffsetXend. Example: nodes
                ' 0 and 3 at X = 0 and nodes 1 and 2 at X = 2, with OffsetXstart = 0.1 and
                ' OffsetXend = 0.2, end up spanning 0.1 to 1.8. Other node counts pass through
                ' untrimmed.
                If cc = 4 Then
                    localNodes(0).X += lagging.OffsetXstart
                    localNodes(3).X += lagging.OffsetXstart

                    localNodes(1).X += -lagging.OffsetXend
                    localNodes(2).X += -lagging.OffsetXend
                End If

                ' Create IfcPlate for this lagging element in local coordinates
                Dim plateId As Integer = CreateLaggingPlateElement(lagging, localNodes,
                                                                    perimeterIndex, segmentIndex, laggingIndex,
                                                                    wallSegmentPlacementId, contextId, entityId, convL, convDX, output)

                ' CreateLaggingPlateElement returns -1 when it writes nothing, so only real plate
                ' ids are stored on the lagging entry and added to laggingIds.
                If plateId > 0 Then
                    lagging.LaggingItemID = plateId
                    laggingIds.Add(plateId)
                End If
            Next

            ' The text for all plates and their property sets comes back as one block. Entities
            ' such as contextId and wallSegmentPlacementId are referenced by number only and are
            ' not written here.
            Return output.ToString()
        End Function


        ''' <summary>
        ''' Creates an IfcPlate element for a lagging element with proper thickness
        ''' </summary>

        Private Shared Function CreateLaggingPlateElement(ByRef lagging As LaggingBIM,
                                                          ByRef localNodes As List(Of Node3D),
                                                          ByRef perimeterIndex As Integer,
                                                          ByRef segmentIndex As Integer,
                                                          ByRef laggingIndex As Integer,
                                                          ByRef wallSegmentPlacementId As Integer,
                                                          ByRef contextId As Integer,
                                                          ByRef entityId As Integer,
                                                          ByRef convL As Double,
                                                          ByRef convDX As Double,
                                                          ByRef output As StringBuilder) As Integer

            ' Writes one plate as a chain of numbered entities, each taking the current entityId
            ' and then bumping it: points, polyline, profile, extrusion frame, extrusion
            ' direction, solid, shape representation, product shape, local placement, plate, and
            ' then the property entities. Returns the IfcPlate id, or -1 with nothing written when
            ' fewer than three nodes are given.
            If localNodes.Count < 3 Then Return -1

            ' Default thickness 5cm if invalid (<1mm)
            Dim plateThickness As Double = lagging.t
            ' Any lagging.t under 0.001, including zero and negative values, is replaced by 0.05
            ' for the extrusion depth and the Thickness property. lagging.t itself is left
            ' unchanged, so the description text still shows the original value.
            If plateThickness < 0.001 Then plateThickness = 0.05

            ' 1. Create IfcCartesianPoint entities for vertices in local coordinates
            Dim pointIds As New List(Of Integer)

            For Each node As Node3D In localNodes
                ' Only X and Z of each local node become the 2D profile coordinates; the
                ' perpendicular position comes from lagging.OffsetY in step 4. Invariant culture
                ' keeps a dot as the decimal separator, as step syntax requires.
                output.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT(({1},{2}));",
                    entityId, node.X.ToString("F6", CultureInfo.InvariantCulture), node.Z.ToString("F6", CultureInfo.InvariantCulture)))
                pointIds.Add(entityId)
                entityId += 1
            Next

            ' Close the polyline by adding the first point at the end
            Dim p1 As Node3D = localNodes(0)
            Dim p2 As Node3D = localNodes(localNodes.Count - 1)
            ' A closing reference is added only when the first and last nodes differ by more than
            ' 0.001 in X or Z. Four distinct corners produce five references, with the first id
            ' repeated at the end; an outline that already ends on its start point is left as it
            ' is.
            If Math.Abs(p1.X - p2.X) > 0.001 OrElse Math.Abs(p1.Z - p2.Z) > 0.001 Then
                ' Add first point again to close the polyline
                pointIds.Add(pointIds(0))
            End If

            ' 2. Create IfcPolyline for the cross-section profile
            Dim polylinePtsStr As String = String.Join(",", pointIds.Select(Function(id) $"#{id}"))
            ' The polyline is written after all its points, listing their ids comma-separated
            ' inside one pair of parentheses.
            output.AppendLine(String.Format("#{0}= IFCPOLYLINE(({1}));", entityId, polylinePtsStr))
            Dim polylineId As Integer = entityId
            entityId += 1


            ' 3. Create IfcArbitraryClosedProfileDef for the lagging cross-section
            Dim profileName As String = $"LaggingProfile_{perimeterIndex}_{segmentIndex}_{laggingIndex}"
            ' The profile name encodes the perimeter, segment and lagging index, for example
            ' LaggingProfile_2_0_1.
            output.AppendLine(String.Format("#{0}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{1}',#{2});",
                entityId, profileName, polylineId))
            Dim profileDefId As Integer = entityId
            entityId += 1


            ' 4. Create placement for extrusion - offset Y to shift lagging perpendicular to segment
            Dim SCY As Double = lagging.OffsetY

            ' The extrusion frame is moved by OffsetY along the segment-local Y. Its Z axis is
            ' (0,1,0) and its X axis is (1,0,0), so by the right-hand rule its Y axis is (0,0,-1).
            ' Profile X therefore stays along the segment, and profile Y, holding dz, points down,
            ' turning the inverted depths back into elevations.
            output.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,{1},0.0));", entityId, SCY.ToString("F6", CultureInfo.InvariantCulture)))
            Dim placementPointId As Integer = entityId
            entityId += 1

            output.AppendLine(String.Format("#{0}= IFCDIRECTION((0.0,1.0,0.0));", entityId))
            Dim yDirId As Integer = entityId
            entityId += 1

            output.AppendLine(String.Format("#{0}= IFCDIRECTION((1.0,0.0,0.0));", entityId))
            Dim xDirId As Integer = entityId
            entityId += 1

            output.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#{3});",
                entityId, placementPointId, yDirId, xDirId))
            Dim extrusionPlacementId As Integer = entityId
            entityId += 1


            ' 5. Create direction for extrusion (along Z parallel to wall axis, which is vertical in local coords)
            output.AppendLine(String.Format("#{0}= IFCDIRECTION((0.0,0.0,1.0));", entityId))
            ' This direction is read in the extrusion frame, whose Z axis is (0,1,0), so the solid
            ' grows from OffsetY by plateThickness in the +Y direction of the segment's local
            ' frame. Example: OffsetY = -0.175 and a thickness of 0.05 span Y from -0.175 to
            ' -0.125.
            Dim extrusionDirId As Integer = entityId
            entityId += 1


            ' 6. Create IfcExtrudedAreaSolid
            output.AppendLine(String.Format("#{0}= IFCEXTRUDEDAREASOLID(#{1},#{2},#{3},{4});",
                entityId, profileDefId, extrusionPlacementId, extrusionDirId, plateThickness.ToString("F6", CultureInfo.InvariantCulture)))
            Dim solidId As Integer = entityId
            entityId += 1

            ' 7. Create IfcShapeRepresentation for lagging solid
            output.AppendLine(String.Format("#{0}= IFCSHAPEREPRESENTATION(#{1},'Body','SweptSolid',(#{2}));",
                entityId, contextId, solidId))
            Dim shapeReprId As Integer = entityId
            entityId += 1


            ' 8. Create IfcProductDefinitionShape
            output.AppendLine(String.Format("#{0}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{1}));",
                entityId, shapeReprId))
            Dim productShapeId As Integer = entityId
            entityId += 1


            ' 9. Create IfcLocalPlacement
            Dim placementReferenceAxisId As Integer = AppendOriginAxisPlacement(output, entityId)
            ' AppendOriginAxisPlacement receives the shared entityId, so it is called before this
            ' line reads the counter for the local placement. The placement is relative to
            ' wallSegmentPlacementId, which is why every coordinate above is measured from the
            ' segment's start vertex.
            output.AppendLine(String.Format("#{0}= IFCLOCALPLACEMENT(#{1},#{2});",
                entityId, wallSegmentPlacementId, placementReferenceAxisId))
            Dim placementReference As Integer = entityId
            entityId += 1

            ' 10. Create IfcPlate entity - the actual lagging element
            Dim laggingGUID As String = GenerateIFCGUID()
            Dim laggingName As String = $"Lagging_{perimeterIndex}_{segmentIndex}_{laggingIndex}"
            Dim laggingDescription As String = GetLaggingDescription(lagging)

            ' The same name is written to lagging.TAG, so the entry carries the name of its
            ' exported plate.
            lagging.TAG = laggingName

            ' The plate refers to entity #4 in its second field, as the property set entities also
            ' do, and uses the PLANK predefined type.
            output.AppendLine(String.Format("#{0}= IFCPLATE('{1}',#4,'{2}','{3}',$,#{4},#{5},$,.PLANK.);",
                entityId, laggingGUID, laggingName, laggingDescription,
                placementReference, productShapeId))
            Dim laggingId As Integer = entityId
            entityId += 1


            ' 11. Create properties for the lagging element
            output.AppendLine(CreateLaggingProperties(laggingId, lagging, plateThickness, perimeterIndex, segmentIndex, laggingIndex, entityId))

            ' The result is the plate id, not the last number used; by now entityId has also moved
            ' past every property entity CreateLaggingProperties numbered.
            Return laggingId
        End Function

        ''' <summary>
        ''' Builds the same entity chain as CreateLaggingPlateElement, with the same -1 return for
        ''' short input. It does not write a separate extrusion direction; the (0,1,0) direction
        ''' entity is reused for the extrusion instead, so each plate uses one entity fewer.
        ''' </summary>
        Private Shared Function CreateLaggingPlateElement_OLD(ByRef lagging As LaggingBIM,
                                                          ByRef localNodes As List(Of Node3D),
                                                          ByRef perimeterIndex As Integer,
                                                          ByRef segmentIndex As Integer,
                                                          ByRef laggingIndex As Integer,
                                                          ByRef wallSegmentPlacementId As Integer,
                                                          ByRef contextId As Integer,
                                                          ByRef entityId As Integer,
                                                          ByRef convL As Double,
                                                          ByRef convDX As Double,
                                                          ByRef output As StringBuilder) As Integer

            If localNodes.Count < 3 Then Return -1

            ' Default thickness 5cm if invalid (<1mm)
            Dim plateThickness As Double = lagging.t
            If plateThickness < 0.001 Then plateThickness = 0.05


            ' 1. Create IfcCartesianPoint entities for vertices in local coordinates
            Dim pointIds As New List(Of Integer)

            For Each node As Node3D In localNodes
                output.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT(({1},{2}));",
                    entityId, node.X.ToString("F6"), node.Z.ToString("F6")))
                pointIds.Add(entityId)
                entityId += 1
            Next

            ' Close the polyline by adding the first point at the end
            Dim p1 As Node3D = localNodes(0)
            Dim p2 As Node3D = localNodes(localNodes.Count - 1)
            If Math.Abs(p1.X - p2.X) > 0.001 OrElse Math.Abs(p1.Z - p2.Z) > 0.001 Then
                ' Add first point again to close the polyline
                pointIds.Add(pointIds(0))
            End If

            ' 2. Create IfcPolyline for the cross-section profile
            Dim polylinePtsStr As String = String.Join(",", pointIds.Select(Function(id) $"#{id}"))
            output.AppendLine(String.Format("#{0}= IFCPOLYLINE(({1}));", entityId, polylinePtsStr))
            Dim polylineId As Integer = entityId
            entityId += 1


            ' 3. Create IfcArbitraryClosedProfileDef for the lagging cross-section
            Dim profileName As String = $"LaggingProfile_{perimeterIndex}_{segmentIndex}_{laggingIndex}"
            output.AppendLine(String.Format("#{0}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{1}',#{2});",
                entityId, profileName, polylineId))
            Dim profileDefId As Integer = entityId
            entityId += 1

            ' 4. Create placement for extrusion
            output.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0,0.0));", entityId))
            ' With the extrusion frame at the origin, this variant applies no perpendicular shift
            ' from OffsetY.
            Dim placementPointId As Integer = entityId
            entityId += 1

            output.AppendLine(String.Format("#{0}= IFCDIRECTION((0.0,1.0,0.0));", entityId))
            Dim yDirId As Integer = entityId
            entityId += 1

            output.AppendLine(String.Format("#{0}= IFCDIRECTION((1.0,0.0,0.0));", entityId))
            Dim xDirId As Integer = entityId
            entityId += 1

            output.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#{3});",
                entityId, placementPointId, yDirId, xDirId))
            Dim extrusionPlacementId As Integer = entityId
            entityId += 1


            ' 5. Create IfcExtrudedAreaSolid (extruded along the Y direction)
            output.AppendLine(String.Format("#{0}= IFCEXTRUDEDAREASOLID(#{1},#{2},#{3},{4});",
                entityId, profileDefId, extrusionPlacementId, yDirId, plateThickness.ToString("F6")))
            Dim solidId As Integer = entityId
            entityId += 1


            ' 6. Create IfcShapeRepresentation for lagging solid
            output.AppendLine(String.Format("#{0}= IFCSHAPEREPRESENTATION(#{1},'Body','SweptSolid',(#{2}));",
                entityId, contextId, solidId))
            Dim shapeReprId As Integer = entityId
            entityId += 1


            ' 7. Create IfcProductDefinitionShape
            output.AppendLine(String.Format("#{0}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{1}));",
                entityId, shapeReprId))
            Dim productShapeId As Integer = entityId
            entityId += 1


            ' 8. Create IfcLocalPlacement
            Dim placementReferenceAxisId As Integer = AppendOriginAxisPlacement(output, entityId)
            output.AppendLine(String.Format("#{0}= IFCLOCALPLACEMENT(#{1},#{2});",
                entityId, wallSegmentPlacementId, placementReferenceAxisId))
            Dim placementReference As Integer = entityId
            entityId += 1


            ' 9. Create IfcPlate entity - the actual lagging element
            Dim laggingGUID As String = GenerateIFCGUID()
            Dim laggingName As String = $"Lagging_{perimeterIndex}_{segmentIndex}_{laggingIndex}"
            Dim laggingDescription As String = GetLaggingDescription(lagging)


            lagging.TAG = laggingName


            output.AppendLine(String.Format("#{0}= IFCPLATE('{1}',#4,'{2}','{3}',$,#{4},#{5},$,.PLANK.);",
                entityId, laggingGUID, laggingName, laggingDescription,
                placementReference, productShapeId))
            Dim laggingId As Integer = entityId
            entityId += 1


            ' 10. Create properties for the lagging element
            output.AppendLine(CreateLaggingProperties(laggingId, lagging, plateThickness, perimeterIndex, segmentIndex, laggingIndex, entityId))

            Return laggingId
        End Function


        ''' <summary>
        ''' Gets a descriptive string for the lagging element based on its type
        ''' </summary>

        Private Shared Function GetLaggingDescription(ByRef lagging As LaggingBIM) As String

            ' The first non-negative material index decides the text, checked as timber, then
            ' concrete, then steel. The thickness shown is lagging.t to three decimals, not the
            ' 0.05 fallback. Example: TimberMatIndex = 2 and t = 0.075 give Timber Lagging -
            ' Thickness: 0.075m.
            If lagging.TimberMatIndex >= 0 Then
                Return $"Timber Lagging - Thickness: {lagging.t.ToString("F3")}m"
            ElseIf lagging.ConcMatIndex >= 0 Then
                Return $"Concrete Lagging - Thickness: {lagging.t.ToString("F3")}m"
            ElseIf lagging.SteeMatIndex >= 0 Then
                Return $"Steel Plate Lagging - Thickness: {lagging.t.ToString("F3")}m"
            Else
                ' When all three material indices are negative, a generic label is used.
                Return $"Lagging - Thickness: {lagging.t.ToString("F3")}m"
            End If
        End Function


        ''' <summary>
        ''' Creates properties for a lagging element
        ''' </summary>
        Private Shared Function CreateLaggingProperties(ByRef laggingId As Integer,
                                                       ByRef lagging As LaggingBIM,
                                                       ByRef thickness As Double,
                                                       ByRef perimeterIndex As Integer,
                                                       ByRef segmentIndex As Integer,
                                                       ByRef laggingIndex As Integer,
                                                       ByRef entityId As Integer) As String

            ' The text is built in a local StringBuilder and returned, but entityId is shared
            ' ByRef with the caller. The numbers used here therefore follow on from the plate and
            ' are consumed as soon as this runs.
            Dim output As New StringBuilder()
            Dim propertyIds As New List(Of Integer)

            ' Basic properties
            output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('LaggingType',$,IFCTEXT('STRUCTURAL_LAGGING'),$);",
                entityId))
            ' Each property's number is kept in propertyIds so that the property set written last
            ' can list all of them.
            propertyIds.Add(entityId)
            entityId += 1

            ' thickness is the value the plate was extruded with, so the 0.05 fallback appears
            ' here when it applied.
            output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('Thickness',$,IFCREAL({1}),$);",
                entityId, thickness.ToString("F6", CultureInfo.InvariantCulture)))
            propertyIds.Add(entityId)
            entityId += 1

            output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('WallPerimeterIndex',$,IFCINTEGER({1}),$);",
                entityId, perimeterIndex))
            propertyIds.Add(entityId)
            entityId += 1

            output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('SegmentIndex',$,IFCINTEGER({1}),$);",
                entityId, segmentIndex))
            propertyIds.Add(entityId)
            entityId += 1

            output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('LaggingIndex',$,IFCINTEGER({1}),$);",
                entityId, laggingIndex))
            propertyIds.Add(entityId)
            entityId += 1

            ' Material info
            If lagging.TimberMatIndex >= 0 Then
                ' As in GetLaggingDescription, only the first non-negative index among timber,
                ' concrete and steel adds material entries, two properties each. None are added
                ' when all three indices are negative.
                output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('MaterialType',$,IFCTEXT('TIMBER'),$);",
                    entityId))
                propertyIds.Add(entityId)
                entityId += 1

                output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('TimberMaterialIndex',$,IFCINTEGER({1}),$);",
                    entityId, lagging.TimberMatIndex))
                propertyIds.Add(entityId)
                entityId += 1
            ElseIf lagging.ConcMatIndex >= 0 Then
                output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('MaterialType',$,IFCTEXT('CONCRETE'),$);",
                    entityId))
                propertyIds.Add(entityId)
                entityId += 1

                output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('ConcreteMaterialIndex',$,IFCINTEGER({1}),$);",
                    entityId, lagging.ConcMatIndex))
                propertyIds.Add(entityId)
                entityId += 1
            ElseIf lagging.SteeMatIndex >= 0 Then
                output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('MaterialType',$,IFCTEXT('STEEL'),$);",
                    entityId))
                propertyIds.Add(entityId)
                entityId += 1

                output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('SteelMaterialIndex',$,IFCINTEGER({1}),$);",
                    entityId, lagging.SteeMatIndex))
                propertyIds.Add(entityId)
                entityId += 1
            End If

            ' Stage info
            If lagging.ActivateFirst >= 0 Then
                ' Stage properties are written only for non-negative stage values, so a plate
                ' carries between five and nine properties.
                output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('ActivationStage',$,IFCINTEGER({1}),$);",
                    entityId, lagging.ActivateFirst))
                propertyIds.Add(entityId)
                entityId += 1
            End If

            If lagging.RemovalStage >= 0 Then
                output.AppendLine(String.Format("#{0}= IFCPROPERTYSINGLEVALUE('LastActiveStage',$,IFCINTEGER({1}),$);",
                    entityId, lagging.RemovalStage))
                propertyIds.Add(entityId)
                entityId += 1
            End If

            ' Create property set if we have properties
            If propertyIds.Count > 0 Then
                ' Five basic properties are always written above, so this branch always runs. It
                ' writes the property set listing every property id, then an
                ' IfcRelDefinesByProperties linking that set to laggingId, each with a new GUID.
                Dim propRefs As String = String.Join(",", propertyIds.Select(Function(id) $"#{id}"))
                output.AppendLine(String.Format("#{0}= IFCPROPERTYSET('{1}',#4,'Pset_Lagging','Lagging element properties',({2}));",
                    entityId, GenerateIFCGUID(), propRefs))
                Dim laggingPropsetId As Integer = entityId
                entityId += 1

                output.AppendLine(String.Format("#{0}= IFCRELDEFINESBYPROPERTIES('{1}',#4,'Lagging Properties','Defines lagging element properties',(#{2}),#{3});",
                    entityId, GenerateIFCGUID(), laggingId, laggingPropsetId))
                entityId += 1
            End If

            ' Example numbering: with entityId = 100 on entry, a timber plate with both stages set
            ' writes properties 100 to 108, the set as 109 and the relation as 110, leaving
            ' entityId at 111.
            Return output.ToString()
        End Function

    End Class
End Module
End Namespace
