Imports System.Text
Imports System.Drawing
Imports System.Text.Json
Imports System.Text.RegularExpressions
Imports System.Text.Json.Serialization

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        'DICTIONARY TO CACHE PROFILE IDs FOR BOTH ROOD & STRUTS

        ''' <summary>
        ''' Stores profile content to the ProfileContentStorage StringBuilder
        ''' </summary>
        ''' <param name="content">The content to store</param>
        Private Shared Sub StoreProfileContent(content As String)
            ProfileContentStorage.Append(content)
        End Sub

        ''' <summary>
        ''' Retrieves the stored profile content
        ''' </summary>
        ''' <returns>The stored profile content</returns>
        Public Shared Function GetStoredProfileContent() As String
            ' Retrieval empties the buffer, so each profile definition is returned once.
            ' StrutProfiles is not cleared here, so its cached ids still refer to definitions
            ' already handed out, and those profiles are not written again.
            Dim content As String = ProfileContentStorage.ToString()
            ProfileContentStorage.Clear() ' Clear after retrieval
            Return content
        End Function

        'H-BEAM EXTRUSTION
        ''' <summary>
        ''' Exports a steel H-Beam 3D model with caching of profiles
        ''' </summary>
        ''' <param name="S3">3D strut object</param>
        ''' <param name="strut">Strut object</param>
        ''' <param name="NN1">Start node</param>
        ''' <param name="NN2">End node</param>
        ''' <param name="P3">3D project deep</param>
        ''' <param name="entityId">Reference to entity ID counter</param>
        ''' <param name="contextId">Reference to context ID</param>
        ''' <param name="storeyPlacementId">Reference to storey placement ID</param>
        ''' <param name="strutId">Reference to strut ID</param>
        ''' <param name="AllowCutStart">Whether to cut the start of the strut</param>
        ''' <param name="AllowCutEnd">Whether to cut the end of the strut</param>
        ''' <returns>IFC content for the strut</returns>
        Public Shared Function ExportSteelHBeam3D_WithCutsDK_CachedProfile(ByRef S3 As Strut3DD, ByRef strut As Strut, ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef P3 As Project3D_Deep, ByRef entityId As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef strutId As Integer, ByRef globalCutVectorStart As NODE, ByRef globalCutVectorEnd As NODE, Optional AllowCutStart As Boolean = True, Optional AllowCutEnd As Boolean = True) As String


            Dim content As New StringBuilder()
            Dim conversionFactor As Double = 1.0
            Dim projectConversion As Double = P3.GeneralInfo.ConvDX

            ' Handle unit conversion
            If P3.GeneralInfo.UnitSystem = 1 Then ' Imperial (Feet)
                conversionFactor = 0.3048 ' feet to meters
                ' Imperial projects scale profile dimensions by ConvDX × 0.3048 and node
                ' coordinates by 0.3048 alone. Metric projects keep ConvDX for profiles and 1 for
                ' coordinates. Example: ConvDX 1 in feet gives 0.3048, so bf = 1 ft becomes 0.3048
                ' m.
                projectConversion *= conversionFactor
            End If

            ' 1. Get or create the profile (cached)
            Dim profileId As Integer = GetOrCreateSteelBeamProfile(strut.BM, entityId, projectConversion, StrutProfiles, ProfileContentStorage, "STRUTSEC_")

            ' 2. Extract dimensions in meters with null checks
            Dim profDepth As Double = strut.BM.D * projectConversion
            Dim flangeWidth As Double = strut.BM.bf * projectConversion
            Dim webThickness As Double = strut.BM.tw * projectConversion
            Dim flangeThickness As Double = strut.BM.tf * projectConversion

            ' Null checks for dimensions
            If profDepth < 0.001 Then profDepth = 0.2
            ' These floors match the I-shape profile's. Only depth and width are used below, and
            ' only to size the end extension, for every section type.
            If flangeWidth < 0.001 Then flangeWidth = 0.1
            If webThickness < 0.00001 Then webThickness = 0.01
            If flangeThickness < 0.00001 Then flangeThickness = 0.01

            ' 3. Calculate strut length
            Dim maxProfileDimension As Double = Math.Max(profDepth, flangeWidth)
            ' The extrusion is longer than the node-to-node distance by maxProfileDimension at
            ' each end that will be clipped, so each clipping plane has solid on both sides of it.
            ' Example: nodes 10 m apart with D = 0.3 m and bf = 0.25 m, both cuts allowed, give 10
            ' + 0.3 + 0.3 = 10.6 m.
            Dim totalLength As Double = Node_Distance(NN2, NN1) * conversionFactor
            If AllowCutStart Then totalLength += maxProfileDimension
            If AllowCutEnd Then totalLength += maxProfileDimension

            ' 4. Calculate direction vectors
            Dim strutDirection As New NODE(False) With {
                .X = NN2.X - NN1.X,
                .Y = NN2.Y - NN1.Y,
                .Z = NN2.Z - NN1.Z
            }
            strutDirection.X *= conversionFactor
            strutDirection.Y *= conversionFactor
            strutDirection.Z *= conversionFactor
            ' Coincident nodes give a length of 0 and non-finite direction components, so the two
            ' nodes must differ.
            Dim strutLength As Double = Math.Sqrt(strutDirection.X ^ 2 + strutDirection.Y ^ 2 + strutDirection.Z ^ 2)
            Dim directionNormalized As New NODE(False) With {
                .X = strutDirection.X / strutLength,
                .Y = strutDirection.Y / strutLength,
                .Z = strutDirection.Z / strutLength
            }
            Dim upDirection As New NODE(False)

            ' IsFlat takes global Z as the profile's reference direction, otherwise global Y (global X
            ' for a strut running along global Y). The
            ' clip normals below tilt in the matching local plane.
            If strut.BM.IsFlat Then
                upDirection.X = 0.0
                upDirection.Y = 0.0
                upDirection.Z = 1.0
            Else
                upDirection.X = 0.0
                upDirection.Y = 1.0
                upDirection.Z = 0.0
                If Math.Abs(directionNormalized.X) < 0.00001 AndAlso Math.Abs(directionNormalized.Z) < 0.00001 Then
                    upDirection.X = 1.0
                    upDirection.Y = 0.0
                End If
            End If

            'CREATE CARTESIAN POINT START
            If AllowCutStart = False Then
                content.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({NN1.X * conversionFactor},{NN1.Y * conversionFactor},{NN1.Z * conversionFactor}));"))
            Else
                Dim startPtCircle = strutDirection.Clone(False)
                startPtCircle.X *= 1 / strutLength
                startPtCircle.Y *= 1 / strutLength
                startPtCircle.Z *= 1 / strutLength
                ' With a start cut, the extrusion begins maxProfileDimension before NN1 along the
                ' unit strut direction. That puts NN1 at local Z = maxProfileDimension, where the
                ' start clipping plane is placed.
                content.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({NN1.X * conversionFactor - (maxProfileDimension * startPtCircle.X)},{NN1.Y * conversionFactor - (maxProfileDimension * startPtCircle.Y)},{NN1.Z * conversionFactor - (maxProfileDimension * startPtCircle.Z)}));"))
            End If


            'IFCDIRECTION EXTRUSTION
            Dim startDirectionId As Integer = entityId
            ' Each entity is written at the current entityId, then that id is captured, then the
            ' counter advances. So every captured variable holds the id of the line just written,
            ' whatever its name. Here it holds the placement point.
            entityId += 1
            content.AppendLine($"#{entityId}= IFCDIRECTION(({directionNormalized.X},{directionNormalized.Y},{directionNormalized.Z}));")
            Dim crossDirectionId As Integer = entityId
            entityId += 1
            content.AppendLine($"#{entityId}= IFCDIRECTION(({upDirection.X},{upDirection.Y},{upDirection.Z}));")

            'Create IFCAXIS2PLACEMENT3D -EXTRUSION
            Dim axisPlacementId As Integer = entityId
            entityId += 1
            ' Location is the start point, Axis is the strut direction and RefDirection is the up
            ' vector. The local Z axis therefore runs along the strut, and the profile's
            ' orientation follows IsFlat.
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{startDirectionId},#{crossDirectionId},#{axisPlacementId});")

            'Create IFCLOCALPLACEMENT
            Dim localPlacementId As Integer = entityId
            entityId += 1
            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{localPlacementId});")

            'Create profile position at origin -EXTRUSION
            Dim profOriginId As Integer = entityId
            ' profOriginId holds the local placement written just above. The IFCBEAM uses it as
            ' its ObjectPlacement.
            entityId += 1
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim profAxisNormalId As Integer = entityId
            entityId += 1
            content.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));")
            Dim profRefDirId As Integer = entityId
            entityId += 1
            content.AppendLine($"#{entityId}= IFCDIRECTION((1.0,0.0,0.0));")
            Dim profPlacementId As Integer = entityId
            entityId += 1
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{profAxisNormalId},#{profRefDirId},#{profPlacementId});")

            'Create extruded solid -EXTRUSION
            Dim extrudedSolidId As Integer = entityId
            entityId += 1
            ' The position id is the profile placement just written, and the direction id holds
            ' (0,0,1). The profile is therefore swept along local Z, which is the strut axis.
            content.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{extrudedSolidId},#{profRefDirId},{totalLength});")
            Dim clippedBodyId As Integer = entityId
            entityId += 1
            ' clippedBodyId starts as the extruded solid. Each clip below wraps the current body
            ' and moves this id to its result, so the end clip applies to the start-clipped body.
            Dim currentBodyId = clippedBodyId 'SWITCH BODY ID TO NEW CLIPPED VERSION

            '========================================='
            Dim strutDirNorm As NODE
            'CREATE CUTTING PLANE FOR THE START IF REQUIRED
            If AllowCutStart Then
                'CREATE CARTESIAN POINT FOR THE CLIPPING START PLANE
                strutDirNorm = New NODE(False) With {
                .X = NN2.X - NN1.X, .Y = NN2.Y - NN1.Y, .Z = 0
                }
                Dim strutLengthXY = Math.Sqrt((strutDirNorm.X ^ 2 + strutDirNorm.Y ^ 2))
                If strutLengthXY > 1e-5 Then
                    strutDirNorm.X = strutDirNorm.X / strutLengthXY : strutDirNorm.Y = strutDirNorm.Y / strutLengthXY
                End If
                Dim strutLeftNorm = New NODE(False) With {
                .X = -strutDirNorm.Y, .Y = strutDirNorm.X, .Z = 0}
                Dim refVec As New NODE(False), tilt1 As Double
                Dim tFac1 As Double
                Const dirRefDeg1 As Double = 90
                tilt1 = FindAngle_From3Points(refVec, strutDirection, globalCutVectorStart)
                ' tilt1 is in radians and tFac1 = tan(90° - tilt1). Example: tilt1 = π/2 gives 0,
                ' a square cut; tilt1 = π/4 gives 1, a plane at 45° to the axis.
                tFac1 = Math.Tan(dirRefDeg1 * Math.PI / 180 - tilt1)

                'CALULATE AXIS DIRECTION OF THE Y FOR THE CLIPPING PLANE LOCATION BASED ON CROSS SECTION
                If strut.BM.IsFlat Then
                    ' This normal is in local coordinates and is not unit length. Z is fixed at
                    ' -1, and tFac1 tilts it in the local Y-Z plane for flat sections or the X-Z
                    ' plane otherwise.
                    content.AppendLine($"#{entityId}= IFCDIRECTION(({0},{tFac1 * -1},{-1}));")
                Else
                    content.AppendLine($"#{entityId}= IFCDIRECTION(({tFac1},{0},{-1}));")
                End If

                Dim clipPlaneOriginId As Integer = entityId
                entityId += 1
                ' Local Z = maxProfileDimension is NN1 itself, because the extrusion starts that
                ' far before it.
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{maxProfileDimension}));")
                Dim clipPlanePosId As Integer = entityId
                entityId += 1
                ' The plane's Axis is the tilted normal, so the cut passes through NN1 at the
                ' angle set by tFac1.
                content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{clipPlanePosId},#{clipPlaneOriginId},#12);")
                Dim planeId As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCPLANE(#{planeId});")
                Dim halfSpaceSolidId As Integer = entityId
                entityId += 1
                ' The agreement flag is .F. here and .T. for the end plane. Both normals have Z =
                ' -1, so the flags select opposite sides and must stay opposite.
                content.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{halfSpaceSolidId},.F.);")
                Dim clippingResultId As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{clippedBodyId},#{clippingResultId});") 'FOR 3D VIEW
                ' Moving the body id to the clipping result lets the end clip chain onto it and
                ' the shape representation point at the outermost result.
                clippedBodyId = entityId
                entityId += 1
            End If
            '========================================='
            'CREATE CUTTING PLANE FOR THE END IF REQUIRED
            If AllowCutEnd Then
                'CREATE CARTESIAN POINT FOR THE CLIPPING END PLANE
                strutDirNorm = New NODE(False) With {
                 .X = NN2.X - NN1.X, .Y = NN2.Y - NN1.Y, .Z = 0
                 }
                Dim strutLengthXY = Math.Sqrt((strutDirNorm.X ^ 2 + strutDirNorm.Y ^ 2))
                ' If the strut has under 1e-5 of horizontal extent, the vector is left
                ' unnormalized and may be zero.
                If strutLengthXY > 1e-5 Then
                    strutDirNorm.X = strutDirNorm.X / strutLengthXY : strutDirNorm.Y = strutDirNorm.Y / strutLengthXY
                End If
                Dim strutLeftNorm = New NODE(False) With {
                 .X = strutDirNorm.Y, .Y = -strutDirNorm.X, .Z = 0}
                Dim refVec As New NODE(False), tilt2 As Double
                Dim tFac2 As Double
                ' The end tilt is measured against the horizontal perpendicular, which is rotated
                ' the opposite way from the one built for the start, and is used directly: tFac2 =
                ' tan(tilt2). So tilt2 = 0 gives a square cut.
                tilt2 = FindAngle_From3Points(refVec, globalCutVectorEnd, strutLeftNorm)
                tFac2 = Math.Tan(tilt2)

                'CALULATE AXIS DIRECTION OF THE Y FOR THE CLIPPING PLANE LOCATION BASED ON CROSS SECTION
                If strut.BM.IsFlat Then
                    content.AppendLine($"#{entityId}= IFCDIRECTION(({0},{tFac2 * -1},{-1}));")
                Else
                    content.AppendLine($"#{entityId}= IFCDIRECTION(({tFac2},{0},{-1}));")
                End If

                Dim clipPlaneOriginId As Integer = entityId
                entityId += 1
                ' totalLength - maxProfileDimension is always NN2, whether or not the start was
                ' cut. Example: dist 10, max 0.3; with both cuts the start is 0.3 before NN1 and
                ' the plane is at 10.6 - 0.3 = 10.3.
                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{totalLength - maxProfileDimension}));")
                Dim clipPlanePosId As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{clipPlanePosId},#{clipPlaneOriginId},#12);")
                Dim planeId As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCPLANE(#{planeId});")
                Dim halfSpaceSolidId As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{halfSpaceSolidId},.T.);")
                Dim clippingResultId As Integer = entityId
                entityId += 1
                content.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{clippedBodyId},#{clippingResultId});") 'FOR 3D VIEW
                clippedBodyId = entityId
                entityId += 1
            End If


            ' 7. Create shape representation
            ' Determine representation type based on whether we have clipping
            Dim representationType As String
            ' "Clipping" is used when any half-space was subtracted, otherwise a plain
            ' "SweptSolid".
            If AllowCutStart OrElse AllowCutEnd Then
                representationType = "Clipping"
            Else
                representationType = "SweptSolid" ' Use original for compatibility
            End If

            ' Items holds only the last body: the clipping result when any cut was made, otherwise
            ' the extruded solid.
            content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','{representationType}',(#{clippedBodyId}));")
            Dim shapeRepId As Integer = entityId
            entityId += 1

            'Create product definition shape
            content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepId}));")
            Dim prodDefShapeId As Integer = entityId
            entityId += 1

            'Create IFCBEAM element
            ' Generate IFC GUID
            Dim beamGuid As String = GenerateIFCGUID()

            content.AppendLine($"#{entityId}= IFCBEAM('{beamGuid}',#4,'{strut.BM.DES}','DeepEX H-Beam Strut',$,#{profOriginId},#{prodDefShapeId},'Tag',$);")

            ' The IFCBEAM id is handed back to the caller by reference.
            strutId = entityId
            entityId += 1

            'The StoreProfileContent and GetStoredProfileContent functions let the profile content be written to a separate section.
            'Call GetStoredProfileContent() when you want to retrieve the profiles.
            'The ProfileContentStorage StringBuilder accumulates all the profile definitions during the export process, so they can be collected and written in an organized way.

            Return content.ToString()

        End Function

        ''' <summary>
        ''' Get a unique key for the steel beam profile to enable caching
        ''' </summary>
        ''' <param name="beam">Steel beam object</param>
        ''' <param name="ExtraIdentifier">Extra identifier for the profile</param>
        ''' <returns>Unique key for caching</returns>
        Private Shared Function GetSteelBeamProfileKey(ByRef beam As SteelBeam, Optional ByVal ExtraIdentifier As String = "") As String
            ' Example: prefix "STRUTSEC_", Type 0, DES "HEB300", D 300, bf 300, tf 19, tw 11, tP 0 give
            ' "STRUTSEC_0_HEB300_300_300_19_11_0". The prefix keeps strut sections apart from other
            ' cached sections with equal dimensions.
            Return String.Format("{0}{1}_{2}_{3}_{4}_{5}_{6}_{7}", ExtraIdentifier, beam.Type, beam.DES, beam.D, beam.bf, beam.tf, beam.tw, beam.tP)
        End Function

        ''' <summary>
        ''' Get or create a steel beam profile with caching
        ''' </summary>
        ''' <param name="beam">Steel beam object</param>
        ''' <param name="entityId">Reference to entity ID counter</param>
        ''' <param name="convDX">Conversion factor</param>
        ''' <param name="MyProfiles">Cache of profile IDs</param>
        ''' <param name="MyProfileContentStorage">String builder for profile content</param>
        ''' <param name="ExtraIdentifier">Extra identifier for the profile</param>
        ''' <returns>Profile ID</returns>
        Private Shared Function GetOrCreateSteelBeamProfile(ByRef beam As SteelBeam, ByRef entityId As Integer, convDX As Double, ByRef MyProfiles As Dictionary(Of String, Integer), ByRef MyProfileContentStorage As StringBuilder, Optional ByVal ExtraIdentifier As String = "") As Integer
            ' Create a unique key for the profile
            Dim profileKey As String = GetSteelBeamProfileKey(beam, ExtraIdentifier)

            ' Check if we already have this profile defined
            If MyProfiles.ContainsKey(profileKey) Then
                ' Reuse existing profile
                Return MyProfiles(profileKey)
            End If

            ' Define a new profile
            Dim newProfileId As Integer = entityId

            ' Determine profile type based on section type
            Select Case beam.Type
                Case 0, 4 ' I-Section, U-Section (now using the consolidated I-Shape function)
                    CreateIShapeProfileArbitrary(beam, entityId, convDX, MyProfileContentStorage)

                Case 1, 5 ' Circular, Hollow Circular
                    CreateCircleProfileSeparate(beam, entityId, convDX, MyProfileContentStorage)

                Case 2 ' Square/Rectangular Hollow
                    CreateRectangleHollowProfileSeparate(beam, entityId, convDX, MyProfileContentStorage)

                Case 3 ' C-Shape
                    CreateCShapeProfileArbitrary(beam, entityId, convDX, MyProfileContentStorage)

                Case 6 ' Rectangular
                    CreateRectangleProfileSeparate(beam, entityId, convDX, MyProfileContentStorage)

                Case 7 ' L-Shape
                    CreateLShapeProfileSeparate(beam, entityId, convDX, MyProfileContentStorage)

                ' Unknown types fall back to a solid rectangle built from D and tP.
                Case Else ' Default to rectangular
                    CreateRectangleProfileSeparate(beam, entityId, convDX, MyProfileContentStorage)
            End Select

            ' Register the new profile in the dictionary
            Dim profileId As Integer = entityId - 1 ' entityId was incremented by the Create methods
            ' The cached id is valid only while entity numbering continues in the same output as
            ' the stored profile text.
            MyProfiles(profileKey) = profileId

            Return profileId
        End Function

#Region "Separate profile functions To canculate.."
        ' The separate profile functions To canculate Properties, used for the cache system

        ' CIRCULAR PROFILE CREATION FUNCTIONS'
        ''' <summary>
        ''' Create circle or circular hollow section profile
        ''' </summary>
        ''' <param name="beam">Steel beam object</param>
        ''' <param name="entityId">Reference to entity ID counter</param>
        ''' <param name="convDX">Conversion factor</param>
        ''' <param name="content">String builder for content</param>
        Private Shared Sub CreateCircleProfileSeparate(ByRef beam As SteelBeam, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)
            ' Create center point
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim centerPointId As Integer = entityId
            entityId += 1

            ' Create axis placement 2D
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{centerPointId},$);")
            Dim axisRefId As Integer = entityId
            entityId += 1

            ' Extract dimensions in meters
            Dim radius As Double = beam.D / 2 * convDX
            ' The radius is half of D. The floors are 0.3 m for the radius and 0.001 m for the
            ' wall.
            Dim wallThickness As Double = beam.tP * convDX

            ' Null checks for dimensions
            If radius < 0.001 Then radius = 0.3
            If wallThickness < 0.00001 Then wallThickness = 0.001

            ' Create circular profile def: type 5 (SteelBeam_Type_SolidPipe) is the solid round
            ' bar, type 1 (SteelBeam_Type_Pipe) the hollow pipe.
            If beam.Type = 5 Then
                content.AppendLine($"#{entityId}= IFCCIRCLEPROFILEDEF(.AREA.,'{beam.DES}',#{axisRefId},{radius.ToString("F6")});")
            Else
                content.AppendLine($"#{entityId}= IFCCIRCLEHOLLOWPROFILEDEF(.AREA.,'{beam.DES}',#{axisRefId},{radius.ToString("F6")},{wallThickness.ToString("F6")});")
            End If
            entityId += 1
        End Sub
        ' END OF CIRCULAR PROFILE CREATION FUNCTIONS'

        ' H/I PROFILE CREATION FUNCTIONS'
        ''' <summary>
        ''' Create I-Shape (H/I/U-section) profile
        ''' </summary>
        ''' <param name="beam">Steel beam object</param>
        ''' <param name="entityId">Reference to entity ID counter</param>
        ''' <param name="convDX">Conversion factor</param>
        ''' <param name="content">String builder for content</param>
        Private Shared Sub CreateIShapeProfileArbitrary(ByRef beam As SteelBeam, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)

            ' Extract dimensions in meters
            Dim depth As Double = beam.D * convDX
            Dim flangeWidth As Double = beam.bf * convDX
            Dim webThickness As Double = beam.tw * convDX
            Dim flangeThickness As Double = beam.tf * convDX

            ' Null checks for dimensions
            If depth < 0.001 Then depth = 0.2
            If flangeWidth < 0.001 Then flangeWidth = 0.1
            If webThickness < 0.00001 Then webThickness = 0.01
            If flangeThickness < 0.00001 Then flangeThickness = 0.01

            ' Calculate center points 
            Dim cx As Double = flangeWidth / 2
            ' Example: depth 0.3, width 0.3, tf 0.019, tw 0.011 give cx = cy = 0.15, a web
            ' half-width of 0.0055 and inner flange faces at y = ±0.131.
            Dim cy As Double = depth / 2
            Dim webOffsetInset As Double = webThickness / 2

            ' Create points for the outer outline of the IFCArbitraryClosedProfileDef
            ' Starting from bottom-left and moving counterclockwise

            ' Define the points as usual with negative and positive coordinates
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-cx},{-cy}));")
            Dim p1 As Integer = entityId               ' Bottom Left
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({cx},{-cy}));")
            Dim p2 As Integer = entityId               ' Bottom Right
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({cx},{-cy + flangeThickness}));")
            Dim p3 As Integer = entityId               ' Inner Right Bottom
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({webOffsetInset},{-cy + flangeThickness}));")
            Dim p4 As Integer = entityId               ' Inner Right Web Bottom
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({webOffsetInset},{cy - flangeThickness}));")
            Dim p5 As Integer = entityId               ' Inner Right Web Top
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({cx},{cy - flangeThickness}));")
            Dim p6 As Integer = entityId               ' Inner Right Top
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({cx},{cy}));")
            Dim p7 As Integer = entityId               ' Top Right
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-cx},{cy}));")
            Dim p8 As Integer = entityId              ' Top Left
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-cx},{cy - flangeThickness}));")
            Dim p9 As Integer = entityId              ' Inner Left Top
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-webOffsetInset},{cy - flangeThickness}));")
            Dim p10 As Integer = entityId             ' Inner Left Web Top
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-webOffsetInset},{-cy + flangeThickness}));")
            Dim p11 As Integer = entityId             ' Inner Left Web Bottom
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({-cx},{-cy + flangeThickness}));")
            Dim p12 As Integer = entityId             ' Inner Left Bottom
            entityId += 1

            ' Create a polyline for the outer outline
            content.AppendLine($"#{entityId}= IFCPOLYLINE((#{p1},#{p2},#{p3},#{p4},#{p5},#{p6},#{p7},#{p8},#{p9},#{p10},#{p11},#{p12},#{p1}));")
            Dim outerOutlineId As Integer = entityId
            entityId += 1

            ' Create a closed profile
            content.AppendLine($"#{entityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{beam.DES}',#{outerOutlineId});")
            entityId += 1
        End Sub
        ' END OF H/I PROFILE CREATION FUNCTIONS'

        ''' <summary>
        ''' Create C-Shape (channel/C-section) profile
        ''' </summary>
        ''' <param name="beam">Steel beam object</param>
        ''' <param name="entityId">Reference to entity ID counter</param>
        ''' <param name="convDX">Conversion factor</param>
        ''' <param name="content">String builder for content</param>
        Private Shared Sub CreateCShapeProfileArbitrary(ByRef beam As SteelBeam, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)


            ' Extract dimensions in meters
            Dim depth As Double = beam.D * convDX
            Dim flangeWidth As Double = beam.bf * convDX
            Dim webThickness As Double = beam.tw * convDX
            Dim flangeThickness As Double = beam.tf * convDX

            ' Null checks for dimensions
            If depth < 0.001 Then depth = 0.2
            If flangeWidth < 0.001 Then flangeWidth = 0.075
            If webThickness < 0.00001 Then webThickness = 0.01
            If flangeThickness < 0.00001 Then flangeThickness = 0.01

            ' Outline points, starting at the bottom of the web line X=0.0
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,{-depth / 2}));")
            Dim p1 As Integer = entityId ' Bottom Left
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({flangeWidth},{-depth / 2}));") ' Bottom Right
            Dim p2 As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({flangeWidth},{-depth / 2 + flangeThickness}));") ' Bottom Flange Inner Right
            Dim p3 As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({webThickness},{-depth / 2 + flangeThickness}));") ' Bottom Web Inner
            Dim p4 As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({webThickness},{depth / 2 - flangeThickness}));") ' Top Web Inner
            Dim p5 As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({flangeWidth},{depth / 2 - flangeThickness}));") ' Top Flange Inner Right
            Dim p6 As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({flangeWidth},{depth / 2}));") ' Top Right
            Dim p7 As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,{depth / 2}));") ' Top Left
            Dim p8 As Integer = entityId
            entityId += 1

            ' Create a polyline for the outer outline
            content.AppendLine($"#{entityId}= IFCPOLYLINE((#{p1},#{p2},#{p3},#{p4},#{p5},#{p6},#{p7},#{p8},#{p1}));")
            Dim outerOutlineId As Integer = entityId
            entityId += 1

            ' Create a closed profile
            content.AppendLine($"#{entityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{beam.DES}',#{outerOutlineId});")
            entityId += 1

        End Sub

        ' BOX PROFILE CREATION FUNCTIONS'
        ''' <summary>
        ''' Create hollow rectangle profile
        ''' </summary>
        ''' <param name="beam">Steel beam object</param>
        ''' <param name="entityId">Reference to entity ID counter</param>
        ''' <param name="convDX">Conversion factor</param>
        ''' <param name="content">String builder for content</param>
        Private Shared Sub CreateRectangleHollowProfileSeparate(ByRef beam As SteelBeam, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)
            ' Extract dimensions in meters
            Dim depth As Double = beam.D * convDX
            Dim width As Double = beam.bf * convDX
            Dim wallThickness As Double = beam.tP * convDX

            ' Null checks for dimensions
            If depth < 0.001 Then depth = 0.1
            If width < 0.001 Then width = 0.1
            If wallThickness < 0.00001 Then wallThickness = 0.001

            ' Create center point
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim centerPointId As Integer = entityId
            entityId += 1

            ' Create axis placement 2D
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{centerPointId},$);")
            Dim axisRefId As Integer = entityId
            entityId += 1

            ' Create hollow rectangle profile def
            content.AppendLine($"#{entityId}= IFCRECTANGLEHOLLOWPROFILEDEF(.AREA.,'{beam.DES}',#{axisRefId},{depth.ToString("F6")},{width.ToString("F6")},{wallThickness.ToString("F6")},$,$);")
            entityId += 1
        End Sub
        ' END OF BOX PROFILE CREATION FUNCTIONS'

        ' RECTANGULAR PROFILE CREATION FUNCTION
        ''' <summary>
        ''' Create solid rectangle profile (flat bar)
        ''' </summary>
        ''' <param name="beam">Steel beam object</param>
        ''' <param name="entityId">Reference to entity ID counter</param>
        ''' <param name="convDX">Conversion factor</param>
        ''' <param name="content">String builder for content</param>
        Private Shared Sub CreateRectangleProfileSeparate(ByRef beam As SteelBeam, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)
            ' Extract dimensions in meters
            Dim width As Double = beam.D * convDX
            ' D gives the width and tP the thickness, each floored at 0.1 m.
            Dim thickness As Double = beam.tP * convDX

            ' Null checks for dimensions
            If width < 0.001 Then width = 0.1
            If thickness < 0.001 Then thickness = 0.1

            ' Create center point
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim centerPointId As Integer = entityId
            entityId += 1

            ' Create axis placement 2D
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{centerPointId},$);")
            Dim axisRefId As Integer = entityId
            entityId += 1

            ' Create rectangle profile def
            content.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'{beam.DES}',#{axisRefId},{width.ToString("F6")},{thickness.ToString("F6")});")
            entityId += 1
        End Sub
        Private Shared Sub CreateLShapeProfileSeparate(ByRef beam As SteelBeam, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)
            ' Extract dimensions in meters
            Dim depth As Double = beam.D * convDX
            Dim width As Double = beam.bf * convDX
            Dim thickness As Double = beam.tw * convDX

            ' Apply minimum values to avoid zero-dimension issues
            If depth < 0.001 Then depth = 0.1
            If width < 0.001 Then width = 0.075
            If thickness < 0.00001 Then thickness = 0.01

            ' The outside corner is at the origin, with legs along +X (width) and +Y (depth); both
            ' legs are tw thick.
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim p1 As Integer = entityId ' Bottom left corner
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({width},0.0));")
            Dim p2 As Integer = entityId ' Bottom right
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({width},{thickness}));")
            Dim p3 As Integer = entityId ' Top right
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({thickness},{thickness}));")
            Dim p4 As Integer = entityId ' Inner corner
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({thickness},{depth}));")
            Dim p5 As Integer = entityId ' Top left
            entityId += 1

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,{depth}));")
            Dim p6 As Integer = entityId ' Back to start
            entityId += 1

            ' Create polyline, closed with the first point
            content.AppendLine($"#{entityId}= IFCPOLYLINE((#{p1},#{p2},#{p3},#{p4},#{p5},#{p6},#{p1}));")
            Dim polylineId As Integer = entityId
            entityId += 1

            ' Create closed profile
            content.AppendLine($"#{entityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{beam.DES}',#{polylineId});")
            entityId += 1
        End Sub
#End Region

        ''' <summary>
        ''' Calculates rotation and up direction for a strut based on its direction
        ''' </summary>
        ''' <param name="dirX">Direction X component</param>
        ''' <param name="dirY">Direction Y component</param>
        ''' <param name="dirZ">Direction Z component</param>
        ''' <param name="rotationDegrees">Rotation in degrees</param>
        ''' <param name="upX">Up vector X component (output)</param>
        ''' <param name="upY">Up vector Y component (output)</param>
        ''' <param name="upZ">Up vector Z component (output)</param>
        Private Shared Sub CalculateStrutUpDirection(dirX As Double, dirY As Double, dirZ As Double, rotationDegrees As Double,
                                             ByRef upX As Double, ByRef upY As Double, ByRef upZ As Double)
            ' Default up direction is global Z
            upX = 0.0
            upY = 0.0
            upZ = 1.0

            ' If the strut is nearly vertical, use global Y as up instead
            If Math.Abs(dirZ) > 0.95 Then
                upX = 0.0
                upY = 1.0
                upZ = 0.0
            End If

            ' If rotation is specified
            If rotationDegrees <> 0 Then
                ' Rotation in radians
                Dim rotRad As Double = rotationDegrees * Math.PI / 180.0

            End If
        End Sub

        ''' <summary>
        ''' Associations accumulate across exports until cleared here.
        ''' CreateStrutMaterialAssociations reads them without clearing.
        ''' </summary>
        Public Shared Sub ClearStrutMaterialAssociations()
            StrutMaterialAssociations.Clear()
        End Sub

        Public Shared Function CreateStrutMaterialAssociations(ByRef P3 As Project3D_Deep, ByRef entityId As Integer) As String
            Dim content As New StringBuilder()
            ' An empty list returns an empty string and consumes no ids.
            If StrutMaterialAssociations.Count = 0 Then Return ""

            ' Group strut associations by material to create one IFCRELASSOCIATESMATERIAL per material
            Dim uniqueMaterials = StrutMaterialAssociations.Select(Function(s) s.SteelMatIndex).Distinct()

            For Each materialIndex In uniqueMaterials
                ' Get all struts that use this material
                Dim strutsWithThisMaterial = StrutMaterialAssociations.Where(Function(s) s.SteelMatIndex = materialIndex).ToList()

                ' Find material association info
                Dim materialInfo = MaterialAssociations.FirstOrDefault(Function(m) m.SteelMatIndex = materialIndex)
                ' Materials without a positive MaterialId get no relations, so their struts stay
                ' unlinked.
                If materialInfo?.MaterialId > 0 AndAlso strutsWithThisMaterial.Count > 0 Then
                    ' Create array of strut object references (e.g., #53, #54, #55...)
                    Dim strutObjects As String = String.Join(",", strutsWithThisMaterial.Select(Function(s) $"#{s.StrutId}"))

                    ' Get material name from project data
                    Dim steelName As String = If(P3.Steel IsNot Nothing AndAlso materialIndex < P3.Steel.Length, P3.Steel(materialIndex).Name, "Steel")

                    ' Create one IFCRELASSOCIATESMATERIAL for this material with all its struts
                    content.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Strut Material Association','{steelName?.Replace("'", "''")} steel for struts',({strutObjects}),#{materialInfo.MaterialId});")
                    ' Each material consumes two ids, one per relation.
                    entityId += 1

                    ' Create IFCRELDEFINESBYPROPERTIES to link properties to all struts of this material
                    content.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Strut Material Properties','Steel properties for struts',({strutObjects}),#{materialInfo.PropertySetId});")
                    entityId += 1
                End If
            Next

            Return content.ToString()
        End Function

    End Class

End Module
End Namespace
