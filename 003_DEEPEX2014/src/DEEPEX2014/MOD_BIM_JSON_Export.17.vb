Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ''' <summary>
        ''' Creates a circular reinforcement layer using IFCREINFORCINGBAR (much simpler than buildingSMART approach)
        ''' No Sweep Profiles or complex geometry references needed!
        ''' </summary>
        Private Shared Function CreateCircularReinforcementLayer(
                             ByRef layer As MOD_ConcreteSections.ReinforcementLayer,
                             ByRef layerIndex As Integer,
                             ByRef wallPlacementId As Integer,
                             ByRef contextId As Integer,
                             ByRef wallLength As Double,
                             ByRef reinforcementIds As List(Of Integer),
                             ByRef entityId As Integer,
                             ByRef MyI As MODprojectInfo.ProjectInformation) As String

            ' Generate IFC content for circular reinforcement bars using IFCREINFORCINGBAR
            Dim stepContent As New System.Text.StringBuilder()
            Dim convl As Double = MyI.ConvDX
            ' UnitSystem 1 multiplies ConvDX by 0.3048, so all lengths scaled by convl carry that
            ' factor.
            If MyI.UnitSystem = 1 Then convl = convl * 0.3048 ' Convert feet to meters

            ' Calculate rebar radius (cross-sectional radius, typically small)
            Dim rebarRadius As Double = layer.R.D * convl / 2
            ' Any radius below 0.003 becomes 0.006, so an exported radius is never under 0.003.
            ' With convl 0.001, a 5 mm bar gives 0.0025 and is written as 0.006.
            If rebarRadius < 0.003 Then rebarRadius = 0.006 ' Minimum reasonable size

            ' Calculate layer radius 
            Dim layerRadius As Double = layer.RA * convl

            ' Get angles for distributing bars
            Dim startAngle As Double = Mod_Math.RAD(layer.ang1)
            Dim endAngle As Double = Mod_Math.RAD(layer.ang2)

            For barIndex As Integer = 0 To layer.nBars - 1
                ' Calculate bar position
                Dim currentAngle As Double = startAngle
                ' A single bar sits at startAngle. A zero or negative nBars runs no iterations and
                ' returns an empty string with entityId unchanged.
                If layer.nBars > 1 Then
                    ' VB's / on two Integers yields a Double, so t runs from 0 to 1 with both ends
                    ' included; integer division would put every bar but the last at startAngle.
                    ' With four bars, t is 0, 1/3, 2/3 and 1 of the sweep from ang1 to ang2.
                    Dim t As Double = barIndex / (layer.nBars - 1)
                    currentAngle = startAngle + t * (endAngle - startAngle)
                End If

                ' Calculate bar center position
                Dim barX As Double = layer.X1 * convl + layerRadius * Math.Cos(currentAngle)
                ' The bar centre is the layer centre (X1, Y1) plus layerRadius along the current
                ' angle, all scaled by convl.
                Dim barY As Double = layer.Y1 * convl + layerRadius * Math.Sin(currentAngle)

                ' Create simple linear polyline from Z=0 to Z=wallLength with constant X,Y
                stepContent.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({barX.ToString("F6", CultureInfo.InvariantCulture)},{barY.ToString("F6", CultureInfo.InvariantCulture)},0.0));")
                ' Each entity is written with the current entityId, which is then captured and
                ' incremented. On return the ByRef entityId is therefore the next free id. Every
                ' arc bar uses 18 ids: eleven for geometry, placement and the bar, and seven for its
                ' properties. Four bars consume 72.
                Dim point1Id As Integer = entityId
                entityId += 1

                ' wallLength is written without convl, unlike X and Y, so it must already be in
                ' output units. The bar runs straight along Z from 0 to that length.
                stepContent.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({barX.ToString("F6")},{barY.ToString("F6")},{wallLength.ToString("F6")}));")
                Dim point2Id As Integer = entityId
                entityId += 1

                ' A two-point polyline makes the bar axis a straight line parallel to Z at (barX,
                ' barY).
                stepContent.AppendLine($"#{entityId}= IFCPOLYLINE((#{point1Id},#{point2Id}));")
                Dim barAxisId As Integer = entityId
                entityId += 1

                ' Create IfcSweptDiskSolid for the rebar body
                stepContent.AppendLine($"#{entityId}= IFCSWEPTDISKSOLID(#{barAxisId},{rebarRadius.ToString("F6")},$,$,$);")
                Dim sweptDiskId As Integer = entityId
                entityId += 1

                ' Create shape representation for body
                stepContent.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','AdvancedSweptSolid',(#{sweptDiskId}));")
                Dim bodyShapeId As Integer = entityId
                entityId += 1

                ' Create shape representation for axis
                stepContent.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Axis','Curve3D',(#{barAxisId}));")
                ' The axis representation reuses the body's polyline, so both representations
                ' share one curve.
                Dim axisShapeId As Integer = entityId
                entityId += 1

                ' Create product definition shape
                stepContent.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{bodyShapeId},#{axisShapeId}));")
                Dim productDefShapeId As Integer = entityId
                entityId += 1

                ' Create local placement for the bar (at origin, geometry handles the positioning)
                Dim barAxisPlacementId As Integer = AppendOriginAxisPlacement(stepContent, entityId)
                stepContent.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallPlacementId},#{barAxisPlacementId});")
                Dim barPlacementId As Integer = entityId
                entityId += 1

                ' Create individual IFCREINFORCINGBAR entity with circular geometry
                Dim barGUID As String = GenerateIFCGUID()
                ' The name embeds layerIndex and barIndex, so bars of one layer get distinct
                ' names.
                Dim barName As String = $"ArcRebar_{layerIndex}_{barIndex}_{layer.R.Name}_D{layer.R.D}"
                Dim barDescription As String = $"{layer.R.Name} D{layer.R.D}mm arc reinforcement bar #{barIndex + 1} of {layer.nBars}"

                ' #4 is used as the owner history of every rooted entity here, so the file must
                ' hold the owner history at #4.
                stepContent.AppendLine($"#{entityId}= IFCREINFORCINGBAR('{barGUID}',#4,'{barName}','{barDescription}',$,#{barPlacementId},#{productDefShapeId},$,'{layer.R.Standard}',{layer.R.D.ToString("F6", CultureInfo.InvariantCulture)},$,$,$,$);")
                Dim barEntityId As Integer = entityId
                entityId += 1

                ' Add properties for this individual bar
                stepContent.Append(CreateLayerRebarProperties(barEntityId, layer, barIndex, wallLength, rebarRadius, entityId))

                ' Add to reinforcement IDs list
                reinforcementIds.Add(barEntityId)
            Next

            Return stepContent.ToString()

        End Function

        ''' <summary>
        ''' Creates rebar properties for individual layer bars
        ''' </summary>
        Private Shared Function CreateLayerRebarProperties(
                                 barId As Integer,
                                 ByRef layer As MOD_ConcreteSections.ReinforcementLayer,
                                 barIndex As Integer,
                                 barLength As Double,
                                 rebarRadius As Double,
                                 ByRef entityId As Integer) As String

            Dim stepContent As New System.Text.StringBuilder()
            Dim propertyList As New List(Of Integer)

            ' Nominal diameter
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('NominalDiameter',$,IFCREAL({layer.R.D.ToString("F6", CultureInfo.InvariantCulture)}),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Bar length
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BarLength',$,IFCREAL({barLength.ToString("F3")}),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Layer type
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('LayerType',$,IFCTEXT('{If(layer.IsCircular, "Circular", "Linear")}'),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Layer spacing/clearance
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('Clearance',$,IFCREAL({layer.c}),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Steel grade
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SteelGrade',$,IFCTEXT('{layer.R.Standard}'),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Layer reinforcement property set
            If propertyList.Count > 0 Then
                ' propertyList always holds five ids here, so the set and its relation are always
                ' written.
                Dim propListString As String = String.Join(",", propertyList.Select(Function(id) $"#{id}"))
                ' A fresh property set and relation are written for every bar, not shared across
                ' the layer.
                stepContent.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_ReinforcementLayer','Layer reinforcement properties',({propListString}));")
                Dim psetId As Integer = entityId
                entityId += 1

                ' The relation's id is not recorded; only the bar id is passed back through
                ' reinforcementIds.
                stepContent.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Layer Properties','Defines layer reinforcement properties',(#{barId}),#{psetId});")
                entityId += 1
            End If

            Return stepContent.ToString()

        End Function

        ''' <summary>
        ''' Creates individual rectangular tie reinforcing bars using IFCREINFORCINGBAR (simpler approach)
        ''' No centroids, path arrays, or boundary calculations needed!
        ''' </summary>
        Private Shared Function CreateRectangularTies(
                             ByRef tieRebar As MOD_Concrete.Rebar,
                             ByRef tieSpacing As Double,
                             ByRef wallPlacementId As Integer,
                             ByRef contextId As Integer,
                             ByRef wallLength As Double,
                             ByRef x1 As Double, ByRef y1 As Double,
                             ByRef x2 As Double, ByRef y2 As Double,
                             ByRef reinforcementIds As List(Of Integer),
                             ByRef entityId As Integer,
                             ByRef MyI As MODprojectInfo.ProjectInformation) As String

            ' Generate IFC content for rectangular tie reinforcement using IFCREINFORCINGBAR
            Dim stepContent As New System.Text.StringBuilder()
            Dim convl As Double = MyI.ConvDX
            If MyI.UnitSystem = 1 Then convl = convl * 0.3048 ' Convert feet to meters

            ' Calculate rebar radius (cross-sectional radius)
            Dim rebarRadius As Double = tieRebar.D * convl / 2
            ' This returns before any entity is written, so a zero or negative diameter or spacing
            ' leaves entityId unchanged and adds no ids.
            If tieRebar.D <= 0 OrElse tieSpacing <= 0 Then Return ""
            ' Radii below 0.002 become 0.004. After this, a spacing under 0.05 is raised to 0.1;
            ' tieSpacing is ByRef, so the caller's variable changes too.
            If rebarRadius < 0.002 Then rebarRadius = 0.004 ' Minimum reasonable size

            ' Validate tie spacing
            If tieSpacing < 0.05 Then tieSpacing = 0.1

            ' Calculate number of ties along wall length
            Dim numberOfTies As Integer = Math.Max(1, CInt(Math.Floor(wallLength / tieSpacing)))

            ' Create individual rectangular tie loop at each tie position
            For tieIndex As Integer = 0 To numberOfTies - 1
                ' Calculate tie position along wall length (mid-point of each spacing interval)
                Dim tieElevation As Double = (tieIndex + 0.5) * tieSpacing

                ' Ensure tie doesn't exceed wall length
                If tieElevation >= wallLength Then Exit For

                ' Create rectangular profile for this individual tie (closed polygon with 5 points)
                Dim profilePointIds As New List(Of Integer)

                ' Bottom-left corner
                stepContent.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x1.ToString("F6")},{y1.ToString("F6")},{tieElevation.ToString("F6")}));")
                ' The tie count is floor(wallLength / tieSpacing), at least one, and each tie sits
                ' mid-interval at (tieIndex + 0.5) * tieSpacing. For wallLength 1.0 and spacing
                ' 0.3 that gives three ties at 0.15, 0.45 and 0.75. The length check in the loop
                ' only stops a tie when the wall is shorter than half a spacing. For example,
                ' length 0.04 with spacing 0.1 puts the single tie at 0.05, so none is written.
                profilePointIds.Add(entityId)
                entityId += 1

                ' Bottom-right corner
                stepContent.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x2.ToString("F6")},{y1.ToString("F6")},{tieElevation.ToString("F6")}));")
                ' Corner coordinates and the elevation are written as given, without convl, unlike
                ' the arc layer bars. So x1, y1, x2, y2, wallLength and tieSpacing must already be
                ' in output units.
                profilePointIds.Add(entityId)
                entityId += 1

                ' Top-right corner
                stepContent.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x2.ToString("F6")},{y2.ToString("F6")},{tieElevation.ToString("F6")}));")
                profilePointIds.Add(entityId)
                entityId += 1

                ' Top-left corner
                stepContent.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x1.ToString("F6")},{y2.ToString("F6")},{tieElevation.ToString("F6")}));")
                profilePointIds.Add(entityId)
                entityId += 1

                ' Close rectangle (connect back to start)
                profilePointIds.Add(profilePointIds(0)) ' Close the rectangle

                ' Create closed polyline for this tie
                Dim tiePointList As String = String.Join(",", profilePointIds.Select(Function(id) $"#{id}"))
                ' The list has five entries with the first id repeated last, so the swept path is
                ' a closed loop in the plane Z = tieElevation. Each tie uses 23 ids: thirteen for
                ' geometry, placement and the bar, and ten for its properties.
                stepContent.AppendLine($"#{entityId}= IFCPOLYLINE(({tiePointList}));")
                Dim polylineId As Integer = entityId
                entityId += 1

                ' Create IfcSweptDiskSolid for the rebar body
                stepContent.AppendLine($"#{entityId}= IFCSWEPTDISKSOLID(#{polylineId},{rebarRadius.ToString("F6")},$,$,$);")
                Dim sweptDiskId As Integer = entityId
                entityId += 1

                ' Create shape representation for body
                stepContent.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','AdvancedSweptSolid',(#{sweptDiskId}));")
                Dim bodyShapeId As Integer = entityId
                entityId += 1

                ' Create shape representation for axis
                stepContent.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Axis','Curve3D',(#{polylineId}));")
                Dim axisShapeId As Integer = entityId
                entityId += 1

                ' Create product definition shape
                stepContent.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{bodyShapeId},#{axisShapeId}));")
                Dim productDefShapeId As Integer = entityId
                entityId += 1

                ' Create local placement for the bar (at origin, geometry handles the positioning)
                Dim barAxisPlacementId As Integer = AppendOriginAxisPlacement(stepContent, entityId)
                stepContent.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallPlacementId},#{barAxisPlacementId});")
                Dim barPlacementId As Integer = entityId
                entityId += 1

                ' Create individual IFCREINFORCINGBAR entity for this rectangular tie
                Dim tieGUID As String = GenerateIFCGUID()
                Dim tieName As String = $"RectTie_{tieIndex}_{tieRebar.Name}_D{tieRebar.D}"
                Dim tieDescription As String = $"{tieRebar.Name} D{tieRebar.D}mm rectangular tie #{tieIndex + 1} at Z={tieElevation.ToString("F3")}m"

                stepContent.AppendLine($"#{entityId}= IFCREINFORCINGBAR('{tieGUID}',#4,'{tieName}','{tieDescription}',$,#{barPlacementId},#{productDefShapeId},$,'{tieRebar.Standard}',{tieRebar.D.ToString("F6", CultureInfo.InvariantCulture)},$,$,$,$);")
                Dim tieEntityId As Integer = entityId
                entityId += 1

                ' Add properties for this individual tie
                stepContent.Append(CreateRectangularTieRebarProperties(tieEntityId, tieRebar, tieIndex, tieElevation, tieSpacing, x1, y1, x2, y2, rebarRadius, entityId))

                ' Add to reinforcement IDs list
                reinforcementIds.Add(tieEntityId)
            Next

            Return stepContent.ToString()

        End Function

        ''' <summary>
        ''' Creates rebar properties for rectangular ties
        ''' </summary>
        Private Shared Function CreateRectangularTieRebarProperties(
                                 tieId As Integer,
                                 ByRef tieRebar As MOD_Concrete.Rebar,
                                 tieIndex As Integer,
                                 tieElevation As Double,
                                 tieSpacing As Double,
                                 x1 As Double, y1 As Double,
                                 x2 As Double, y2 As Double,
                                 rebarRadius As Double,
                                 ByRef entityId As Integer) As String

            Dim stepContent As New System.Text.StringBuilder()
            Dim propertyList As New List(Of Integer)

            ' Nominal diameter
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('NominalDiameter',$,IFCREAL({tieRebar.D.ToString("F6", CultureInfo.InvariantCulture)}),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Tie elevation
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TieElevation',$,IFCREAL({tieElevation.ToString("F3")}),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Tie spacing
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TieSpacing',$,IFCREAL({tieSpacing.ToString("F3")}),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Tie width (x2 - x1) and tie height (y2 - y1)
            Dim tieWidth As Double = Math.Abs(x2 - x1)
            Dim tieHeight As Double = Math.Abs(y2 - y1)

            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TieWidth',$,IFCREAL({tieWidth.ToString("F3")}),$);")
            propertyList.Add(entityId)
            entityId += 1

            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TieHeight',$,IFCREAL({tieHeight.ToString("F3")}),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Cross-sectional area
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('CrossSectionArea',$,IFCREAL({tieRebar.Ast}),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Steel grade
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SteelGrade',$,IFCTEXT('{tieRebar.Standard}'),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Rebar type
            stepContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('RebarType',$,IFCTEXT('RectangularTie'),$);")
            propertyList.Add(entityId)
            entityId += 1

            ' Tie property set
            If propertyList.Count > 0 Then
                Dim propListString As String = String.Join(",", propertyList.Select(Function(id) $"#{id}"))
                stepContent.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_RectangularTie','Rectangular tie reinforcement properties',({propListString}));")
                Dim psetId As Integer = entityId
                entityId += 1

                stepContent.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Rectangular Tie Properties','Defines rectangular tie properties',(#{tieId}),#{psetId});")
                entityId += 1
            End If

            Return stepContent.ToString()

        End Function

        ''' <summary>
        ''' Creates IFC steel beam components for concrete sections (positioned within the concrete section)
        ''' </summary>
        Private Shared Function CreateConcreteSectionSteelBeamComponents(
                                 ByRef concreteSection As MOD_ConcreteSections.ConcreteSection,
                                 ByRef entityId As Integer,
                                 ByRef contentStorage As System.Text.StringBuilder,
                                 ByRef convDX As Double,
                                 ByRef steelMatIndex As Integer) As List(Of Integer)

            Dim steelBeamComponents As New List(Of Integer)

            ' Check if concrete section has steel beams
            If Not concreteSection.HasSteelBeams OrElse concreteSection.SteelBMS Is Nothing OrElse concreteSection.SteelBMS.Count = 0 Then
                ' No beams, or a Nothing or empty list, returns an empty list and writes nothing.
                Return steelBeamComponents
            End If

            ' Create steel beam components for each positioned steel beam in the concrete section
            For beamIndex As Integer = 0 To concreteSection.SteelBMS.Count - 1
                Dim positionedBeam As MOD_ConcreteSections.PositionedSteelBeam = concreteSection.SteelBMS(beamIndex)

                ' Create or get profile for the steel beam
                Dim beamProfileId As Integer = GetOrCreateSteelBeamProfile(
                    positionedBeam.BM, entityId, convDX, WallSectionProfiles, contentStorage,
                    $"WALL_STEEL_POS_{beamIndex}_")

                ' Calculate absolute position within the concrete section
                Dim relativeX As Double = positionedBeam.x * convDX
                ' Offsets are scaled by convDX only; the UnitSystem factor used for the rebar is
                ' not applied here.
                Dim relativeY As Double = positionedBeam.y * convDX
                Dim beamRotationAngle As Double = (positionedBeam.BM.Rotation * Math.PI / 180.0)

                ' Create the steel beam component placement relative to the concrete section
                contentStorage.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({relativeX.ToString("F6")},{relativeY.ToString("F6")},0.0));")
                Dim steelPlacementPointId As Integer = entityId
                entityId += 1

                ' Create direction for local X axis with rotation applied
                Dim localDirX As Double = Math.Cos(beamRotationAngle)
                ' The local X axis is the rotation within the XY plane and Z stays vertical, so
                ' the beam turns about Z only. For example, 90 degrees is written as (0.000000,
                ' 1.000000, 0.0).
                Dim localDirY As Double = Math.Sin(beamRotationAngle)

                contentStorage.AppendLine($"#{entityId}= IFCDIRECTION(({localDirX.ToString("F6")},{localDirY.ToString("F6")},0.0));")
                Dim steelBeamXDirId As Integer = entityId
                entityId += 1

                contentStorage.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));")
                Dim steelBeamZDirId As Integer = entityId
                entityId += 1

                ' Placement is local to the concrete section (no reference needed, uses concrete section placement as reference)
                contentStorage.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{steelPlacementPointId},#{steelBeamZDirId},#{steelBeamXDirId});")
                Dim steelBeamAxisId As Integer = entityId
                entityId += 1

                contentStorage.AppendLine($"#{entityId}= IFCLOCALPLACEMENT($,#{steelBeamAxisId});")
                Dim steelBeamPlacementId As Integer = entityId
                entityId += 1

                ' Create the steel beam element type
                Dim beamTypeGuid As String = GenerateIFCGUID()
                Dim beamTypeName As String = $"{positionedBeam.BM.DES}_{beamIndex + 1}"
                Dim beamTypeDescription As String = $"Positioned Steel Beam Component - {If(positionedBeam.IsInternal, "Internal", "External")}"

                contentStorage.AppendLine($"#{entityId}= IFCBEAMTYPE('{beamTypeGuid}',#4,'{beamTypeName}','{beamTypeDescription}',$,$,$,$,$,.BEAM.);")
                Dim steelBeamTypeId As Integer = entityId
                entityId += 1

                ' Add steel material association for the beam component
                StoreWallSectionMaterialAssociation(steelBeamTypeId, steelMatIndex, -1, -1, beamTypeName,
                                                  WallSectionMaterialType.Steel)

                ' The list holds beam type ids, one per positioned beam in SteelBMS order; type
                ' names use a 1-based index.
                steelBeamComponents.Add(steelBeamTypeId)
            Next

            Return steelBeamComponents

        End Function

#Region "Sheet Piles"
        ''' <summary>
        ''' Creates or gets cached sheet pile profile based on sheet type geometry
        ''' </summary>
        Private Shared Function GetOrCreateSheetPileProfile(ByRef sheetType As DeepExLink.SheetTypeDx, ByRef entityId As Integer, ByRef convL As Double, ByRef contentStorage As System.Text.StringBuilder, ByRef isAlternate As Boolean, ByRef sheetIndex As Integer) As Integer

            ' The key depends only on sheetIndex and the male/female side, not on sheetType or
            ' convL. So the first profile written for an index and side is returned for every
            ' later call with that pair, and no new profile text is written.
            Dim cacheKey As String = $"SHEET_PILE_{sheetIndex}_{If(isAlternate, "FEMALE", "MALE")}"
            If WallSectionProfiles.ContainsKey(cacheKey) Then Return WallSectionProfiles(cacheKey)

            Dim profileId As Integer = CreateSheetPileProfile(sheetType, entityId, contentStorage, convL, isAlternate, sheetIndex)
            ' The id is cached even when it is the fallback rectangle.
            WallSectionProfiles(cacheKey) = profileId
            Return profileId

        End Function

        ''' <summary>
        ''' Creates sheet pile profile using closed polyline from sheet type geometry
        ''' </summary>
        Private Shared Function CreateSheetPileProfile(ByRef sheetType As DeepExLink.SheetTypeDx, ByRef entityId As Integer, ByRef contentStorage As System.Text.StringBuilder, ByRef convL As Double, ByRef isAlternate As Boolean, ByRef sheetIndex As Integer) As Integer

            ' Check if sheet type has polyline geometry
            If Not sheetType.HasPolyline OrElse sheetType.CustomGeneratorLine Is Nothing OrElse
               sheetType.CustomGeneratorLine.VertexList Is Nothing OrElse sheetType.CustomGeneratorLine.VertexList.Count < 3 Then
                ' Fallback to rectangular profile if no polyline geometry available
                Dim fallbackPoint As Integer = entityId
                ' Fewer than three vertices, or no polyline, gives a 0.4 by 0.1 rectangle centred
                ' on the origin. It is not scaled by convL and is the same for both sides.
                contentStorage.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
                entityId += 1

                Dim fallbackPlacement As Integer = entityId
                contentStorage.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{fallbackPoint},$);")
                entityId += 1

                Dim fallbackProfileId As Integer = entityId
                contentStorage.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'SHEET_PILE_FALLBACK',#{fallbackPlacement},0.400000,0.100000);")
                entityId += 1

                Return fallbackProfileId
            End If

            ' Create closed polyline profile from sheet cross-section geometry
            Dim polylinePoints As New List(Of Integer)

            ' Create all points from the custom generator line - LOCAL COORDINATES starting from origin
            For Each vertex As DeepExLink.PolylineVertexDx In sheetType.CustomGeneratorLine.VertexList
                Dim x As Double = vertex.x * convL
                Dim y As Double = vertex.y * convL
                ' The alternate (female) side mirrors the profile about the Y axis. With convL 1,
                ' a vertex (0.2, 0.1) becomes (-0.2, 0.1). Mirroring also reverses the winding of
                ' the point order.
                If isAlternate Then x = -x
                contentStorage.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x.ToString("F6")},{y.ToString("F6")}));")
                polylinePoints.Add(entityId)
                entityId += 1
            Next

            ' Check if polyline is already closed, if not, close it
            Dim pl As DeepExLink.PolylineVertexDx = sheetType.CustomGeneratorLine.VertexList(0)
            Dim pe As DeepExLink.PolylineVertexDx = sheetType.CustomGeneratorLine.VertexList.Last
            ' The closure test uses the unscaled vertex values with a 0.001 tolerance. If the
            ' first and last vertices lie within it, no point is added and the last vertex closes
            ' the loop.
            If Math.Abs(pl.x - pe.x) > 0.001 OrElse Math.Abs(pl.y - pe.y) > 0.001 Then
                polylinePoints.Add(polylinePoints(0)) ' Add the first point again to close the polyline
            End If

            ' Create polyline from the cross-section
            Dim pointListString As String = String.Join(",", polylinePoints.Select(Function(id As Integer) $"#{id}"))
            contentStorage.AppendLine($"#{entityId}= IFCPOLYLINE(({pointListString}));")
            Dim polylineId As Integer = entityId
            entityId += 1

            ' Create the closed arbitrary profile for the sheet pile using the polyline
            Dim profileName As String = $"SHEET_PILE_{sheetIndex}_{If(isAlternate, "FEMALE", "MALE")}"
            contentStorage.AppendLine($"#{entityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{profileName}',#{polylineId});")
            entityId += 1

            ' entityId - 1 is the profile definition just written.
            Return entityId - 1

        End Function

        ''' <summary>
        ''' Creates steel sheet pile component as typed pile element
        ''' </summary>
        Private Shared Function CreateSheetPileComponent(
                                 ByRef wsec As MOD_Walls.Wall,
                                 ByRef sheetType As DeepExLink.SheetTypeDx,
                                 ByRef entityId As Integer,
                                 ByRef contentStorage As System.Text.StringBuilder,
                                 ByRef convDX As Double,
                                 ByRef sheetIndex As Integer,
                                 ByRef convL As Double) As Integer

            ' Create steel pile profile for the sheet pile
            Dim steelPileProfileId As Integer = GetOrCreateSheetPileProfile(sheetType, entityId, convL, contentStorage, False, sheetIndex)

            ' Create pile component type using IFCPILETYPE (like reinforced soil piles)
            Dim pileTypeGuid As String = GenerateIFCGUID()
            Dim pileTypeName As String = $"SHEET_PILE_{wsec.Name}"
            Dim pileTypeDescription As String = $"Steel Sheet Pile Component"

            contentStorage.AppendLine($"#{entityId}= IFCPILETYPE('{pileTypeGuid}',#4,'{pileTypeName.Replace("'", "''")}','{pileTypeDescription}',$,$,$,$,$,.USERDEFINED.,'SHEET_PILE');")
            Dim pileTypeId As Integer = entityId
            entityId += 1

            ' This is the id of the pile type entity, not of a placed pile.
            Return pileTypeId

        End Function

        ''' <summary>
        ''' Process sheet pile components for a wall section
        ''' </summary>
        Private Shared Function HandleSheetPileInWallSection(
                                 ByRef wsec As MOD_Walls.Wall,
                                 ByRef entityID As Integer,
                                 ByRef MyWallSectionProfileContentStorage As System.Text.StringBuilder,
                                 ByRef convDX As Double,
                                 ByRef assemblyComponents As List(Of Integer),
                                 ByRef WallSectionIndex As Integer,
                                 ByRef convL As Double) As Boolean

            ' Only WallTypeClassIndex 7 is handled. Any other value returns False without writing
            ' anything or using ids.
            If wsec.WallTypeClassIndex <> 7 Then Return False

            ' Try to create sheet pile component if it's a sheet pile wall
            Try
                ' Get the sheet type for this wall section
                Dim sheetType As DeepExLink.SheetTypeDx = MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.GetSheetPile(wsec.Sheet, New CalnotoCad.sVertexType(0, 0, 0))
                If sheetType IsNot Nothing Then
                    Dim sheetPileComponentId As Integer = CreateSheetPileComponent(wsec, sheetType, entityID, MyWallSectionProfileContentStorage, convDX, WallSectionIndex, convL)
                    ' True is returned only after a component id has been added to
                    ' assemblyComponents.
                    If sheetPileComponentId > 0 Then
                        assemblyComponents.Add(sheetPileComponentId)

                        ' Add steel material association for the sheet pile component
                        StoreWallSectionMaterialAssociation(sheetPileComponentId, wsec.SteelMatIndex, -1, -1, wsec.Name,
                                                          WallSectionMaterialType.Steel)

                        Return True
                    End If
                End If
            Catch ex As Exception
                ' Entities written before an exception stay in the storage and entityID stays
                ' advanced; the method then returns False.
                Debug.WriteLine($"Error creating sheet pile component: {ex.Message}")
            End Try

            Return False

        End Function

        ''' <summary>
        ''' Creates an individual sheet pile instance as simple IfcPile with extruded profile geometry
        ''' </summary>
        Private Shared Function CreateSheetPileInstance(
                                 ByRef wallItem As DeepExLink.WallItemDx,
                                 ByRef wallSection As MOD_Walls.Wall,
                                 ByRef wallSegment As MOD_WallPerimeters.WallSegment,
                                 ByRef itemName As String,
                                 ByRef itemPlacementId As Integer,
                                 ByRef contextId As Integer,
                                 ByRef pileLength As Double,
                                 ByRef entityId As Integer,
                                 ByRef convDX As Double,
                                 ByRef output As System.Text.StringBuilder,
                                 ByRef wallSectionIndex As Integer,
                                 ByRef segmentDirX As Double,
                                 ByRef segmentDirY As Double,
                                 ByRef segmentDirZ As Double, ByRef convL As Double) As Integer

            Try
                ' Get the appropriate sheet type for this wall item (male/female)
                Dim sheetType As DeepExLink.SheetTypeDx = MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.GetSheetPile(wallSection.Sheet, New CalnotoCad.sVertexType(0, 0, 0))
                ' A Nothing sheet type returns -1 before any id is used.
                If sheetType Is Nothing Then Return -1

                ' Create or get the cross-section profile for this sheet pile type
                Dim isAlternate As Boolean = wallItem.isAlternate
                ' The profile text goes to the shared WallProfileContentStorage, while every other
                ' entity here goes to output. Both must reach the file, or the reference to the
                ' profile id has no target. A cache hit writes nothing new.
                Dim crossSectionProfileId As Integer = GetOrCreateSheetPileProfile(sheetType, entityId, convL, WallProfileContentStorage, isAlternate, wallSectionIndex)

                ' Create placement for positioning the sheet pile in 3D space
                Dim pilePointId As Integer = entityId
                output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
                entityId += 1

                ' Create direction vectors for pile orientation
                Dim pileZDirId As Integer = entityId
                ' The same direction entity serves as the placement's Z axis and as the extrusion
                ' direction, so changing it affects both.
                output.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));")
                entityId += 1

                Dim pileXDirId As Integer = entityId
                ' The segment direction becomes the placement's X axis, so it must not be parallel
                ' to the Z axis written above.
                output.AppendLine($"#{entityId}= IFCDIRECTION(({segmentDirX.ToString("F6")},{segmentDirY.ToString("F6")},{segmentDirZ.ToString("F6")}));")
                entityId += 1

                Dim pileAxisId As Integer = entityId
                output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{pilePointId},#{pileZDirId},#{pileXDirId});")
                entityId += 1

                ' Create extruded solid from the sheet pile profile
                Dim sheetPileSolidId As Integer = entityId
                ' pileLength is written as given, without convL or convDX.
                output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{crossSectionProfileId},#{pileAxisId},#{pileZDirId},{pileLength});")
                entityId += 1

                ' Create shape representation for the sheet pile
                Dim pileShapeId As Integer = entityId
                output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{sheetPileSolidId}));")
                entityId += 1

                ' Create product definition shape
                Dim pileProductShapeId As Integer = entityId
                output.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{pileShapeId}));")
                entityId += 1

                ' Create individual IFC Pile entity representing this sheet pile
                Dim pileGuid As String = GenerateIFCGUID()
                Dim pileDescription As String = $"Steel Sheet Pile - {If(isAlternate, "Female", "Male")} Joint - {wallSection.Name}"
                output.AppendLine($"#{entityId}= IFCPILE('{pileGuid}',#4,'{itemName.Replace("'", "''")}','{pileDescription.Replace("'", "''")}',$,#{itemPlacementId},#{pileProductShapeId},$,.DRIVEN.,.USERDEFINED.,'SHEET_PILE');")
                Dim pileInstanceId As Integer = entityId
                entityId += 1

                ' Add pile properties
                output.AppendLine(CreateSheetPileProperties(pileInstanceId, wallSection, isAlternate, pileLength, entityId))

                ' Add steel material association for the sheet pile instance
                StoreWallSectionMaterialAssociation(pileInstanceId, wallSection.SteelMatIndex, -1, -1, itemName,
                                                  WallSectionMaterialType.Steel)

                Return pileInstanceId

            Catch ex As Exception
                Debug.WriteLine($"Error creating sheet pile instance: {ex.Message}")
                ' -1 means no pile was made. Entities written before an exception stay in output
                ' and entityId stays advanced, so the caller must check for -1.
                Return -1
            End Try

        End Function


#End Region

    End Class

End Module
End Namespace
