' Writes steel reinforcement for concrete wall sections as IFC entity lines in STEP text form,
' each method returning a string for the caller to append. CreateCircularWallReinforcement and
' CreateRectangularWallReinforcement pick the reinforcement sets of a ConcreteSection and hand
' each one to a per-shape builder. For every bar, the builder emits a chain of points, polyline,
' swept-disk solid, body and axis representations, product shape, local placement and
' IFCREINFORCINGBAR, followed by its properties. All methods share the ByRef entityId counter:
' each entity takes its current value and then increments it, so a caller must thread one variable
' through every call to keep ids unique and in order. The ids of the bar entities are collected in
' reinforcementIds, and every bar, property set and relationship refers to entity #4.
Imports System.IO
Imports System.Globalization
Imports System.Text
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports netDxf
Imports netDxf.Tables

Imports GeometryLibNet
Imports System.Drawing
Imports MathNet.Numerics.LinearAlgebra
Imports System.Linq
Imports Clipper2Lib
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
    Partial Public Class ExportDeepEX3DtoJSONBIM

        ''' <summary>
        ''' Chooses between the section's generated reinforcement and its user-defined bars. With
        ''' UseUserRebars off, each used top set with at least one bar becomes a ring of vertical
        ''' bars, and ties are added when Rv.D is positive; bottom sets are not read for a circular
        ''' section. With it on, only the user bar list is exported, and nothing is written when
        ''' that list is Nothing or empty. diameter and wallLength go through unscaled, so they must
        ''' already be in the output length unit.
        ''' </summary>
        Private Shared Function CreateCircularWallReinforcement(ByRef concreteSection As ConcreteSection,
                                                                ByRef wallPlacementId As Integer, ByRef contextId As Integer,
                                                                ByRef wallLength As Double, ByRef diameter As Double,
                                                                ByRef reinforcementIds As List(Of Integer), ByRef entityId As Integer,
                                                               ByRef MyI As MODprojectInfo.ProjectInformation) As String

            Dim result As New StringBuilder()
            ' Length scale from section units to output units: ConvDX, further multiplied by
            ' 0.3048 when UnitSystem is 1. Every builder recomputes the same factor from MyI, so
            ' section dimensions, covers and bar diameters are all scaled identically.
            Dim UnitDiv As Double = MyI.ConvDX
            If MyI.UnitSystem = 1 Then UnitDiv = UnitDiv * 0.3048

            ' Process main longitudinal reinforcement (perimeter bars)
            If concreteSection.UseUserRebars = False Then
                If concreteSection.RStop IsNot Nothing Then
                    For i As Integer = 0 To concreteSection.RStop.Length - 1
                        Dim rs As ReinforcementSet = concreteSection.RStop(i)
                        If rs.Use AndAlso rs.N > 0 Then
                            ' The cover is scaled here rather than in the builder, and the set
                            ' index i goes into each bar name so bars from different sets stay
                            ' distinguishable.
                            result.Append(CreateCircularLongitudinalBars(rs, i, wallPlacementId, contextId, wallLength, diameter,
                                                                         rs.C * UnitDiv,
                                                                         reinforcementIds, entityId, MyI))
                        End If
                    Next
                End If

                ' Circular ties along the wall
                If concreteSection.Rv.D > 0 Then
                    result.Append(CreateCircularTies(concreteSection, wallPlacementId, contextId, wallLength,
                                                     diameter, reinforcementIds, entityId, MyI))

                End If
            Else
                If concreteSection.UserRebars IsNot Nothing Then
                    If concreteSection.UserRebars.Count > 0 Then
                        ' User bars replace the generated sets and ties entirely; this helper
                        ' receives the placement and length but not the diameter.
                        result.Append(CreateConcreteSectionUserReinforcement(concreteSection,
                                                                             wallPlacementId, contextId, wallLength,
                                                                             reinforcementIds, entityId, MyI))
                    End If
                End If
            End If

            Return result.ToString()
        End Function

        ''' <summary>
        ''' Places rs.N straight vertical bars evenly on a circle of radius diameter/2 minus
        ''' coverDistance, each running from z = 0 to wallLength in the wall placement's frame.
        ''' Example: diameter 1.0, cover 0.06 and N = 4 put bar centres at (0.44, 0), (0, 0.44),
        ''' (-0.44, 0) and (0, -0.44). Each bar writes nine entities of its own plus those of the
        ''' placement and property helpers, and its IFCREINFORCINGBAR id is added to
        ''' reinforcementIds.
        ''' </summary>
        Private Shared Function CreateCircularLongitudinalBars(ByRef rs As ReinforcementSet, ByRef setIndex As Integer,
                                                               ByRef wallPlacementId As Integer,
                                                               ByRef contextId As Integer, ByRef wallLength As Double,
                                                               ByRef diameter As Double,
                                                               ByRef coverDistance As Double,
                                                               ByRef reinforcementIds As List(Of Integer),
                                                               ByRef entityId As Integer,
                                                               ByRef MyI As MODprojectInfo.ProjectInformation) As String

            ' Creates longitudinal reinforcement bars for circular walls using sweep-based geometry
            Dim result As New StringBuilder()
            Dim UnitDiv As Double = MyI.ConvDX
            If MyI.UnitSystem = 1 Then UnitDiv = UnitDiv * 0.3048


            ' Calculate the appropriate radius for the reinforcement bar sweep
            ' Use the longitudinal bar radius from the reinforcement set
            Dim barRadius As Double = rs.R.D * UnitDiv / 2 ' Convert diameter to radius
            ' A scaled radius under 0.003 is raised to 0.006, not to 0.003, so very thin or
            ' zero-diameter bars still get a visible solid; only the swept geometry uses this
            ' radius.
            If barRadius < 0.003 Then barRadius = 0.006 ' Minimum bar radius for visibility

            ' Calculate the circular path radius for the bar centerline
            Dim outerRadius As Double = diameter / 2
            ' coverDistance runs from the outer face to the bar centreline; a cover larger than
            ' the radius makes this negative, which puts the bars on a circle of the same absolute
            ' size rotated by half a turn rather than raising an error.
            Dim innerRadius As Double = outerRadius - coverDistance ' Distribute around the perimeter

            For i As Integer = 0 To rs.N - 1
                ' Calculate position around perimeter
                Dim angle As Double = 2 * Math.PI * i / rs.N
                Dim x As Double = innerRadius * Math.Cos(angle)
                Dim y As Double = innerRadius * Math.Sin(angle)

                ' Bottom point of the bar
                result.AppendLine(($"#{entityId}= IFCCARTESIANPOINT(({x.ToString("F6", CultureInfo.InvariantCulture)},{y.ToString("F6", CultureInfo.InvariantCulture)},0.0));"))
                Dim bottomPointId As Integer = entityId
                entityId += 1

                ' Top point of the bar  
                result.AppendLine(($"#{entityId}= IFCCARTESIANPOINT(({x.ToString("F6", CultureInfo.InvariantCulture)},{y.ToString("F6", CultureInfo.InvariantCulture)},{wallLength.ToString("F6", CultureInfo.InvariantCulture)}));"))
                Dim topPointId As Integer = entityId
                entityId += 1

                ' Create polyline from bottom to top
                result.AppendLine(($"#{entityId}= IFCPOLYLINE((#{bottomPointId},#{topPointId}));"))
                Dim polylineId As Integer = entityId
                entityId += 1

                ' The swept disk turns the two-point polyline into a cylinder of barRadius; the
                ' same polyline also serves as the Axis representation below, so one curve feeds
                ' both.
                result.AppendLine(($"#{entityId}= IFCSWEPTDISKSOLID(#{polylineId},{barRadius.ToString("F6")},$,$,$);"))
                Dim sweepId As Integer = entityId
                entityId += 1

                ' Create shape representation using the sweep solid
                result.AppendLine(($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','AdvancedSweptSolid',(#{sweepId}));"))
                Dim shapeId As Integer = entityId
                entityId += 1

                ' Create shape representation using curve for axis visualization
                result.AppendLine(($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Axis','Curve3D',(#{polylineId}));"))
                Dim shapeAxisId As Integer = entityId
                entityId += 1

                ' Create product definition shape connecting to the representation
                result.AppendLine(($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeId},#{shapeAxisId}));"))
                Dim pdShapeId As Integer = entityId
                entityId += 1

                ' Create local placement relative to the wall placement
                Dim barAxisPlacementId As Integer = AppendOriginAxisPlacement(result, entityId)
                result.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallPlacementId},#{barAxisPlacementId});")
                Dim placementId As Integer = entityId
                entityId += 1

                ' Create reinforcing bar with proper representation
                Dim barGuid As String = GenerateIFCGUID()
                ' Example: set 1, bar 2 of a rebar named T16 with D = 16 gives
                ' Longitudinal_Rebar_1_2_T16_D16; the description numbers bars from 1, while the
                ' name uses the zero-based index.
                Dim name As String = $"Longitudinal_Rebar_{setIndex}_{i}_{rs.R.Name}_D{rs.R.D}"
                Dim barDescription As String = $"{rs.R.Name} D{rs.R.D}mm longitudinal reinforcement bar #{i + 1} of {rs.N}"
                ' The raw rs.R.D, not the scaled radius, fills the nominal diameter attribute, and
                ' Standard goes into the steel grade attribute.
                result.AppendLine(($"#{entityId}= IFCREINFORCINGBAR('{barGuid}',#4,'{name}','{barDescription}',$,#{placementId},#{pdShapeId},$,'{rs.R.Standard}',{rs.R.D.ToString("F6", CultureInfo.InvariantCulture)},$,$,$,$);"))

                Dim rebarId As Integer = entityId
                entityId += 1

                ' Add reinforcement properties to the bar
                result.Append(CreateEssentialRebarProperties(rebarId, rs, "Longitudinal", i, wallLength, barRadius, entityId))

                ' Only the bar entity id is collected, so the caller's list grows by exactly rs.N
                ' for this set.
                reinforcementIds.Add(rebarId)
            Next

            Return result.ToString()
        End Function

        ''' <summary>
        ''' Handles the top and bottom sets of a rectangular section, each through
        ''' CreateWallReinforcementSet with its own location label; sets that are unused or have no
        ''' bars are skipped. Bf becomes the width across which bars are spread, and H the depth
        ''' that positions the top and bottom layers. Unlike the circular path, user-defined rebars
        ''' and ties are not exported here.
        ''' </summary>
        Private Shared Function CreateRectangularWallReinforcement(ByRef concreteSection As ConcreteSection,
                                                                   ByRef wallSegmentPlacementId As Integer,
                                                                   ByRef contextId As Integer, ByRef wallLength As Double,
                                                                   ByRef reinforcementIds As List(Of Integer),
                                                                   ByRef entityId As Integer,
                                                                   ByRef MyI As MODprojectInfo.ProjectInformation) As String

            Dim result As New StringBuilder()
            Dim UnitDiv As Double = MyI.ConvDX
            If MyI.UnitSystem = 1 Then UnitDiv = UnitDiv * 0.3048
            Dim wallWidth As Double = concreteSection.Bf * UnitDiv
            Dim wallHeight As Double = concreteSection.H * UnitDiv

            ' For rectangular sections, process top and bottom reinforcement sets
            Dim startX As Double = 0
            Dim startY As Double = 0
            ' This zero is passed only as the two optional offsets; the set's scaled cover rs.C is
            ' what fills the clearance parameter of the set builder.
            Dim clearance As Double = 0

            ' Top reinforcement (positive Y)
            If concreteSection.RStop IsNot Nothing Then
                For i As Integer = 0 To concreteSection.RStop.Length - 1
                    Dim rs As ReinforcementSet = concreteSection.RStop(i)
                    If rs.Use AndAlso rs.N > 0 Then
                        result.Append(CreateWallReinforcementSet(rs, "Top", i, wallSegmentPlacementId, contextId, wallLength,
    wallHeight, wallWidth, rs.C * UnitDiv, reinforcementIds, entityId, MyI, clearance, clearance))
                    End If
                Next
            End If

            ' Bottom reinforcement (negative Y)  
            If concreteSection.RSbot IsNot Nothing Then
                ' Bottom sets are numbered from 0 independently of top sets, so bar names differ
                ' only through the Top or Bottom prefix.
                For i As Integer = 0 To concreteSection.RSbot.Length - 1
                    Dim rs As ReinforcementSet = concreteSection.RSbot(i)
                    If rs.Use AndAlso rs.N > 0 Then
                        result.Append(CreateWallReinforcementSet(rs, "Bottom", i, wallSegmentPlacementId, contextId, wallLength,
    wallHeight, wallWidth, rs.C * UnitDiv, reinforcementIds, entityId, MyI, clearance, clearance))
                    End If
                Next
            End If

            Return result.ToString()
        End Function

        ''' <summary>
        ''' Writes rs.N straight bars parallel to the segment's z axis, from z = 0 to wallLength,
        ''' all in one layer at a fixed y set by location and clearance, and spread across x. The
        ''' entity chain per bar matches the circular longitudinal bars, and each bar id is appended
        ''' to reinforcementIds.
        ''' </summary>
        Private Shared Function CreateWallReinforcementSet(ByRef rs As ReinforcementSet, ByRef location As String,
                                                           ByRef setIndex As Integer,
                                                           ByRef wallSegmentPlacementId As Integer, ByRef contextId As Integer,
                                                           ByRef wallLength As Double, ByRef wallHeight As Double,
                                                           ByRef wallWidth As Double, ByRef clearance As Double,
                                                           ByRef reinforcementIds As List(Of Integer), ByRef entityId As Integer,
                                                           ByRef MyI As MODprojectInfo.ProjectInformation,
                                                           Optional OffsetStart As Double = 0,
                                                           Optional OffsetEnd As Double = 0) As String

            ' Creates longitudinal reinforcement bars as individual elements for rectangular walls
            Dim result As New StringBuilder()
            Dim UnitDiv As Double = MyI.ConvDX
            If MyI.UnitSystem = 1 Then UnitDiv = UnitDiv * 0.3048
            ' Calculate the appropriate radius for the reinforcement bar sweep
            ' Use the longitudinal bar radius from the reinforcement set
            Dim barRadius As Double = rs.R.D * UnitDiv / 2 ' Convert diameter to radius
            If barRadius < 0.003 Then barRadius = 0.006 ' Minimum bar radius for visibility

            Dim startX As Double = 0
            Dim startY As Double = 0
            Dim startZ As Double = 0

            ' Determine Y offset based on location
            Select Case location.ToUpper()
                Case "TOP"
                    startY = wallHeight / 2 - clearance
                Case "BOTTOM"
                    startY = -wallHeight / 2 + clearance
            End Select

            ' Create individual bar elements along the wall length
            For i As Integer = 0 To rs.N - 1
                ' Calculate position across the width for multiple bars
                Dim posOffset As Double = 0
                Dim posZOffset As Double = 0

                ' A single bar stays at x = 0, the centre of the width. Otherwise the outermost
                ' bars sit clearance from each edge, with the rest equally spaced: width 1.0,
                ' clearance 0.05 and N = 3 give availableWidth 0.9, spacing 0.45 and x = -0.45, 0,
                ' 0.45.
                If rs.N > 1 Then
                    Select Case location.ToUpper()
                        Case "TOP", "BOTTOM"
                            ' Distribute bars across the width
                            Dim availableWidth As Double = wallWidth - 2 * clearance
                            ' When the cover on both sides reaches or exceeds the width, every bar
                            ' stays at x = 0, so the bars coincide instead of being placed outside
                            ' the section.
                            If availableWidth > 0 Then
                                Dim spacing As Double = availableWidth / Math.Max(1, rs.N - 1)
                                posOffset = -availableWidth / 2 + i * spacing
                            End If
                    End Select
                End If

                Dim barStartX As Double = startX + posOffset
                Dim barStartY As Double = startY + posZOffset

                ' Bottom point of the bar
                result.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({barStartX.ToString("F6", CultureInfo.InvariantCulture)},{barStartY.ToString("F6", CultureInfo.InvariantCulture)},0.0));")
                Dim bottomPointId As Integer = entityId
                entityId += 1

                ' Top point of the bar  
                result.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({barStartX.ToString("F6", CultureInfo.InvariantCulture)},{barStartY.ToString("F6", CultureInfo.InvariantCulture)},{wallLength.ToString("F6", CultureInfo.InvariantCulture)}));")
                Dim topPointId As Integer = entityId
                entityId += 1

                ' Create polyline from bottom to top
                result.AppendLine($"#{entityId}= IFCPOLYLINE((#{bottomPointId},#{topPointId}));")
                Dim polylineId As Integer = entityId
                entityId += 1


                ' Create sweep as volumetric shape
                result.AppendLine($"#{entityId}= IFCSWEPTDISKSOLID(#{polylineId},{barRadius.ToString("F6")},$,$,$);")
                Dim sweepId As Integer = entityId
                entityId += 1

                ' Create shape representation using the sweep solid
                result.AppendLine(($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','AdvancedSweptSolid',(#{sweepId}));"))
                Dim shapeId As Integer = entityId
                entityId += 1

                ' Create shape representation using curve for axis visualization
                result.AppendLine(($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Axis','Curve3D',(#{polylineId}));"))
                Dim shapeAxisId As Integer = entityId
                entityId += 1

                ' Create product definition shape connecting to the representation
                result.AppendLine(($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeId},#{shapeAxisId}));"))
                Dim pdShapeId As Integer = entityId
                entityId += 1


                ' Create local placement relative to the wall segment placement
                Dim barAxisPlacementId As Integer = AppendOriginAxisPlacement(result, entityId)
                result.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{barAxisPlacementId});")
                Dim placementId As Integer = entityId
                entityId += 1

                ' Create reinforcing bar with proper representation
                Dim barGuid As String = GenerateIFCGUID()
                ' The location text goes into the name as given, so "top" and "Top" yield
                ' differently cased names although they place bars identically.
                Dim name As String = $"{location}_Rebar_{setIndex}_{i}_{rs.R.Name}_D{rs.R.D}"
                Dim barDescription As String = $"{rs.R.Name} D{rs.R.D}mm {location} reinforcement bar #{i + 1} of {rs.N}"
                result.AppendLine($"#{entityId}= IFCREINFORCINGBAR('{barGuid}',#4,'{name}','{barDescription}',$,#{placementId},#{pdShapeId},$,'{rs.R.Standard}',{rs.R.D.ToString("F6", CultureInfo.InvariantCulture)},$,$,$,$);")
                Dim rebarId As Integer = entityId
                entityId += 1

                ' Add reinforcement properties to the bar
                result.Append(CreateEssentialRebarProperties(rebarId, rs, location, i, wallLength, barRadius, entityId))

                reinforcementIds.Add(rebarId)

            Next

            Return result.ToString()
        End Function

        ''' <summary>
        ''' Writes horizontal closed rings, one per tie, stacked along z inside a circular wall and
        ''' placed in the wall placement's frame. Spacing comes from Sv and bar size from Rv, both
        ''' scaled by UnitDiv, while the ring radius comes from the first top set's cover. Each tie
        ''' writes sixteen points and seven further entities plus the placement helper's, then a
        ''' property set through CreateTieRebarProperties, and its bar id joins reinforcementIds.
        ''' </summary>
        Private Shared Function CreateCircularTies(ByRef concreteSection As ConcreteSection, ByRef wallPlacementId As Integer,
                                                   ByRef contextId As Integer,
                                                   ByRef wallLength As Double, ByRef diameter As Double, ByRef reinforcementIds As List(Of Integer),
                                                   ByRef entityId As Integer,
                                                   ByRef MyI As MODprojectInfo.ProjectInformation) As String

            Dim result As New StringBuilder()
            Dim UnitDiv As Double = MyI.ConvDX
            If MyI.UnitSystem = 1 Then UnitDiv = UnitDiv * 0.3048

            Dim tieRebar = concreteSection.Rv
            Dim tieSpacing As Double = concreteSection.Sv * UnitDiv
            Dim tieRadius As Double = (tieRebar.D * UnitDiv) / 2

            ' Validate tie parameters
            If tieRebar.D <= 0 OrElse tieSpacing <= 0 Then Return ""

            ' Ensure reasonable tie parameters
            If tieRadius < 0.002 Then tieRadius = 0.004 ' Tie bar radius
            ' Thin ties are raised to a 0.004 radius, and spacings under 0.05 are replaced by 0.1;
            ' the clamped spacing also sets the tie count and is the value reported in the
            ' property set.
            If tieSpacing < 0.05 Then tieSpacing = 0.1 ' Minimum spacing

            ' Calculate tie positions along the wall
            Dim outerRadius As Double = diameter / 2

            ' The tie path is derived from the first top set. With C = 0.06, bar D = 0.02 and tie
            ' D = 0.01 (after scaling), CoverDistance = 0.06 - 0.01 - 0.005 = 0.045. For a 1.0
            ' diameter this gives circleRadius 0.455, so the tie's inner face at 0.45 just touches
            ' the bars' outer face at 0.44 + 0.01. Without any top set there is no reference
            ' cover, so no ties are written.
            If concreteSection.RStop Is Nothing OrElse concreteSection.RStop.Length = 0 Then Return ""
            ' Only RStop(0) is read, even when that set has Use off or no bars.
            Dim CoverDistance As Double = (concreteSection.RStop(0).C -
                 concreteSection.RStop(0).R.D / 2 -
                 concreteSection.Rv.D / 2) * UnitDiv

            Dim circleRadius As Double = outerRadius - CoverDistance

            ' Ties are centred in bays of tieSpacing: wallLength 3.0 and spacing 0.25 give 12 ties
            ' at z = 0.125, 0.375 … 2.875. At least one tie is attempted, but the elevation check
            ' below drops it when half a spacing already reaches the wall length, for example
            ' wallLength 0.05 with spacing 0.1.
            Dim numTies As Integer = Math.Max(1, CInt(Math.Floor(wallLength / tieSpacing)))

            For i As Integer = 0 To numTies - 1
                Dim tieElevation As Double = (i + 0.5) * tieSpacing
                If tieElevation >= wallLength Then Exit For

                ' Create points around circular tie path
                Dim pointsOnCircle As New List(Of Integer)
                ' Each ring is a 16-sided polygon approximating the circle; with circleRadius
                ' 0.455, its chords are about 0.18 long.
                Dim segments As Integer = 16

                For j As Integer = 0 To segments - 1
                    Dim angle As Double = 2 * Math.PI * j / segments
                    Dim x As Double = circleRadius * Math.Cos(angle)
                    Dim y As Double = circleRadius * Math.Sin(angle)

                    result.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x.ToString("F6", CultureInfo.InvariantCulture)},{y.ToString("F6", CultureInfo.InvariantCulture)},{tieElevation.ToString("F6", CultureInfo.InvariantCulture)}));")
                    pointsOnCircle.Add(entityId)
                    entityId += 1
                Next

                ' Close the circular path
                pointsOnCircle.Add(pointsOnCircle(0))

                ' Create polyline for circular tie
                Dim pointRefs As String = String.Join(",", pointsOnCircle.Select(Function(id) $"#{id}"))
                ' Repeating the first point's id as the last entry closes the polyline, giving 17
                ' references but only 16 distinct points.
                result.AppendLine($"#{entityId}= IFCPOLYLINE(({pointRefs}));")
                Dim polylineId As Integer = entityId
                entityId += 1

                ' Create sweep as volumetric shape
                result.AppendLine(($"#{entityId}= IFCSWEPTDISKSOLID(#{polylineId},{tieRadius.ToString("F6")},$,$,$);"))
                Dim sweepId As Integer = entityId
                entityId += 1

                ' Create shape representation using the sweep solid
                result.AppendLine(($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','AdvancedSweptSolid',(#{sweepId}));"))
                Dim shapeId As Integer = entityId
                entityId += 1

                ' Create shape representation using curve for axis visualization
                result.AppendLine(($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Axis','Curve3D',(#{polylineId}));"))
                Dim shapeAxisId As Integer = entityId
                entityId += 1

                ' Create product definition shape connecting to the representation
                result.AppendLine(($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeId},#{shapeAxisId}));"))
                Dim pdShapeId As Integer = entityId
                entityId += 1


                ' Create local placement - circular tie is already in correct coordinates
                Dim barAxisPlacementId As Integer = AppendOriginAxisPlacement(result, entityId)
                result.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallPlacementId},#{barAxisPlacementId});")
                Dim placementId As Integer = entityId
                entityId += 1

                ' Create tie reinforcing bar with proper representation
                Dim tieGuid As String = GenerateIFCGUID()
                ' Tie names carry only the zero-based index, and the description carries the
                ' elevation to three decimals; for example, tie 0 with spacing 0.25 reads
                ' Z=0.125m.
                Dim tieName As String = $"Tie_{i}_{tieRebar.Name}_D{tieRebar.D}"
                Dim tieDescription As String = $"{tieRebar.Name} D{tieRebar.D}mm tie #{i + 1} at Z={tieElevation.ToString("F3")}m"
                result.AppendLine(($"#{entityId}= IFCREINFORCINGBAR('{tieGuid}',#4,'{tieName}','{tieDescription}',$,#{placementId},#{pdShapeId},$,'{tieRebar.Standard}',{tieRebar.D.ToString("F6", CultureInfo.InvariantCulture)},$,$,$,$);"))
                Dim tieBarId As Integer = entityId
                entityId += 1

                ' Add tie-specific properties
                result.Append(CreateTieRebarProperties(tieBarId, tieRebar, i, tieElevation, tieSpacing, circleRadius, tieRadius, entityId))

                reinforcementIds.Add(tieBarId)
            Next

            Return result.ToString()
        End Function

        ''' <summary>
        ''' Writes eight single-value properties for one tie, groups them in a
        ''' Pset_ReinforcingBarTie property set and links that set to tieId with
        ''' IFCRELDEFINESBYPROPERTIES, consuming ten ids from entityId. NominalDiameter and
        ''' CrossSectionArea take the rebar's raw D and Ast, while TieRadius holds the ring path
        ''' radius circleRadius, not the bar radius.
        ''' </summary>
        Private Shared Function CreateTieRebarProperties(tieId As Integer, ByRef tieRebar As MOD_Concrete.Rebar,
                                                         tieIndex As Integer, tieElevation As Double,
                                                         tieSpacing As Double, circleRadius As Double,
                                                         rebarRadius As Double, ByRef entityId As Integer) As String

            Dim result As New StringBuilder()
            Dim propertyIds As New List(Of Integer)

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('NominalDiameter',$,IFCREAL({tieRebar.D}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TieElevation',$,IFCREAL({tieElevation.ToString("F3")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TieSpacing',$,IFCREAL({tieSpacing.ToString("F3")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TieRadius',$,IFCREAL({circleRadius.ToString("F3")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('CrossSectionArea',$,IFCREAL({tieRebar.Ast}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' BarSurface is always RIBBED and RebarType always Tie, whatever rebar is passed.
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BarSurface',$,IFCTEXT('RIBBED'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SteelGrade',$,IFCTEXT('{tieRebar.Standard}'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('RebarType',$,IFCTEXT('Tie'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' Group the properties into a property set and attach it to the tie
            If propertyIds.Count > 0 Then
                Dim propertyRefs As String = String.Join(",", propertyIds.Select(Function(id) $"#{id}"))
                result.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_ReinforcingBarTie','Tie reinforcement properties',({propertyRefs}));")
                Dim propertySetId As Integer = entityId
                entityId += 1

                ' The relationship's id is consumed but not kept, which leaves entityId at the
                ' next free id for the caller.
                result.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Tie Properties','Defines tie reinforcement properties',(#{tieId}),#{propertySetId});")
                entityId += 1
            End If

            Return result.ToString()
        End Function
    End Class
End Module
End Namespace
