' Turns one wall item of a wall segment into IFC STEP entity lines and returns them as a single
' string, so the caller decides where the text goes. The section's wall type and type class choose
' which parts are written: soldier-pile steel (single or paired channels), concrete piles or
' diaphragms, reinforcement with rotated embedded beams, a sheet pile instance, steel-plate beams
' with a concrete panel, or a plate sheet. Each part is placed relative to wallSegmentPlacementId
' and registered through StoreWallSectionMaterialAssociation. Part ids are collected and, when
' there are several, grouped under an element assembly. entityId must be the next free id on
' entry; every line written here consumes one, and wallItemId returns the id that stands for the
' whole item.
Imports DeepExLink

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ''' <summary>
        ''' Exports a single wall item (with its wall section) and returns the IFC string.
        ''' </summary>
        Private Shared Function ExportSingleWallItem(ByRef wallItem As WallItemDx, ByRef wallSection As Wall, ByRef wallSegment As WallSegment, ByRef itemName As String, ByRef P3 As Project3D_Deep, ByRef entityId As Integer, ByRef contextId As Integer, ByRef wallSegmentPlacementId As Integer, ByRef wallItemId As Integer, ByRef convL As Double, ByRef convDX As Double, ByRef segmentDirX As Double, ByRef segmentDirY As Double, ByRef segmentDirZ As Double, ByRef WallSectionIndex As Integer) As String
            ' Every STEP line for this item is collected here and returned at the end; helper
            ' calls that receive sb write their own lines into it too, so line order follows call
            ' order.
            Dim sb As New System.Text.StringBuilder
            ' The section profile lookup shares the WallSectionProfiles and
            ' WallProfileContentStorage caches with the other profile builders below, and it
            ' receives entityId so any entities it writes take ids before this item's lines.
            Dim WallSectionId As Integer = GetOrCreateWallSectionID(wallSection, convDX, entityId, P3, WallSectionProfiles, WallProfileContentStorage, WallSectionIndex)
            ' Only the Z of this start vertex is used below: it is the top elevation from which
            ' every part of the item is extruded downwards.
            Dim startVertex As NODE = wallSegment.GetStartVertexDX(P3.NODES, P3.NODES_VAR, True, P3)
            Dim doubleChannelSpacing As Double

            Dim bottomList As List(Of NODE)
            bottomList = wallSegment.GetWallItemPositionBottom(P3, False, False)
            ' With no bottom positions nothing is written, the empty string is returned, and
            ' wallItemId keeps the value the caller passed in.
            If bottomList Is Nothing OrElse bottomList.Count = 0 Then Return ""

            ' Extrusion depth is the vertical gap between the segment's start vertex and its first
            ' bottom node, both scaled by convL. Example: start Z 12, bottom Z 4, convL 1 gives
            ' slotLength 8. A gap under 0.1 falls back to 1.0, so no solid gets a near-zero depth.
            Dim bottomElevation = startVertex.Z * convL
            Dim bottomElevationGlobal = bottomList(0).Z * convL
            Dim slotLength = Math.Abs(bottomElevation - bottomElevationGlobal)
            If slotLength < 0.1 Then slotLength = 1.0


            ' The item's plan position comes from its transform, but its height is not used; z is
            ' always the segment top elevation computed above.
            Dim vx As New Vertex With {.x = wallItem.Transform.Position.x, .y = wallItem.Transform.Position.y, .z = wallItem.Transform.Position.z}
            Dim x = vx.x * convL
            Dim y = vx.y * convL
            Dim z = bottomElevation
            ' The section's draw offset is scaled by the same convL and added to the plan
            ' position. Example: position x 5.0, offset X 0.4, convL 1 gives x 5.4. Every
            ' placement below starts from this shifted point.
            Dim drawoff = wallSection.GetDrawOffset(P3.GeneralInfo)
            drawoff.X *= convL
            drawoff.Y *= convL
            x += drawoff.X
            y += drawoff.Y


            ' The type class is looked up by WallTypeClassIndex, so that index must be valid for
            ' WallTypeClasses or this line throws.
            Dim wallTypeClass = WallTypeClasses(wallSection.WallTypeClassIndex)
            ' Default part flags come from the class: steel beams only for non-plain-concrete
            ' classes whose section uses reinforcement, and concrete unless the class uses steel
            ' beams or timber. The Select below then overrides them per wall type.
            Dim containsSteelBeams = If(wallTypeClass.IsPlainConcrete, False, If(wallSection.UseReinforcement, True, False))
            Dim containsConcrete = If(wallTypeClass.UsesSteelBeam, False, If(wallTypeClass.UsesTimberMAT, False, True))
            Dim containsWallItemSheet = False
            Dim _WallItem_Share_Mat = -1
            ' Per-type overrides: sheet piles keep the class defaults, multiple-channel walls drop
            ' concrete, and precast walls with class index 39 or 48 switch on the plate sheet
            ' block later, with _WallItem_Share_Mat choosing its material (0 or 2). Secondary
            ' items of the EWP type drop steel beams.
            Select Case wallSection.WallType
                Case WALL_TYPES.WALL_TYPE_EXT_CONC_SP
                    containsConcrete = wallSection.HasExternalConcreteSoldierPile(P3.GeneralInfo)
                Case WALL_TYPES.WALL_TYPE_SHEET_PILE
                Case WALL_TYPES.WALL_TYPE_MSCSB 'Multiple steel channel beams - no decoration
                    containsConcrete = False
                Case WALL_TYPES.WALL_TYPE_PRECASTCON_SP
                    If wallSection.WallTypeClassIndex = 39 Then
                        _WallItem_Share_Mat = 0 : containsWallItemSheet = True 'Timber
                    End If
                    If wallSection.WallTypeClassIndex = 48 Then
                        _WallItem_Share_Mat = 2 : containsWallItemSheet = True 'Steel
                    End If
                Case WALL_TYPES.WALL_TYPE_EWP
                    containsConcrete = True
                    If wallItem.isSecondary() Then containsSteelBeams = False
                Case WALL_TYPES.WALL_TYPE_SVC
                    containsConcrete = True
            End Select
            ' isSpWall sends the item down the steel-plate path further down and skips both the
            ' soldier-pile block and the reinforcement block; isRsssWall adds a sheet pile
            ' instance that replaces the other parts.
            Dim isRsssWall As Boolean = False
            Dim isSpWall As Boolean = False
            If wallSection.WallTypeClassIndex = 7 Then isRsssWall = True
            If wallSection.WallType = WALL_TYPES.WALL_TYPE_STEEL_PLATE Then isSpWall = True
            If wallSection.WallType = WALL_TYPES.WALL_TYPE_EWP Then containsConcrete = True
            ' Despite its name, this list gathers the id of every part produced for the item
            ' (steel, concrete, reinforcement, sheets). Its count decides at the end whether an
            ' assembly is written.
            Dim _pb_steel_beams As New List(Of Integer)
            ' TimberSheetInstanceId keeps the item placement from the soldier-pile path and
            ' SteelBeamSptcInstanceId the one from the steel-plate or sheet path. They serve as
            ' placements for the sheet pile and the final assembly; both stay 0 if their path did
            ' not run.
            Dim TimberSheetInstanceId As Integer = 0
            Dim SteelBeamSptcInstanceId As Integer = 0
            If Not isSpWall Then
                ' This builds the item frame: its origin is at (x, y, z), its reference direction
                ' is the segment direction turned 90 degrees in plan, (-dirY, dirX, 0), and its
                ' axis points down. Example: segment direction (1,0,0) gives reference direction
                ' (0,1,0). Extrusions along the downward axis therefore run from the top elevation
                ' towards the bottom.
                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x},{y},{z}));") : Dim startVertex_id = entityId : entityId += 1
                Dim primaryDirX = -segmentDirY : Dim primaryDirY = segmentDirX : Dim primaryDirZ = 0.0 : sb.AppendLine($"#{entityId}= IFCDIRECTION(({primaryDirX},{primaryDirY},{primaryDirZ}));") : Dim primaryDirectionId = entityId : entityId += 1
                sb.AppendLine($"#{entityId}= IFCDIRECTION(({segmentDirX},{segmentDirY},{segmentDirZ}));") : Dim vertdirid = entityId : entityId += 1
                sb.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));") : Dim wallup = entityId : entityId += 1
                ' IFCAXIS2PLACEMENT3D takes location, axis and reference direction in that order,
                ' so wallup is the local Z axis and primaryDirectionId is the local X axis.
                sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{startVertex_id},#{wallup},#{primaryDirectionId});") : Dim itempos = entityId : entityId += 1
                sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{itempos});") : Dim wallItemPlacementId As Integer = entityId : entityId += 1
                TimberSheetInstanceId = wallItemPlacementId
                ' Whether steel profiles are emitted follows the class's steel-beam flag, not
                ' containsSteelBeams. Secondary EWP items are excluded here, as they are above.
                Dim RequiresSteelBeams = wallTypeClass.UsesSteelBeam
                If wallSection.WallType = WALL_TYPES.WALL_TYPE_EWP Then
                    If wallItem.isSecondary() Then RequiresSteelBeams = False
                End If
                If RequiresSteelBeams Then
                    If wallSection.UseDoubleChannel = False Then
                        ' With a single beam, the steel instance sits directly at the item
                        ' placement, and its material is taken from the section's steel index.
                        Dim steelInstanceId As Integer = CreateSoldierPileSteelInstance(wallSection.Beam, itemName, wallItemPlacementId, contextId, slotLength, entityId, convDX, sb, wallup, primaryDirectionId)
                        If steelInstanceId > 0 Then
                            _pb_steel_beams.Add(steelInstanceId)
                            StoreWallSectionMaterialAssociation(steelInstanceId, wallSection.SteelMatIndex, -1, -1, $"{itemName}_Steel", WallSectionMaterialType.Steel)
                        End If
                    Else
                        'Double channel (MSCSB)
                        Dim IsFlippedChannel = False
                        ' Each channel sits half of (ChannelOffset plus a width term) away from
                        ' the item centre, rounded to 5 decimals. HP and default sections add bf,
                        ' plain channels add D, and flipped channels add nothing here. Example:
                        ' ChannelOffset 10, D 8, convDX 0.1 gives (1.0 + 0.8) * 0.5 = 0.9, so the
                        ' channels are at x + 0.9 and x - 0.9.
                        doubleChannelSpacing = wallSection.ChannelOffset * convDX
                        Select Case wallSection.Beam.Type
                            Case STEEL_SECTION_TYPES.HP_SECTION
                                doubleChannelSpacing += wallSection.Beam.bf * convDX
                            Case STEEL_SECTION_TYPES.FLIPPED_CHN_SECTION
                                IsFlippedChannel = True
                            Case STEEL_SECTION_TYPES.CHN_SECTION
                                doubleChannelSpacing += wallSection.Beam.D * convDX
                            Case Else
                                doubleChannelSpacing += wallSection.Beam.bf * convDX
                        End Select
                        doubleChannelSpacing *= 0.5 : doubleChannelSpacing = Math.Round(doubleChannelSpacing, 5) 'Offset for double channel instance
                        ' The two channel positions are shifted only along global x, whatever the
                        ' segment direction is.
                        Dim FirstInstanceX As Double = x + doubleChannelSpacing
                        Dim SecondinstanceX As Double = x - doubleChannelSpacing
                        '  Startpoint For second instance
                        If IsFlippedChannel AndAlso wallSection.Beam.Type = STEEL_SECTION_TYPES.FLIPPED_CHN_SECTION Then
                            ' For flipped channels, the second position moves a further half
                            ' flange width towards negative x. The first channel uses a normal
                            ' channel profile and the second a flipped profile, both from the
                            ' shared caches under different name prefixes.
                            SecondinstanceX += -wallSection.Beam.bf / 2 * convDX
                            Dim NormalChannelProfileID = GetOrCreateSteelBeamProfile(wallSection.Beam, entityId, convDX, WallSectionProfiles, WallProfileContentStorage, "SP_CHANNEL_NORMAL_")
                            Dim steelProfileID = GetOrCreateFlippedChannelProfile(wallSection.Beam, entityId, convDX, WallSectionProfiles, WallProfileContentStorage, "SP_CHANNEL_FLIPPED_")
                            ' Each channel gets its own point, axis placement and local placement
                            ' under the segment placement, reusing the item's down axis and
                            ' reference direction, so both channels share one orientation.
                            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({FirstInstanceX},{y},{z}));") : Dim vtxFc = entityId : entityId += 1
                            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{vtxFc},#{wallup},#{primaryDirectionId});") : Dim beamPos3D = entityId : entityId += 1
                            sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{beamPos3D});") : Dim itemBeamPosition As Integer = entityId : entityId += 1
                            Dim steelInstanceId As Integer = CreateSoldierPileSteelInstanceWithCustomProfile(NormalChannelProfileID, wallSection.Beam, $"{itemName}_1", itemBeamPosition, contextId, slotLength, entityId, convDX, sb, wallup, primaryDirectionId)
                            If steelInstanceId > 0 Then
                                _pb_steel_beams.Add(steelInstanceId)
                                StoreWallSectionMaterialAssociation(steelInstanceId, wallSection.SteelMatIndex, -1, -1, $"{itemName}_Steel_1", WallSectionMaterialType.Steel)
                            End If
                            'Endpoint For second instance
                            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({SecondinstanceX},{y},{z}));") : Dim vtxFc_B = entityId : entityId += 1
                            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{vtxFc_B},#{wallup},#{primaryDirectionId});") : Dim beamPos3D_B = entityId : entityId += 1
                            sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{beamPos3D_B});") : Dim itemBeamPosition_B As Integer = entityId : entityId += 1
                            Dim steelInstanceId_B As Integer = CreateSoldierPileSteelInstanceWithCustomProfile(steelProfileID, wallSection.Beam, $"{itemName}_2", itemBeamPosition_B, contextId, slotLength, entityId, convDX, sb, wallup, primaryDirectionId)
                            If steelInstanceId_B > 0 Then
                                _pb_steel_beams.Add(steelInstanceId_B)
                                StoreWallSectionMaterialAssociation(steelInstanceId_B, wallSection.SteelMatIndex, -1, -1, $"{itemName}_Steel_2", WallSectionMaterialType.Steel)
                            End If
                        Else
                            ' For non-flipped sections, both channels use the section's own beam
                            ' profile through CreateSoldierPileSteelInstance, each at its own
                            ' shifted placement.
                            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({FirstInstanceX},{y},{z}));") : Dim vtxFc = entityId : entityId += 1
                            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{vtxFc},#{wallup},#{primaryDirectionId});") : Dim beamPos3D = entityId : entityId += 1
                            sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{beamPos3D});") : Dim itemBeamPosition As Integer = entityId : entityId += 1
                            Dim steelInstanceId As Integer = CreateSoldierPileSteelInstance(wallSection.Beam, $"{itemName}_1", itemBeamPosition, contextId, slotLength, entityId, convDX, sb, wallup, primaryDirectionId)
                            If steelInstanceId > 0 Then
                                _pb_steel_beams.Add(steelInstanceId)
                                StoreWallSectionMaterialAssociation(steelInstanceId, wallSection.SteelMatIndex, -1, -1, $"{itemName}_Steel_1", WallSectionMaterialType.Steel)
                            End If
                            'Endpoint For second instance
                            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({SecondinstanceX},{y},{z}));") : Dim vtxFc_B = entityId : entityId += 1
                            ' Here the second channel gets a fixed reference direction (-0.707,
                            ' 0.707, 0) that does not depend on the segment direction, and the
                            ' same direction is passed to the instance helper.
                            If IsFlippedChannel Then
                                Dim nx = -0.707, ny = 0.707
                                sb.AppendLine($"#{entityId}= IFCDIRECTION(({nx},{ny},{primaryDirZ}));") : Dim direction3Did = entityId : entityId += 1
                                sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{vtxFc_B},#{wallup},#{direction3Did});") : Dim beamPos3D_B = entityId : entityId += 1
                                sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{beamPos3D_B});") : Dim itemBeamPosition_B As Integer = entityId : entityId += 1
                                Dim steelInstanceId_B As Integer = CreateSoldierPileSteelInstance(wallSection.Beam, $"{itemName}_2", itemBeamPosition_B, contextId, slotLength, entityId, convDX, sb, wallup, direction3Did)
                                If steelInstanceId_B > 0 Then
                                    _pb_steel_beams.Add(steelInstanceId_B)
                                    StoreWallSectionMaterialAssociation(steelInstanceId_B, wallSection.SteelMatIndex, -1, -1, $"{itemName}_Steel_2", WallSectionMaterialType.Steel)
                                End If
                            Else
                                sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{vtxFc_B},#{wallup},#{primaryDirectionId});") : Dim beamPos3D_B = entityId : entityId += 1
                                sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{beamPos3D_B});") : Dim itemBeamPosition_B As Integer = entityId : entityId += 1
                                Dim steelInstanceId_B As Integer = CreateSoldierPileSteelInstance(wallSection.Beam, $"{itemName}_2", itemBeamPosition_B, contextId, slotLength, entityId, convDX, sb, wallup, primaryDirectionId)
                                If steelInstanceId_B > 0 Then
                                    _pb_steel_beams.Add(steelInstanceId_B)
                                    StoreWallSectionMaterialAssociation(steelInstanceId_B, wallSection.SteelMatIndex, -1, -1, $"{itemName}_Steel_2", WallSectionMaterialType.Steel)
                                End If
                            End If
                        End If
                    End If
                End If
                If containsConcrete Then
                    ' Concrete is built at the shared item placement using convL, unlike the steel
                    ' helpers, which receive convDX.
                    Dim concreteInstanceId As Integer = CreateSoldierPileConcreteInstance(wallSection, itemName, wallItemPlacementId, contextId, slotLength, entityId, convL, sb, wallup, primaryDirectionId)
                    If concreteInstanceId > 0 Then
                        _pb_steel_beams.Add(concreteInstanceId)
                        StoreWallSectionMaterialAssociation(concreteInstanceId, -1, wallSection.ConcMatIndex, -1, $"{itemName}_Concrete", WallSectionMaterialType.Concrete)
                    End If
                Else
                    'Concrete pile without SecitonProfiles
                    Dim includeSingleDiaphram As Boolean = False
                    Select Case wallSection.WallType
                        Case WALL_TYPES.WALL_TYPE_EXT_CONC_SP, WALL_TYPES.WALL_TYPE_EWP, WALL_TYPES.WALL_TYPE_SVC
                            If wallTypeClass.UsesRebarMAT Then
                                'A version of the wall with diaphragm only
                                includeSingleDiaphram = True
                            End If
                        Case WALL_TYPES.WALL_TYPE_MSCSB
                            'A version of the wall with diaphragm only
                            includeSingleDiaphram = True
                        Case WALL_TYPES.WALL_TYPE_INTERLOCK_CONCRETE_SP_WALL
                            If wallSection.WallTypeClassIndex = 46 Then
                                'A version of the wall with diaphragm only
                                includeSingleDiaphram = True
                            End If
                    End Select
                    If includeSingleDiaphram Then
                        ' This pile is placed from raw coordinates and segment directions against
                        ' the segment placement rather than the item placement. It is named from
                        ' wallItem.Name, while its material label uses itemName.
                        Dim conereteInstanceId = CreateConcretePileInstance(wallSection.Diaphragm(0), wallItem.Name, x, y, z, slotLength, wallSegmentPlacementId, contextId, primaryDirX, primaryDirY, segmentDirX, segmentDirY, segmentDirZ, entityId, convDX, sb)
                        If conereteInstanceId > 0 Then
                            _pb_steel_beams.Add(conereteInstanceId)
                            StoreWallSectionMaterialAssociation(conereteInstanceId, -1, wallSection.ConcMatIndex, -1, $"{itemName}_Concrete", WallSectionMaterialType.Concrete)
                        End If
                    End If
                End If
            End If

            If Not isSpWall Then
                If containsSteelBeams Then
                    ' A ConcreteSection is assembled from the wall section so the reinforcement
                    ' helper can work on it: the wall width W serves as the section height H, and
                    ' the concrete material index is carried over.
                    If containsConcrete Or containsSteelBeams Then 'Then prepare the ConcreteSection object that can be used to create reinforcement
                        Dim s As Integer = 0
                        Dim concreteSection As New ConcreteSection(s)
                        concreteSection.Type = CrossSectionTypes.GenericCrossSection
                        concreteSection.H = wallSection.W 'Width of the wall section W is used as the H
                        concreteSection.Name = wallSection.Name
                        concreteSection.ConcMatIndex = wallSection.ConcMatIndex
                        If containsSteelBeams Then
                            ' The first diaphragm is copied into concreteSection after the fields
                            ' above are set, so whatever Copy writes is what the reinforcement and
                            ' the beam loop read.
                            If wallSection.Diaphragm IsNot Nothing AndAlso wallSection.Diaphragm.Length > 0 Then wallSection.Diaphragm(0).Copy(concreteSection)
                            ' The reinforcement frame uses a fixed reference direction (-1, 0, 0)
                            ' instead of one derived from the segment, at the same origin and down
                            ' axis as the item frame.
                            sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x},{y},{z}));") : Dim startVertex_id As Integer = entityId : entityId += 1
                            sb.AppendLine($"#{entityId}= IFCDIRECTION((-1.0,0.0,0.0));") : Dim primaryDirectionId As Integer = entityId : entityId += 1
                            sb.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));") : Dim wallup As Integer = entityId : entityId += 1
                            sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{startVertex_id},#{wallup},#{primaryDirectionId});") : Dim itempos As Integer = entityId : entityId += 1
                            sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{itempos});") : Dim wallItemPlacementId As Integer = entityId : entityId += 1
                            Dim SectionAssemblyList As New List(Of Integer)
                            ' The reinforcement depth passed in is concreteSection.H scaled by
                            ' convDX. Its text is appended only when it is non-empty and the
                            ' helper reported assembly members, so an empty result leaves sb and
                            ' the part list unchanged.
                            Dim _SectionReinforcementLine As String = CreateWallSectionReinforcement(concreteSection, wallItemId, wallItemPlacementId, contextId, slotLength, concreteSection.H * convDX, SectionAssemblyList, entityId, P3.GeneralInfo, WallReinforcementDetail)
                            If Not String.IsNullOrEmpty(_SectionReinforcementLine) AndAlso SectionAssemblyList.Count > 0 Then
                                sb.AppendLine(_SectionReinforcementLine)
                                _pb_steel_beams.AddRange(SectionAssemblyList)   '(Some reinforcement instances are added to this list to combine in an assembly)
                            End If
                        End If
                        'Construct the rotated steel beam entities
                        If concreteSection.HasSteelBeams AndAlso concreteSection.SteelBMS IsNot Nothing AndAlso concreteSection.SteelBMS.Count > 0 Then
                            For sbIndex As Integer = 0 To concreteSection.SteelBMS.Count - 1
                                Dim steelBeamConfig = concreteSection.SteelBMS(sbIndex)

                                ' Calculate offsets from profile origin
                                Dim localOffsetX = steelBeamConfig.x * convDX
                                Dim localOffsetY = steelBeamConfig.y * convDX

                                ' Calculate absolute position in world space (absolute referred x, y includes drawoff to the absolute referred point)
                                Dim radians = steelBeamConfig.BM.Rotation * Math.PI / 180.0
                                Dim absoluteX = x + localOffsetX
                                Dim absoluteY = y + localOffsetY
                                Dim absoluteZ = z

                                ' Create positioned steel beam with rotated axis placement
                                ' Cross-plane rotation affects only primary direction (x-axis), vertical direction remains constant

                                ' Create beam-specific cartesian point with absoluteX (includes drawoff)
                                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({absoluteX},{absoluteY},{absoluteZ}));") : Dim beamLocalCoordId As Integer = entityId : entityId += 1

                                ' Primary direction rotates by additional rotation angle
                                Dim cos As Double = Math.Cos(radians)
                                Dim sin As Double = Math.Sin(radians)
                                Dim basePrimaryDirX As Double = -segmentDirY
                                Dim basePrimaryDirY As Double = segmentDirX
                                Dim localPrimaryDirX As Double = cos * basePrimaryDirX - sin * segmentDirX
                                Dim localPrimaryDirY As Double = cos * basePrimaryDirY - sin * segmentDirY
                                Dim localPrimaryDirZ As Double = 0.0
                                ' The rotated components are written with six decimals, while the
                                ' other coordinates in this method use default number formatting.
                                sb.AppendLine($"#{entityId}= IFCDIRECTION(({localPrimaryDirX.ToString("F6")},{localPrimaryDirY.ToString("F6")},{localPrimaryDirZ}));") : Dim localPrimaryDirectionId As Integer = entityId : entityId += 1
                                sb.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));") : Dim localWallUpId As Integer = entityId : entityId += 1
                                sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{beamLocalCoordId},#{localWallUpId},#{localPrimaryDirectionId});") : Dim beamRotatedPos3D As Integer = entityId : entityId += 1
                                sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{beamRotatedPos3D});") : Dim beamItemPosition As Integer = entityId : entityId += 1

                                'Create the wall section profile for this wall
                                Dim beamProfileId = GetOrCreateSteelBeamProfile(steelBeamConfig.BM, entityId, convDX, WallSectionProfiles, WallProfileContentStorage, $"WALL_STEEL_INST_{sbIndex}_")


                                ' The solid is built in the beam frame: the profile sits at the
                                ' local origin, it is extruded by slotLength along the down
                                ' direction, and it is wrapped as a Body SweptSolid representation
                                ' in contextId.
                                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));") : Dim profileOriginLocalID = entityId : entityId += 1
                                sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{profileOriginLocalID},#{localWallUpId},#{localPrimaryDirectionId});") : Dim swptAreaPosition As Integer = entityId : entityId += 1
                                sb.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{beamProfileId},#{swptAreaPosition},#{localWallUpId},{slotLength});") : Dim swptSolid As Integer = entityId : entityId += 1
                                sb.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{swptSolid}));") : Dim shapeRep3D As Integer = entityId : entityId += 1
                                sb.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRep3D}));") : Dim prodDefShapeId As Integer = entityId : entityId += 1
                                Dim newGuid = GenerateIFCGUID()
                                Dim beamName = $"{itemName}_SteelBeam_{sbIndex + 1}_{steelBeamConfig.BM.DES}"
                                Dim beamDescription = $"Positioned Steel Beam - {If(steelBeamConfig.IsInternal, "Internal", "External")} - {steelBeamConfig.BM.DES}"
                                ' The second IfcBeam attribute (owner history) is fixed to entity
                                ' #4, so the output must define that entity under that id. The
                                ' assembly below relies on the same #4.
                                sb.AppendLine($"#{entityId}= IFCBEAM('{newGuid}',#4,'{beamName}','{beamDescription}',$,#{beamItemPosition},#{prodDefShapeId},'Tag',$);") : Dim ifcelement As Integer = entityId : entityId += 1
                                _pb_steel_beams.Add(ifcelement)
                                StoreWallSectionMaterialAssociation(ifcelement, wallSection.SteelMatIndex, -1, -1, beamName, WallSectionMaterialType.Steel)
                            Next
                        End If
                    End If
                End If
            End If
            'This part does not include steel and concrete beam instances but need to add rsss instance
            If isRsssWall AndAlso Not isSpWall Then
                Dim rssssInstanceId As Integer = CreateSheetPileInstance(wallItem, wallSection, wallSegment, itemName, TimberSheetInstanceId, contextId, slotLength, entityId, convDX, sb, WallSectionIndex, segmentDirX, segmentDirY, segmentDirZ, convL)
                If rssssInstanceId > 0 Then
                    wallItemId = rssssInstanceId
                    _pb_steel_beams.Clear()
                    _pb_steel_beams.Add(wallItemId)
                End If
            End If
            If isSpWall Then
                Dim hasDoubleChannel = False
                ' The steel-plate path adds a second beam when the class reports double channels
                ' or its WallType is 47 or 23.
                hasDoubleChannel = wallTypeClass.IsDoubleSteelChannel() OrElse wallTypeClass.WallType = 47 OrElse wallTypeClass.WallType = 23
                ' Sheet spacing comes from the item's x dimension scaled by convL. Values under
                ' 0.1 become 0.25, so the beam and panel helpers never receive a near-zero
                ' spacing.
                Dim sheetspacing = wallItem.Dimension.x * convL : If sheetspacing < 0.1 Then sheetspacing = 0.25
                ' The steel-plate frame follows the same pattern as the soldier-pile frame
                ' (perpendicular reference direction, down axis). Its placement id is kept for the
                ' assembly.
                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x},{y},{z}));") : Dim startVertex_id As Integer = entityId : entityId += 1
                Dim primaryDirX = -segmentDirY : Dim primaryDirY = segmentDirX : Dim primaryDirZ = 0.0 : sb.AppendLine($"#{entityId}= IFCDIRECTION(({primaryDirX},{primaryDirY},{primaryDirZ}));") : Dim primaryDirectionId As Integer = entityId : entityId += 1
                sb.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));") : Dim wallup As Integer = entityId : entityId += 1
                sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{startVertex_id},#{wallup},#{primaryDirectionId});") : Dim itempos As Integer = entityId : entityId += 1
                sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{itempos});") : Dim wallItemPlacementId As Integer = entityId : entityId += 1
                SteelBeamSptcInstanceId = wallItemPlacementId
                ' Beam index 0 (and 1 for double channel) is passed to the same helper together
                ' with the spacing, the segment directions and the plan point, so the helper
                ' positions each beam.
                Dim SteelBeamId As Integer = CreatePositionedSteelBeamForSPTC(wallSection.Beam, 0, sheetspacing, itemName, wallItemPlacementId, contextId, slotLength, entityId, convDX, sb, wallSegmentPlacementId, segmentDirX, segmentDirY, segmentDirZ, x, y)
                If SteelBeamId > 0 Then
                    _pb_steel_beams.Add(SteelBeamId)
                    StoreWallSectionMaterialAssociation(SteelBeamId, wallSection.SteelMatIndex, -1, -1, $"{itemName}_SteelBeam", WallSectionMaterialType.Steel)
                End If
                If hasDoubleChannel Then
                    Dim SteelBeamId2 As Integer = CreatePositionedSteelBeamForSPTC(wallSection.Beam, 1, sheetspacing, itemName, wallItemPlacementId, contextId, slotLength, entityId, convDX, sb, wallSegmentPlacementId, segmentDirX, segmentDirY, segmentDirZ, x, y)
                    If SteelBeamId2 > 0 Then
                        _pb_steel_beams.Add(SteelBeamId2)
                        StoreWallSectionMaterialAssociation(SteelBeamId2, wallSection.SteelMatIndex, -1, -1, $"{itemName}_SteelBeam2", WallSectionMaterialType.Steel)
                    End If
                End If
                ' A concrete panel is added to every steel-plate item, after the beams, and linked
                ' to the section's concrete material.
                Dim concretePanelInstanceId As Integer = CreateSPTCConcreteInstance(wallItem, wallSection, itemName, wallItemPlacementId, contextId, slotLength, sheetspacing, entityId, convL, sb, wallSegmentPlacementId, segmentDirX, segmentDirY, segmentDirZ, x, y)
                If concretePanelInstanceId > 0 Then
                    _pb_steel_beams.Add(concretePanelInstanceId)
                    StoreWallSectionMaterialAssociation(concretePanelInstanceId, -1, wallSection.ConcMatIndex, -1, $"{itemName}_ConcretePanel", WallSectionMaterialType.Concrete)
                End If
            End If
            ' The plate sheet block runs only when the precast override set containsWallItemSheet,
            ' and it builds its own item frame and spacing like the steel-plate path.
            If containsWallItemSheet Then
                Dim sheetspacing = wallItem.Dimension.x * convL : If sheetspacing < 0.1 Then sheetspacing = 0.25
                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x},{y},{z}));") : Dim startVertex_id As Integer = entityId : entityId += 1
                Dim primaryDirX = -segmentDirY : Dim primaryDirY = segmentDirX : Dim primaryDirZ = 0.0 : sb.AppendLine($"#{entityId}= IFCDIRECTION(({primaryDirX},{primaryDirY},{primaryDirZ}));") : Dim primaryDirectionId As Integer = entityId : entityId += 1
                sb.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));") : Dim wallup As Integer = entityId : entityId += 1
                sb.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{startVertex_id},#{wallup},#{primaryDirectionId});") : Dim itempos As Integer = entityId : entityId += 1
                sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallSegmentPlacementId},#{itempos});") : Dim wallItemPlacementId As Integer = entityId : entityId += 1
                SteelBeamSptcInstanceId = wallItemPlacementId
                ' The sheet's label defaults to timber and changes with _WallItem_Share_Mat (1
                ' concrete panel, 2 steel plate). The same selector picks the material index and
                ' type stored below.
                Dim chars As String = "TIMBERSHEET"
                Select Case _WallItem_Share_Mat
                    Case 1
                        chars = "CONCRETEPANEL"
                    Case 2
                        chars = "STEELPLATE"
                End Select
                Dim sheetInstanceId As Integer = CreatePlateSheetWallItemInstance(wallItem, wallSection, itemName, wallItemPlacementId, contextId, slotLength, sheetspacing, entityId, convL, sb, wallSegmentPlacementId, segmentDirX, segmentDirY, segmentDirZ, x, y, chars)
                If sheetInstanceId > 0 Then
                    _pb_steel_beams.Add(sheetInstanceId)
                    Select Case _WallItem_Share_Mat
                        Case 0
                            StoreWallSectionMaterialAssociation(sheetInstanceId, wallSection.TimberMatIndex, -1, -1, $"{itemName}_" & chars, WallSectionMaterialType.Timber)
                        Case 1
                            StoreWallSectionMaterialAssociation(sheetInstanceId, wallSection.ConcMatIndex, -1, -1, $"{itemName}_" & chars, WallSectionMaterialType.Concrete)
                        Case 2
                            StoreWallSectionMaterialAssociation(sheetInstanceId, wallSection.SteelMatIndex, -1, -1, $"{itemName}_" & chars, WallSectionMaterialType.Steel)
                    End Select

                End If
            End If

            'Now add the id within the list of walls to be an assembly 
            If _pb_steel_beams.Count > 1 Then
                Dim assemblyGuid = GenerateIFCGUID()
                Dim assemblyName = $"{itemName}_Assembly"
                Dim assemblyDescription = "DeepEX Wall Item Assembly"
                ' The assembly description reflects reinforced items first, then steel-plate
                ' items, and otherwise keeps the generic text.
                If containsSteelBeams Then
                    assemblyDescription = "Reinforced Concrete Wall Item Assembly"
                ElseIf isSpWall Then
                    assemblyDescription = "SPTC Wall Item Assembly"
                End If
                Dim assemblyItemPlacement = If(isSpWall, SteelBeamSptcInstanceId, TimberSheetInstanceId)
                ' Use standard aggregation assembly instead of ELEMENTASSEMBLY
                sb.AppendLine($"#{entityId}= IFCELEMENTASSEMBLY('{assemblyGuid}',#4,'{assemblyName}','{assemblyDescription}',$,#{assemblyItemPlacement},$,$,.NOTDEFINED.,.NOTDEFINED.);") : Dim wallAssemblyId As Integer = entityId : entityId += 1
                Dim combinedContent = String.Join(",", _pb_steel_beams.Select(Function(id) $"#{id}"))
                sb.AppendLine($"#{entityId}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,'Wall Item Assembly','Aggregates all wall item components',#{wallAssemblyId},({combinedContent}));") : entityId += 1
                ' wallItemId is handed back ByRef: the assembly id for several parts, the sole
                ' part id for one, and the caller's value unchanged when no part was produced.
                wallItemId = wallAssemblyId
            ElseIf _pb_steel_beams.Count = 1 Then
                wallItemId = _pb_steel_beams(0)
            End If

            Return sb.ToString()
        End Function

    End Class
End Module
End Namespace
