Imports System.Text
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports OpenTK
Imports System.Math
Imports DeepEx

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export


    Partial Public Class ExportDeepEX3DtoJSONBIM


        ''' <summary>
        ''' Writes one IFCSTRUCTURALMEMBER per bar in rs, each swept along the strut's local Z axis
        ''' and placed relative to strutPlacementId. Each bar uses 19 entity ids: 11 here and 8 in
        ''' the property set. The ids are written in order, and entityId is left at the next free id
        ''' for the caller. sectionHeight, sectionWidth, clearance, strutLength and the offsets are
        ''' used as given, so they must be in the same unit as the radius, which is metres. If rs.N
        ''' is zero or less, nothing is written and reinforcementIds is unchanged.
        ''' </summary>
        Private Shared Function CreateReinforcementSet_StructuralMember(
    ByRef rs As ReinforcementSet,
    ByRef location As String,
    ByRef setIndex As Integer,
    ByRef strutPlacementId As Integer,
    ByRef contextId As Integer,
    ByRef strutLength As Double,
    ByRef sectionHeight As Double,
    ByRef sectionWidth As Double,
    ByRef clearance As Double,
    ByRef reinforcementIds As List(Of Integer),
    ByRef entityId As Integer,
    ByRef MyI As ProjectInformation, Optional OffsetStart As Double = 0, Optional OffsetEnd As Double = 0, Optional AngleCutStart As Double = 0, Optional AngleCutEnd As Double = 0) As String

            Dim result = New StringBuilder()
            Dim convDX = MyI.ConvDX
            ' UnitSystem 1 scales by the feet-to-metre factor 0.3048, so that rebarRadius comes
            ' out in metres.
            If MyI.UnitSystem = 1 Then convDX *= 0.3048
            Dim rebarRadius As Double = rs.R.D * convDX / 2.0 ' m
            ' This does not clamp to 0.003. A radius below 3 mm is replaced by 6 mm. For example,
            ' a computed radius of 0.002 is written as 0.006, a 12 mm bar.
            If rebarRadius < 0.003 Then rebarRadius = 0.006 ' m

            ' Calculate rebar center position based on location (similar to structural member)
            Dim rebarCenterY As Double = 0 ' Y-Z plane centered
            Dim rebarCenterZ As Double = 0 ' Y-Z plane centered

            ' Matching is case-insensitive. An unrecognised location leaves the bar at the section
            ' centre (0,0). The tag and description still use location as passed.
            Select Case location.ToUpper()
                Case "TOP"
                    rebarCenterY = 0 ' Width center
                    rebarCenterZ = sectionHeight / 2 - clearance
                Case "BOTTOM"
                    rebarCenterY = 0 ' Width center
                    rebarCenterZ = -sectionHeight / 2 + clearance
                Case "LEFT"
                    rebarCenterY = -sectionWidth / 2 + clearance
                    rebarCenterZ = 0 ' Height center
                Case "RIGHT"
                    rebarCenterY = sectionWidth / 2 - clearance
                    rebarCenterZ = 0 ' Height center
            End Select

            ' For multiple rebars, distribute them horizontally
            For i As Integer = 0 To rs.N - 1
                Dim xOffset As Double = 0 ' Offset from center for multiple bars
                Dim yOffset As Double = 0

                ' This guard keeps the N - 1 divisor away from zero. A single bar stays at the
                ' face centre worked out above.
                If rs.N > 1 Then
                    ' Calculate horizontal spacing across the beam width
                    Select Case location.ToUpper()
                        Case "TOP", "BOTTOM"
                            ' Distribute along the beam width
                            Dim availableWidth As Double = sectionWidth - 2 * clearance
                            Dim spacing As Double = availableWidth / (rs.N - 1)
                            ' The bars span the face between the two covers, ends included.
                            ' Example: width 0.40, clearance 0.05 and N = 3 give availableWidth
                            ' 0.30 and spacing 0.15, so the offsets are -0.15, 0 and +0.15. Note
                            ' that xOffset is added to Y and yOffset to Z.
                            xOffset = (-availableWidth / 2) + (i * spacing)
                        Case "LEFT", "RIGHT"
                            ' For vertical distribution, distribute along the beam height  
                            Dim availableHeight As Double = sectionHeight - 2 * clearance
                            Dim spacing As Double = availableHeight / (rs.N - 1)
                            yOffset = (-availableHeight / 2) + (i * spacing)
                    End Select
                End If

                ' Final rebar center position
                Dim finalCenterY As Double = rebarCenterY + xOffset
                Dim finalCenterZ As Double = rebarCenterZ + yOffset

                ' Create straight line path from start offset to end offset along strut centerline
                ' With extensions applied to get beyond the structural member edges

                ' Base offsets along the strut centerline (local coordinates)
                Dim localY_Start As Double = OffsetStart
                Dim localY_End As Double = strutLength - OffsetEnd


                ' Calculate angle compensation offsets
                ' Adjust rebar path for strut angle cuts to ensure parallel cover
                Dim angleCutOffsetStart As Double = 0.0
                Dim angleCutOffsetEnd As Double = 0.0

                ' Apply compensation for angle cuts below 60 degrees
                ' Project the rebar radial position onto the angled cut
                If Abs(AngleCutStart) < PI / 3 Then
                    ' The angles are in radians, and PI / 3 is 60 degrees. Only xOffset is used,
                    ' so LEFT and RIGHT bars, and the middle bar, get no shift. Example: xOffset
                    ' 0.15 with a cut of 0.5236 (30 degrees) gives 0.15 × 0.577, which is about
                    ' 0.087 along the strut. Cuts of 60 degrees or more get no shift at all.
                    angleCutOffsetStart = xOffset * Math.Tan(AngleCutStart)
                    ' Shifts under 1 mm are dropped so that they do not show up as noise in the F3
                    ' output.
                    If Abs(angleCutOffsetStart) < 0.001 Then angleCutOffsetStart = 0
                End If

                If Abs(AngleCutEnd) < PI / 3 Then
                    angleCutOffsetEnd = xOffset * Math.Tan(AngleCutEnd)
                    If Abs(angleCutOffsetEnd) < 0.001 Then angleCutOffsetEnd = 0
                End If

                ' Apply total offsets to rebar path (base offset + angle compensation)
                localY_Start += angleCutOffsetStart
                localY_End += angleCutOffsetEnd

                ' Calculate actual rebar length after adjustments
                Dim actualRebarLength As Double = localY_End - localY_Start

                ' Ensure minimum length
                If Not (actualRebarLength >= 0.1) OrElse localY_End <= localY_Start Then
                    actualRebarLength = 0.5 ' Minimum length
                    localY_End = localY_Start + actualRebarLength
                End If

                ' For reinforcement sets with multiple bars, use separate points and polyline approach
                ' to avoid IFCSWEPTDISKSOLID restrictions (coincident points, same placement issues)

                ' Define ifcStartPoint1 as BOTTOM point at start offset
                Dim ifcStartPoint1X As String = finalCenterY.ToString("F3") ' Y-coordinate 
                Dim ifcStartPoint1Y As String = finalCenterZ.ToString("F3") ' Z-coordinate
                Dim ifcStartPoint1Z As String = localY_Start.ToString("F3") ' Actual start offset along strut centerline

                ' Define ifcStartPoint2 as TOP point at end offset
                Dim ifcStartPoint2X As String = finalCenterY.ToString("F3") ' Same Y-coordinate
                Dim ifcStartPoint2Y As String = finalCenterZ.ToString("F3") ' Same Z-coordinate
                Dim ifcStartPoint2Z As String = localY_End.ToString("F3") ' Actual end offset along strut centerline

                ' Create IFC cartesian point for ifcStartPoint1
                result.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({ifcStartPoint1X},{ifcStartPoint1Y},{ifcStartPoint1Z}));")
                ' Ids are taken in write order, and every later line refers back to them. Do not
                ' reorder these appends without moving the id captures with them.
                Dim startPoint1Id As Integer = entityId : entityId += 1

                ' Create IFC cartesian point for ifcStartPoint2  
                result.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({ifcStartPoint2X},{ifcStartPoint2Y},{ifcStartPoint2Z}));")
                Dim startPoint2Id As Integer = entityId : entityId += 1

                ' Create IFC polyline using the two distinct points (avoids swept disk restrictions)
                result.AppendLine($"#{entityId}= IFCPOLYLINE((#{startPoint1Id},#{startPoint2Id}));")
                Dim polylineId As Integer = entityId : entityId += 1

                ' Create IFC swept disk solid from polyline
                result.AppendLine($"#{entityId}= IFCSWEPTDISKSOLID(#{polylineId},{rebarRadius.ToString("F3")},$,$,$);")
                Dim rebarSolidId As Integer = entityId : entityId += 1

                ' Create shape representations
                result.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','AdvancedSweptSolid',(#{rebarSolidId}));")
                Dim rebarBodyShapeId As Integer = entityId : entityId += 1

                ' Create axis representation for proper placement calculation
                result.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Axis','Curve3D',(#{polylineId}));")
                Dim rebarAxisShapeId As Integer = entityId : entityId += 1

                ' Create product definition shape
                result.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{rebarBodyShapeId},#{rebarAxisShapeId}));")
                Dim rebarProductDefShapeId As Integer = entityId : entityId += 1

                ' Create placement
                Dim rebarAxisPlacementId As Integer = AppendOriginAxisPlacement(result, entityId)
                result.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{strutPlacementId},#{rebarAxisPlacementId});")
                Dim rebarPlacementId As Integer = entityId : entityId += 1

                ' Create structural member representation for rebar
                Dim rebarGlobalId As String = GenerateIFCGUID()
                ' Adding setIndex and i keeps the tags distinct between sets and between bars on
                ' the same face.
                Dim rebarTag As String = $"{location}_Rebar_{setIndex}_{i}_{rs.R.Name}_D{rs.R.D}"
                Dim rebarDescription As String = $"{rs.R.Name} D{rs.R.D}mm {location} reinforcement bar #{i + 1} of {rs.N}"

                ' Create IfcStructuralMember for rebar
                result.AppendLine($"#{entityId}= IFCSTRUCTURALMEMBER('{rebarGlobalId}',#4,'{rebarTag}','{rebarDescription}',$,#{rebarPlacementId},#{rebarProductDefShapeId},$,.BEAM.);")
                Dim rebarMemberId As Integer = entityId : entityId += 1

                ' Create rebar property set for structural member
                result.Append(CreateRebarPropertiesForStructuralMember(rebarMemberId, rs, location, i, actualRebarLength, rebarRadius, entityId))

                ' Store rebar element for later association at the reinforcement set level
                reinforcementIds.Add(rebarMemberId)
            Next

            Return result.ToString()
        End Function

        ' Create property set for structural member representing rebar
        Private Shared Function CreateRebarPropertiesForStructuralMember(
    barId As Integer,
    ByRef rs As ReinforcementSet,
    location As String,
    barIndex As Integer,
    barLength As Double,
    rebarRadius As Double,
    ByRef entityId As Integer) As String

            ' Writes six property values, one IFCPROPERTYSET and one IFCRELDEFINESBYPROPERTIES for
            ' barId. That is always 8 entity ids, advanced through entityId.
            Dim result As New StringBuilder()
            Dim barPropertyReferences As New List(Of Integer)

            ' Create properties for rebar element type
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ElementType',$,IFCTEXT('Reinforcing Bar'),$);")
            barPropertyReferences.Add(entityId) : entityId += 1

            ' rs.R.D and rs.R.Ast are written unformatted, in their stored units. BarLength, by
            ' contrast, is in metres after any minimum-length fallback.
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('NominalDiameter',$,IFCREAL({rs.R.D}),$);")
            barPropertyReferences.Add(entityId) : entityId += 1

            ' Add bar length for structural member representation
            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BarLength',$,IFCREAL({barLength.ToString("F3")}),$);")
            barPropertyReferences.Add(entityId) : entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('CrossSectionArea',$,IFCREAL({rs.R.Ast}),$);")
            barPropertyReferences.Add(entityId) : entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('RebarLocation',$,IFCTEXT('{location}'),$);")
            barPropertyReferences.Add(entityId) : entityId += 1

            result.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SteelGrade',$,IFCTEXT('{rs.R.Standard}'),$);")
            barPropertyReferences.Add(entityId) : entityId += 1
            ' add property set
            If barPropertyReferences.Count > 0 Then
                Dim barPropsList = String.Join(",", barPropertyReferences.Select(Function(id) $"#{id}"))
                result.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_StructuralMemberRebar','Rebar properties for structural member',({barPropsList}));")
                Dim rebarPropSetId As Integer = entityId : entityId += 1
                result.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Rebar Properties','Defines rebar properties',(#{barId}),#{rebarPropSetId});")
                entityId += 1
            End If

            Return result.ToString()
        End Function

        ''' <summary>
        ''' Writes one material relationship and one property relationship per distinct concrete
        ''' index. Each covers every strut stored with that index. It consumes two ids per written
        ''' material, and none when nothing is stored.
        ''' </summary>
        Public Shared Function CreateConcreteStrutMaterialAssociations(ByRef P3 As Project3D_Deep, ByRef entityId As Integer) As String
            Dim result As New StringBuilder()

            ' Skip if no concrete strut material associations to create
            If ConcreteStrutMaterialAssociations.Count = 0 Then Return ""

            ' Group associations by concrete material and rebar material for efficient processing
            Dim uniqueConcreteMaterials As New HashSet(Of Integer)
            Dim uniqueRebarMaterials As New HashSet(Of Integer)

            For Each assoc In ConcreteStrutMaterialAssociations
                uniqueConcreteMaterials.Add(assoc.ConcreteMatIndex)
                uniqueRebarMaterials.Add(assoc.RebarMatIndex)
            Next

            ' Process each unique concrete material
            For Each concreteMatIndex In uniqueConcreteMaterials
                ' Collect all struts using this concrete material
                Dim strutsWithThisConcrete As New List(Of ConcreteStrutMaterialInfo)
                For Each assoc In ConcreteStrutMaterialAssociations
                    If assoc.ConcreteMatIndex = concreteMatIndex Then
                        strutsWithThisConcrete.Add(assoc)
                    End If
                Next

                ' Find concrete material association info
                Dim concreteMaterialInfo = MaterialAssociations.FirstOrDefault(Function(m) m.MaterialIndex = concreteMatIndex)

                If concreteMaterialInfo?.MaterialId > 0 AndAlso strutsWithThisConcrete.Count > 0 Then
                    ' Create concrete material association for struts
                    Dim strutIds = String.Join(",", strutsWithThisConcrete.Select(Function(s) $"#{s.StrutId}"))
                    Dim concreteName As String = If(P3.Concrete IsNot Nothing AndAlso concreteMatIndex < P3.Concrete.Length,
                                                 P3.Concrete(concreteMatIndex).Name, "Concrete")

                    ' Create material association (concrete to struts)
                    result.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Concrete Strut Material','Concrete material for struts',({strutIds}),#{concreteMaterialInfo.MaterialId});")
                    entityId += 1

                    ' Create property association (concrete to struts)
                    result.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Concrete Properties','Concrete material properties',({strutIds}),#{concreteMaterialInfo.PropertySetId});")
                    entityId += 1

                End If
            Next

            ' Process each unique rebar material
            For Each rebarMatIndex In uniqueRebarMaterials
                ' Find rebar material (already created by reinforcement set processing)
                Dim rebarMaterialInfo = MaterialAssociations.FirstOrDefault(Function(m) m.MaterialIndex = rebarMatIndex)

                If rebarMaterialInfo?.MaterialId > 0 Then
                    ' Note: Rebar material associations are handled by the reinforcement set module
                    ' We don't need to create additional associations here as they would conflict
                End If
            Next

            Return result.ToString()
        End Function

        ''' <summary>
        ''' The list is shared across exports. Without clearing, struts from a previous export would
        ''' be listed again with stale ids.
        ''' </summary>
        Public Shared Sub ClearConcreteStrutMaterialAssociations()
            ConcreteStrutMaterialAssociations.Clear()
        End Sub

        ''' <summary>
        ''' Collected per strut so that each material can be related to all its struts in a single
        ''' relationship later.
        ''' </summary>
        Private Shared Sub StoreConcreteMaterialAssociation(strutId As Integer, concreteMatIndex As Integer, rebarMatIndex As Integer, strutName As String)
            ConcreteStrutMaterialAssociations.Add(New ConcreteStrutMaterialInfo() With {
        .StrutId = strutId,
        .ConcreteMatIndex = concreteMatIndex,
        .RebarMatIndex = rebarMatIndex,
        .StrutName = strutName
    })
        End Sub

        ''' <summary>
        ''' Only creates missing storage. Existing cache entries and buffered text are kept.
        ''' </summary>
        Private Shared Sub InitializeConnectorExport()
            ' Sort out dictionaries
            If ConnectorProfiles Is Nothing Then
                ConnectorProfiles = New Dictionary(Of String, Integer)
            End If
            If ConnectorProfileContentStorage Is Nothing Then
                ConnectorProfileContentStorage = New StringBuilder()
            End If
        End Sub

        ' Clear connector material association storage
        Public Shared Sub ClearConnectorMaterialAssociations()
            ConnectorMaterialAssociations.Clear()
        End Sub

        ''' <summary>
        ''' Gets the connector profile key. pass in the vc
        ''' </summary>
        Private Shared Function GetConnectorProfileKey(vc As SteelConnectionInstance, Optional prefix As String = "") As String
            ' Create a key based on connector type and properties
            Select Case vc.ConnectionBeamType
                ' Types 2 and 3 build the same key, so a type 2 and a type 3 connector with equal
                ' DES and Stub_L share one profile. Unknown types are keyed by TAG, which gives
                ' one profile per tag. prefix keeps separate key families apart.
                Case 2
                    Return $"{prefix}STRUT_STUB_{vc.ConnectorBeam.DES}_{vc.Stub_L}"
                Case 1
                    Return $"{prefix}STRUT_PLATE_{vc.ConnectorBeam.D}_{vc.ConnectorBeam.bf}_{vc.ConnectorBeam.tw}"
                Case 3
                    Return $"{prefix}STRUT_STUB_{vc.ConnectorBeam.DES}_{vc.Stub_L}"
                Case Else
                    Return $"{prefix}STRUT_CONN_UNKNOWN_{vc.TAG}"
            End Select
        End Function

        ''' <summary>
        ''' Returns the cached profile id when the key was seen before. Otherwise it writes the
        ''' profile into ConnectorProfileContentStorage, not into the caller's output, so that
        ''' buffer must reach the file for the returned id to resolve.
        ''' </summary>
        Private Shared Function GetOrCreateConnectorProfile(vc As SteelConnectionInstance, ByRef entityId As Integer, convDX As Double, Optional prefix As String = "") As Integer
            Dim profileKey = GetConnectorProfileKey(vc, prefix)

            ' Check if profile already exists
            If ConnectorProfiles.ContainsKey(profileKey) Then
                Return ConnectorProfiles(profileKey)
            End If

            Dim profileId As Integer

            ' Create profile based on connector type
            Select Case vc.ConnectionBeamType
                Case 2 ' Stub connection
                    CreateStubBeamConnectorProfile(vc, entityId, convDX, ConnectorProfileContentStorage)
                    ' This relies on the profile definition being the last entity the creator
                    ' writes, so that it sits at entityId - 1.
                    profileId = entityId - 1

                Case 3
                    CreateStubBeamConnectorProfile(vc, entityId, convDX, ConnectorProfileContentStorage)
                    profileId = entityId - 1
                Case 1 ' Plate connection
                    CreatePlateConnectorProfile(vc, entityId, convDX, ConnectorProfileContentStorage)
                    profileId = entityId - 1

                Case Else ' Unknown or other types - create a stub profile as fallback
                    CreateStubBeamConnectorProfile(vc, entityId, convDX, ConnectorProfileContentStorage)
                    profileId = entityId - 1
            End Select

            ' Cache the profile ID
            ConnectorProfiles(profileKey) = profileId

            Return profileId
        End Function

        ''' <summary>
        ''' ConnectorBeam.Type chooses the section shape. Any unlisted type is written as a plain
        ''' rectangle.
        ''' </summary>
        Private Shared Sub CreateStubBeamConnectorProfile(vc As SteelConnectionInstance, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)
            ' Use the actual beam cross-section profile for stub connections
            ' This ensures the stub matches the actual member being framed into

            Select Case vc.ConnectorBeam.Type
                Case 0, 4  ' I-Shape or W-Shape or S-Shape
                    CreateIShapeProfileArbitrary(vc.ConnectorBeam, entityId, convDX, content)
                Case 1, 5 ' Circle/Pipe profile
                    CreateCircleProfileSeparate(vc.ConnectorBeam, entityId, convDX, content)
                Case 2  ' Rectangle Hollow Section (HSS)
                    CreateRectangleHollowProfileSeparate(vc.ConnectorBeam, entityId, convDX, content)
                Case 3 ' Channel Section (C-channel)
                    CreateCShapeProfileArbitrary(vc.ConnectorBeam, entityId, convDX, content)
                Case 6 ' Rectangle Section
                    CreateRectangleProfileSeparate(vc.ConnectorBeam, entityId, convDX, content)
                Case 7 ' Angle shape
                    CreateLShapeProfileSeparate(vc.ConnectorBeam, entityId, convDX, content)
                Case Else
                    CreateRectangleProfileSeparate(vc.ConnectorBeam, entityId, convDX, content)
            End Select
        End Sub

        ''' <summary>
        ''' The plate section is bf wide by D high. Sizes under 1 mm fall back to 0.1, and the
        ''' profile is always the last entity written.
        ''' </summary>
        Private Shared Sub CreatePlateConnectorProfile(vc As SteelConnectionInstance, ByRef entityId As Integer, convDX As Double, ByRef content As StringBuilder)
            ' Get plate dimensions from the connector beam and apply units
            Dim width As Double = vc.ConnectorBeam.bf * convDX
            Dim height As Double = vc.ConnectorBeam.D * convDX
            Dim thickness As Double = vc.ConnectorBeam.tw * convDX

            ' Ensure reasonable dimensions (connection plates are typically 1-5 inches thick)
            If width < 0.001 Then width = 0.1  ' Default width in meters
            If height < 0.001 Then height = 0.1  ' Default height in meters
            If thickness < 0.001 Then thickness = 0.01 ' Default thickness in meters
            ' Create IFC cartesian point for profile placement (origin)
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim profilePointId As Integer = entityId : entityId += 1

            ' Create IFC axis placement for the profile using the point
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{profilePointId},$);")
            Dim profilePlacementId As Integer = entityId : entityId += 1

            ' Create IFC rectangle profile for the plate cross-section (width x height)
            content.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'ConnectorPlate',#{profilePlacementId},{width.ToString("F6")},{height.ToString("F6")});")
            entityId += 1
        End Sub

        ''' <summary>
        ''' Writes to the given builder and returns the profile id directly; nothing is cached here.
        ''' An unknown tag gives the fixed default profile instead.
        ''' </summary>
        Private Shared Function CreateCoverPlateProfile(coverPlateTag As String,
                                                        ByRef P3 As Project3D_Deep,
                                                       ByRef entityId As Integer, convDX As Double,
                                                       ByRef content As StringBuilder) As Integer

            Dim thisPlate = MOD_SlopeStabl.BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, coverPlateTag)

            If thisPlate Is Nothing Then
                'create default profile
                Return CreateDefaultCoverPlateProfile(entityId, convDX, content)
            End If

            ' Convert units
            Dim width As Double = thisPlate.B * convDX
            ' Both sides come from B, so the cover plate is always square. Example: B = 300 with
            ' convDX = 0.001 gives a 0.300 × 0.300 profile.
            Dim height As Double = thisPlate.B * convDX
            Dim thickness As Double = thisPlate.t1 * convDX
            ' Ensure reasonable dimensions (connection plates are typically 1-5 inches thick)
            If width < 0.001 Then width = 0.15  ' Default width in meters
            If height < 0.001 Then height = 0.15  ' Default height in meters
            If thickness < 0.001 Then thickness = 0.01 ' Default thickness in meters
            ' Create IFC cartesian point for profile placement (origin)
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim profilePointId As Integer = entityId : entityId += 1

            ' Create IFC axis placement for the profile using the point
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{profilePointId},$);")
            Dim profilePlacementId As Integer = entityId : entityId += 1

            ' Create IFC rectangle profile for the plate cross-section (width x height)
            content.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'CoverPlate',#{profilePlacementId},{width.ToString("F6")},{height.ToString("F6")});")
            Dim profileId As Integer = entityId : entityId += 1
            Return profileId
        End Function

        ''' <summary>
        ''' A fixed 0.25 × 0.25 square. convDX does not affect it.
        ''' </summary>
        Private Shared Function CreateDefaultCoverPlateProfile(ByRef entityId As Integer, convDX As Double,
                                                       ByRef content As StringBuilder) As Integer
            Dim width As Double = 0.25
            Dim height As Double = 0.25
            Dim thickness As Double = 0.01
            ' Create IFC cartesian point for profile placement (origin)
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim profilePointId As Integer = entityId : entityId += 1

            ' Create IFC axis placement for the profile using the point
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{profilePointId},$);")
            Dim profilePlacementId As Integer = entityId : entityId += 1

            ' Create IFC rectangle profile for the plate cross-section (width x height)
            content.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'DefaultCoverPlate',#{profilePlacementId},{width.ToString("F6")},{height.ToString("F6")});")
            Dim profileId As Integer = entityId : entityId += 1
            Return profileId
        End Function

        ''' <summary>
        ''' The yield strengths are compared for exact equality and the first match wins. Both an
        ''' empty list and no match return 0, so such connectors are grouped under steel index 0.
        ''' </summary>
        Private Shared Function FindConnectorSteelMaterial(vc As SteelConnectionInstance, ByRef P3 As Project3D_Deep) As Integer
            ' Find matching steel material index based on yield strength                          
            If P3.Steel Is Nothing OrElse P3.Steel.Length = 0 Then
                Return 0 ' Default to first material if no steel materials available
            End If

            For i As Integer = 0 To P3.Steel.Length - 1
                If P3.Steel(i).Fb = vc.ConnectorBeam.Fy Then
                    Return i ' Match found
                End If
            Next
            Return 0 ' Default to first material if no match found
        End Function

        Private Shared Sub StoreConnectorMaterialAssociation(connectorId As Integer, steelMatIndex As Integer, connectorName As String, connectorType As String)
            ' Store for later association creation in stage 3
            ConnectorMaterialAssociations.Add(New ConnectorMaterialInfo() With {
        .ConnectorId = connectorId,
        .SteelMatIndex = steelMatIndex,
        .ConnectorName = connectorName,
        .ConnectorType = connectorType
    })
        End Sub
        ''' <summary>
        ''' Returns the buffered profile text and empties the buffer. The id cache is not cleared,
        ''' so later cache hits point into text already returned. That text must be written exactly
        ''' once.
        ''' </summary>
        Public Shared Function GetStoredConnectorProfileContent() As String
            Dim content = ConnectorProfileContentStorage.ToString()
            ConnectorProfileContentStorage.Clear()
            Return content
        End Function
        ' Create connector material associations
        Public Shared Function CreateConnectorMaterialAssociations(ByRef P3 As Project3D_Deep, ByRef entityId As Integer) As String
            ' Same scheme as the concrete struts: one material relationship and one property
            ' relationship per distinct steel index, two ids each. Nothing is written, and
            ' entityId is unchanged, when no connectors are stored.
            Dim result As New StringBuilder()

            ' Skip if no connector material associations to create
            If ConnectorMaterialAssociations.Count = 0 Then Return ""

            ' Group associations by unique steel materials to avoid duplication
            Dim uniqueSteelMaterials As New HashSet(Of Integer)

            For Each assoc In ConnectorMaterialAssociations
                uniqueSteelMaterials.Add(assoc.SteelMatIndex)
            Next

            For Each steelMatIndex In uniqueSteelMaterials
                ' Collect all connectors of this steel type
                Dim connectorsOfThisType As New List(Of ConnectorMaterialInfo)
                For Each assoc In ConnectorMaterialAssociations
                    If assoc.SteelMatIndex = steelMatIndex Then
                        connectorsOfThisType.Add(assoc)
                    End If
                Next

                ' Find steel material association info
                Dim steelMaterialInfo = MaterialAssociations.FirstOrDefault(Function(m) m.MaterialIndex = steelMatIndex)

                ' Steel indexes with no written material, meaning MaterialId 0 or less, leave
                ' their connectors without any relationship.
                If steelMaterialInfo?.MaterialId > 0 AndAlso connectorsOfThisType.Count > 0 Then
                    ' Create material association (steel to all connectors of this type)
                    Dim connectorIds = String.Join(",", connectorsOfThisType.Select(Function(c) $"#{c.ConnectorId}"))
                    Dim steelName As String = If(P3.Steel IsNot Nothing AndAlso steelMatIndex < P3.Steel.Length, P3.Steel(steelMatIndex).Name, "Steel")

                    result.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Connector Material Association','{steelName?.Replace("'", "''")} steel for connectors',({connectorIds}),#{steelMaterialInfo.MaterialId});")
                    entityId += 1

                    ' Create property association (steel to all connectors of this type)
                    result.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Connector Material Properties','Steel properties for connectors',({connectorIds}),#{steelMaterialInfo.PropertySetId});")
                    entityId += 1

                End If
            Next

            Return result.ToString()
        End Function
    End Class


End Module
End Namespace
