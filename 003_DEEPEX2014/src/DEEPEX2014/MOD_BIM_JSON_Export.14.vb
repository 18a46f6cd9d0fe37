' Writes IFC STEP entity lines for soldier piles and concrete wall items: circular, hollow and
' octagonal concrete profiles, flipped channel profiles, extruded beam and pile instances,
' double-channel assemblies, and a switch for wall reinforcement. Every method takes the same
' ByRef entityId counter. Each entity is written as "#id= ..." and the counter then advances, so
' ids stay unique and increasing across both the item output builder and the profile storage
' builder. Profiles are cached in a key-to-id dictionary, so a GetOrCreate call writes a profile
' only the first time its key is seen and returns the stored id after that. The instance methods
' chain a point, an axis placement, an extruded solid, a shape representation and a product
' definition shape, then write the product entity and return its id.
Imports DEEPEX2014.MODmain
Imports MathNet.Numerics
Imports ClipperLib
Imports System.Globalization
Imports System.Text
Imports System.Text.Json
Imports Newtonsoft.Json.Linq
Imports DEEPEX2014.MOD_Windows
Imports DEEPEX2014.MOD_GMS_Interoperability
Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ''' <summary>
        ''' Writes a solid circle profile into content as three entities: an origin point, a 2D
        ''' placement with no RefDirection, and the IFCCIRCLEPROFILEDEF. The profile line is written
        ''' last, so a caller can take entityId - 1 as the profile id. The radius is half of H
        ''' scaled by convDX; H = 0.6 with convDX = 1.0 puts 0.300000 at the end of the line.
        ''' </summary>
        Private Shared Sub CreateCircularConcreteProfile(ByRef concreteSection As ConcreteSection, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)
            Dim diameter As Double = concreteSection.H * convDX
            Dim radius As Double = diameter / 2.0

            ' Ensure minimum values
            If radius < 0.001 Then radius = 0.15

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim centerPointRef As Integer = entityId : entityId += 1

            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{centerPointRef},$);")
            Dim centerAxisRef As Integer = entityId : entityId += 1

            ' Single quotes in the section name are doubled because STEP strings are delimited by
            ' single quotes. A Nothing name interpolates as an empty quoted string.
            content.AppendLine($"#{entityId}= IFCCIRCLEPROFILEDEF(.AREA.,'{concreteSection.Name?.Replace("'", "''")}',#{centerAxisRef},{radius.ToString("F6")});")
            entityId += 1
        End Sub

        ' Circular hollow profile with consistent direction handling
        Private Shared Sub CreateCircularHollowConcreteProfile(ByRef concreteSection As ConcreteSection, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)
            ' Extract dimensions following the same pattern as CreateCircularConcreteProfile
            Dim outerDiameter As Double = concreteSection.H * convDX
            Dim innerDiameter As Double = concreteSection.Dinside * convDX
            Dim outerRadius As Double = outerDiameter / 2.0
            ' The wall thickness is half the difference of the two diameters. H = 1.0 and Dinside
            ' = 0.8 with convDX = 1.0 give an outer radius of 0.5 and a thickness of 0.1.
            Dim thickness As Double = (outerDiameter - innerDiameter) / 2.0

            ' Ensure minimum values
            If outerRadius < 0.001 Then outerRadius = 0.15
            ' If Dinside equals or exceeds H, the computed thickness is zero or negative and
            ' becomes 0.05.
            If thickness < 0.001 Then thickness = 0.05

            ' 1. Create center point
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim centerPointRef As Integer = entityId : entityId += 1

            ' 2. Create 2D placement
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{centerPointRef},$);")
            Dim centerAxisRef As Integer = entityId : entityId += 1

            ' 3. Create the hollow circle profile
            content.AppendLine($"#{entityId}= IFCCIRCLEHOLLOWPROFILEDEF(.AREA.,'{concreteSection.Name?.Replace("'", "''")}',#{centerAxisRef},{outerRadius.ToString("F6")},{thickness.ToString("F6")});")
            entityId += 1
        End Sub

        ' Helper method for creating octagon profiles
        Private Shared Sub CreateOctagonConcreteProfile(ByRef concreteSection As ConcreteSection, ByRef entityId As Integer, ByRef convDX As Double, ByRef content As StringBuilder)
            ' The octagon is inscribed in a circle of diameter H * convDX. A diameter under 1 mm
            ' is replaced by 0.5.
            Dim diameter As Double = concreteSection.H * convDX
            If diameter < 0.001 Then diameter = 0.5

            Dim radius As Double = diameter / 2.0
            Dim angleStep As Double = Math.PI / 4 ' 45 degrees

            ' Create octagon points
            Dim pointIds(7) As Integer

            ' Eight vertices are placed at 45-degree steps. Because x uses sine and y uses cosine,
            ' vertex 0 sits at (0, radius) on the +Y axis and the following vertices run clockwise
            ' toward +X. With radius 0.25, vertex 1 is written as (0.176777,0.176777).
            For i As Integer = 0 To 7
                Dim angle As Double = i * angleStep
                Dim x As Double = radius * Math.Sin(angle)
                Dim y As Double = radius * Math.Cos(angle)

                content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x.ToString("F6")},{y.ToString("F6")}));")
                pointIds(i) = entityId
                entityId += 1
            Next

            ' Create closed polyline
            Dim polylineRef As String = String.Join(",", pointIds.Select(Function(id) $"#{id}"))
            ' The first point id is repeated at the end so the polyline is closed, which the
            ' arbitrary closed profile needs for its outer curve.
            content.AppendLine($"#{entityId}= IFCPOLYLINE(({polylineRef},#{pointIds(0)}));")
            Dim polylineId As Integer = entityId : entityId += 1

            ' Create arbitrary closed profile
            content.AppendLine($"#{entityId}= IFCARBITRARYCLOSEDPROFILEDEF(.AREA.,'{concreteSection.Name?.Replace("'", "''")}',#{polylineId});")
            ' The profile is the last entity written, so entityId - 1 identifies it after return.
            entityId += 1

        End Sub

        ''' <summary>
        ''' Builds one extruded steel beam for a soldier pile and returns the IFCBEAM id. The
        ''' profile lookup runs before any output line. A newly created profile therefore takes ids
        ''' ahead of this item's entities, and its text goes to WallProfileContentStorage rather
        ''' than output. The solid sits at the item origin and uses the caller's Z and X direction
        ''' ids. It is extruded along that Z direction by pileLength and wrapped in a
        ''' Body/SweptSolid representation.
        ''' </summary>
        Private Shared Function CreateSoldierPileSteelInstance(ByRef steelBeam As SteelBeam, ByRef baseName As String, ByRef itemPlacementId As Integer, ByRef contextId As Integer, ByRef pileLength As Double, ByRef entityId As Integer, ByRef convDX As Double, ByRef output As StringBuilder, ByRef itemZDirId As Integer, ByRef itemXDirId As Integer) As Integer
            ' Get or create steel profile using the specific steel beam FIRST
            Dim profileId As Integer = GetOrCreateSteelBeamProfile(steelBeam, entityId, convDX, WallSectionProfiles, WallProfileContentStorage, "SP_STEEL_")

            ' Create placement
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim centerPointId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{centerPointId},#{itemZDirId},#{itemXDirId});")
            Dim placementId As Integer = entityId : entityId += 1

            ' Create extruded solid
            output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{placementId},#{itemZDirId},{pileLength.ToString("F6")});")
            Dim solidId As Integer = entityId : entityId += 1

            ' Create shape representation
            output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{solidId}));")
            Dim shapeRepresentationId As Integer = entityId : entityId += 1

            ' Create product definition shape
            output.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepresentationId}));")
            Dim productDefinitionId As Integer = entityId : entityId += 1

            Dim guid = GenerateIFCGUID()
            Dim name As String = $"{baseName}_Steel_{steelBeam.DES}"
            Dim description As String = $"Soldier Pile Steel Beam - {steelBeam.DES}"

            ' Entity #4 fills the owner-history attribute in every product and relationship line
            ' in this file. The beam's placement is the itemPlacementId supplied by the caller.
            output.AppendLine($"#{entityId}= IFCBEAM('{guid}',#4,'{name}','{description}',$,#{itemPlacementId},#{productDefinitionId},'Tag',$);")

            ' The function name holds the beam id before entityId advances. The caller gets the
            ' IFCBEAM entity, and the counter is left at the next free id.
            CreateSoldierPileSteelInstance = entityId
            entityId += 1

        End Function

        ' CreateSoldierPileSteelInstance variant that accepts a custom profile ID
        Private Shared Function CreateSoldierPileSteelInstanceWithCustomProfile(ByRef customProfileId As Integer, ByRef steelBeam As SteelBeam, ByRef baseName As String, ByRef itemPlacementId As Integer, ByRef contextId As Integer, ByRef pileLength As Double, ByRef entityId As Integer, ByRef convDX As Double, ByRef output As StringBuilder, ByRef itemZDirId As Integer, ByRef itemXDirId As Integer) As Integer
            ' Use the provided custom profile ID instead of creating a new one
            Dim profileId As Integer = customProfileId

            ' Create placement
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            ' Follows the same entity chain as CreateSoldierPileSteelInstance, but the profile id
            ' comes from the caller. Nothing is written to the profile storage here, so that id
            ' must already refer to a written profile.
            Dim centerPointId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{centerPointId},#{itemZDirId},#{itemXDirId});")
            Dim placementId As Integer = entityId : entityId += 1

            ' Create extruded solid
            output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{placementId},#{itemZDirId},{pileLength.ToString("F6")});")
            Dim solidId As Integer = entityId : entityId += 1

            ' Create shape representation
            output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{solidId}));")
            Dim shapeRepresentationId As Integer = entityId : entityId += 1

            ' Create product definition shape
            output.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepresentationId}));")
            Dim productDefinitionId As Integer = entityId : entityId += 1

            Dim guid = GenerateIFCGUID()
            Dim name As String = $"{baseName}_Steel_{steelBeam.DES}"
            Dim description As String = $"Soldier Pile Steel Beam - {steelBeam.DES}"

            output.AppendLine($"#{entityId}= IFCBEAM('{guid}',#4,'{name}','{description}',$,#{itemPlacementId},#{productDefinitionId},'Tag',$);")

            CreateSoldierPileSteelInstanceWithCustomProfile = entityId
            entityId += 1

        End Function

        ''' <summary>
        ''' Creates the circular concrete fill of a soldier pile directly in output, with no
        ''' caching, so every call writes its own origin point, placement and circle profile. The
        ''' radius is W * convL / 2 with no minimum applied; W = 0.8 and convL = 1.0 give 0.400000.
        ''' </summary>
        Private Shared Function CreateSoldierPileConcreteInstance(ByRef wallSection As Wall, ByRef baseName As String, ByRef itemPlacementId As Integer, ByRef contextId As Integer, ByRef pileLength As Double, ByRef entityId As Integer, ByRef convL As Double, ByRef output As StringBuilder, ByRef itemZDirId As Integer, ByRef itemXDirId As Integer) As Integer
            ' Create concrete circular profile
            Dim diameter As Double = wallSection.W * convL
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim pointId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{pointId},$);")
            Dim circlePlacementId As Integer = entityId : entityId += 1

            ' The profile name is the wall section name with "_ConcreteFill" appended, with quotes
            ' doubled for STEP.
            output.AppendLine($"#{entityId}= IFCCIRCLEPROFILEDEF(.AREA.,'{wallSection.Name?.Replace("'", "''")}_ConcreteFill',#{circlePlacementId},{(diameter / 2.0).ToString("F6")});")
            Dim circleProfileId As Integer = entityId : entityId += 1

            ' Create placement
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim centerPointId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{centerPointId},#{itemZDirId},#{itemXDirId});")
            Dim placementId As Integer = entityId : entityId += 1

            ' Create extruded solid
            output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{circleProfileId},#{placementId},#{itemZDirId},{pileLength.ToString("F6")});")
            Dim solidId As Integer = entityId : entityId += 1

            ' Create shape representation
            output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{solidId}));")
            Dim shapeRepresentationId As Integer = entityId : entityId += 1

            ' Create product definition shape
            output.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepresentationId}));")
            Dim productDefinitionId As Integer = entityId : entityId += 1

            Dim guid = GenerateIFCGUID()
            Dim name = $"{baseName}_Concrete"
            Dim description = $"Soldier Pile Concrete Fill - {wallSection.Name?.Replace("'", "''")}"

            ' The fill is written as an IFCBEAM named after the base name with "_Concrete"
            ' appended, and its id is returned.
            output.AppendLine($"#{entityId}= IFCBEAM('{guid}',#4,'{name}','{description}',$,#{itemPlacementId},#{productDefinitionId},'Tag',$);")

            CreateSoldierPileConcreteInstance = entityId
            entityId += 1

        End Function

        ''' <summary>
        ''' Creates a concrete pile with its own IFCLOCALPLACEMENT relative to the wall segment
        ''' placement, positioned at localX, localY, localZ. The numbers in this method are
        ''' formatted with InvariantCulture, so the decimal separator is always a period whatever
        ''' the machine culture.
        ''' </summary>
        Private Shared Function CreateConcretePileInstance(ByRef concreteSection As ConcreteSection, ByRef itemName As String, ByRef localX As Double, ByRef localY As Double, ByRef localZ As Double, ByRef pileLength As Double, ByRef wallSegmentPlacementId As Integer, ByRef contextId As Integer, ByRef webNormalX As Double, ByRef webNormalY As Double, ByRef segmentDirX As Double, ByRef segmentDirY As Double, ByRef segmentDirZ As Double, ByRef entityId As Integer, ByRef convDX As Double, ByRef output As StringBuilder) As Integer

            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({localX.ToString(CultureInfo.InvariantCulture)},{localY.ToString(CultureInfo.InvariantCulture)},{localZ.ToString(CultureInfo.InvariantCulture)}));")
            Dim pilePosId As Integer = entityId : entityId += 1

            ' Create directions for pile (vertical, perpendicular to wall)
            output.AppendLine($"#{entityId}= IFCDIRECTION(({webNormalX.ToString(CultureInfo.InvariantCulture)},{webNormalY.ToString(CultureInfo.InvariantCulture)},0.0));")
            Dim pileLocalXId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));")
            Dim pileLocalZId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{pilePosId},#{pileLocalZId},#{pileLocalXId});")
            Dim pilePlacementAxisId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{pilePlacementAxisId});")
            Dim pilePlacementId As Integer = entityId : entityId += 1

            ' Get or create concrete profile using specific concreteSection (no pre-creation)
            Dim concreteProfileId As Integer = GetOrCreateConcreteProfileWallSection(concreteSection, entityId, convDX, WallProfileContentStorage, "WALL_CONC_")

            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim centerPointId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{centerPointId},#{pileLocalZId},#{pileLocalXId});")
            Dim placementAxis2Id As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{concreteProfileId},#{placementAxis2Id},#{pileLocalZId},{pileLength.ToString(CultureInfo.InvariantCulture)});")
            Dim solidId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{solidId}));")
            Dim shapeRepId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepId}));")
            Dim productDefId As Integer = entityId : entityId += 1

            Dim guid = GenerateIFCGUID()
            Dim name As String = $"{itemName}_Concrete"
            Dim description As String = $"Concrete Fill - {concreteSection.Name?.Replace("'", "''")}"

            ' The pile uses the .DRIVEN. predefined type and leaves the construction type unset
            ' ($).
            output.AppendLine($"#{entityId}= IFCPILE('{guid}',#4,'{name}','{description}',$,#{pilePlacementId},#{productDefId},$,.DRIVEN.,$);")

            CreateConcretePileInstance = entityId
            entityId += 1
            ' This Return gives back the same IFCPILE id already assigned to the function name.
            Return CreateConcretePileInstance

        End Function

        ''' <summary>
        ''' Builds a back-to-back double channel as two separate IFCBEAM channels grouped under one
        ''' IFCELEMENTASSEMBLY, and returns the assembly id. The first channel uses the normal
        ''' channel profile and the second uses the flipped one. Each profile is cached under its
        ''' own prefix, so both are written only once per beam key.
        ''' </summary>
        Private Shared Function CreateSoldierPileDoubleChannelInstance_ProfileRotation(ByRef steelBeam As SteelBeam, ByRef baseName As String, ByRef itemPlacementId As Integer, ByRef contextId As Integer, ByRef pileLength As Double, ByRef entityId As Integer, ByRef convDX As Double, ByRef output As StringBuilder, ByRef itemZDirId As Integer, ByRef itemXDirId As Integer, ByRef clearance As Double) As Integer

            ' Two profiles: one normal, one flipped up-side-down
            Dim profileId1 As Integer = GetOrCreateSteelBeamProfile(steelBeam, entityId, convDX, WallSectionProfiles, WallProfileContentStorage, "SP_CHANNEL_NORMAL_")
            ' The flipped variant goes through its own getter, which keeps it in a separate cache
            ' entry from the normal profile.
            Dim profileId2 As Integer = GetOrCreateFlippedChannelProfile(steelBeam, entityId, convDX, WallSectionProfiles, WallProfileContentStorage, "SP_CHANNEL_FLIPPED_")  ' a new variant

            Dim webHeight As Double = steelBeam.D * convDX
            ' The channel centres are spaced by the web depth plus the clearance and split evenly
            ' about the item origin. D * convDX = 0.3 and clearance = 0.02 give an offset of 0.32,
            ' placing the channels at x = -0.16 and x = 0.16.
            Dim horizontalOffset As Double = webHeight + clearance

            ' Back channel - create individual channel without assembly
            Dim backChannelId As Integer = CreateSingleChannelInstance(profileId1, $"{baseName}_CH1", itemPlacementId, contextId, pileLength, -horizontalOffset / 2.0, entityId, convDX, output, itemZDirId, itemXDirId)

            ' The front beam flipped upside down
            Dim frontChannelId As Integer = CreateSingleChannelInstance(profileId2, $"{baseName}_CH2", itemPlacementId, contextId, pileLength, horizontalOffset / 2.0, entityId, convDX, output, itemZDirId, itemXDirId)

            'Now Create the assembly
            Dim assemblyGuid = GenerateIFCGUID()
            ' The assembly shares the item placement and has no representation of its own. It is
            ' written after both channels so that their ids already exist for the relationship
            ' line.
            output.AppendLine($"#{entityId}= IFCELEMENTASSEMBLY('{assemblyGuid}',#4,'{baseName}_DOUBLE_CHANNEL','Double Channel Back-to-Back Assembly',$,#{itemPlacementId},$,$,.NOTDEFINED.,.NOTDEFINED.);")
            Dim itemElementAssemblyId As Integer = entityId : entityId += 1

            ' IFCRELAGGREGATES makes the assembly the whole and the two channel beams its parts.
            ' Its own id is used once and not kept.
            output.AppendLine($"#{entityId}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,'Channel Assembly','Groups back-to-back channels',#{itemElementAssemblyId},(#{backChannelId},#{frontChannelId}));")
            entityId += 1

            CreateSoldierPileDoubleChannelInstance_ProfileRotation = itemElementAssemblyId

        End Function

        ' Gets or creates the flipped channel profile used by the double channel soldier pile
        Private Shared Function GetOrCreateFlippedChannelProfile(ByRef beam As SteelBeam, ByRef entityId As Integer, convDX As Double, ByRef MyProfiles As Dictionary(Of String, Integer), ByRef MyProfileContentStorage As StringBuilder, Optional ByVal ExtraIdentifier As String = "") As Integer
            ' "_FLIPPED" is appended to the identifier before the key is built, which separates
            ' flipped profiles from normal profiles of the same beam.
            Dim profileKey As String = GetSteelBeamProfileKey(beam, ExtraIdentifier & "_FLIPPED")
            If MyProfiles.ContainsKey(profileKey) Then
                Return MyProfiles(profileKey)
            Else
                ' CreateFlippedCShapeProfile writes the IFCUSHAPEPROFILEDEF as its last entity.
                ' entityId - 1 after the call is therefore the profile id that is cached and
                ' returned.
                CreateFlippedCShapeProfile(beam, entityId, convDX, MyProfileContentStorage)
                Dim secondEntityId As Integer = entityId - 1
                MyProfiles(profileKey) = secondEntityId
                Return secondEntityId
            End If
        End Function

        ''' <summary>
        ''' Writes a U-shaped profile scaled by convDX, using depth, flange width, web thickness,
        ''' flange thickness and fillet radius. Its 2D placement has RefDirection (-1,0), which
        ''' turns the profile's local axes 180 degrees in its plane. The flanges therefore open to
        ''' the opposite side from a profile placed with the default direction.
        ''' </summary>
        Private Shared Sub CreateFlippedCShapeProfile(ByRef beam As SteelBeam, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)
            Dim h As Double = beam.D * convDX
            Dim b As Double = beam.bf * convDX
            Dim tw As Double = beam.tw * convDX
            Dim tf As Double = beam.tf * convDX
            ' The fillet radius is k minus tf; k = 0.03, tf = 0.015 and convDX = 1.0 give 0.015. A
            ' k not greater than tf results in the 0.01 fallback below.
            Dim r As Double = (beam.k - beam.tf) * convDX

            ' Ensure minimum values for visibility
            If h < 0.001 Then h = 0.2
            ' Each dimension below its threshold gets a fixed fallback, so the written profile
            ' always has nonzero sizes.
            If b < 0.001 Then b = 0.075
            If tw < 0.00001 Then tw = 0.01
            If tf < 0.00001 Then tf = 0.015
            If r < 0.00001 Then r = 0.01

            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim centerPointRef As Integer = entityId : entityId += 1

            ' FLIPPED: direction (-1.0,0.0) flips the C-channel
            content.AppendLine($"#{entityId}= IFCDIRECTION((-1.0,0.0));")
            Dim directionRef As Integer = entityId : entityId += 1

            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{centerPointRef},#{directionRef});")
            Dim profileAxisHandle As Integer = entityId : entityId += 1

            ' The profile name is the beam designation with "_FLIPPED" appended, which tells the
            ' two channel profiles apart in the file.
            content.AppendLine($"#{entityId}= IFCUSHAPEPROFILEDEF(.AREA.,'{beam.DES}_FLIPPED',#{profileAxisHandle},{h.ToString("F6")},{b.ToString("F6")},{tw.ToString("F6")},{tf.ToString("F6")},{r.ToString("F6")});")
            entityId += 1

        End Sub

        ''' <summary>
        ''' Places one channel at xOffset along the X axis of baseItemPlacementId's coordinate
        ''' system, by nesting a new IFCLOCALPLACEMENT inside it. It then builds the extruded-solid
        ''' chain with the given profile and returns the IFCBEAM id. Because the offset lives in the
        ''' placement, the solid itself stays at that placement's origin.
        ''' </summary>
        Private Shared Function CreateSingleChannelInstance(ByRef profileId As Integer, ByRef channelName As String, ByRef baseItemPlacementId As Integer, ByRef contextId As Integer, ByRef pileLength As Double, ByRef xOffset As Double, ByRef entityId As Integer, ByRef convDX As Double, ByRef output As StringBuilder, ByRef itemZDirId As Integer, ByRef itemXDirId As Integer) As Integer

            ' Add offset placement for individual channel
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({xOffset.ToString("F6")},0.0,0.0));")
            Dim offsetPointId As Integer = entityId : entityId += 1

            ' Create individual item placement with offset
            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{offsetPointId},#{itemZDirId},#{itemXDirId});")
            Dim offsetPlacementId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{baseItemPlacementId},#{offsetPlacementId});")
            Dim channelPlacementId As Integer = entityId : entityId += 1

            ' Create local placement for the channel
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim centerPointId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{centerPointId},#{itemZDirId},#{itemXDirId});")
            Dim placementId As Integer = entityId : entityId += 1

            ' Create extruded solid with specified profile
            output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{placementId},#{itemZDirId},{pileLength.ToString("F6")});")
            Dim solidId As Integer = entityId : entityId += 1

            ' Create shape representation for the channel
            output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{solidId}));")
            Dim shapeRepresentationId As Integer = entityId : entityId += 1

            ' Create product definition shape for the channel
            output.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepresentationId}));")
            Dim productDefinitionId As Integer = entityId : entityId += 1

            Dim guid = GenerateIFCGUID()
            ' The beam takes the caller's channel name and the fixed description 'Channel Beam'.
            output.AppendLine($"#{entityId}= IFCBEAM('{guid}',#4,'{channelName}','Channel Beam',$,#{channelPlacementId},#{productDefinitionId},'Tag',$);")

            CreateSingleChannelInstance = entityId
            entityId += 1

        End Function

        ''' <summary>
        ''' Returns a one-element list holding a back-to-back channel assembly id when the beam Type
        ''' is 3 and UseDoubleChannel is set. Otherwise it returns an empty list and writes nothing,
        ''' leaving entityId unchanged.
        ''' </summary>
        Private Shared Function CreateDoubleChannelSoldierPile_Enhanced(ByRef wallSection As Wall, ByRef itemName As String, ByRef itemPlacementId As Integer, ByRef contextId As Integer, ByRef pileLength As Double, ByRef entityId As Integer, ByRef convDX As Double, ByRef output As StringBuilder, ByRef itemZDirId As Integer, ByRef itemXDirId As Integer) As List(Of Integer)
            Dim steelBeamIds As New List(Of Integer)
            ' Back-to-back configuration when the beam is a channel and UseDoubleChannel = True
            If wallSection.Beam.Type = 3 AndAlso wallSection.UseDoubleChannel Then
                ' Get clearance between channels
                Dim clearance As Double = wallSection.ChannelOffset * convDX

                ' Create the back-to-back channel assembly
                Dim ActualBeamId As Integer = CreateSoldierPileDoubleChannelInstance_ProfileRotation(wallSection.Beam, itemName, itemPlacementId, contextId, pileLength, entityId, convDX, output, itemZDirId, itemXDirId, clearance)
                steelBeamIds.Add(ActualBeamId)

                ' The material association is recorded on the assembly id with the wall section's
                ' steel material index, and -1 is passed for the two other index arguments.
                StoreWallSectionMaterialAssociation(ActualBeamId, wallSection.SteelMatIndex, -1, -1, $"{itemName}_DoubleChannel", WallSectionMaterialType.Steel)

            End If

            CreateDoubleChannelSoldierPile_Enhanced = steelBeamIds

        End Function

        ' MAPPED ITEM APPROACH - Creates double channel using representation mapping
        Private Shared Function CreateDoubleChannelWithMappedItem(ByRef steelBeam As SteelBeam, ByRef baseName As String, ByRef itemPlacementId As Integer, ByRef contextId As Integer, ByRef pileLength As Double, ByRef entityId As Integer, ByRef convDX As Double, ByRef output As StringBuilder, ByRef itemZDirId As Integer, ByRef itemXDirId As Integer, ByRef clearance As Double) As Integer

            ' Get or create steel profile - only ONE profile needed for mapped approach
            Dim profileId As Integer = GetOrCreateSteelBeamProfile(steelBeam, entityId, convDX, WallSectionProfiles, WallProfileContentStorage, "SP_CHANNEL_")

            ' Create the base representation (no placement - this is the mapped representation)
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            ' Here one profile and one base solid are written once, stored in a representation
            ' map, and instanced twice through transformation operators. Both channels belong to a
            ' single IFCBEAM, whose id is returned.
            Dim centerPointId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{centerPointId},#{itemZDirId},#{itemXDirId});")
            Dim representationPlacementId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{representationPlacementId},#{itemZDirId},{pileLength.ToString("F6")});")
            Dim baseSolidId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{baseSolidId}));")
            Dim baseRepresentationId As Integer = entityId : entityId += 1

            ' Create representation map - this maps the base representation to an origin
            output.AppendLine($"#{entityId}= IFCREPRESENTATIONMAP(#{representationPlacementId},#{baseRepresentationId});")
            ' The map origin reuses representationPlacementId, the same axis placement that
            ' positions the base solid.
            Dim representationMapId As Integer = entityId : entityId += 1

            ' MAPPED TRANSFORMATION without rotation
            ' First mapped channel at negative offset
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({(-(steelBeam.D * convDX + clearance) / 2.0).ToString("F6")},0.0,0.0));")
            Dim backPosId As Integer = entityId : entityId += 1

            ' The three axes are left unset ($) and the scale is 1.0, so the back copy is only
            ' translated.
            output.AppendLine($"#{entityId}= IFCCARTESIANTRANSFORMATIONOPERATOR3D(#{backPosId},$,$,$,1.0);")
            Dim backTransformId As Integer = entityId : entityId += 1

            ' Second mapped channel at positive offset with rotation and vertical flip
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({((steelBeam.D * convDX + clearance) / 2.0).ToString("F6")},0.0,0.0));")
            Dim frontPosId As Integer = entityId : entityId += 1

            ' Direction to flip the channel vertically (C-channel pointing down instead of up)
            output.AppendLine($"#{entityId}= IFCDIRECTION((-1.0,0.0,0.0));")  ' X-axis pointing left
            Dim flipXId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCDIRECTION((0.0,1.0,0.0));")  ' Y-axis up for flipping
            Dim flipYId As Integer = entityId : entityId += 1

            ' Create transformation with flipped orientation
            output.AppendLine($"#{entityId}= IFCCARTESIANTRANSFORMATIONOPERATOR3D(#{frontPosId},#{flipXId},#{flipYId},$,1.0);")
            Dim frontTransformId As Integer = entityId : entityId += 1

            ' Create mapped items - both reference the same representation map but use different targets
            output.AppendLine($"#{entityId}= IFCMAPPEDITEM(#{representationMapId},#{backTransformId});")
            Dim backItemId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCMAPPEDITEM(#{representationMapId},#{frontTransformId});")
            Dim frontItemId As Integer = entityId : entityId += 1

            ' Create product definition shape with two mapped items
            output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','MappedRepresentation',(#{backItemId},#{frontItemId}));")
            Dim doubleChannelShapeId As Integer = entityId : entityId += 1

            output.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{doubleChannelShapeId}));")
            Dim productDefinitionId As Integer = entityId : entityId += 1

            Dim guid = GenerateIFCGUID()
            output.AppendLine($"#{entityId}= IFCBEAM('{guid}',#4,'{baseName}_DOUBLE_CHANNEL','Double Channel Assembly using Mapped Items',$,#{itemPlacementId},#{productDefinitionId},'Tag',$);")

            CreateDoubleChannelWithMappedItem = entityId
            entityId += 1

        End Function

        ' Gets or creates the wall section concrete profile directly from concreteSection
        Private Shared Function GetOrCreateConcreteProfileWallSection(ByRef concreteSection As ConcreteSection, ByRef entityId As Integer, convDX As Double, ByRef MyProfileContentStorage As StringBuilder, Optional ByVal ExtraIdentifier As String = "CONC_WALL_") As Integer
            ' Use the specific concreteSection directly - no looping
            Dim profileKey As String = GetConcreteProfileKey(concreteSection, ExtraIdentifier)

            ' The cache checked and filled here is always the shared WallSectionProfiles
            ' dictionary, while the profile text goes to the builder passed in.
            If WallSectionProfiles.ContainsKey(profileKey) Then
                Return WallSectionProfiles(profileKey)
            Else
                ' Create profile based on the specific concreteSection type
                Dim profileStartEntity As Integer = entityId
                ' Types 0, 1, 2, 4 and 7 have their own creators, and any other type falls back to
                ' a solid circle. Types 1 and 2 share the T-beam creator, and its last argument
                ' selects the reversed form.
                Select Case concreteSection.Type
                    Case 0 ' Rectangle
                        CreateRectangleConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage)
                    Case 1 ' T-Beam
                        CreateTBeamConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage, False)
                    Case 2 ' T-Beam Reverse
                        CreateTBeamConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage, True)
                    Case 4 ' Circular
                        CreateCircularConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage)
                    Case 7 ' Circular hollow
                        CreateCircularHollowConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage)
                    Case Else
                        CreateCircularConcreteProfile(concreteSection, entityId, convDX, MyProfileContentStorage)
                End Select

                ' Calculate the entityId of the created profile (last created entity)
                Dim secondEntityId As Integer = entityId - 1
                ' The cached id is entityId - 1. This assumes the chosen creator writes the
                ' profile definition as its last entity, as the circular creators in this file do.
                WallSectionProfiles(profileKey) = secondEntityId
                GetOrCreateConcreteProfileWallSection = secondEntityId
            End If

        End Function

        ' Creates the wall section reinforcement at the requested detail level
        Private Shared Function CreateWallSectionReinforcement(ByRef concreteSection As ConcreteSection, ByRef wallItemId As Integer, ByRef wallItemPlacementId As Integer, ByRef contextId As Integer, ByRef wallLength As Double, ByRef sectionDimension As Double, ByRef reinforcementIds As List(Of Integer), ByRef entityId As Integer, ByRef MyI As ProjectInformation, ByRef ReinforcementDetail As ReinforcementDetailLevel) As String

            ' Only the text returned by the called methods is collected here. The entities they
            ' write and what they add to reinforcementIds are decided inside those methods.
            Dim reinforcementProperties As New StringBuilder

            ' Descriptive detail ignores the section type and produces property text tied to
            ' wallItemId. FullyDetailed builds geometry by section type. Any other detail level
            ' leaves the builder empty.
            Select Case ReinforcementDetail
                Case ReinforcementDetailLevel.Descriptive
                    ' Generate enhanced properties instead of geometry
                    reinforcementProperties.Append(CreateDescriptiveReinforcementProperties(concreteSection, wallItemId, entityId))

                Case ReinforcementDetailLevel.FullyDetailed
                    ' Detailed geometric implementation
                    Select Case concreteSection.Type
                        ' Only types 4, 0, 1 and 2 have detailed reinforcement, and other types
                        ' add nothing. sectionDimension is passed only to the circular case.
                        Case 4 ' Circular
                            reinforcementProperties.Append(CreateCircularWallReinforcement(concreteSection, wallItemPlacementId, contextId, wallLength, sectionDimension, reinforcementIds, entityId, MyI))

                        Case 0 ' Rectangular
                            reinforcementProperties.Append(CreateRectangularWallReinforcement(concreteSection, wallItemPlacementId, contextId, wallLength, reinforcementIds, entityId, MyI))

                        Case 1 ' T-Section
                            reinforcementProperties.Append(CreateTSectionWallReinforcement(concreteSection, wallItemPlacementId, contextId, wallLength, reinforcementIds, entityId, MyI))

                        Case 2 ' Reverse T-Section
                            reinforcementProperties.Append(CreateTSectionWallReinforcement_Reverse(concreteSection, wallItemPlacementId, contextId, wallLength, reinforcementIds, entityId, MyI))

                    End Select

            End Select

            ' When no branch matched, the result is an empty string.
            CreateWallSectionReinforcement = reinforcementProperties.ToString

        End Function


    End Class

End Module
End Namespace
