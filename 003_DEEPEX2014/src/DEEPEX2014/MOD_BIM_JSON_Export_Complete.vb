' Writes IFC entities as STEP text lines ("#n= ...") for sheet pile and SPTC wall elements:
' positioned steel beams, concrete or plate-like wall panels, reusable beam and wall types, and
' their property sets. Every method shares one ByRef entityId counter. Each writes an entity at
' the current value and then increments it, so callers must pass the same variable through in
' sequence to keep ids unique and ascending. Instance builders append placement, geometry and
' product lines straight to a caller-supplied StringBuilder, then append the text returned by a
' property helper, which continues the same numbering. Type builders reserve the type id first,
' let the property helper number the set after it, then write the type line pointing back at that
' set.
Imports System.Text

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
    Partial Class ExportDeepEX3DtoJSONBIM
        ''' <summary>
        ''' Writes six single-value properties, a Pset_SheetPile set and the relation attaching the
        ''' set to #sheetPileId, and returns the text so the caller decides where it is appended. It
        ''' consumes eight ids. Starting at 100, the values take 100 to 105, the set 106 and the
        ''' relation 107, and entityId comes back as 108. isAlternate drives both JointOrientation
        ''' (FEMALE when true, MALE when false) and IsAlternating (.T. or .F.).
        ''' </summary>
        Private Shared Function CreateSheetPileProperties(ByRef sheetPileId As Integer,
                                                ByRef wallSection As MOD_Walls.Wall,
                                                ByRef isAlternate As Boolean,
                                                ByRef pileLength As Double,
                                                ByRef entityId As Integer) As String

            Dim props As New System.Text.StringBuilder()
            ' Collects each value's id in write order so the property set can list them; by the
            ' time it is checked the list always holds six ids.
            Dim propertyIds As New List(Of Integer)()

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SheetPileType',$,IFCTEXT('STEEL_SHEET_PILE'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('JointOrientation',$,IFCTEXT('{If(isAlternate, "FEMALE", "MALE")}'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' PileLength is rounded to three decimal places.
            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PileLength',$,IFCREAL({pileLength.ToString("F3")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' Apostrophes are doubled because STEP strings are delimited by single quotes; a null
            ' Name makes ?. yield Nothing, which interpolates as nothing between the quotes.
            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('WallSectionName',$,IFCTEXT('{wallSection.Name?.Replace("'", "''")}'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('IsAlternating',$,IFCBOOLEAN(.{If(isAlternate, "T", "F")}.),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('InstallationMethod',$,IFCTEXT('DRIVEN'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' The set is written only after all values exist, because its list is built from their
            ' ids; the relation then takes the next id and refers to the set id captured just
            ' before.
            If propertyIds.Count > 0 Then
                Dim propertySetId = entityId
                props.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_SheetPile','Sheet pile specific properties',({String.Join(",", propertyIds.Select(Function(id) $"#{id}"))}));")
                entityId += 1

                ' The object list holds only #sheetPileId, so these properties attach to that one
                ' pile instance rather than to a type.
                props.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Sheet Pile Properties','Defines sheet pile properties',(#{sheetPileId}),#{propertySetId});")
                entityId += 1
            End If

            Return props.ToString()
        End Function
        ''' <summary>
        ''' Writes one steel beam of an SPTC wall at (localX, localY) in the wall segment's frame: a
        ''' local placement, an extruded solid of the beam's profile, the IfcBeam product and then
        ''' its properties. It returns the IfcBeam id so the caller can reference the beam.
        ''' pileLength sets the extrusion depth and is also recorded as BeamLength in the
        ''' properties.
        ''' </summary>
        Private Shared Function CreatePositionedSteelBeamForSPTC(ByRef steelBeam As MOD_SteelBeams.SteelBeam,
                                               ByRef beamIndex As Integer,
                                               ByRef panelLength As Double,
                                               ByRef baseName As String,
                                               ByRef wallItemPlacementId As Integer,
                                               ByRef contextId As Integer,
                                               ByRef pileLength As Double,
                                               ByRef entityId As Integer,
                                               ByRef convDX As Double,
                                               ByRef output As System.Text.StringBuilder,
                                               ByRef wallSegmentPlacementId As Integer,
                                               ByRef segmentDirX As Double,
                                               ByRef segmentDirY As Double,
                                               ByRef segmentDirZ As Double,
                                               ByRef localX As Double,
                                               ByRef localY As Double) As Integer


            '' Local position: each subsequent beam is offset in Y by the beam depth plus a gap
            Dim beamLocalX As Double = localX
            Dim beamLocalY As Double = localY
            Dim beamLocalZ As Double = 0.0                                                                          '' Start at top of panel

            ' The first beam (index 0) sits exactly at localY. For index 1 with D = 0.3 and convDX
            ' = 1, Y becomes localY + 0.3 + 0.05 = localY + 0.35, which clears the first beam's
            ' depth plus a 0.05 gap.
            If beamIndex > 0 Then
                beamLocalY += steelBeam.D * convDX + 0.05                                                                '' gap (distance)
            End If

            ' Coordinates are formatted with the invariant culture, so the decimal separator is a
            ' period regardless of machine settings.
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({beamLocalX.ToString("F6", Globalization.CultureInfo.InvariantCulture)},{beamLocalY.ToString("F6", Globalization.CultureInfo.InvariantCulture)},{beamLocalZ.ToString(Globalization.CultureInfo.InvariantCulture)}));")
            Dim beamLocalPointId = entityId
            entityId += 1

            ' This single direction entity is reused as the placement axis, the solid's position
            ' axis and the extrusion direction, so it is written once per beam.
            output.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));")
            Dim downDirectionId = entityId
            entityId += 1

            ' RefDirection is $, so IFC derives the frame's X axis from its default rules.
            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{beamLocalPointId},#{downDirectionId},$);")
            Dim beamAxisId = entityId
            entityId += 1

            ' Parented to the wall segment placement, which makes localX and localY segment-local;
            ' moving the segment moves the beam with it.
            output.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{beamAxisId});")
            Dim beamPlacementId = entityId
            entityId += 1

            '' Get or create beam profile
            Dim profileId = GetOrCreateSteelBeamProfile(steelBeam, entityId, convDX, WallSectionProfiles, WallProfileContentStorage, $"SPTC_STEEL_{beamIndex}_")

            '' Beam geometry (extruded along Z-axis for vertical insertion)
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            ' The solid's own origin is the placement point, so all offsetting comes from the
            ' local placement above. The profile was requested with WallProfileContentStorage and
            ' a beamIndex-specific prefix, and output is not passed to that call.
            Dim beamOriginId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{beamOriginId},#{downDirectionId},$);")
            Dim beamSolidAxisId = entityId
            entityId += 1

            ' The profile is swept along the shared direction entity by pileLength, written with
            ' six decimals.
            output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileId},#{beamSolidAxisId},#{downDirectionId},{pileLength.ToString("F6")});")
            Dim beamSolidId = entityId
            entityId += 1

            ' Tags the representation as the 'Body' of the element built from a swept solid, in
            ' geometric context #contextId.
            output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{beamSolidId}));")
            Dim beamRepId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{beamRepId}));")
            Dim beamShapeId = entityId
            entityId += 1

            Dim beamGuid = GenerateIFCGUID()
            ' Index 0 gets no suffix and later beams are numbered from 2. With baseName W1 and
            ' beamIndex 1 the name is W1_SteelBeam_2_ followed by DES, and the description reads
            ' "SPTC Steel Beam #2 - " followed by DES.
            Dim beamName As String = $"{baseName}_SteelBeam{If(beamIndex > 0, $"_{beamIndex + 1}", "")}_{steelBeam.DES}"
            Dim beamDescription As String = $"SPTC Steel Beam{If(beamIndex > 0, $" #{beamIndex + 1}", "")} - {steelBeam.DES}"

            ' 'SPTC_STEEL' fills ObjectType and the predefined type is left unset ($).
            output.AppendLine($"#{entityId}= IFCBEAM('{beamGuid}',#4,'{beamName}','{beamDescription}',$,#{beamPlacementId},#{beamShapeId},'SPTC_STEEL',$);")
            Dim beamId = entityId
            entityId += 1

            '' Beam properties
            output.AppendLine(CreateSPTCBeamProperties(beamId, steelBeam, panelLength, pileLength, entityId))

            ' The property text was appended after the beam, so entityId now points past the
            ' beam's property relation for the caller's next entity.
            Return beamId
        End Function
        ''' <summary>
        ''' Writes the tremied concrete panel of an SPTC wall as an IfcWall and returns its id. It
        ''' builds a centred rectangle profile of panel length by wall thickness, extrudes it by the
        ''' pile length, places it in the wall segment frame and then appends its properties.
        ''' Dimensions are clamped first so that no profile or solid is written with a near-zero
        ''' size.
        ''' </summary>
        Private Shared Function CreateSPTCConcreteInstance(ByRef wallItem As DeepExLink.WallItemDx,
                                                ByRef wallSection As MOD_Walls.Wall,
                                                ByRef baseName As String,
                                                ByRef wallItemPlacementId As Integer,
                                                ByRef contextId As Integer,
                                                ByRef pileLength As Double,
                                                ByRef panelLength As Double,
                                                ByRef entityId As Integer,
                                                ByRef convL As Double,
                                                ByRef output As System.Text.StringBuilder,
                                                ByRef wallSegmentPlacementId As Integer,
                                                ByRef segmentDirX As Double,
                                                ByRef segmentDirY As Double,
                                                ByRef segmentDirZ As Double,
                                                ByRef localX As Double,
                                                ByRef localY As Double) As Integer


            ' Thickness is the wall section width W scaled by convL.
            Dim panelThickness As Double = wallSection.W * convL
            Dim actualPanelLength As Double = panelLength               '' Concrete panel length
            Dim actualPanelHeight As Double = pileLength                '' Panel vertical height (pile length)

            ' Any dimension below 0.1 is replaced. Thickness is raised to 0.1, but length or
            ' height falls back to 1.0, so a length of 0.05 becomes 1.0, not 0.1. Zero and
            ' negative inputs are caught by the same checks.
            If panelThickness < 0.1 Then panelThickness = 0.1
            If actualPanelLength < 0.1 Then actualPanelLength = 1.0
            If actualPanelHeight < 0.1 Then actualPanelHeight = 1.0

            '' Rectangular profile for concrete panel (length x thickness)
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim concreteProfileCenterId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{concreteProfileCenterId},$);")
            Dim concreteProfilePositionId = entityId
            entityId += 1

            ' XDim is the panel length and YDim the thickness. Unlike the steel beam's profile,
            ' this one is written inline to output for every panel.
            output.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'SPTC_Panel_{baseName}',#{concreteProfilePositionId},{actualPanelLength.ToString("F6")},{panelThickness.ToString("F6")});")
            Dim concreteProfileId = entityId
            entityId += 1

            '' Local position for SPTC panel center
            Dim panelLocalX As Double = localX + actualPanelLength / 2.0
            ' The rectangle profile is centred on its 2D origin, so the centre is offset by half
            ' the length from localX. With localX 2.0 and length 3.0 the centre X is 3.5.
            Dim panelLocalY As Double = localY
            Dim panelLocalZ As Double = 0.0

            ' Z is 0, the same starting level the steel beams use.
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({panelLocalX.ToString("F6")},{panelLocalY.ToString("F6")},{panelLocalZ}));")
            Dim panelLocalPointId = entityId
            entityId += 1

            ' The panel writes its own direction entity and reuses it for the placement axis, the
            ' solid position and the extrusion direction.
            output.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));")
            Dim downDirectionId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{panelLocalPointId},#{downDirectionId},$);")
            Dim concretePanelAxisId = entityId
            entityId += 1

            ' Parented to the wall segment placement, like the steel beams, so both share the
            ' segment-local coordinates.
            output.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{concretePanelAxisId});")
            Dim concretePlacementId = entityId
            entityId += 1

            '' Panel geometry (extruded along Z-axis for vertical installation)
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim panelExtrudeOriginId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{panelExtrudeOriginId},#{downDirectionId},$);")
            Dim panelExtrudeAxisId = entityId
            entityId += 1

            ' The depth is the clamped height, so a pile length under 0.1 yields a panel 1.0 deep.
            output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{concreteProfileId},#{panelExtrudeAxisId},#{downDirectionId},{actualPanelHeight.ToString("F6")});")
            Dim concreteSolidId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{concreteSolidId}));")
            Dim concreteRepId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{concreteRepId}));")
            Dim concreteShapeId = entityId
            entityId += 1

            Dim concreteGuid = GenerateIFCGUID()
            Dim concreteName As String = $"{baseName}_ConcretePanel"
            ' The description carries the clamped sizes with two decimals. For example, 3.0, 0.6
            ' and 12.0 read as 3.00m x 0.60m x 12.00m.
            Dim concreteDescription As String = $"SPTC Tremied Concrete Panel - {actualPanelLength.ToString("F2")}m x {panelThickness.ToString("F2")}m x {actualPanelHeight.ToString("F2")}m"

            output.AppendLine($"#{entityId}= IFCWALL('{concreteGuid}',#4,'{concreteName}','{concreteDescription}',$,#{concretePlacementId},#{concreteShapeId},'SPTC_CONCRETE',.NOTDEFINED.);")
            Dim concreteId = entityId
            entityId += 1

            '' Concrete panel properties
            output.AppendLine(CreateSPTCPanelProperties(concreteId, wallSection, actualPanelLength, panelThickness, actualPanelHeight, entityId))

            ' The property helper received the clamped dimensions, so the recorded sizes and
            ' volume match the written geometry rather than the raw inputs.
            Return concreteId
        End Function
        ''' <summary>
        ''' Builds the Pset_SPTCBeam text for one beam instance: seven values, the set and a
        ''' relation to beamId, nine ids in all, returned for the caller to append. BeamLength is
        ''' whatever the caller passes, and CreatePositionedSteelBeamForSPTC passes pileLength.
        ''' Position is written as PANEL_START in every case.
        ''' </summary>
        Private Shared Function CreateSPTCBeamProperties(ByRef beamId As Integer,
                      ByRef steelBeam As MOD_SteelBeams.SteelBeam,
                      ByRef panelLength As Double,
                      ByRef beamLength As Double,
                      ByRef entityId As Integer) As String

            Dim props As New System.Text.StringBuilder()
            Dim propertyIds As New List(Of Integer)()

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SPTCComponent',$,IFCTEXT('STEEL_BEAM'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BeamSection',$,IFCTEXT('{steelBeam.DES}'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PanelLength',$,IFCREAL({panelLength.ToString("F3")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BeamLength',$,IFCREAL({beamLength.ToString("F3")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('InstallationMethod',$,IFCTEXT('DRIVEN_THEN_TREMIED'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('WallSystemType',$,IFCTEXT('SPTC'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('Position',$,IFCTEXT('PANEL_START'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            If propertyIds.Count > 0 Then
                Dim propertySetId = entityId
                ' Lists all seven value ids in write order, then the relation takes the id after
                ' the set.
                props.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_SPTCBeam','SPTC steel beam properties',({String.Join(",", propertyIds.Select(Function(id) $"#{id}"))}));")
                entityId += 1

                props.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'SPTC Beam Properties','Defines SPTC steel beam properties',(#{beamId}),#{propertySetId});")
                entityId += 1
            End If

            Return props.ToString()
        End Function
        ''' <summary>
        ''' Builds the Pset_SPTCPanel text for one panel instance: eight values, the set and a
        ''' relation to panelId, ten ids consumed, returned for the caller to append.
        ''' </summary>
        Private Shared Function CreateSPTCPanelProperties(ByRef panelId As Integer,
                                               ByRef wallSection As MOD_Walls.Wall,
                                               ByRef panelLength As Double,
                                               ByRef panelThickness As Double,
                                               ByRef panelHeight As Double,
                                               ByRef entityId As Integer) As String

            Dim props As New System.Text.StringBuilder()
            Dim propertyIds As New List(Of Integer)()

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SPTCComponent',$,IFCTEXT('CONCRETE_PANEL'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PanelLength',$,IFCREAL({panelLength.ToString("F3")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PanelThickness',$,IFCREAL({panelThickness.ToString("F3")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PanelHeight',$,IFCREAL({panelHeight.ToString("F3")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' The volume is derived from the three dimensions passed in. Length 3.0, thickness 0.6
            ' and height 12.0 give 21.600.
            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PanelVolume',$,IFCREAL({(panelLength * panelThickness * panelHeight).ToString("F3")}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('InstallationMethod',$,IFCTEXT('TREMIED_CONCRETE'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('WallSystemType',$,IFCTEXT('SPTC'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' Apostrophes in the wall section name are doubled for STEP quoting, as in the sheet
            ' pile properties.
            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('WallSectionName',$,IFCTEXT('{wallSection.Name?.Replace("'", "''")}'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            If propertyIds.Count > 0 Then
                Dim propertySetId = entityId
                props.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_SPTCPanel','SPTC concrete panel properties',({String.Join(",", propertyIds.Select(Function(id) $"#{id}"))}));")
                entityId += 1

                props.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'SPTC Panel Properties','Defines SPTC concrete panel properties',(#{panelId}),#{propertySetId});")
                entityId += 1
            End If

            Return props.ToString()
        End Function
        ''' <summary>
        ''' Creates a reusable IfcBeamType for an SPTC steel section, plus its type-level property
        ''' set, in contentStorage, and returns the type id. The id is reserved before the property
        ''' helper runs, because the type line must list the set, and the set's id is only known
        ''' after the helper has numbered its values.
        ''' </summary>
        Private Shared Function CreateSPTCSteelComponent(ByRef wsec As MOD_Walls.Wall,
        ByRef bm As MOD_SteelBeams.SteelBeam,
        ByRef entityId As Integer,
        ByRef contentStorage As System.Text.StringBuilder,
        ByRef convDX As Double) As Integer

            '' Create steel beam profile
            Dim steelProfileId As Integer = GetOrCreateSteelBeamProfile(bm, entityId, convDX, WallSectionProfiles, contentStorage, "SPTC_STEEL_")

            '' Create IfcBeamType for the steel beam component
            Dim typeGuid As String = GenerateIFCGUID()
            Dim typeName As String = $"SPTC_Steel_{bm.DES}"
            Dim typeDescription As String = $"SPTC Steel Beam Type - {bm.DES}"

            ' HasPropertySets names the type's property set, written right after the type.
            Dim beamTypeId = entityId
            ' With entityId 50, the type takes 50, the four values 51 to 54 and the set 55,
            ' leaving entityId at 56, so entityId - 1 is 55.
            entityId += 1

            '' SPTC steel beam properties applied to type (the property set is the last entity written)
            Dim typeProps As String = CreateSPTCSteelTypeProperties(beamTypeId, bm, wsec, entityId)
            ' The type line is appended before the property lines it refers to; STEP allows
            ' forward references, so this order is valid.
            contentStorage.AppendLine($"#{beamTypeId}= IFCBEAMTYPE('{typeGuid}',#4,'{typeName}','{typeDescription}',$,(#{entityId - 1}),$,$,$,.BEAM.);")
            contentStorage.AppendLine(typeProps)

            Return beamTypeId
        End Function
        ''' <summary>
        ''' Follows the steel type pattern for a concrete section. The profile is requested with
        ''' contentStorage and the SPTC_CONC_ prefix, then an IfcWallType with PredefinedType
        ''' .STANDARD. lists its Pset_SPTCConcreteType set. hasReinforcement only flows into the
        ''' IsReinforced property.
        ''' </summary>
        Private Shared Function CreateSPTCConcreteComponent(ByRef wsec As MOD_Walls.Wall,
        ByRef c As MOD_ConcreteSections.ConcreteSection,
        ByRef hasReinforcement As Boolean,
        ByRef entityId As Integer,
        ByRef contentStorage As System.Text.StringBuilder,
        ByRef convDX As Double,
        ByRef MyI As MODprojectInfo.ProjectInformation) As Integer

            '' Create new concrete profile
            Dim concreteProfileId As Integer = GetOrCreateConcreteProfileWallSection(c, entityId, convDX, contentStorage, "SPTC_CONC_")

            '' Create IfcWallType for the concrete panel (reusable type)
            Dim typeGuid As String = GenerateIFCGUID()
            ' Apostrophes in the section name are doubled for STEP quoting; a null name leaves
            ' just the SPTC_Concrete_ prefix.
            Dim typeName As String = $"SPTC_Concrete_{c.Name?.Replace("'", "''")}"
            Dim typeDescription As String = "SPTC Tremied Concrete Panel Type"

            Dim wallTypeId = entityId
            ' With entityId 50, the type takes 50, the six values 51 to 56 and the set 57, so the
            ' type line below lists #57.
            entityId += 1

            '' SPTC panel properties applied to type (the property set is the last entity written)
            Dim typeProps As String = CreateSPTCConcreteTypeProperties(wallTypeId, c, wsec, hasReinforcement, entityId)
            contentStorage.AppendLine($"#{wallTypeId}= IFCWALLTYPE('{typeGuid}',#4,'{typeName}','{typeDescription}',$,(#{entityId - 1}),$,$,$,.STANDARD.);")
            contentStorage.AppendLine(typeProps)

            Return wallTypeId
        End Function
        ''' <summary>
        ''' Returns four type-level values and their Pset_SPTCSteelType set, five ids, with the set
        ''' written last. No relation entity is written, because the type line itself lists the set
        ''' through HasPropertySets.
        ''' </summary>
        Private Shared Function CreateSPTCSteelTypeProperties(ByRef typeId As Integer,
                                                   ByRef bm As MOD_SteelBeams.SteelBeam,
                                                   ByRef wsec As MOD_Walls.Wall,
                                                   ByRef entityId As Integer) As String

            Dim props As New System.Text.StringBuilder()
            Dim propertyIds As New List(Of Integer)()

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('WallSystemType',$,IFCTEXT('SPTC'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ComponentRole',$,IFCTEXT('STRUCTURAL_STEEL'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SteelSection',$,IFCTEXT('{bm.DES}'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('InstallationSequence',$,IFCTEXT('FIRST_DRIVEN'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' The set must stay the final entity written here, because CreateSPTCSteelComponent
            ' locates it as entityId - 1; any line added after it would break that link.
            If propertyIds.Count > 0 Then
                Dim propertySetId = entityId
                props.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_SPTCSteelType','SPTC steel component type properties',({String.Join(",", propertyIds.Select(Function(id) $"#{id}"))}));")
                entityId += 1
            End If

            Return props.ToString()
        End Function
        ''' <summary>
        ''' Returns six type-level values and the Pset_SPTCConcreteType set, seven ids, with the set
        ''' last for the entityId - 1 lookup in CreateSPTCConcreteComponent.
        ''' </summary>
        Private Shared Function CreateSPTCConcreteTypeProperties(ByRef typeId As Integer,
                                                      ByRef c As MOD_ConcreteSections.ConcreteSection,
                                                      ByRef wsec As MOD_Walls.Wall,
                                                      ByRef hasReinforcement As Boolean,
                                                      ByRef entityId As Integer) As String

            Dim props As New System.Text.StringBuilder()
            Dim propertyIds As New List(Of Integer)()

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('WallSystemType',$,IFCTEXT('SPTC'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ComponentRole',$,IFCTEXT('TREMIED_CONCRETE'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PanelThickness',$,IFCREAL({c.H}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('InstallationMethod',$,IFCTEXT('TREMIE_CONCRETE'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' hasReinforcement is written as the STEP boolean .T. or .F.
            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('IsReinforced',$,IFCBOOLEAN(.{If(hasReinforcement, "T", "F")}.),$);")
            propertyIds.Add(entityId)
            entityId += 1

            props.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('InstallationSequence',$,IFCTEXT('SECOND_TREMIED'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' As with the steel type, no relation follows; the set is the last id consumed.
            If propertyIds.Count > 0 Then
                Dim propertySetId = entityId
                props.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_SPTCConcreteType','SPTC concrete component type properties',({String.Join(",", propertyIds.Select(Function(id) $"#{id}"))}));")
                entityId += 1
            End If

            Return props.ToString()
        End Function
        ''' <summary>
        ''' Writes a generic plate-like panel, timber sheeting by default, as an IfcWall and returns
        ''' its id. It uses the same clamping, centred rectangle profile, segment-relative placement
        ''' and extrusion as CreateSPTCConcreteInstance. GENERAL_DESCRIBE replaces the concrete
        ''' wording in the name and description and is passed on to CreateGeneralPanelProperties,
        ''' which builds the property text.
        ''' </summary>
        Private Shared Function CreatePlateSheetWallItemInstance(ByRef wallItem As DeepExLink.WallItemDx,
                                                ByRef wallSection As MOD_Walls.Wall,
                                                ByRef baseName As String,
                                                ByRef wallItemPlacementId As Integer,
                                                ByRef contextId As Integer,
                                                ByRef pileLength As Double,
                                                ByRef panelLength As Double,
                                                ByRef entityId As Integer,
                                                ByRef convL As Double,
                                                ByRef output As System.Text.StringBuilder,
                                                ByRef wallSegmentPlacementId As Integer,
                                                ByRef segmentDirX As Double,
                                                ByRef segmentDirY As Double,
                                                ByRef segmentDirZ As Double,
                                                ByRef localX As Double,
                                                ByRef localY As Double,
                                                Optional GENERAL_DESCRIBE As String = "TIMBERSHEET") As Integer


            Dim panelThickness As Double = wallSection.W * convL
            Dim actualPanelLength As Double = panelLength               '' Panel length
            Dim actualPanelHeight As Double = pileLength                '' Panel vertical height (pile length)

            ' Same thresholds as the concrete panel: thickness floors at 0.1, while length and
            ' height fall back to 1.0 when below 0.1.
            If panelThickness < 0.1 Then panelThickness = 0.1
            If actualPanelLength < 0.1 Then actualPanelLength = 1.0
            If actualPanelHeight < 0.1 Then actualPanelHeight = 1.0

            '' Rectangular profile for panel (length x thickness)
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0));")
            Dim concreteProfileCenterId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT2D(#{concreteProfileCenterId},$);")
            Dim concreteProfilePositionId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCRECTANGLEPROFILEDEF(.AREA.,'SPTC_Panel_{baseName}',#{concreteProfilePositionId},{actualPanelLength.ToString("F6")},{panelThickness.ToString("F6")});")
            Dim concreteProfileId = entityId
            entityId += 1

            '' Local position for panel center
            Dim panelLocalX As Double = localX + actualPanelLength / 2.0
            ' Centre X sits half a length past localX because the rectangle profile is centred on
            ' its origin.
            Dim panelLocalY As Double = localY
            Dim panelLocalZ As Double = 0.0

            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({panelLocalX.ToString("F6")},{panelLocalY.ToString("F6")},{panelLocalZ}));")
            Dim panelLocalPointId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));")
            Dim downDirectionId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{panelLocalPointId},#{downDirectionId},$);")
            Dim concretePanelAxisId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{concretePanelAxisId});")
            Dim concretePlacementId = entityId
            entityId += 1

            '' Panel geometry (extruded along Z-axis for vertical installation)
            output.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim panelExtrudeOriginId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{panelExtrudeOriginId},#{downDirectionId},$);")
            Dim panelExtrudeAxisId = entityId
            entityId += 1

            ' The extrusion depth is the clamped height, written with six decimals.
            output.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{concreteProfileId},#{panelExtrudeAxisId},#{downDirectionId},{actualPanelHeight.ToString("F6")});")
            Dim concreteSolidId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{concreteSolidId}));")
            Dim concreteRepId = entityId
            entityId += 1

            output.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{concreteRepId}));")
            Dim concreteShapeId = entityId
            entityId += 1

            Dim concreteGuid = GenerateIFCGUID()
            ' With baseName W1 and the default value, the name is W1_TIMBERSHEET and the
            ' description begins "TIMBERSHEET - " followed by the three dimensions.
            Dim concreteName As String = $"{baseName}_" & GENERAL_DESCRIBE
            Dim concreteDescription As String = $"{GENERAL_DESCRIBE} - {actualPanelLength.ToString("F2")}m x {panelThickness.ToString("F2")}m x {actualPanelHeight.ToString("F2")}m"

            output.AppendLine($"#{entityId}= IFCWALL('{concreteGuid}',#4,'{concreteName}','{concreteDescription}',$,#{concretePlacementId},#{concreteShapeId},'SPTC_CONCRETE',.NOTDEFINED.);")
            Dim concreteId = entityId
            entityId += 1

            '' Panel properties
            output.AppendLine(CreateGeneralPanelProperties(concreteId, wallSection, actualPanelLength, panelThickness, actualPanelHeight, entityId, GENERAL_DESCRIBE))

            ' entityId has advanced past the general panel properties by the time this returns.
            Return concreteId
        End Function

    End Class

End Module
End Namespace
