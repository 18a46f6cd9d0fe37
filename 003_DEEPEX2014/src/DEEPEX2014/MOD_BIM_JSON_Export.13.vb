Imports System.Text

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
    Partial Public Class ExportDeepEX3DtoJSONBIM

        ' Dependencies for Wall Perimeter export storage

        ''' <summary>
        ''' Exports a timber waler as IFCBEAM with clipping-based end cuts.
        ''' Generates a single rectangular profile along the waler's local axis and applies IfcHalfSpaceSolid
        ''' clipping planes at each allowed end, oriented by the given global cut vectors.
        ''' Returns the generated IFC text.
        ''' </summary>
        Public Shared Function ExportTimberWaler3D_WithCuts(ByRef S3 As MOD_Wales3D.WaleSegment,
                                                           ByRef mysec As MOD_TimberSections.TimberSection,
                                                           ByRef NN1 As NODE,
                                                           ByRef NN2 As NODE,
                                                           ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                           ByRef entityId As Integer,
                                                           ByRef contextId As Integer,
                                                           ByRef storeyPlacementId As Integer,
                                                           ByRef walerId As Integer,
                                                           ByRef globalCutVectorStart As NODE,
                                                           ByRef globalCutVectorEnd As NODE,
                                                           Optional ByVal AllowCutStart As Boolean = True,
                                                           Optional ByVal AllowCutEnd As Boolean = True,
                                                           Optional ByVal ReinforcementDetail As ReinforcementDetailLevel = ReinforcementDetailLevel.Descriptive) As String


            Dim MyTxt As Text.StringBuilder = New Text.StringBuilder
            Dim ConvL As Double = 1
            Dim convDx As Double = P3.GeneralInfo.ConvDX
            ' UnitSystem 1 is feet, and 0.3048 converts to metres: a 10 ft distance becomes 3.048
            ' m. convDx is scaled as well, so section sizes also come out in metres.
            If P3.GeneralInfo.UnitSystem = 1 Then ConvL = 0.3048 : convDx = convDx * 0.3048

            ' Ensure timber section profile is defined in the model (basic profile definition dedup)
            Dim WalerProfileId As Integer = GetOrCreateTimberProfile(mysec, entityId, convDx, WalerProfileContentStorage, "TIMBER_WALER_")

            ' Calculate profile dimensions for clipping plane extrusion depth
            Dim webDepth As Double = mysec.D * convDx
            Dim flangeWidth As Double = mysec.b * convDx

            ' Use reasonable defaults if section dimensions are missing
            If webDepth < 0.001 Then webDepth = 0.4 ' 400mm default
            If flangeWidth < 0.001 Then flangeWidth = 0.3 ' 300mm default

            ' Use the larger dimension for clipping plane depth to ensure full penetration
            Dim clippingDepth As Double = Math.Max(webDepth, flangeWidth)

            ' Get waler axis length (in meters), extended by the clipping depth at each cut end
            Dim axisLength As Double = Node_Distance(NN2, NN1) * ConvL
            ' Both ends overshoot by clippingDepth so the clip planes always trim real material. A
            ' 5.0 m waler with a 0.4 m depth and both cuts extrudes to 5.8 m; with one cut it
            ' extrudes to 5.4 m.
            If AllowCutStart Then axisLength += clippingDepth
            If AllowCutEnd Then axisLength += clippingDepth

            ' Calculate direction vector from NN1 to NN2
            Dim dirVector As NODE = New NODE(False) With {.X = NN2.X - NN1.X, .Y = NN2.Y - NN1.Y, .Z = NN2.Z - NN1.Z}

            dirVector.X *= ConvL : dirVector.Y *= ConvL : dirVector.Z *= ConvL

            Dim dirLen As Double = Math.Sqrt(dirVector.X ^ 2 + dirVector.Y ^ 2 + dirVector.Z ^ 2)

            ' Dividing by dirLen assumes NN1 and NN2 are distinct points.
            Dim dirNorm As NODE = New NODE(False) With {.X = dirVector.X / dirLen, .Y = dirVector.Y / dirLen, .Z = dirVector.Z / dirLen}

            Dim localZ As NODE = New NODE(False) With {.X = 0, .Y = 0, .Z = 1}

            '
            ' Create shared placement coordinates for both profile and clipping geometry
            '
            Dim PlacementAXIS2ID As Integer

            If AllowCutStart = False Then
                MyTxt.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT(({1},{2},{3}));", entityId, NN1.X * ConvL, NN1.Y * ConvL, NN1.Z * ConvL))

            Else
                ' With a start cut, the origin moves back by clippingDepth along the axis. The
                ' true start of the waler then sits at local Z = clippingDepth, where the first
                ' clip plane is placed.
                Dim NLocalAxis As NODE = dirVector.Clone(False)
                NLocalAxis.X *= 1 / dirLen
                NLocalAxis.Y *= 1 / dirLen
                NLocalAxis.Z *= 1 / dirLen
                MyTxt.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT(({1},{2},{3}));", entityId, NN1.X * ConvL - clippingDepth * NLocalAxis.X, NN1.Y * ConvL - clippingDepth * NLocalAxis.Y, NN1.Z * ConvL - clippingDepth * NLocalAxis.Z))
            End If
            PlacementAXIS2ID = entityId : entityId += 1

            ' Axis2Placement
            MyTxt.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, dirNorm.X, dirNorm.Y, dirNorm.Z))
            Dim axisDirId As Integer = entityId : entityId += 1
            MyTxt.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, localZ.X, localZ.Y, localZ.Z))
            Dim refDirId As Integer = entityId : entityId += 1
            MyTxt.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#{3});", entityId, PlacementAXIS2ID, axisDirId, refDirId))
            Dim placementId As Integer = entityId : entityId += 1

            ' Placement
            MyTxt.AppendLine(String.Format("#{0}= IFCLOCALPLACEMENT(#{1},#{2});", entityId, storeyPlacementId, placementId))
            Dim objPlacementId As Integer = entityId : entityId += 1

            ' Axis2Placement for IFCBOOLEANCLIPPINGRESULT base context (at origin)
            MyTxt.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0,0.0));", entityId))
            Dim originPointId As Integer = entityId : entityId += 1
            MyTxt.AppendLine(String.Format("#{0}= IFCDIRECTION((0.0,0.0,1.0));", entityId))
            Dim originAxisDir As Integer = entityId : entityId += 1
            MyTxt.AppendLine(String.Format("#{0}= IFCDIRECTION((1.0,0.0,0.0));", entityId))
            Dim originRefDir As Integer = entityId : entityId += 1
            MyTxt.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#{3});", entityId, originPointId, originAxisDir, originRefDir))
            Dim axis2OriginId As Integer = entityId : entityId += 1

            ' Build extruded area solid placed at local axis position (only profile, no material offset needed)
            MyTxt.AppendLine(String.Format("#{0}= IFCEXTRUDEDAREASOLID(#{1},#{2},#{3},{4});", entityId, WalerProfileId, axis2OriginId, originAxisDir, axisLength))
            Dim bodyRepId As Integer = entityId : entityId += 1

            '
            ' Build Boolean clipping: start with base extruded solid and apply sequential clips
            '
            Dim finalRepId As Integer = bodyRepId  ' Will be updated after each clip

            '
            ' Create cut at start of waler (if allowed)
            '
            Dim startRotationAngle As Double = 0  ' Rotation angle for start cut
            Dim endRotationAngle As Double = 0  ' Rotation angle for end cut
            If AllowCutStart Then
                ' Calculate start direction vector for perpendicular rotation
                Dim startDirNodeLocal As NODE = New NODE(False)
                startDirNodeLocal.X = NN2.X - NN1.X : startDirNodeLocal.Y = NN2.Y - NN1.Y : startDirNodeLocal.Z = 0
                Dim startDirLengthLocal As Double = Math.Sqrt(startDirNodeLocal.X ^ 2 + startDirNodeLocal.Y ^ 2)
                If startDirLengthLocal > 1E-05 Then
                    startDirNodeLocal.X /= startDirLengthLocal
                    startDirNodeLocal.Y /= startDirLengthLocal
                End If

                ' Create perpendicular direction vector: rotate start direction by 90 degrees in X-Y plane
                ' PerpendicularDir = (-startDirY, startDirX, 0)
                Dim perpendicularDirStart As New NODE(False)
                perpendicularDirStart.X = -startDirNodeLocal.Y
                perpendicularDirStart.Y = startDirNodeLocal.X
                perpendicularDirStart.Z = 0

                ' Calculate angle between start vector and global cut vector
                Dim positionNodeStart As New NODE(False)
                Dim cutAngleRadStart As Double = FindAngle_From3Points(positionNodeStart, dirVector, globalCutVectorStart)

                ' Rotate clipping direction by: 90 degrees + calculated angle
                startRotationAngle = 1.5707963267948966 + cutAngleRadStart
                ' tan(90° + a) equals -cot(a). For a = 45° (0.7854 rad) the tangent is -1, giving
                ' the normal (0, 1, -1), a 45° cut.
                Dim clipTanStart As Double = Math.Tan(1.5707963267948966 + cutAngleRadStart)

                ' The normal's Z part is -1, so it points back towards the start. Its Y part tilts
                ' the plane about the vertical local X axis, which angles the cut in plan.
                MyTxt.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, 0, -clipTanStart, -1))
                Dim clipDir1Id As Integer = entityId : entityId += 1

                ' Position at first cutting plane: along local axis at the clipping depth (start of the waler axis)
                MyTxt.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0,{1}));", entityId, clippingDepth))
                Dim clipPos1Id As Integer = entityId : entityId += 1
                ' Refers to the fixed entity #12 as RefDirection, so the file header must already
                ' define #12 as a direction.
                MyTxt.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#12);", entityId, clipPos1Id, clipDir1Id))
                Dim clipAxis1Id As Integer = entityId : entityId += 1

                ' First clipping plane
                MyTxt.AppendLine(String.Format("#{0}= IFCPLANE(#{1});", entityId, clipAxis1Id))
                Dim clipPlane1Id As Integer = entityId : entityId += 1

                ' With AgreementFlag .F. the normal points into the half-space, so the removed
                ' region is on the start side of the plane. This trims the start overshoot.
                MyTxt.AppendLine(String.Format("#{0}= IFCHALFSPACESOLID(#{1},.F.);", entityId, clipPlane1Id))
                Dim clip1Id As Integer = entityId : entityId += 1

                ' Each clip wraps the previous result, so the end clip works on the already
                ' start-clipped solid. finalRepId always holds the outermost result.
                MyTxt.AppendLine(String.Format("#{0}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{1},#{2});", entityId, finalRepId, clip1Id))
                finalRepId = entityId : entityId += 1
            End If

            '
            ' Create cut at end of waler (if allowed)
            '
            If AllowCutEnd Then
                ' Calculate end direction vector for perpendicular rotation
                Dim endDirNodeLocal As NODE = New NODE(False)
                endDirNodeLocal.X = NN2.X - NN1.X : endDirNodeLocal.Y = NN2.Y - NN1.Y : endDirNodeLocal.Z = 0
                Dim endDirLengthLocal As Double = Math.Sqrt(endDirNodeLocal.X ^ 2 + endDirNodeLocal.Y ^ 2)
                If endDirLengthLocal > 1E-05 Then
                    endDirNodeLocal.X /= endDirLengthLocal
                    endDirNodeLocal.Y /= endDirLengthLocal
                End If

                ' Create perpendicular direction vector: rotate end direction by -90 degrees in X-Y plane
                ' PerpendicularDir = (endDirY, -endDirX, 0)
                Dim perpendicularDirEnd As New NODE(False)
                perpendicularDirEnd.X = endDirNodeLocal.Y
                perpendicularDirEnd.Y = -endDirNodeLocal.X
                perpendicularDirEnd.Z = 0

                ' Calculate angle between global cut vector and end perpendicular vector
                Dim positionNodeEnd As New NODE(False)
                ' The arguments are in the opposite order to the start cut, and the angle is
                ' measured against the plan perpendicular rather than the waler vector.
                Dim cutAngleRadEnd As Double = FindAngle_From3Points(positionNodeEnd, globalCutVectorEnd, perpendicularDirEnd)
                endRotationAngle = cutAngleRadEnd ' Store for face-on orientation

                ' The end angle is used without the 90° offset of the start cut. An angle of 0
                ' gives the normal (0,0,-1), a square cut; tan(a) = 0.5 gives (0,-0.5,-1).
                Dim clipTanEnd As Double = Math.Tan(cutAngleRadEnd)

                MyTxt.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, 0, -clipTanEnd, -1))
                Dim clipDir2Id As Integer = entityId : entityId += 1

                ' Position at second cutting plane: along local axis at the clipping depth from the end of the extrusion
                MyTxt.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0,{1}));", entityId, axisLength - clippingDepth))
                Dim clipPos2Id As Integer = entityId : entityId += 1
                MyTxt.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#{2},#12);", entityId, clipPos2Id, clipDir2Id))
                Dim clipAxis2Id As Integer = entityId : entityId += 1

                ' Second clipping plane
                MyTxt.AppendLine(String.Format("#{0}= IFCPLANE(#{1});", entityId, clipAxis2Id))
                Dim clipPlane2Id As Integer = entityId : entityId += 1

                ' With .T. the normal points away from the half-space, so the removed region lies
                ' beyond the plane. This trims the end overshoot.
                MyTxt.AppendLine(String.Format("#{0}= IFCHALFSPACESOLID(#{1},.T.);", entityId, clipPlane2Id))
                Dim clip2Id As Integer = entityId : entityId += 1

                MyTxt.AppendLine(String.Format("#{0}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{1},#{2});", entityId, finalRepId, clip2Id))
                finalRepId = entityId : entityId += 1
            End If

            ' Shape representation (Body): use clipped representation if any cuts enabled, otherwise base profile
            Dim representationType As String = If(AllowCutStart OrElse AllowCutEnd, "Clipping", "SweptSolid")
            MyTxt.AppendLine(String.Format("#{0}= IFCSHAPEREPRESENTATION(#{1},'Body','{2}',(#{3}));", entityId, contextId, representationType, finalRepId))
            Dim shapeRepId As Integer = entityId : entityId += 1

            ' Product definition shape
            MyTxt.AppendLine(String.Format("#{0}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{1}));", entityId, shapeRepId))
            Dim productDefShapeId As Integer = entityId : entityId += 1

            ' Beam entity (same as regular waler but with cut geometry)
            Dim WalerGUID As String = GenerateIFCGUID()
            ' #4 is a fixed entity reference taken as the owner history; the header must define
            ' it.
            MyTxt.AppendLine(String.Format("#{0}= IFCBEAM('{1}',#4,'{2}','DeepEX Timber Waler',$,#{3},#{4},'Tag',$);", entityId, WalerGUID, mysec.Name?.Replace("'", "''"), objPlacementId, productDefShapeId))
            ' The beam id is returned through the ByRef walerId for the caller's relationships.
            walerId = entityId : entityId += 1

            ' Add material layer association for timber waler
            ' Enables extraction of timber material properties including fire resistance rating
            StoreWalerMaterialAssociationTimber(walerId, mysec.TimbMatIndex, mysec.Name)

            Dim reinforcementIds As New List(Of Integer)

            Return MyTxt.ToString
        End Function

        ''' <summary>
        ''' Placeholder for descriptive timber section properties; currently produces no output
        ''' </summary>
        Private Shared Function CreateDescriptiveTImberSectionProperties(ByRef mysection As MOD_TimberSections.TimberSection, ByRef strutId As Integer,
                                                      ByRef entityId As Integer) As String

            Dim MyTxt As Text.StringBuilder = New Text.StringBuilder

            Dim reinforcementIds As New List(Of Integer)

            Return MyTxt.ToString
        End Function

        ''' <summary>
        ''' Export all wall perimeters using Wall Section profiles
        ''' Creates IFC property sets with wall section parameters for later recall
        ''' </summary>
        Public Shared Function ExportWallPerimeters(ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                   ByRef globalEntityID As Integer,
                                                   ByRef subContextID As Integer,
                                                   ByVal storeyPlacementId As Integer,
                                                   ByRef allWallsIDs As List(Of Integer)) As List(Of String)

            Dim output As New List(Of String)
            Dim MyTxt As Text.StringBuilder = New Text.StringBuilder
            ' Clearing the shared map starts profile registration afresh for each export, so ids
            ' from an earlier file are never reused.
            WallSectionProfiles.Clear()

            ' Here LConv already includes ConvDX and the feet factor; it is the same scale
            ' ExportWallItems later passes as convDx.
            Dim LConv As Double = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = 1 Then
                LConv = LConv * 0.3048
            End If

            ' All multi-section profiles are registered in WallSectionProfiles before any
            ' perimeter is exported. Single-section segments are skipped because they need no
            ' section profile.
            For Each itemWallPerimeter As MOD_WallPerimeters.WallPerimeter In P3.WallPerimeters
                For Each itemWallSegment As MOD_WallPerimeters.WallSegment In itemWallPerimeter.SEGS

                    Dim itemdXSegment As DeepExLink.WallSegmentDx = itemWallSegment.GetSegmentDx(P3)
                    If itemdXSegment.useSingleSection = False Then

                        For Each itemDxWallItem As DeepExLink.WallItemDx In itemdXSegment.ItemList
                            Dim wallItemTag As String = itemDxWallItem.GetSectionTag
                            Dim iWallSec As Integer = MOD_Walls.GetWallSectionIndexByTag(P3.WallSections, wallItemTag)
                            ' A tag that matches no section falls back to section 0, so
                            ' P3.WallSections must not be empty.
                            If iWallSec < 0 Then iWallSec = 0

                            Dim mywall As MOD_Walls.Wall = P3.WallSections(iWallSec)
                            ExportDeepEX3DtoJSONBIM.GetOrCreateWallSectionID(mywall, LConv, globalEntityID, P3, WallSectionProfiles, MyTxt, iWallSec)
                        Next
                    End If
                Next
            Next

            ' Export header element for each wall perimeter
            For iPerim As Integer = 0 To P3.WallPerimeters.Count - 1
                Dim wallPerim As MOD_WallPerimeters.WallPerimeter = P3.WallPerimeters(iPerim)
                Dim wallPerimContent As String = ExportWallPerimeter(wallPerim, P3, iPerim, globalEntityID, subContextID, storeyPlacementId, allWallsIDs)
                MyTxt.AppendLine(wallPerimContent)
            Next

            ' Add wall element header if content was stored
            Dim storedWallElement As String = GetStoredWallElementContent()
            If Not String.IsNullOrEmpty(storedWallElement) Then
                output.Add(storedWallElement)
            End If

            ' Add all collected content to output
            output.Add(MyTxt.ToString)
            Return output
        End Function

        ' Function to create a key for wall section profiles
        Public Shared Function GetWallSectionProfileKey(ByRef wsec As MOD_Walls.Wall, Optional ExtraIdentifier As String = "WALLSEC") As String
            ' The key has the form prefix_name_tag, so a section named SP1 with tag 7 gives
            ' "WALLSEC_SP1_7". Two sections sharing both name and tag map to the same key.
            Return String.Format("{0}_{1}_{2}", ExtraIdentifier, wsec.Name, wsec.Tag)
        End Function

        ' Main export function for Wall Perimeter

        Public Shared Function ExportWallPerimeter(ByRef wp As MOD_WallPerimeters.WallPerimeter,
                                               ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                               ByRef WallPerimeterIndex As Integer,
                                               ByRef entityId As Integer,
                                               ByRef contextId As Integer,
                                               ByRef storeyPlacementId As Integer,
                                               ByRef allWallIds As List(Of Integer)) As String

            Dim MyTxt As String = ""
            Dim iSeg As Integer = -1

            ' Process each wall segment individually
            For Each seg As MOD_WallPerimeters.WallSegment In wp.SEGS
                ' iSeg is incremented before use, so the first segment gets index 0.
                iSeg += 1 : MyTxt += ExportDeepEX3DtoJSONBIM.ExportWallSegment(seg, wp, P3, WallPerimeterIndex,
                                     entityId, contextId, storeyPlacementId, allWallIds, iSeg) + vbNewLine
            Next

            Return MyTxt
        End Function

        ' Export individual wall segment with start and end placement points
        Public Shared Function ExportWallSegment(ByRef s As MOD_WallPerimeters.WallSegment,
                                             ByRef wp As MOD_WallPerimeters.WallPerimeter,
                                             ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                             ByRef WallPerimeterIndex As Integer,
                                             ByRef entityId As Integer,
                                             ByRef contextId As Integer,
                                             ByRef storeyPlacementId As Integer,
                                             ByRef allWallIds As List(Of Integer),
                                             ByRef iSEG As Integer) As String
            'Create the Node Vectors for the start and end of the wall segment
            Dim nodeStart As MOD_RC_Slab.Node3D = s.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
            Dim nodeEnd As MOD_RC_Slab.Node3D = s.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)
            Dim segDx As DeepExLink.WallSegmentDx = s.GetSegmentDx(P3)
            Dim MyTxt As String = ""

            Dim LConv As Double = 1
            Dim convDx As Double = P3.GeneralInfo.ConvDX
            ' n1 and n2 are new objects, so the unit conversion below does not change the project
            ' nodes.
            Dim n1 As New MOD_RC_Slab.Node3D(nodeStart.X, nodeStart.Y, nodeStart.Z)
            Dim n2 As New MOD_RC_Slab.Node3D(nodeEnd.X, nodeEnd.Y, nodeEnd.Z)
            If P3.GeneralInfo.UnitSystem = 1 Then
                LConv = 0.3048 : convDx *= 0.3048
                Dim unitConvertor As ModMain.UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(1, 2)
                n1.ModifyUnits(unitConvertor, False) : n2.ModifyUnits(unitConvertor, False)
            End If
            ' Handle different wall segment types
            If segDx.useSingleSection Then
                Dim LLength1 As Double = s.ReturnBaseWallLength(wp, P3.DesignSections) * LConv
                Dim LLength2 As Double = s.ReturnBaseWallLengthEND(wp, P3.DesignSections) * LConv
                Dim LWidth As Double = s.ReturnBaseWallWidth(wp, P3.DesignSections) * LConv
                ' The node Z values drop by each end's wall length so the box starts at the wall
                ' base. A top at 0 with L1 = 12 puts n1 at -12, and the box then extrudes from
                ' the lower of the two bases up to the higher of the two tops.
                n1.Z += -LLength1 : n2.Z += -LLength2
                MyTxt = ExportDeepEX3DtoJSONBIM.ExportSingleWallElement(n1, n2, LLength1, LLength2, LWidth, s, wp, P3, WallPerimeterIndex, entityId, contextId, storeyPlacementId, allWallIds)
            Else
                ' Multi-item wall segment - export as IfcWallStandardCase with complex representation
                Dim wallSegPlacementId As Integer = CreateWallSegmentPlacement(nodeStart, nodeEnd, entityId, storeyPlacementId, LConv)

                ' Create composite representation with multiple box geometries
                Dim wallItemIds As New List(Of Integer)

                Dim MyTXT2 As String = ExportWallItems(s, wp, WallPerimeterIndex, iSEG, P3, entityId, contextId, wallSegPlacementId, wallItemIds, WallProfileContentStorage, n1, n2)

                ' Add all wall item IDs to the master list
                allWallIds.AddRange(wallItemIds)

                ' Export lagging as separate elements
                Dim laggingElementIds As New List(Of Integer)
                Dim MyLaggingTxt As String = ExportLaggingForWallSegment(s, wp, WallPerimeterIndex, iSEG, P3, entityId, contextId, wallSegPlacementId, laggingElementIds, LConv, convDx)

                ' Add lagging element IDs to the master list
                If Not String.IsNullOrEmpty(MyLaggingTxt) Then
                    ' Lagging ids are added only when lagging text was produced.
                    allWallIds.AddRange(laggingElementIds)
                End If

                MyTxt = MyTXT2
                If Not String.IsNullOrEmpty(MyLaggingTxt) Then MyTxt += MyLaggingTxt + vbNewLine
            End If

            Return MyTxt
        End Function

        ' Export simple wall element - IfcWall with basic box geometry
        Public Shared Function ExportSingleWallElement(ByRef n1 As MOD_RC_Slab.Node3D, ByRef n2 As MOD_RC_Slab.Node3D, ByRef L1 As Double, ByRef L2 As Double, ByRef thick As Double, ByRef s As MOD_WallPerimeters.WallSegment, ByRef wp As MOD_WallPerimeters.WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                           ByRef WallPerimeterIndex As Integer,
                                           ByRef entityId As Integer,
                                           ByRef contextId As Integer,
                                           ByRef storeyPlacementId As Integer,
                                           ByRef allWallIds As List(Of Integer)) As String

            Dim MyTxt As New Text.StringBuilder

            ' Calculate actual wall length from start to end
            Dim wallLength As Double = Math.Sqrt((n2.X - n1.X) ^ 2 + (n2.Y - n1.Y) ^ 2)
            ' A single box spans from the lower of the two end bases to the higher of the two end
            ' tops, so a wall whose depth differs between its ends is shown at the deeper one.
            Dim wallHeight As Double = Math.Max(n1.Z + L1, n2.Z + L2) - Math.Min(n1.Z, n2.Z)

            ' Ensure minimum dimensions for validity
            If wallLength < 0.001 Then wallLength = 0.001
            If wallHeight < 0.001 Then wallHeight = 0.001
            If thick < 0.001 Then thick = 0.001

            ' Calculate direction vector for local coordinate system
            Dim dirX As Double = If(wallLength > 0, (n2.X - n1.X) / wallLength, 1.0)
            Dim dirY As Double = If(wallLength > 0, (n2.Y - n1.Y) / wallLength, 0.0)

            ' Create wall geometry (simple rectangular profile)
            ' IFC Profile: centered around local origin, with length along +X of position
            MyTxt.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0));", entityId))
            Dim profileOriginId As Integer = entityId : entityId += 1

            MyTxt.AppendLine(String.Format("#{0}= IFCDIRECTION((1.0,0.0));", entityId))
            Dim xDir As Integer = entityId : entityId += 1

            MyTxt.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT2D(#{1},#{2});", entityId, profileOriginId, xDir))
            Dim profilePlacementId As Integer = entityId : entityId += 1

            Dim profileName As String = String.Format("WallProfile_{0}_{1}", WallPerimeterIndex, wp.SEGS.IndexOf(s))
            MyTxt.AppendLine(String.Format("#{0}= IFCRECTANGLEPROFILEDEF(.AREA.,'{1}',#{2},{3},{4});",
                                          entityId, profileName, profilePlacementId, wallLength.ToString("F6"), thick.ToString("F6")))
            Dim profileId As Integer = entityId : entityId += 1

            ' Extruded area solid placement: X-axis along wall length
            ' The rectangle profile is centered on its origin, so the placement is moved to
            ' (n1 + dir*length/2 - normal*thickness/2) to align the wall with the n1-n2 line

            ' Calculate normal vector perpendicular to wall
            Dim normalX As Double = dirY
            Dim normalY As Double = -dirX

            ' Calculate new origin point adjusted for profile centering
            Dim originX As Double = n1.X + dirX * wallLength * 0.5 + -normalX * thick * 0.5
            Dim originY As Double = n1.Y + dirY * wallLength * 0.5 + -normalY * thick * 0.5
            Dim originZ As Double = Math.Min(n1.Z, n2.Z)

            ' Cartesian point for the adjusted origin
            MyTxt.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT(({1},{2},{3}));",
                                          entityId,
                                          originX.ToString("F6"),
                                          originY.ToString("F6"),
                                          originZ.ToString("F6")))
            Dim extrusionOriginId As Integer = entityId : entityId += 1

            MyTxt.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},0.0));",
                                          entityId, dirX.ToString("F6"), dirY.ToString("F6")))
            Dim axis2DirId As Integer = entityId : entityId += 1

            MyTxt.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#11,#{2});",
                                          entityId, extrusionOriginId, axis2DirId))
            Dim extrusionPlacementId As Integer = entityId : entityId += 1

            ' Origin and axis placement for IFCEXTRUDEDAREASOLID
            MyTxt.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT((0.0,0.0,0.0));", entityId))
            Dim originId As Integer = entityId : entityId += 1

            MyTxt.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#11,#12);", entityId, originId))
            Dim axisPlacementId As Integer = entityId : entityId += 1

            ' Extruded area solid with wall-specific placement
            ' Extrudes the wall height in the +Z direction of the local placement
            MyTxt.AppendLine(String.Format("#{0}= IFCEXTRUDEDAREASOLID(#{1},#{2},#11,{3});",
                                          entityId, profileId, axisPlacementId, wallHeight.ToString("F6")))
            Dim geometryId As Integer = entityId : entityId += 1

            ' Shape representation
            MyTxt.AppendLine(String.Format("#{0}= IFCSHAPEREPRESENTATION(#{1},'Body','SweptSolid',(#{2}));", entityId, contextId, geometryId))
            Dim shapeRepId As Integer = entityId : entityId += 1

            ' Product definition shape
            MyTxt.AppendLine(String.Format("#{0}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{1}));", entityId, shapeRepId))
            Dim productDefShapeId As Integer = entityId : entityId += 1

            ' Local placement relative to the storey, using the extrusion placement
            MyTxt.AppendLine(String.Format("#{0}= IFCLOCALPLACEMENT(#{1},#{2});", entityId, storeyPlacementId, extrusionPlacementId))
            Dim objPlacementId As Integer = entityId : entityId += 1

            ' IFCWALL entity (header-level element)
            Dim wallName As String = String.Format("Wall_{0}_{1}", WallPerimeterIndex, wp.SEGS.IndexOf(s))
            Dim wallGUID As String = GenerateIFCGUID()
            Dim wallId As Integer = entityId
            MyTxt.AppendLine(String.Format("#{0}= IFCWALL('{1}',#4,'{2}','DeepEX Wall Segment',$,#{3},#{4},$,$);",
                                          wallId, wallGUID, wallName, objPlacementId, productDefShapeId))
            entityId += 1

            ' Add wall to master list
            allWallIds.Add(wallId)

            ' Store wall stage assignment
            Dim firstActiveStage As Integer = s.GetFirstActiveStage(P3.MaxNumberOfStages())
            Dim firstDeactivatedStage As Integer = s.GetFirstDeactivatedStage(P3.MaxNumberOfStages())
            ' A wall that is never active gets no stage record.
            If firstActiveStage >= 0 Then
                StoreWallStageAssignment(wallId, firstActiveStage, firstDeactivatedStage, wallName)
            End If

            Return MyTxt.ToString()
        End Function

        ' Helper function to create local placement for a wall segment
        Private Shared Function CreateWallSegmentPlacement(ByRef n1 As MOD_RC_Slab.Node3D, ByRef n2 As MOD_RC_Slab.Node3D, ByRef entityId As Integer, ByRef storeyPlacementId As Integer, ByRef convL As Double) As Integer
            Dim MyTxt As New Text.StringBuilder

            ' Extract coordinates from n1 and n2, apply unit conversion
            Dim x1 As Double = n1.X * convL
            Dim y1 As Double = n1.Y * convL
            Dim z1 As Double = n1.Z * convL
            Dim x2 As Double = n2.X * convL
            Dim y2 As Double = n2.Y * convL
            Dim z2 As Double = n2.Z * convL

            ' Calculate direction vector from n1 to n2
            Dim dx As Double = x2 - x1
            Dim dy As Double = y2 - y1
            Dim dz As Double = z2 - z1
            ' Unlike the single-wall box, this length includes the Z difference. A zero length
            ' falls back to the global X direction.
            Dim length As Double = Math.Sqrt(dx * dx + dy * dy + dz * dz)

            ' Normalize direction vector
            Dim dirX As Double = If(length > 0, dx / length, 1.0)
            Dim dirY As Double = If(length > 0, dy / length, 0.0)
            Dim dirZ As Double = If(length > 0, dz / length, 0.0)

            ' Create placement at n1
            MyTxt.AppendLine(String.Format("#{0}= IFCCARTESIANPOINT(({1},{2},{3}));", entityId, x1.ToString("F6"), y1.ToString("F6"), z1.ToString("F6")))
            Dim pointId As Integer = entityId : entityId += 1

            ' Direction along wall direction (n1 → n2)
            MyTxt.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, dirX.ToString("F6"), dirY.ToString("F6"), dirZ.ToString("F6")))
            Dim xDirId As Integer = entityId : entityId += 1

            ' Calculate perpendicular direction
            Dim perpX As Double = 0.0, perpY As Double = 0.0, perpZ As Double = 0.0
            ' The horizontal perpendicular (-dirY, dirX, 0) shrinks to zero as the direction
            ' becomes vertical, so the Y-Z plane choice is used past 0.9. Direction (0,0,1) would
            ' give (0,0,0) horizontally but (0,-1,0) here.
            If Math.Abs(dirZ) < 0.9 Then
                ' Not nearly vertical: choose horizontal perpendicular
                perpX = -dirY : perpY = dirX : perpZ = 0.0
            Else
                ' Nearly vertical: choose perpendicular in the Y-Z plane
                perpX = 0.0 : perpY = -dirZ : perpZ = dirY
            End If

            ' Normalize perpendicular vector
            Dim perpNorm As Double = Math.Sqrt(perpX * perpX + perpY * perpY + perpZ * perpZ)
            If perpNorm > 0 Then
                perpX /= perpNorm : perpY /= perpNorm : perpZ /= perpNorm
            End If

            ' Perpendicular direction
            MyTxt.AppendLine(String.Format("#{0}= IFCDIRECTION(({1},{2},{3}));", entityId, perpX.ToString("F6"), perpY.ToString("F6"), perpZ.ToString("F6")))
            Dim zDirId As Integer = entityId : entityId += 1

            ' The placement's Axis is the fixed entity #11, and the wall direction is its
            ' RefDirection (local X).
            MyTxt.AppendLine(String.Format("#{0}= IFCAXIS2PLACEMENT3D(#{1},#11,#{2});", entityId, pointId, xDirId))
            Dim axis2Id As Integer = entityId : entityId += 1

            ' Local Placement (relative to storey)
            MyTxt.AppendLine(String.Format("#{0}= IFCLOCALPLACEMENT(#{1},#{2});", entityId, storeyPlacementId, axis2Id))
            Dim placementId As Integer = entityId : entityId += 1

            ' Store the generated content for later inclusion
            StoreWallElementContent(MyTxt.ToString())

            Return placementId
        End Function

        ' Export wall items as sequential IfcBoxes for multi-section walls
        Public Shared Function ExportWallItems(ByRef wallSegment As MOD_WallPerimeters.WallSegment,
                                              ByRef wallPerimeter As MOD_WallPerimeters.WallPerimeter,
                                              ByRef perimeterIndex As Integer,
                                              ByRef segmentIndex As Integer,
                                              ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                              ByRef entityId As Integer,
                                              ByRef contextId As Integer,
                                              ByRef wallSegmentPlacementId As Integer,
                                              ByRef wallItemIds As List(Of Integer),
                                              ByRef MyWallSectionProfileContentStorage As Text.StringBuilder, ByRef n1 As MOD_RC_Slab.Node3D, ByRef n2 As MOD_RC_Slab.Node3D) As String

            Dim MyTxt As Text.StringBuilder = New Text.StringBuilder

            ' The caller's list is emptied first, so it holds only this segment's item ids.
            wallItemIds.Clear()

            ' Get wall items for this segment
            Dim wallItems As List(Of DeepExLink.WallItemDx) = wallSegment.GetItemList(P3)
            ' With no items, nothing is written and wallItemIds stays empty.
            If wallItems Is Nothing OrElse wallItems.Count = 0 Then Return ""

            ' Calculate unit conversion factors
            Dim ConvL As Double = 1
            Dim convDx As Double = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = 1 Then ConvL = 0.3048 : convDx = convDx * 0.3048

            ' Calculate wall segment direction vector for rotation calculations
            If P3.GeneralInfo.UnitSystem = 1 Then
                Dim unitConvertor As ModMain.UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(1, 2)
                n1.ModifyUnits(unitConvertor, False)
                n2.ModifyUnits(unitConvertor, False)
            End If
            Dim wallLength As Double = Mod_Math.Node_Distance(n2, n1)
            Dim dirX As Double = If(wallLength > 0, (n2.X - n1.X) / wallLength, 1.0)
            Dim dirY As Double = If(wallLength > 0, (n2.Y - n1.Y) / wallLength, 0.0)
            Dim dirZ As Double = If(wallLength > 0, (n2.Z - n1.Z) / wallLength, 0.0)


            For iItem As Integer = 0 To wallItems.Count - 1
                ' A failing item is logged and skipped while the rest continue. Entity ids already
                ' used before the failure are not reused.
                Try
                    Dim DxItem As DeepExLink.WallItemDx = wallItems(iItem)
                    'Create the Wall Section Profile for the item
                    Dim LocalPlacementId As Integer = 0
                    Dim wallItemTag As String = DxItem.GetSectionTag
                    Dim iSec As Integer = MOD_Walls.GetWallSectionIndexByTag(P3.WallSections, wallItemTag)
                    ' An unknown tag falls back to section 0, the same rule as in
                    ' ExportWallPerimeters.
                    If iSec < 0 Then iSec = 0

                    Dim wallItem As MOD_Walls.Wall = P3.WallSections(iSec)
                    Dim wallItemIndex As String = String.Format("WallPerimeter_{0}_Segment_{1}_Item_{2}", perimeterIndex, segmentIndex, CType(DxItem, DeepExLink.DeepExEntity).Tag)
                    ' The section profile is created or looked up before the item is exported, so
                    ' ExportSingleWallItem can rely on it.
                    Dim idx As Integer = GetOrCreateWallSectionID(wallItem, convDx, entityId, P3, WallSectionProfiles, MyWallSectionProfileContentStorage, iSec)
                    'Export each item as a separate box element using the pre-created profile

                    Dim itemContent As String = ExportSingleWallItem(DxItem, wallItem, wallSegment,
                                                                   wallItemIndex, P3, entityId, contextId, wallSegmentPlacementId,
                                                                   LocalPlacementId, ConvL, convDx, dirX, dirY, dirZ, iSec)


                    If Not String.IsNullOrEmpty(itemContent) Then
                        MyTxt.AppendLine(itemContent)
                        ' LocalPlacementId stays 0 unless ExportSingleWallItem sets it, and 0
                        ' means no element id is recorded.
                        If LocalPlacementId > 0 Then
                            wallItemIds.Add(LocalPlacementId)
                            ' Store stage assignment and section information for this wall item (only for overall wall part, not lagging)
                            Dim firstActiveStage As Integer = wallSegment.GetFirstActiveStage(P3.MaxNumberOfStages())
                            Dim firstDeactivatedStage As Integer = wallSegment.GetFirstDeactivatedStage(P3.MaxNumberOfStages())
                            If firstActiveStage >= 0 Then
                                StoreWallStageAssignment(LocalPlacementId, firstActiveStage, firstDeactivatedStage, wallItemIndex)
                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' Log error but continue with other items
                    Console.WriteLine($"Error exporting wall item {iItem}: {ex.Message}")
                End Try
            Next

            Return MyTxt.ToString()
        End Function

        ' ================================================================================================
        ' PRIVATE WALL SECTION HELPER FUNCTIONS - Complex profile framework dependencies
        ' ================================================================================================

        Private Shared Sub StoreWallElementContent(ByVal content As String)
            WallElementContentStorage.Append(content)
        End Sub

        Private Shared Function GetStoredWallElementContent() As String
            ' Return stored content and clear storage
            Dim MyTxt As New Text.StringBuilder
            ' Profiles are written before element placements. Both stores are then cleared, so a
            ' second call returns only content stored since the first.
            If WallProfileContentStorage.Length > 0 Then
                MyTxt.Append(WallProfileContentStorage.ToString)
            End If
            If WallElementContentStorage.Length > 0 Then
                MyTxt.Append(WallElementContentStorage.ToString)
            End If
            WallProfileContentStorage.Clear()
            WallElementContentStorage.Clear()
            Return MyTxt.ToString
        End Function

        ' Clear wall section material associations (called at start of export)
        Public Shared Sub ClearWallSectionMaterialAssociations()
            ' The list is shared across the whole export, so it must be cleared before a new
            ' export stores associations.
            WallSectionMaterialAssociations.Clear()
        End Sub

    End Class

End Module
End Namespace
