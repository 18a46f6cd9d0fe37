Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ''' <summary>
        ''' Find or create a concrete profile definition for a specific section
        ''' Returns profile ID that can be reused for multiple struts with same section
        ''' </summary>
        Private Shared Function GetConcreteProfileKey(ByRef concreteSection As ConcreteSection,
                                                  Optional ExtraIdentifier As String = "CONC_STRUT_") As String
            ' The key uses the raw section values, not the converted ones, and leaves out Name.
            ' Equal dimensions therefore share one profile that keeps the name of the first
            ' section that created it. Example: CONC_STRUT_0_0.5_0.3_0_0.
            Return $"{ExtraIdentifier}{concreteSection.Type}_{concreteSection.H}_{concreteSection.Bf}_{concreteSection.Tf}_{concreteSection.Tw}"
        End Function

        ''' <summary>
        ''' Get or create concrete profile (same pattern as steel profiles)
        ''' </summary>
        Private Shared Function GetOrCreateConcreteProfile(ByRef concreteSection As ConcreteSection,
                                                       ByRef entityId As Integer,
                                                       convDX As Double,
                                                       ByRef MyProfileContentStorage As Text.StringBuilder,
                                                       Optional ExtraIdentifier As String = "CONC_STRUT_") As Integer
            Dim profileKey As String = GetConcreteProfileKey(concreteSection, ExtraIdentifier)

            ' Check if profile already exists
            If ConcreteProfiles.ContainsKey(profileKey) Then
                ' A cached profile returns without writing anything, so entityId is left
                ' unchanged.
                Return ConcreteProfiles(profileKey)
            End If

            ' Create new profile based on section type
            Dim profileEntityId As Integer = entityId

            Select Case concreteSection.Type
                Case 0 ' Rectangular
                    ' NOTE: Not adding comments for generated entities to simplify instance comparison

                    CreateRectangleConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage)

                Case 1 ' T-Beam
                    ' NOTE: Not adding comments for generated entities to simplify instance comparison

                    CreateTBeamConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage)

                Case 2 ' T-Beam Reversed
                    ' NOTE: Not adding comments for generated entities to simplify instance comparison

                    CreateTBeamConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage, ReverseSection:=True)

                Case 4 ' Circular
                    CreateCircularConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage)

                Case 7 ' Circular hollow
                    CreateCircularHollowConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage)

                Case Else ' Default to rectangular
                    ' NOTE: Not adding comments for generated entities to simplify instance comparison

                    CreateRectangleConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage)

            End Select

            ' This relies on each Create routine writing its profile definition as its last
            ' entity. For example, a rectangle started at #100 writes #100 to #102, leaves
            ' entityId at 103, and caches 102.
            Dim newProfileId As Integer = entityId - 1 ' Last created entity
            ConcreteProfiles(profileKey) = newProfileId

            Return newProfileId
        End Function

        ''' <summary>
        ''' Create rectangular concrete profile definition
        ''' </summary>
        Private Shared Sub CreateRectangleConcreteProfile(ByRef concreteSection As ConcreteSection,
                                                      ByRef entityId As Integer,
                                                      convDX As Double,
                                                      ByRef content As Text.StringBuilder)

            Dim beamHeight As Double = concreteSection.H * convDX
            Dim beamWidth As Double = concreteSection.Bf * convDX

            ' Use reasonable defaults if invalid
            If beamHeight < 0.001 Then beamHeight = 0.3
            ' Values below 1 mm, including zero and negative ones, fall back to a 0.3 by 0.2 m
            ' section.
            If beamWidth < 0.001 Then beamWidth = 0.2

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim location2DId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{location2DId},$);")
            Dim axis2DId As Integer = entityId
            entityId += 1

            ' XDim is the width and YDim is the height, so the width lies along the profile X
            ' axis.
            content.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'{concreteSection.Name?.Replace("'", "''")}',#{axis2DId},{beamWidth.ToString("F6")},{beamHeight.ToString("F6")});")
            ' Profile ID is entityId - 1 (this entity)
            entityId += 1
        End Sub

        ''' <summary>
        ''' Create T-Beam concrete profile definition
        ''' </summary>
        Private Shared Sub CreateTBeamConcreteProfile(ByRef concreteSection As ConcreteSection,
                                                  ByRef entityId As Integer,
                                                  convDX As Double,
                                                  ByRef content As Text.StringBuilder,
                                                  Optional ReverseSection As Boolean = False)


            Dim totalHeight As Double = concreteSection.H * convDX
            Dim flangeWidth As Double = concreteSection.Bf * convDX
            Dim webThickness As Double = concreteSection.Tw * convDX
            Dim flangeThickness As Double = concreteSection.Tf * convDX

            ' Use reasonable defaults if invalid
            If totalHeight < 0.001 Then totalHeight = 0.4
            If flangeWidth < 0.001 Then flangeWidth = 0.3
            If webThickness < 0.001 Then webThickness = 0.15
            ' Any dimension below 1 mm falls back independently of the others.
            If flangeThickness < 0.001 Then flangeThickness = 0.1

            ' The section is centred on the origin. For example, H 0.4 and Tf 0.1 put the flange
            ' from y 0.1 to 0.2 and the web from -0.2 to 0.1.
            Dim flangeHalf As Double = flangeWidth / 2
            Dim webHalf As Double = webThickness / 2

            ' Create T-beam polyline points
            Dim polylinePointIds As New List(Of Integer)
            Dim polylineId As Integer
            ' The eight points run anticlockwise with the flange at +H/2. The reversed branch
            ' mirrors them about the X axis, which puts the flange at the bottom and reverses the
            ' order.
            If Not ReverseSection Then
                ' Start at bottom-left of web
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-webHalf},{-totalHeight / 2}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Bottom-right of web
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({webHalf},{-totalHeight / 2}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Up to flange bottom-right
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({webHalf},{totalHeight / 2 - flangeThickness}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Right edge of flange
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({flangeHalf},{totalHeight / 2 - flangeThickness}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Top-right corner of flange
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({flangeHalf},{totalHeight / 2}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Top-left corner of flange
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-flangeHalf},{totalHeight / 2}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Down to flange bottom-left
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-flangeHalf},{totalHeight / 2 - flangeThickness}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Left edge of web at flange level
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-webHalf},{totalHeight / 2 - flangeThickness}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Close the polyline by returning to start
                content.AppendLine($"#{entityId}= IFCPOLYLINE((#{polylinePointIds(0)},#{polylinePointIds(1)},#{polylinePointIds(2)},#{polylinePointIds(3)},#{polylinePointIds(4)},#{polylinePointIds(5)},#{polylinePointIds(6)},#{polylinePointIds(7)},#{polylinePointIds(0)}));")
                polylineId = entityId : entityId += 1
            Else
                ' Start at top-left of web
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-webHalf},{totalHeight / 2}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Top-right of web
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({webHalf},{totalHeight / 2}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Down to flange top-right
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({webHalf},{-totalHeight / 2 + flangeThickness}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Right edge of flange
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({flangeHalf},{-totalHeight / 2 + flangeThickness}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Bottom-right corner of flange
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({flangeHalf},{-totalHeight / 2}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Bottom-left corner of flange
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-flangeHalf},{-totalHeight / 2}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Up to flange top-left
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-flangeHalf},{-totalHeight / 2 + flangeThickness}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Left edge of web at flange level
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-webHalf},{-totalHeight / 2 + flangeThickness}));")
                polylinePointIds.Add(entityId) : entityId += 1

                ' Close the polyline by returning to start
                content.AppendLine($"#{entityId}= IFCPOLYLINE((#{polylinePointIds(0)},#{polylinePointIds(1)},#{polylinePointIds(2)},#{polylinePointIds(3)},#{polylinePointIds(4)},#{polylinePointIds(5)},#{polylinePointIds(6)},#{polylinePointIds(7)},#{polylinePointIds(0)}));")
                polylineId = entityId : entityId += 1
            End If

            ' Create arbitrary closed profile def for T-beam
            content.AppendLine($"#{entityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{concreteSection.Name?.Replace("'", "''")}',#{ polylineId });")
            entityId += 1

        End Sub

        ''' <summary>
        ''' Export CONCRETE 3D STRUT with cutting using the individual profile section approach
        ''' </summary>
        Public Shared Function ExportConcreteStrut3D_WithCuts(ByRef S3 As Strut3DD,
                                                        ByRef concreteSection As ConcreteSection,
                                                        ByRef NN1 As NODE,
                                                        ByRef NN2 As NODE,
                                                        ByRef P3 As Project3D_Deep,
                                                        ByRef entityId As Integer,
                                                        ByRef contextId As Integer,
                                                        ByRef storeyPlacementId As Integer,
                                                        ByRef strutId As Integer,
                                                        ByRef globalCutVectorStart As NODE,
                                                        ByRef globalCutVectorEnd As NODE,
                                                        Optional AllowCutStart As Boolean = True,
                                                        Optional AllowCutEnd As Boolean = True,
                                                        Optional ReinforcementDetail As ReinforcementDetailLevel = ReinforcementDetailLevel.Descriptive) As String

            Dim content As New System.Text.StringBuilder()
            ' Node coordinates are scaled by scaleFactor only, while section dimensions take
            ' convDX with the extra 0.3048 factor on imperial projects.
            Dim scaleFactor As Double = 1.0

            ' Calculate unit conversions
            Dim convDX As Double = P3.GeneralInfo.ConvDX
            If P3.GeneralInfo.UnitSystem = eUnitSystem.Imperial Then
                scaleFactor = 0.3048 ' Imperial to metric
                convDX *= 0.3048
            End If

            ' Get or create the profile definition (reuses existing if same section)
            Dim concreteProfileId As Integer = GetOrCreateConcreteProfile(concreteSection, entityId, convDX, ProfileContentStorage)

            ' Calculate concrete cross-section dimensions for solid creation
            Dim beamHeight As Double = concreteSection.H * convDX
            Dim beamWidth As Double = concreteSection.Bf * convDX

            ' Adjust height and width if using T-Beam
            If concreteSection.Type = 1 Then
                beamWidth = concreteSection.Bf * convDX
            End If

            ' These fallbacks affect only length extension and reinforcement. The profile applies
            ' its own fallbacks independently.
            If beamHeight < 0.001 Then beamHeight = 0.4
            If beamWidth < 0.001 Then beamWidth = 0.3

            ' Each enabled cut extends the solid by the larger section dimension so the tilted
            ' plane has material to trim. For example, H 0.5 and Bf 0.3 add 0.5 per cut.
            Dim maxDimension As Double = Math.Max(beamHeight, beamWidth)

            ' Calculate strut length with cut extensions if needed
            Dim originalDistance As Double = Mod_Math.Node_Distance(NN2, NN1) * scaleFactor
            Dim totalLength As Double = originalDistance
            If AllowCutStart Then totalLength += maxDimension
            If AllowCutEnd Then totalLength += maxDimension

            ' Calculate direction vector from N1 to N2
            Dim direction As New MOD_NodeClass.NODE(False)
            direction.X = (NN2.X - NN1.X) * scaleFactor
            direction.Y = (NN2.Y - NN1.Y) * scaleFactor
            direction.Z = (NN2.Z - NN1.Z) * scaleFactor

            ' Normalize direction vector
            Dim length As Double = Math.Sqrt(direction.X ^ 2 + direction.Y ^ 2 + direction.Z ^ 2)
            Dim normalizedDirection As New MOD_NodeClass.NODE(False)
            ' NN1 and NN2 must differ, because a zero length makes every component NaN.
            normalizedDirection.X = direction.X / length
            normalizedDirection.Y = direction.Y / length
            normalizedDirection.Z = direction.Z / length

            ' Calculate perpendicular coordinate system
            Dim worldUp As New MOD_NodeClass.NODE(False) With {.X = 0, .Y = 1, .Z = 0}

            ' NOTE: Not adding comments for generated entities to simplify instance comparison

            ' Create placement points at extended start position (negative extension to extend beyond N1)
            Dim dirNormalVector As MOD_NodeClass.NODE
            ' Without a start cut the solid starts at N1. With a cut it starts maxDimension behind
            ' N1 along the strut; for example, N1 (0,0,0) toward (6,0,0) with 0.5 gives
            ' (-0.5,0,0).
            If AllowCutStart = False Then
                dirNormalVector = New MOD_NodeClass.NODE(False) With {.X = NN1.X * scaleFactor,
                                                                      .Y = NN1.Y * scaleFactor,
                                                                      .Z = NN1.Z * scaleFactor}
            Else
                dirNormalVector = direction.Clone(False)
                dirNormalVector.X *= 1 / length
                dirNormalVector.Y *= 1 / length
                dirNormalVector.Z *= 1 / length
                dirNormalVector.X = NN1.X * scaleFactor - maxDimension * dirNormalVector.X
                dirNormalVector.Y = NN1.Y * scaleFactor - maxDimension * dirNormalVector.Y
                dirNormalVector.Z = NN1.Z * scaleFactor - maxDimension * dirNormalVector.Z

            End If
            content.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({dirNormalVector.X},{dirNormalVector.Y},{dirNormalVector.Z}));")) : Dim placementPointId = entityId : entityId += 1
            content.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({normalizedDirection.X},{normalizedDirection.Y},{normalizedDirection.Z}));")) : Dim xAxisId As Integer = entityId : entityId += 1
            content.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({worldUp.X},{worldUp.Y},{worldUp.Z}));")) : Dim zAxisId As Integer = entityId : entityId += 1

            Dim concreteBeamPlacement3dId As Integer = entityId
            ' The second argument is the IFC Axis (local Z) and the third is the RefDirection, so
            ' the strut direction held in xAxisId becomes local Z and world Y becomes local X. A
            ' strut parallel to world Y leaves the two collinear and the placement undefined.
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{placementPointId},#{xAxisId},#{zAxisId});") : entityId += 1

            ' Create local placement
            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{concreteBeamPlacement3dId});")
            Dim concreteStrutPlacementId As Integer = entityId : entityId += 1

            ' Create solid extrusion using the concrete profile definition
            ' Extrude along the profile placement's local Z axis.
            ' The "Position" (set as placementPointId) is already located at the extended end (beyond N1),
            ' so the solid starts inside the geometry. We leave the extrusion height as totalLength.
            ' Create local placement for profile
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim origin3dId As Integer = entityId : entityId += 1
            content.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));")
            Dim profileZAxisId As Integer = entityId : entityId += 1
            content.AppendLine($"#{entityId}= IFCDIRECTION((1.0,0.0,0.0));")
            Dim profileXAxisId As Integer = entityId : entityId += 1

            ' Create placement for concrete profile geometry
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{origin3dId},#{profileZAxisId},#{profileXAxisId});")
            Dim profilePlacementId As Integer = entityId : entityId += 1

            ' The profile placement is the identity, so the solid runs from local z = 0 to z =
            ' totalLength along the strut. With both cuts, N1 sits at z = maxDimension and N2 at
            ' totalLength - maxDimension; for example 6.0 + 0.5 + 0.5 = 7.0, with N2 at 6.5.
            content.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{concreteProfileId},#{profilePlacementId},#{profileZAxisId},{totalLength});")

            Dim bodyRepId As Integer = entityId : entityId += 1
            ' Each enabled cut wraps the previous result, so the end cut clips the already
            ' start-clipped solid.
            Dim currentSolidId = bodyRepId
            ' Apply cutting planes only if cuts are enabled

            ' Apply start cut if enabled
            Dim angleStartCut As Double = 0
            Dim angleEndCut As Double = 0
            If AllowCutStart Then
                Dim tempDirectionCutStart As New MOD_NodeClass.NODE(False)
                ' This is the horizontal projection of the strut. A vertical strut stays a zero
                ' vector because the normalisation is skipped below the tolerance.
                tempDirectionCutStart.X = NN2.X - NN1.X
                tempDirectionCutStart.Y = NN2.Y - NN1.Y
                ' For vertical cutting, we tilt in the direction X-direction of the strut
                tempDirectionCutStart.Z = 0
                Dim tempDirectionCutStartLength As Double = Math.Sqrt(tempDirectionCutStart.X ^ 2 + tempDirectionCutStart.Y ^ 2)
                If tempDirectionCutStartLength > 0.00001 Then
                    tempDirectionCutStart.X /= tempDirectionCutStartLength
                    tempDirectionCutStart.Y /= tempDirectionCutStartLength
                End If

                Dim tempZAxisCutStart As New MOD_NodeClass.NODE(False)
                tempZAxisCutStart.X = -tempDirectionCutStart.Y
                tempZAxisCutStart.Y = tempDirectionCutStart.X
                tempZAxisCutStart.Z = 0

                Dim node1 As New MOD_NodeClass.NODE(False)
                Dim rawAngleStart As Double = Mod_Math.FindAngle_From3Points(node1, direction, globalCutVectorStart)
                ' The start tilt is the complement of the raw angle. A raw angle of pi/2 gives
                ' tilt 0 and normal (0,0,-1), square to the axis. A raw angle of pi/3 gives tilt
                ' pi/6 and normal (0.577,0,-1).
                angleStartCut = Math.PI / 2 - rawAngleStart
                Dim xcomponent_CutStart As Double = Math.Tan(angleStartCut)
                ' The normal is not unit length and leans only in the local X-Z plane. A tilt
                ' approaching pi/2 sends Tan toward infinity.
                content.AppendLine($"#{entityId}= IFCDIRECTION(({xcomponent_CutStart},{ 0 },{ -1 }));")
                Dim axis1dentityID As Integer = entityId
                entityId += 1
                ' The plane sits at local z = maxDimension, which is the position of N1 once the
                ' start extension is applied.
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{maxDimension}));")
                Dim locationStartCutID As Integer = entityId
                entityId += 1
                ' Entity #12 is referenced by fixed id as the RefDirection and must not be
                ' parallel to the cut normal.
                content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{locationStartCutID},#{axis1dentityID},#12);")
                Dim placement3DStarCutID As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCPLANE(#{placement3DStarCutID});")
                Dim planeStartCutID As Integer = entityId
                entityId += 1
                ' With AgreementFlag .F. the material lies on the side the normal points to. The
                ' start normal has z = -1, so the half space is the extension before N1, and the
                ' difference trims it away.
                content.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{planeStartCutID},.F.);")
                Dim solidStartCutID As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{currentSolidId},#{solidStartCutID});")
                currentSolidId = entityId
                entityId += 1
            End If

            ' Apply end cut if enabled
            If AllowCutEnd Then
                Dim tempDirectionCutEnd As New MOD_NodeClass.NODE(False)
                tempDirectionCutEnd.X = NN2.X - NN1.X
                tempDirectionCutEnd.Y = NN2.Y - NN1.Y
                ' For vertical cutting, we tilt in the direction X-direction of the strut
                tempDirectionCutEnd.Z = 0
                Dim tempDirectionCutEndLength As Double = Math.Sqrt(tempDirectionCutEnd.X ^ 2 + tempDirectionCutEnd.Y ^ 2)
                If tempDirectionCutEndLength > 0.00001 Then
                    tempDirectionCutEnd.X /= tempDirectionCutEndLength
                    tempDirectionCutEnd.Y /= tempDirectionCutEndLength
                End If

                Dim tempZAxisCutEnd As New MOD_NodeClass.NODE(False)
                ' This is the horizontal perpendicular turned the opposite way from the start
                ' side.
                tempZAxisCutEnd.X = tempDirectionCutEnd.Y
                tempZAxisCutEnd.Y = -tempDirectionCutEnd.X
                tempZAxisCutEnd.Z = 0

                Dim node2 As New MOD_NodeClass.NODE(False)
                ' Unlike the start cut, the raw angle is used directly as the tilt. It is measured
                ' against the horizontal perpendicular of the strut, so a cut vector along that
                ' perpendicular gives tilt 0.
                angleEndCut = Mod_Math.FindAngle_From3Points(node2, globalCutVectorEnd, tempZAxisCutEnd)

                Dim cutAngleEnd As Double = angleEndCut
                Dim xcomponent_CutEnd As Double = Math.Tan(cutAngleEnd)
                content.AppendLine($"#{entityId}= IFCDIRECTION(({xcomponent_CutEnd},{ 0 },{ -1 }));")
                Dim axis2dentityID As Integer = entityId
                entityId += 1
                ' The plane sits at the position of N2, inside the end extension.
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{totalLength - maxDimension}));")
                Dim locationEndCutID As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{locationEndCutID},#{axis2dentityID},#12);")
                Dim placement3DEndCutID As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCPLANE(#{placement3DEndCutID});")
                Dim planeEndCutID As Integer = entityId
                entityId += 1
                ' With .T. the material lies opposite the normal (z = -1), so this half space is
                ' everything past N2, and the difference trims the end extension.
                content.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{planeEndCutID},.T.);")
                Dim solidEndCutID As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{currentSolidId},#{solidEndCutID});")
                currentSolidId = entityId
                entityId += 1
            End If

            ' NOTE: Not adding comments for generated entities to simplify instance comparison

            Dim representationType As String = If(AllowCutStart Or AllowCutEnd, "Clipping", "SweptSolid")
            ' The representation type must match the item, which is Clipping when any boolean
            ' result wraps the extrusion.
            content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','{representationType}',(#{currentSolidId}));")
            Dim concreteStrutShapeId As Integer = entityId : entityId += 1

            ' Create product definition shape
            content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{ concreteStrutShapeId }));")
            Dim concreteStrutProdDefShapeId As Integer = entityId : entityId += 1

            ' Create IFC concrete strut (IfcBeam)
            Dim strutGUID As String = GenerateIFCGUID()
            content.AppendLine($"#{entityId}= IFCBEAM('{strutGUID}',#4,'{concreteSection.Name?.Replace("'", "''")}','DeepEX Concrete Strut',$,#{concreteStrutPlacementId},#{concreteStrutProdDefShapeId},'Tag',$);")
            ' strutId is returned through ByRef and may later be replaced by the assembly id.
            strutId = entityId
            entityId += 1

            ' The material association and descriptive properties attach to the beam itself,
            ' before strutId can change.
            Dim concreteBeamId As Integer = strutId
            ' Store concrete material association for this concrete strut
            StoreConcreteMaterialAssociation(concreteBeamId, concreteSection.ConcMatIndex, concreteSection.RebarMatIndex, concreteSection.Name)

            ' Tracking list for reinforcement bars
            Dim allReinforcementBars As New List(Of Integer)

            ' Reinforcement rendering based on detail selection
            Select Case ReinforcementDetail
                Case ReinforcementDetailLevel.None
                    ' No reinforcement geometry or properties
                    ' concrete only

                Case ReinforcementDetailLevel.Descriptive
                    ' Descriptive reinforcement properties - no geometry
                    content.Append(CreateDescriptiveReinforcementProperties(concreteSection, strutId, entityId))

                ' The reinforcement receives the extended totalLength and both tilt angles, so
                ' bars follow the trimmed ends.
                Case ReinforcementDetailLevel.FullyDetailed
                    ' Create detailed geometric reinforcement elements
                    content.Append(CreateDetailedReinforcementElements(concreteSection, concreteBeamId, concreteStrutPlacementId,
                        contextId, totalLength, beamHeight, beamWidth, allReinforcementBars, entityId, P3.GeneralInfo,
                        angleStartCut, angleEndCut))

                    ' Create assembly if reinforcement bars were generated
                    If allReinforcementBars.Count > 0 Then
                        ' strutId switches to the assembly only when bars were generated;
                        ' otherwise the caller keeps the beam id.
                        Dim assemblyGUID As String = GenerateIFCGUID()

                        ' The assembly carries no placement or representation of its own, so its
                        ' geometry comes only from its parts.
                        content.AppendLine($"#{entityId}= IFCELEMENTASSEMBLY('{assemblyGUID}',#4,'Reinforced Concrete Strut','DeepEX reinforced concrete strut assembly',$,$,$,$,.NOTDEFINED.,.NOTDEFINED.);")
                        Dim assemblyId As Integer = entityId : entityId += 1

                        ' Create list of all elements to aggregate into the assembly
                        Dim allElements As New List(Of Integer)
                        ' The beam is listed first, followed by the bars in the order they were
                        ' generated.
                        allElements.Add(concreteBeamId) ' Add concrete strut
                        allElements.AddRange(allReinforcementBars) ' Add all reinforcement bars

                        ' Create aggregation relationship
                        Dim elementsRef As String = String.Join(",", allElements.Select(Function(id) $"#{id}"))
                        Dim relGUID As String = GenerateIFCGUID()
                        content.AppendLine($"#{entityId}= IFCRELAGGREGATES('{relGUID}',#4,'Concrete Strut Assembly','Aggregates concrete and reinforcement',#{assemblyId},({elementsRef}));")
                        entityId += 1

                        ' Assign assembly as the main structural element (replace the original solid strut)
                        strutId = assemblyId
                    End If

            End Select

            ' The returned text references the profile written to ProfileContentStorage, so both
            ' must be emitted for every reference to resolve.
            Return content.ToString()

        End Function


    End Class
End Module
End Namespace
