' Writes IFC (STEP) entity lines for a reinforced concrete waler segment, and builds the
' rectangular and circular timber profiles that other exports reference.
' ExportConcreteWaler3D_WithCuts places an extruded concrete section along the segment, lengthens
' it and clips its ends with half-space planes. Depending on the detail level it then adds
' property sets or individual bars. For full detail, CreateDetailedWalerReinforcementElements
' walks the four reinforcement set arrays and hands each active set to
' CreateWalerReinforcementSet. Every writer takes the shared entity counter by reference, prints
' "#n=" with its current value and then increments it, so callers must pass one counter through in
' order and read each id before the next increment. Timber profiles are written once into a
' separate storage builder and cached by key in TimberProfiles, so repeated sections reuse one
' profile entity.
Imports System.Text
Imports DEEPEX2014.MOD_TimberSections

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM


        ''' <summary>
        ''' Generates IFC content for a concrete waler with cut ends in the web plane only
        ''' </summary>
        ''' <param name="S3">3D waler segment</param>
        ''' <param name="concreteSection">Concrete section properties</param>
        ''' <param name="NN1">Start node</param>
        ''' <param name="NN2">End node</param>
        ''' <param name="P3">3D project data</param>
        ''' <param name="entityId">Current entity ID counter (ByRef)</param>
        ''' <param name="contextId">3D geometric representation context ID</param>
        ''' <param name="storeyPlacementId">Lowest storey placement ID</param>
        ''' <param name="walerId">Output waler element ID</param>
        Public Shared Function ExportConcreteWaler3D_WithCuts(ByRef S3 As WaleSegment,
                                                               ByRef concreteSection As ConcreteSection,
                                                               ByRef NN1 As NODE,
                                                               ByRef NN2 As NODE,
                                                               ByRef P3 As Project3D_Deep,
                                                               ByRef entityId As Integer,
                                                               ByRef contextId As Integer,
                                                               ByRef storeyPlacementId As Integer,
                                                               ByRef walerId As Integer,
                                                               ByRef globalCutVectorStart As NODE,
                                                               ByRef globalCutVectorEnd As NODE,
                                                               Optional ByVal AllowCutStart As Boolean = True,
                                                               Optional ByVal AllowCutEnd As Boolean = True,
                                                               Optional ByVal ReinforcementDetail As ReinforcementDetailLevel = ReinforcementDetailLevel.Descriptive) As String
            ' Everything produced here is returned as text; the caller must splice it into the
            ' file whose entity #4, #12, context and storey placement ids it refers to.
            Dim result As New StringBuilder()
            ' Node coordinates are only scaled from feet to metres (0.3048 when UnitSystem is 1),
            ' while section dimensions also carry ConvDX; lengthConversion combines both, so
            ' ConvDX 0.01 in the imperial system gives 0.003048.
            Dim conversionFactor As Double = 1.0
            Dim lengthConversion As Double = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = 1 Then
                conversionFactor = 0.3048
                lengthConversion *= 0.3048
            End If
            ' Create or get concrete profile
            Dim profileId = GetOrCreateConcreteProfile(concreteSection, entityId, lengthConversion, WalerProfileContentStorage, "CONC_WALER_")
            ' Calculate dimensions
            Dim sectionDepth As Double = concreteSection.H * lengthConversion
            Dim sectionWidth As Double = concreteSection.Bf * lengthConversion
            ' Dimensions under 1 mm fall back to 0.4 m and 0.3 m so the profile and the cut space
            ' below never become zero.
            If sectionDepth < 0.001 Then sectionDepth = 0.4
            If sectionWidth < 0.001 Then sectionWidth = 0.3
            ' maxDimension is the cut space: the length added for each cut end and the distance
            ' the start point moves back; CreateDetailedWalerReinforcementElements recomputes the
            ' same value as cutSpace.
            Dim maxDimension As Double = Math.Max(sectionDepth, sectionWidth)
            ' Example: nodes 10 m apart with a 0.4 x 0.3 section give 10.0 without cuts, 10.4 with
            ' one cut and 10.8 with both, so the clipping planes have material to trim on each
            ' side.
            Dim length = Mod_Math.Node_Distance(NN2, NN1) * conversionFactor
            If AllowCutStart Then length += maxDimension
            If AllowCutEnd Then length += maxDimension
            ' === IFC GEOMETRY CREATION - Based on IFCTESTGEOMMODEL-1.ifc ===        
            ' Calculate waler direction
            Dim walerDirection As New NODE(False) With {
                .X = NN2.X - NN1.X,
                .Y = NN2.Y - NN1.Y,
                .Z = NN2.Z - NN1.Z
            }
            ' Convert to meters for IFC
            walerDirection.X *= conversionFactor
            walerDirection.Y *= conversionFactor
            walerDirection.Z *= conversionFactor
            ' A zero-length segment makes originalLength 0, and the divisions below then give
            ' non-finite components.
            Dim originalLength = Math.Sqrt(walerDirection.X ^ 2 + walerDirection.Y ^ 2 + walerDirection.Z ^ 2)
            Dim unitDirection As New NODE(False) With {
                .X = walerDirection.X / originalLength,
                .Y = walerDirection.Y / originalLength,
                .Z = walerDirection.Z / originalLength
            }
            ' Global Z is used as the placement's reference direction below.
            Dim vectorBase As New NODE(False) With {.X = 0, .Y = 0, .Z = 1}
            ' With no start cut, the extrusion begins exactly at NN1, because nothing is added to
            ' the start.
            If AllowCutStart = False Then
                ' 1. Create cartesian point (using directly specified start node)
                result.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({NN1.X * conversionFactor},{NN1.Y * conversionFactor},{NN1.Z * conversionFactor}));")
            Else
                ' The unit waler direction is rebuilt here so the start point can move back by
                ' maxDimension; the start cut plane at local z = maxDimension then lands on NN1.
                ' Example: NN1 (0,0,0), NN2 (10,0,0) and maxDimension 0.4 give a start point of
                ' (-0.4,0,0).
                Dim actualStartNode = walerDirection.Clone(False)
                actualStartNode.X *= 1 / originalLength
                actualStartNode.Y *= 1 / originalLength
                actualStartNode.Z *= 1 / originalLength
                ' 1. Create cartesian point (start node moved back by the cut space)
                result.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({NN1.X * conversionFactor - maxDimension * actualStartNode.X},{NN1.Y * conversionFactor - maxDimension * actualStartNode.Y},{NN1.Z * conversionFactor - maxDimension * actualStartNode.Z}));")
            End If

            Dim pointId = entityId
            entityId += 1
            ' 2. Create direction
            result.AppendLine($"#{entityId}= IFCDIRECTION(({unitDirection.X},{unitDirection.Y},{unitDirection.Z}));")
            Dim xDirectionId = entityId
            entityId += 1
            ' 3. Create direction
            result.AppendLine($"#{entityId}= IFCDIRECTION(({vectorBase.X},{vectorBase.Y},{vectorBase.Z}));")
            Dim zDirectionId = entityId
            entityId += 1
            ' 4. Create 3rd level placement
            result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{pointId},#{xDirectionId},#{zDirectionId});")
            Dim placement3rdLevelId = entityId
            entityId += 1
            ' 5. Create second-level placement (local placement)
            result.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{placement3rdLevelId});")
            Dim placement2ndLevelId = entityId
            entityId += 1
            ' 6. Create local cartesian point
            result.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim localPointId = entityId
            entityId += 1
            ' 7. Create local direction
            result.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));")
            Dim localZDirId = entityId
            entityId += 1
            ' 8. Create local direction
            result.AppendLine($"#{entityId}= IFCDIRECTION((1.0,0.0,0.0));")
            Dim localXDirId = entityId
            entityId += 1
            ' 9. Create placement for profile
            result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{localPointId},#{localZDirId},#{localXDirId});")
            Dim profilePlacementId = entityId
            entityId += 1
            ' 10. Create extruded area solid
            result.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{profilePlacementId},#{localZDirId},{length});")
            Dim extrudedSolidId = entityId
            entityId += 1

            ' === Add cuts (clippings) if needed ===
            Dim currentSolidId = extrudedSolidId
            ' These stay 0 for uncut ends, so the bar trimming further down adds nothing there.
            Dim AngleCutStart As Double = 0.0
            Dim AngleCutEnd As Double = 0.0
            ' 11.0 Add start cut
            If AllowCutStart Then
                ' This is the plan projection of the segment; it is normalised only when its
                ' length exceeds 1e-5, so a vertical segment keeps a zero vector instead of
                ' dividing by zero.
                Dim walerTopNode As New NODE(False) With {.X = NN2.X - NN1.X,
                                                    .Y = NN2.Y - NN1.Y,
                                                    .Z = 0}
                Dim distorOut As Double = Math.Sqrt(Math.Pow(walerTopNode.X, 2) + Math.Pow(walerTopNode.Y, 2))
                If distorOut > 0.00001 Then

                    walerTopNode.X /= distorOut
                    walerTopNode.Y /= distorOut

                End If

                Dim normalToWaler As New NODE(False) With {
                                                   .X = -walerTopNode.Y,
                                                   .Y = walerTopNode.X,
                                                   .Z = 0
                                                   }
                Dim ActCutStart As New NODE(False)
                ' The angle comes from FindAngle_From3Points with a freshly created NODE as first
                ' point, the segment direction and the start cut vector; adding pi/2 gives the
                ' angle stored for bar trimming.
                Dim AngleCutStart90minus As Double = Mod_Math.FindAngle_From3Points(ActCutStart, walerDirection, globalCutVectorStart)
                AngleCutStart = Math.PI / 2 + AngleCutStart90minus
                ' The plane normal (0, -tan, -1) tilts away from the extrusion axis only within
                ' the local Y-Z plane. A tangent of 0 gives (0,0,-1), a square cut across the
                ' waler.
                Dim tanphicut As Double = Math.Tan(Math.PI / 2 + AngleCutStart90minus)
                ' Create the direction for the cutting plane
                ' Create direction for cut    

                result.AppendLine($"#{entityId}= IFCDIRECTION(({0},{-tanphicut},{-1}));")
                Dim startCutDirId = entityId
                entityId += 1
                ' Create cartesian point for cut
                result.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{maxDimension}));")
                Dim startCutPointId = entityId
                entityId += 1
                ' Create axis2placement3d for cut
                result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{startCutPointId},#{startCutDirId},#12);")
                Dim startCutPlaceId = entityId
                entityId += 1
                ' Create plane
                result.AppendLine($"#{entityId}= IFCPLANE(#{startCutPlaceId});")
                Dim startCutPlaneId = entityId
                entityId += 1
                ' Create half space solid for start cut
                result.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{startCutPlaneId},.F.);")
                Dim startHalfSpaceId = entityId
                entityId += 1
                ' Create boolean clipping for start cut
                result.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{currentSolidId},#{startHalfSpaceId});")
                currentSolidId = entityId
                entityId += 1
            End If
            ' === Add END cut if needed ===
            If AllowCutEnd Then

                Dim walerTopNode As New NODE(False) With {.X = NN2.X - NN1.X,
                                                    .Y = NN2.Y - NN1.Y,
                                                    .Z = 0}
                Dim distorOut As Double = Math.Sqrt(Math.Pow(walerTopNode.X, 2) + Math.Pow(walerTopNode.Y, 2))
                If distorOut > 0.00001 Then

                    walerTopNode.X /= distorOut
                    walerTopNode.Y /= distorOut

                End If

                ' The plan normal here has the opposite sign to the start block's ( y, -x ), and
                ' the end angle is measured against it.
                Dim normalToWaler As New NODE(False) With {.X = walerTopNode.Y,
                                                      .Y = -walerTopNode.X,
                                                      .Z = 0}

                Dim ActCutStart As New NODE(False)
                ' Unlike the start cut, no pi/2 is added, so an angle of 0 between the end cut
                ' vector and this normal yields a square cut.
                Dim AngleCutEnd90minus As Double = Mod_Math.FindAngle_From3Points(ActCutStart, globalCutVectorEnd, normalToWaler)
                AngleCutEnd = AngleCutEnd90minus
                Dim tanphicut As Double = Math.Tan(AngleCutEnd90minus)
                ' Create the direction for the cutting plane
                ' Create direction for cut    

                result.AppendLine($"#{entityId}= IFCDIRECTION(({0},{-tanphicut},{-1}));")
                Dim endCutDirId = entityId
                entityId += 1
                ' Create cartesian point for cut
                result.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{length - maxDimension}));")
                Dim endCutPointId = entityId
                entityId += 1
                ' Create axis2placement3d for cut
                result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{endCutPointId},#{endCutDirId},#12);")
                Dim endCutPlaceId = entityId
                entityId += 1
                ' Create plane
                result.AppendLine($"#{entityId}= IFCPLANE(#{endCutPlaceId});")
                Dim endCutPlaneId = entityId
                entityId += 1
                ' Create half space solid for end cut
                result.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{endCutPlaneId},.T.);")
                Dim endHalfSpaceId = entityId
                entityId += 1
                ' Create boolean clipping for end cut
                result.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{currentSolidId},#{endHalfSpaceId});")
                currentSolidId = entityId
                entityId += 1
            End If
            ' Create shape representation
            Dim solidType = If(AllowCutStart OrElse AllowCutEnd, "Clipping", "SweptSolid")
            ' The representation type reports "Clipping" when any boolean clipping was applied,
            ' and the body references the last solid in the clipping chain.
            result.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','{solidType}',(#{currentSolidId}));")
            Dim shapeId = entityId
            entityId += 1
            ' Create product definition shape
            result.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeId}));")
            Dim productDefId = entityId
            entityId += 1
            ' Create the waler element
            Dim walerGuid = GenerateIFCGUID()
            ' Single quotes in the section name are doubled, the STEP escape inside string
            ' literals; walerId receives the beam's entity id.
            result.AppendLine($"#{entityId}= IFCBEAM('{walerGuid}',#4,'{concreteSection.Name?.Replace("'", "''")}','RenveVo Concrete Waler',$,#{placement2ndLevelId},#{productDefId},'Tag',$);")
            walerId = entityId
            entityId += 1

            ' ConcMatId keeps the beam id; the assembly code below needs it even after walerId is
            ' replaced.
            Dim ConcMatId As Integer = walerId
            ' Store material association
            StoreWalerMaterialAssociationConcrete(ConcMatId, concreteSection.ConcMatIndex, concreteSection.RebarMatIndex, concreteSection.Name)


            ' ADD REINFORCEMENT BARS AS ELEMENT ASSEMBLY
            Dim rebarIds As New List(Of Integer)()

            ' Descriptive (the default) only attaches properties to the beam, while FullyDetailed
            ' writes real bar elements and may wrap them in an assembly.
            Select Case ReinforcementDetail

                Case ExportDeepEX3DtoJSONBIM.ReinforcementDetailLevel.None

                    ' No reinforcement elements

                Case ExportDeepEX3DtoJSONBIM.ReinforcementDetailLevel.Descriptive

                    ' Add essential rebar properties to concrete element
                    result.Append(CreateDescriptiveReinforcementProperties(concreteSection, walerId, entityId))

                Case ExportDeepEX3DtoJSONBIM.ReinforcementDetailLevel.FullyDetailed

                    ' The bars receive the extended extrusion length and the cut angles in
                    ' radians, so their local z matches the concrete solid's frame.
                    result.Append(CreateDetailedWalerReinforcementElements(concreteSection, ConcMatId, placement2ndLevelId,
                                                               contextId, length, sectionDepth, sectionWidth,
                                                               rebarIds, entityId, P3.GeneralInfo, AngleCutStart, AngleCutEnd))

                    ' An assembly is created only when at least one bar was written; otherwise the
                    ' beam alone stands for the waler.
                    If rebarIds.Count > 0 Then

                        Dim walerAssemblyGuid = GenerateIFCGUID()
                        result.AppendLine($"#{entityId}= IFCELEMENTASSEMBLY('{walerAssemblyGuid}',#4,'Reinforced Concrete Waler','RenveVo reinforced concrete waler assembly',$,$,$,$,.NOTDEFINED.,.NOTDEFINED.);")
                        Dim walerAssemblyId = entityId
                        entityId += 1
                        Dim allAssemblyElements As New List(Of Integer)()
                        allAssemblyElements.Add(ConcMatId)
                        allAssemblyElements.AddRange(rebarIds)
                        Dim elementsList = String.Join(",", allAssemblyElements.Select(Function(id) $"#{id}"))
                        ' The beam comes first in the aggregated list, followed by the bars in the
                        ' order the sets were written.
                        result.AppendLine($"#{entityId}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,'Concrete Waler Assembly','Aggregates concrete and reinforcement',#{walerAssemblyId},({elementsList}));")
                        entityId += 1

                        ' Callers then receive the assembly id instead of the beam id, so later
                        ' relations attach to the whole reinforced waler.
                        walerId = walerAssemblyId

                    End If

            End Select


            Return result.ToString()
        End Function

        ''' <summary>
        ''' Writes one bar element per bar in the set: a two-point polyline along local z, swept
        ''' into a disk solid and placed in the waler's local frame. Each bar's id is appended to
        ''' reinforcementIds.
        ''' </summary>
        Private Shared Function CreateWalerReinforcementSet(ByRef rs As ReinforcementSet,
                                                          ByRef location As String,
                                                          ByRef setIndex As Integer,
                                                          ByRef walerPlacementId As Integer,
                                                          ByRef contextId As Integer,
                                                          ByRef walerLength As Double,
                                                          ByRef sectionWidth As Double,
                                                          ByRef sectionDepth As Double,
                                                          ByRef clearance As Double,
                                                          ByRef reinforcementIds As List(Of Integer),
                                                          ByRef entityId As Integer,
                                                          ByRef MyI As ProjectInformation,
                                                          Optional OffsetStart As Double = 0.0, Optional OffsetEnd As Double = 0,
                                                          Optional AngleCutStart As Double = 0, Optional AngleCutEnd As Double = 0) As String
            Dim content As New StringBuilder()
            ' *** Required conversion factor ***
            Dim conversionFactor As Double = MyI.ConvDX
            ' ConvDX is scaled by 0.3048 in the imperial system, matching the lengthConversion
            ' used for the concrete section.
            If MyI.UnitSystem = 1 Then
                conversionFactor *= 0.3048
            End If
            ' Fix bar radius
            Dim barRadius As Double = rs.R.D * conversionFactor / 2.0
            ' Radii under 3 mm are replaced by 6 mm; a computed 2 mm radius becomes 6 mm, while 4
            ' mm is kept.
            If barRadius < 0.003 Then barRadius = 0.006
            ' Calculate waler cross-section center (local coordinates)
            Dim sectionCenterX As Double = 0.0
            Dim sectionCenterY As Double = 0.0

            ' Each face sets the set centre one clearance in from that face: Left and Right move
            ' along Y by half the depth, Top and Bottom along X by half the width. Any other name
            ' leaves the centre at 0,0, since there is no Case Else.
            Select Case location.ToUpper()
                Case "LEFT"
                    sectionCenterX = 0.0
                    sectionCenterY = sectionDepth / 2.0 - clearance
                Case "RIGHT"
                    sectionCenterX = 0.0
                    sectionCenterY = -sectionDepth / 2.0 + clearance
                Case "TOP"
                    sectionCenterX = -sectionWidth / 2.0 + clearance
                    sectionCenterY = 0.0
                Case "BOTTOM"
                    sectionCenterX = sectionWidth / 2.0 - clearance
                    sectionCenterY = 0.0
            End Select

            ' Create reinforcement bars
            For barIndex As Integer = 0 To rs.N - 1
                ' Calculate the position of the bar in the section
                Dim barSectionX As Double = 0.0
                Dim barSectionY As Double = 0.0

                ' A single bar stays at the set centre; several bars are spread evenly between the
                ' clearances, across the face the set lies on.
                If rs.N > 1 Then

                    Select Case location.ToUpper()
                        Case "LEFT", "RIGHT"
                            ' Example: width 0.3, clearance 0.05 and three bars give a 0.2 spread
                            ' with 0.1 spacing, so X is -0.1, 0 and 0.1.
                            Dim distributionWidth As Double = sectionWidth - 2.0 * clearance
                            Dim spacingWidth As Double = distributionWidth / (rs.N - 1)
                            barSectionX = -distributionWidth / 2.0 + barIndex * spacingWidth
                        Case "TOP", "BOTTOM"
                            Dim distributionDepth As Double = sectionDepth - 2.0 * clearance
                            Dim spacingDepth As Double = distributionDepth / (rs.N - 1)
                            barSectionY = -distributionDepth / 2.0 + barIndex * spacingDepth
                    End Select

                End If

                ' Calculate bar coordinates along the beam (local coordinates)
                ' With clearance offset from start and end
                Dim barPositionX As Double = sectionCenterX + barSectionX
                Dim barPositionY As Double = sectionCenterY + barSectionY
                ' The caller passes the cut space as both offsets, so bars start and stop where
                ' the uncut waler ends would be.
                Dim barLocalStart As Double = OffsetStart
                Dim barLocalEnd As Double = walerLength - OffsetEnd
                ' Add cuts space on the ends if desired.
                Dim cutoffStart As Double = 0.0
                Dim cutoffEnd As Double = 0.0

                ' Trimming is skipped at 60° or more, where the tangent grows quickly. Example:
                ' barPositionX = 0.1 m at 30° gives a shift of 0.1 · tan 30° = 0.058 m. Shifts
                ' under 1 mm are dropped.
                If Math.Abs(AngleCutStart) < 60.0 / 180.0 * Math.PI Then
                    ' barPositionX feeds the shift, so top and bottom bars are trimmed by their
                    ' set centre offset.
                    cutoffStart = barPositionX * Math.Tan(AngleCutStart)
                    If Math.Abs(cutoffStart) < 0.001 Then cutoffStart = 0.0
                End If
                If Math.Abs(AngleCutEnd) < 60.0 / 180.0 * Math.PI Then
                    cutoffEnd = barPositionX * Math.Tan(AngleCutEnd)
                    If Math.Abs(cutoffEnd) < 0.001 Then cutoffEnd = 0.0
                End If
                ' Both shifts are added, so a positive shift moves the start later and the end
                ' further out.
                barLocalStart += cutoffStart
                barLocalEnd += cutoffEnd
                ' Ensure minimum bar length and proper bounds
                Dim barLength As Double = barLocalEnd - barLocalStart
                ' A bar that is NaN, reversed or under 0.1 m is reset to 0.5 m from its start.
                ' Example: length 1.0 with 0.46 offsets leaves 0.08 m, which becomes 0.5 m.
                If Double.IsNaN(barLength) OrElse barLength < 0.1 OrElse barLocalEnd <= barLocalStart Then
                    barLength = 0.5
                    barLocalEnd = barLocalStart + barLength
                End If
                ' Create strings with high precision
                Dim barLocalStartStr = barLocalStart.ToString("F3")
                Dim barLocalEndStr = barLocalEnd.ToString("F3")
                Dim barGlobalXStr = barPositionX.ToString("F3")
                Dim barGlobalYStr = barPositionY.ToString("F3")

                ' Create IFCPOLYLINE
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({barGlobalYStr},{barGlobalXStr},{barLocalStartStr}));")
                Dim startPointId = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({barGlobalYStr},{barGlobalXStr},{barLocalEndStr}));")
                Dim endPointId = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCPOLYLINE((#{startPointId},#{endPointId}));")
                Dim barAxisId = entityId
                entityId += 1

                ' Create IFCSWEPTDISKSOLID
                content.AppendLine($"#{entityId}= IFCSWEPTDISKSOLID(#{barAxisId},{barRadius.ToString("F3")},$,$,$);")
                Dim barSolidId = entityId
                entityId += 1

                ' Create shape representation
                content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','AdvancedSweptSolid',(#{barSolidId}));")
                Dim barBodyShapeId = entityId
                entityId += 1

                ' A second, axis-only representation carries the polyline, so viewers can show the
                ' bar centreline as well as its body.
                content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Axis','Curve3D',(#{barAxisId}));")
                Dim barAxisShapeId = entityId
                entityId += 1

                ' Create product definition shape
                content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{barBodyShapeId},#{barAxisShapeId}));")
                Dim barProductDefId = entityId
                entityId += 1

                ' Create local placement for the bar (in waler local coordinates)
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
                Dim barOriginId = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{barOriginId},$,$);")
                Dim barAxisPlacementId = entityId
                entityId += 1
                ' Each bar gets its own identity placement relative to the waler placement, so the
                ' coordinates above are read in the waler's frame.
                content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{walerPlacementId},#{barAxisPlacementId});")
                Dim barPlacementId = entityId
                entityId += 1

                ' Create the reinforcement element
                Dim barElementGuid = GenerateIFCGUID()
                Dim barName = $"Waler_{location}_Rebar_{setIndex}_{barIndex}_{rs.R.Name}_D{rs.R.D}"
                Dim barDescription = $"{rs.R.Name} D{rs.R.D}mm {location} reinforcement bar #{barIndex + 1} of {rs.N} in waler"
                ' The nominal diameter is formatted with the invariant culture, so the decimal
                ' separator in this field is always a point.
                content.AppendLine($"#{entityId}= IFCREINFORCINGBAR('{barElementGuid}',#4,'{barName}','{barDescription}',$,#{barPlacementId},#{barProductDefId},$,'{rs.R.Standard}',{rs.R.D.ToString("F6", System.Globalization.CultureInfo.InvariantCulture)},$,$,$,$);")
                Dim barElementId = entityId
                entityId += 1

                ' Add essential rebar properties
                content.Append(CreateEssentialRebarProperties(barElementId, rs, $"Waler_{location}", barIndex, barLength, barRadius, entityId))
                reinforcementIds.Add(barElementId)
            Next

            Return content.ToString()
        End Function

        ''' <summary>
        ''' Hands every active reinforcement set to CreateWalerReinforcementSet in the order top,
        ''' bottom, left, right, which fixes both entity numbering and the order of
        ''' reinforcementIds.
        ''' </summary>
        Private Shared Function CreateDetailedWalerReinforcementElements(ByRef concreteSection As ConcreteSection,
                                                                   ByRef walerId As Integer,
                                                                   ByRef walerPlacementId As Integer,
                                                                   ByRef contextId As Integer,
                                                                   ByRef walerLength As Double,
                                                                   ByRef sectionWidth As Double,
                                                                   ByRef sectionDepth As Double,
                                                                   ByRef reinforcementIds As List(Of Integer),
                                                                   ByRef entityId As Integer, ByRef MyI As ProjectInformation,
                                                                   ByRef angCutStart As Double, ByRef angCutEnd As Double) As String
            Dim content As New StringBuilder()
            ' This is the same value as maxDimension in the caller, because the caller passes the
            ' same section width and depth.
            Dim cutSpace As Double = Math.Max(sectionWidth, sectionDepth)
            ' *** Required conversion versus rebar radious factor ***
            Dim conversionFactor As Double = MyI.ConvDX
            ' Each set's cover rs.C is converted with this factor before it is used as clearance.
            If MyI.UnitSystem = 1 Then
                conversionFactor *= 0.3048
            End If


            ' Handle top reinforcement
            If concreteSection.RStop IsNot Nothing Then

                For setIndex = 0 To concreteSection.RStop.Length - 1

                    Dim rs = concreteSection.RStop(setIndex)

                    ' Sets switched off by Use, or holding no bars, are skipped; a missing array
                    ' skips its whole face.
                    If rs.Use AndAlso rs.N > 0 Then

                        content.Append(CreateWalerReinforcementSet(rs, "Top", setIndex, walerPlacementId, contextId,
                                                         walerLength, sectionWidth, sectionDepth, rs.C * conversionFactor,
                                                         reinforcementIds, entityId, MyI, cutSpace, cutSpace, angCutStart, angCutEnd))
                    End If

                Next

            End If

            ' Handle bottom reinforcement
            If concreteSection.RSbot IsNot Nothing Then

                For setIndex = 0 To concreteSection.RSbot.Length - 1

                    Dim rs = concreteSection.RSbot(setIndex)

                    If rs.Use AndAlso rs.N > 0 Then

                        content.Append(CreateWalerReinforcementSet(rs, "Bottom", setIndex, walerPlacementId, contextId,
                                                         walerLength, sectionWidth, sectionDepth, rs.C * conversionFactor,
                                                         reinforcementIds, entityId, MyI, cutSpace, cutSpace, angCutStart, angCutEnd))
                    End If

                Next

            End If

            ' Handle left reinforcement
            If concreteSection.RSleft IsNot Nothing Then

                For setIndex = 0 To concreteSection.RSleft.Length - 1

                    Dim rs = concreteSection.RSleft(setIndex)

                    If rs.Use AndAlso rs.N > 0 Then

                        content.Append(CreateWalerReinforcementSet(rs, "Left", setIndex, walerPlacementId, contextId,
                                                                   walerLength, sectionWidth, sectionDepth, rs.C * conversionFactor,
                                                                   reinforcementIds, entityId, MyI, cutSpace, cutSpace, angCutStart, angCutEnd))
                    End If

                Next

            End If

            ' Handle right reinforcement
            If concreteSection.RSright IsNot Nothing Then

                For setIndex = 0 To concreteSection.RSright.Length - 1

                    Dim rs = concreteSection.RSright(setIndex)

                    If rs.Use AndAlso rs.N > 0 Then

                        content.Append(CreateWalerReinforcementSet(rs, "Right", setIndex, walerPlacementId, contextId,
                                                                   walerLength, sectionWidth, sectionDepth, rs.C * conversionFactor,
                                                                   reinforcementIds, entityId, MyI, cutSpace, cutSpace, angCutStart, angCutEnd))
                    End If

                Next

            End If

            Return content.ToString()
        End Function

        ''' <summary>
        ''' Gets a unique key for this timber profile
        ''' </summary>
        Private Shared Function GetTimberProfileKey(ByRef mysection As TimberSection, Optional ExtraIdentifier As String = "TIMBER_STRUT_") As String
            ' Sections whose type, b, D and name all match share one key and so one profile; the
            ' prefix keeps profiles made for different uses apart.
            Return $"{ExtraIdentifier}{mysection.SectionType}_{mysection.b}_{mysection.D}_{mysection.Name}"
        End Function


        ''' <summary>
        ''' Returns the id of the profile definition, writing it into MyProfileContentStorage only
        ''' on the first request for its key; later calls return the cached id and leave entityId
        ''' unchanged.
        ''' </summary>
        Private Shared Function GetOrCreateTimberProfile(ByRef mysection As TimberSection,
                                                     ByRef entityId As Integer,
                                                     convDX As Double,
                                                     ByRef MyProfileContentStorage As StringBuilder,
                                                     Optional ExtraIdentifier As String = "TIMBER_STRUT_") As Integer
            Dim profileKey As String = GetTimberProfileKey(mysection, ExtraIdentifier)

            ' TimberProfiles outlives a single call, so a cached id is only valid if its storage
            ' content is emitted in the same file.
            If TimberProfiles.ContainsKey(profileKey) Then
                Return TimberProfiles(profileKey)
            Else
                Dim profileId As Integer = entityId
                ' Section type 0 produces a circle profile; every other type produces a rectangle.
                Select Case mysection.SectionType

                    Case 0
                        CreateCircularTimberProfile(mysection, entityId, convDX, MyProfileContentStorage)

                    Case Else
                        CreateRectangleTimberProfile(mysection, entityId, convDX, MyProfileContentStorage)


                End Select
                ' Both creators write three entities with the profile definition last, so entityId
                ' - 1 is the profile id.
                Dim mylastentity As Integer = entityId - 1
                TimberProfiles(profileKey) = mylastentity

                Return mylastentity

            End If

        End Function

        ''' <summary>
        ''' Writes a centred rectangle profile as three entities: a 2D origin point, a placement
        ''' with the default direction, and the profile definition.
        ''' </summary>
        Private Shared Sub CreateRectangleTimberProfile(ByRef mySection As TimberSection, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)
            Dim Width = mySection.D * convDX
            Dim Depth = mySection.b * convDX

            ' Ensure reasonable dimensions
            If Width < 0.001 Then Width = 0.3  ' Default width if too small (30cm)
            ' Dimensions under 1 mm fall back to 0.3 m and 0.2 m so the profile never has zero
            ' area.
            If Depth < 0.001 Then Depth = 0.2  ' Default depth if too small (20cm)

            ' Create point, placement, and profile in Layer 2
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim pointId = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{pointId},$);")
            Dim placementId = entityId
            entityId += 1

            ' XDim comes from b (Depth) and YDim from D (Width); names have their quotes doubled
            ' for STEP.
            content.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'{mySection.Name?.Replace("'", "''")}',#{placementId},{Depth.ToString("F6")},{Width.ToString("F6")});")
            entityId += 1


        End Sub

        ''' <summary>
        ''' Writes a centred circle profile whose radius is half of D; b is not used.
        ''' </summary>
        Private Shared Sub CreateCircularTimberProfile(ByRef mySection As TimberSection, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)


            Dim radius = mySection.D * convDX / 2.0

            ' Ensure reasonable radius
            If radius < 0.001 Then radius = 0.05  ' Default radius if too small (5cm)

            ' Create point, placement, and profile in Layer 2
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim pointId = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{pointId},$);")
            Dim placementId = entityId
            entityId += 1

            ' This definition is the last of the three entities, which GetOrCreateTimberProfile
            ' relies on when it reads entityId - 1.
            content.AppendLine($"#{entityId}= IFCCIRCLEPROFILEDEF(.AREA.,'{mySection.Name?.Replace("'", "''")}',#{placementId},{radius.ToString("F6")});")
            entityId += 1

        End Sub

    End Class
End Module
End Namespace
