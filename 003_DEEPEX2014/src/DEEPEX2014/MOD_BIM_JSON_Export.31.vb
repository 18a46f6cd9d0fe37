Imports System.Text
Imports DEEPEX2014.MODMaths
Imports System.Math
Imports DEEPEX2014.Clipper2Lib
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Numerics

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM
        ' Configuration options

        ' Cache variables for pile section profiles

#Region "Cache Management and Profile Creation"
        ' Structure to store support element material associations

        ' Structure to store support element stage assignments

        ''' <summary>
        ''' Creates cached pile section profiles for efficient reuse
        ''' </summary>
        Private Shared Sub CreateCachedPileSectionProfiles(ByRef P3 As Project3D_Deep, ByRef entityId As Integer, ByRef convDX As Double)
            ' Clear cache
            PileSectionProfiles.Clear()
            PileSectionProfileContentStorage.Clear()

            ' Pre-create section profiles for all unique pile sections
            If P3.SupportElementGroups IsNot Nothing Then
                For groupIndex As Integer = 0 To P3.SupportElementGroups.Count - 1
                    Dim SEG = P3.SupportElementGroups(groupIndex)
                    If SEG.Items IsNot Nothing Then
                        For elementIndex As Integer = 0 To SEG.Items.Count - 1
                            Dim SE = SEG.Items(elementIndex)
                            ' Only GeoGridPileAnchor elements that have a pile chain contribute
                            ' profiles.
                            If SE.Type = SEType.GeoGridPileAnchor AndAlso
                               SE.MyPile IsNot Nothing AndAlso
                               SE.MyPile.MyPile IsNot Nothing AndAlso
                               SE.MyPile.MyPile.MyPile IsNot Nothing AndAlso
                               SE.MyPile.MyPile.MyPile.Li IsNot Nothing Then

                                ' Process each section of the pile shaft
                                For shaftIndex As Integer = 0 To SE.MyPile.MyPile.MyPile.Li.Count - 1
                                    Dim firstSection = SE.MyPile.MyPile.MyPile.Li(shaftIndex)
                                    ' Sections whose index is outside P3.NonHelicalSections are
                                    ' skipped, so they get no cached profile.
                                    If firstSection.NonHelicalIndex >= 0 AndAlso
                                       firstSection.NonHelicalIndex < P3.NonHelicalSections.Count Then

                                        ' Declared As Object, so getConcreteSection, getSteelbeam
                                        ' and SectionType are bound at run time. A section object
                                        ' without them throws MissingMemberException.
                                        Dim nonHelicalSection As Object = P3.NonHelicalSections(firstSection.NonHelicalIndex)
                                        Dim sectionKey As String = GetPileSectionCacheKey(nonHelicalSection, convDX)

                                        If Not PileSectionProfiles.ContainsKey(sectionKey) Then
                                            ' entityId is ByRef and moves past every entity the
                                            ' profile writes.
                                            Dim profileId As Integer = CreatePileSectionProfile(nonHelicalSection, convDX, entityId)
                                            PileSectionProfiles(sectionKey) = profileId
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Creates a pile section profile by reusing existing wall profile logic
        ''' </summary>
        Private Shared Function CreatePileSectionProfile(ByRef nonHelicalSection As Object, ByRef convDX As Double, ByRef entityId As Integer) As Integer
            Dim ConcreteSectionPile As MOD_ConcreteSections.ConcreteSection = nonHelicalSection.getConcreteSection()
            ' Returns 0 without caching. CreateCachedPileSectionProfiles then stores 0 under the
            ' "Unknown" key.
            If ConcreteSectionPile Is Nothing Then Return 0 ' Default profile

            Dim sectionKey As String = GetPileSectionCacheKey(nonHelicalSection, convDX)

            ' Check cache first
            If PileSectionProfiles.ContainsKey(sectionKey) Then
                Return PileSectionProfiles(sectionKey)
            End If

            Dim originalEntityId As Integer = entityId

            ' Flag to determine if concrete profiles should be created
            Dim shouldCreateConcreteProfile As Boolean = True

            ' Determine which beam sections to create based on SteelSecHasConc flag for mixed sections
            Dim quayWallBeamSectionsToUse As Integer = -1
            Select Case ConcreteSectionPile.Type
                Case ConcreteSection.ConcreteSectionsTypes.C_Rectangular_Section
                    CreateRectangleConcreteProfile(ConcreteSectionPile, entityId, convDX, PileSectionProfileContentStorage)

                Case ConcreteSection.ConcreteSectionsTypes.C_Generic_T_Beam
                    CreateTBeamConcreteProfile(ConcreteSectionPile, entityId, convDX, PileSectionProfileContentStorage, False)

                Case ConcreteSection.ConcreteSectionsTypes.C_Inverted_T_Beam
                    CreateTBeamConcreteProfile(ConcreteSectionPile, entityId, convDX, PileSectionProfileContentStorage, True)

                Case ConcreteSection.ConcreteSectionsTypes.C_Circular_Section
                    CreateCircularConcreteProfile(ConcreteSectionPile, entityId, convDX, PileSectionProfileContentStorage)

                Case ConcreteSection.ConcreteSectionsTypes.C_HollowCylindrical_Section
                    CreateCircularHollowConcreteProfile(ConcreteSectionPile, entityId, convDX, PileSectionProfileContentStorage)

                Case ConcreteSection.ConcreteSectionsTypes.C_DiaphragmWall
                    CreateCircularConcreteProfile(ConcreteSectionPile, entityId, convDX, PileSectionProfileContentStorage)
                    ' The flag only gates the steel beam loop below. A diaphragm wall still gets
                    ' the circular concrete profile.
                    shouldCreateConcreteProfile = False ' Steel beam profiles are skipped for diaphragm walls

                Case ConcreteSection.ConcreteSectionsTypes.C_Octagon_Section
                    CreateOctagonConcreteProfile(ConcreteSectionPile, entityId, convDX, PileSectionProfileContentStorage)

                Case ConcreteSection.ConcreteSectionsTypes.C_Mixed_Section
                    ' Mixed section - create profile based on SteelSecHasConc
                    If ConcreteSectionPile.SteelSecHasConc Then
                        ' A mixed section without SteelSecHasConc writes no concrete profile, so
                        ' only its first steel beam is written.
                        CreateCircularConcreteProfile(ConcreteSectionPile, entityId, convDX, PileSectionProfileContentStorage)
                    End If
                    quayWallBeamSectionsToUse = 0 ' Only use first beam section
            End Select

            If shouldCreateConcreteProfile = True Then
                ' Create steel beam profiles for all sections
                If ConcreteSectionPile.HasSteelBeams AndAlso ConcreteSectionPile.SteelBMS.Count > 0 Then
                    ' A mixed section sets quayWallBeamSectionsToUse to 0, so Min(1, count) gives
                    ' one beam. With 3 beams only SteelBMS(0) is written. Every other type writes
                    ' all beams.
                    Dim beamSectionsCount As Integer = If(quayWallBeamSectionsToUse >= 0,
                        Math.Min(quayWallBeamSectionsToUse + 1, ConcreteSectionPile.SteelBMS.Count),
                        ConcreteSectionPile.SteelBMS.Count)

                    For j As Integer = 0 To beamSectionsCount - 1
                        Dim steelBMS As MOD_ConcreteSections.PositionedSteelBeam = ConcreteSectionPile.SteelBMS(j)
                        CreatePositionedSteelBeamProfile(steelBMS, entityId, convDX, PileSectionProfileContentStorage)
                    Next
                End If
            End If

            ' The cached id is the last entity written by the calls above. For a section with
            ' steel beams that is the last beam profile; otherwise it is the concrete profile. If
            ' nothing was written, it is 0, the default profile.
            Dim lastProfileEntityId As Integer = If(entityId > originalEntityId, entityId - 1, 0)
            PileSectionProfiles(sectionKey) = lastProfileEntityId

            Return lastProfileEntityId
        End Function

        ''' <summary>
        ''' Creates a positioned steel beam profile by delegating to the shared implementation.
        ''' </summary>
        ''' <param name="steelBMS">Positioned steel beam section.</param>
        ''' <param name="entityId">Running IFC entity identifier.</param>
        Private Shared Sub CreatePositionedSteelBeamProfile(ByRef steelBMS As MOD_ConcreteSections.PositionedSteelBeam, ByRef entityId As Integer, ByRef convDX As Double, ByRef profileContentStorage As StringBuilder)
            Dim steelBeam As MOD_SteelBeams.SteelBeam = steelBMS.BM
            ' The pile cache dictionary is passed in along with a name prefix. The returned id is
            ' not kept; CreatePileSectionProfile reads entityId - 1 instead.
            Dim beamProfileId As Integer = GetOrCreateSteelBeamProfile(steelBeam, entityId, convDX, PileSectionProfiles, profileContentStorage, $"PILE_STEEL_BEAM_{steelBMS.BM.Name}_")
        End Sub

        ''' <summary>
        ''' Adds default reinforcement to one pile segment. It writes nothing for diaphragm walls,
        ''' for mixed sections, or when the section uses user rebars.
        ''' </summary>
        Private Shared Sub CreatePileSegmentReinforcementConcrete(ByRef c As ConcreteSection,
                                                                 ByRef localX As Double, ByRef localY As Double, ByRef localZ As Double,
                                                                 ByRef PileSegmentPlacementItemID As Integer,
                                                                 ByRef entityID As Integer,
                                                                 ByRef ContextID As Integer,
                                                                 ByRef segmentLength As Double,
                                                     ByRef P3 As Project3D_Deep,
                                                     ByRef convDX As Double,
                                                     ByRef output As StringBuilder,
                                                    ByRef assemblyComponentIDS As List(Of Integer))
            If c.Type = ConcreteSection.ConcreteSectionsTypes.C_DiaphragmWall Then
                Exit Sub
            End If

            If c.Type = ConcreteSection.ConcreteSectionsTypes.C_Mixed_Section Then
                Exit Sub
            End If

            If c.UseUserRebars Then
                Exit Sub ' Already handled in rebar processing
            Else
                output.AppendLine($"#{entityID}= IFCCARTESIANPOINT(({localX},{localY},{localZ}));")
                Dim rebarSegmentPointID As Integer = entityID
                entityID += 1

                ' Define direction (vertical for segments)
                output.AppendLine($"#{entityID}= IFCDIRECTION((-1.0,0.0,0.0));")
                Dim rebarSegmentXDirectionID As Integer = entityID
                entityID += 1

                output.AppendLine($"#{entityID}= IFCDIRECTION((0.0,0.0,-1.0));")
                Dim rebarSegmentZDirectionID As Integer = entityID
                entityID += 1

                ' Create axis placement
                output.AppendLine($"#{entityID}= IFCAXIS2PLACEMENT3D(#{rebarSegmentPointID},#{rebarSegmentZDirectionID},#{rebarSegmentXDirectionID});")
                Dim rebarSegmentAxisPlacementID As Integer = entityID
                entityID += 1

                ' Create local placement
                output.AppendLine($"#{entityID}= IFCLOCALPLACEMENT(#{PileSegmentPlacementItemID},#{rebarSegmentAxisPlacementID});")
                Dim rebarSegmentPlacementID As Integer = entityID
                entityID += 1

                Dim ReinforcementComponentIDS As New List(Of Integer)
                ' The reinforcement is placed in the rotated segment frame. Its height is c.H
                ' scaled by convDX, and its length is segmentLength.
                Dim ReinforcementLine As String = CreateWallSectionReinforcement(c, PileSegmentPlacementItemID, rebarSegmentPlacementID, ContextID, segmentLength, c.H * convDX, ReinforcementComponentIDS, entityID, P3.GeneralInfo, PileReinforcementDetail)

                ' The text and the component ids are kept together. Either both reach the output
                ' and the assembly list, or neither does.
                If Not String.IsNullOrEmpty(ReinforcementLine) AndAlso ReinforcementComponentIDS.Count > 0 Then
                    output.AppendLine(ReinforcementLine)
                    assemblyComponentIDS.AddRange(ReinforcementComponentIDS)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Builds the cache key identifying a pile section profile
        ''' </summary>
        Private Shared Function GetPileSectionCacheKey(ByRef nonHelicalSection As Object, ByRef convDX As Double) As String
            Dim concreteSection As MOD_ConcreteSections.ConcreteSection = nonHelicalSection.getConcreteSection()
            ' Every section without a concrete section maps to this one key.
            If concreteSection Is Nothing Then Return "Unknown"

            ' convDX is not part of the key. Two sections equal in name, type, H, Bf and
            ' ConcMatIndex share one profile, even if their steel beams differ.
            Return $"Name_{concreteSection.Name}_Shape_{concreteSection.Type}_D_{concreteSection.H}_Dside_{concreteSection.Bf}_Mat_{concreteSection.ConcMatIndex}"
        End Function

        ''' <summary>
        ''' Gets or creates a pile section profile from cache - no creation necessary
        ''' </summary>
        Private Shared Function GetOrCreatePileSectionProfile(ByRef nonHelicalSection As Object, ByRef convDX As Double) As Integer
            ' Nothing is created here. This only finds profiles that
            ' CreateCachedPileSectionProfiles wrote earlier for the same sections. A miss logs to
            ' the console and returns 0.
            Dim sectionKey As String = GetPileSectionCacheKey(nonHelicalSection, convDX)

            ' Profiles should already be cached by CreateCachedPileSectionProfiles
            If PileSectionProfiles.ContainsKey(sectionKey) Then
                Return PileSectionProfiles(sectionKey)
            End If

            ' If not found, this indicates a caching issue - return a default
            Console.WriteLine($"Warning: Pile section profile not found in cache: {sectionKey}")
            Return 0 ' Default profile
        End Function

        ''' <summary>
        ''' Gets steel material index for pile sections
        ''' </summary>
        Private Shared Function GetPileSectionSteelMaterialIndex(ByRef nonHelicalSection As Object, ByRef P3 As Project3D_Deep) As Integer
            ' Only SectionType 3 yields a steel index. Others return -1, and
            ' CreateSupportElementMaterialAssociations filters that value out.
            If nonHelicalSection.SectionType = 3 Then ' C_SteelWithConcrete
                Dim steelBeam As MOD_SteelBeams.SteelBeam = nonHelicalSection.getSteelbeam()
                Dim steelMaterialIndex As Integer = P3.ReturnSteelMatIndex(steelBeam.Fy)

                ' A missing Fy falls back to material index 0 rather than -1, so the element is
                ' still associated with steel.
                If steelMaterialIndex < 0 Then
                    Console.WriteLine($"Warning: Steel material not found for Fy={steelBeam.Fy}, using index 0")
                    Return 0
                End If

                Return steelMaterialIndex
            End If

            Return -1
        End Function

        ''' <summary>
        ''' Gets concrete material index for pile sections
        ''' </summary>
        Private Shared Function GetPileSectionConcreteMaterialIndex(ByRef nonHelicalSection As Object, ByRef P3 As Project3D_Deep) As Integer
            Dim concreteSection As MOD_ConcreteSections.ConcreteSection = nonHelicalSection.getConcreteSection()

            If concreteSection IsNot Nothing Then
                Dim concreteMaterialIndex As Integer = P3.ReturnConcreteMatIndex(concreteSection.Fc)

                ' A missing Fc falls back to index 0, so the element is still associated with
                ' concrete.
                If concreteMaterialIndex < 0 Then
                    Console.WriteLine($"Warning: Concrete material not found for Fc={concreteSection.Fc}, using index 0")
                    Return 0
                End If

                Return concreteMaterialIndex
            End If

            Return -1
        End Function

        ''' <summary>
        ''' Determines material type for pile sections
        ''' </summary>
        Private Shared Function GetPileSectionMaterialType(ByRef nonHelicalSection As Object) As String
            Dim sectionType As Object = nonHelicalSection.SectionType

            ' Types 0, 1 and 2 count as concrete, 3 as steel and 4 as timber; any other value
            ' gives "Unknown". Type 3 reports "Steel" even when a concrete index also exists.
            If sectionType = 0 OrElse sectionType = 2 OrElse sectionType = 1 Then ' C_RectConc
                Return "Concrete"
            ElseIf sectionType = 3 Then ' C_SteelWithConcrete
                Return "Steel"
            ElseIf sectionType = 4 Then
                Return "Timber"
            End If

            Return "Unknown"
        End Function

        ''' <summary>
        ''' Determines first active stage for support element
        ''' </summary>
        Private Shared Function GetSupportElementFirstActiveStage(ByRef supportElement As SupportElement, ByRef maxStages As Integer) As Integer
            ' The range is inclusive, so maxStages + 1 stages are checked. The result is -1 if the
            ' element is never active.
            For stage As Integer = 0 To maxStages
                If supportElement.IsActive(stage) Then
                    Return stage
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Determines first deactivated stage for support element
        ''' </summary>
        Private Shared Function GetSupportElementFirstDeactivatedStage(ByRef supportElement As SupportElement, ByRef maxStages As Integer) As Integer
            Dim wasActive As Boolean = False
            ' Returns the first inactive stage after the first active one; any later reactivation
            ' is ignored. With IsActive F,T,T,F,T the result is 3. It is -1 if the element is
            ' never active or stays active through maxStages.
            For stage As Integer = 0 To maxStages
                If supportElement.IsActive(stage) Then
                    wasActive = True
                ElseIf wasActive Then
                    Return stage
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Stores support element stage assignment for later use in IFCRELASSIGNSTOGROUPBYPROPERTIES
        ''' </summary>
        Private Shared Sub StoreSupportElementStageAssignment(ByVal elementId As Integer, ByVal constructionStage As Integer, ByVal removalStage As Integer, ByVal elementName As String)
            Dim assignment As New ElementStageAssignment With {
                .ElementId = elementId,
                .ConstructionStage = constructionStage,
                .RemovalStage = removalStage,
                .ElementTag = elementName
            }
            ' Entries accumulate until ClearSupportElementCaches is called.
            SupportElementStageAssignments.Add(assignment)
        End Sub

        ''' <summary>
        ''' Creates IFC relationships for support element material associations.
        ''' Elements are grouped by material index.
        ''' Creates one relationship per steel material and one per concrete material.
        ''' </summary>
        Public Shared Function CreateSupportElementMaterialAssociations(ByRef P3 As Project3D_Deep, ByRef entityId As Integer) As String
            Dim content As New StringBuilder

            ' Create material associations for all collected element-material pairs
            If SupportElementMaterialAssociations.Count = 0 Then
                ' Return empty string if no associations
                Return ""
            End If

            ' Group by steel material index (use global IFC ids) - only if SteelMatIndex is valid
            Dim groupedBySteelMat = SupportElementMaterialAssociations.Where(Function(m) m.SteelMatIndex >= 0).GroupBy(Function(m) m.SteelMatIndex).ToArray()

            ' Group by concrete material index (use global IFC ids) - only if ConcreteMatIndex is valid
            Dim groupedByConcreteMat = SupportElementMaterialAssociations.Where(Function(m) m.ConcreteMatIndex >= 0).GroupBy(Function(m) m.ConcreteMatIndex).ToArray()

            ' Create steel material associations
            For i As Integer = 0 To groupedBySteelMat.Length - 1
                ' Each material index gets one relationship listing all its elements in insertion
                ' order. An element with both indices appears in one steel and one concrete
                ' relationship.
                Dim group = groupedBySteelMat(i)
                Dim materialIndex As Integer = group.Key
                Dim elementIds As New List(Of String)

                For Each [association] In group
                    elementIds.Add($"#{[association].ElementId}")
                Next

                Dim relatedElementsString As String = String.Join(",", elementIds)

                Dim globalMaterialIfcId As Integer = GetGlobalSteelMaterialId(materialIndex)
                ' Materials without a global IFC id are skipped and use no entity id.
                If globalMaterialIfcId > 0 Then
                    content.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Support Element Steel Material Association','Associates steel material with support elements',({relatedElementsString}),#{globalMaterialIfcId});")
                    entityId += 1
                End If
            Next

            ' Create concrete material associations
            For i As Integer = 0 To groupedByConcreteMat.Length - 1
                Dim group = groupedByConcreteMat(i)
                Dim materialIndex As Integer = group.Key
                Dim elementIds As New List(Of String)

                For Each [association] In group
                    elementIds.Add($"#{[association].ElementId}")
                Next

                Dim relatedElementsString As String = String.Join(",", elementIds)

                Dim globalMaterialIfcId As Integer = GetGlobalConcreteMaterialId(materialIndex)
                If globalMaterialIfcId > 0 Then
                    content.AppendLine($"#{entityId}= IFCRELASSOCIATESMATERIAL('{GenerateIFCGUID()}',#4,'Support Element Concrete Material Association','Associates concrete material with support elements',({relatedElementsString}),#{globalMaterialIfcId});")
                    entityId += 1
                End If
            Next

            ' Empty when every group was skipped.
            Return content.ToString()
        End Function

        ''' <summary>
        ''' Clears all support element caches and collections
        ''' </summary>
        Public Shared Sub ClearSupportElementCaches()
            ' Clear pile caches
            PileSectionProfiles.Clear()
            ' SupportElementMaterialAssociations is not cleared here.
            PileSectionProfileContentStorage.Clear()

            ' Clear collections
            SupportElementStageAssignments.Clear()
        End Sub

        ''' <summary>
        ''' Common utility function to create an IFCELEMENTASSEMBLY combining walls and reinforcement for a support element.
        ''' </summary>
        ''' <param name="supportElement">The support element to create an assembly for.</param>
        ''' <param name="content">The content stringbuilder to append the assembly.</param>
        ''' <param name="entityId">The current entity ID.</param>
        ''' <param name="storeyPlacementId">The ID of the storey placement.</param>
        ''' <param name="startX">The starting X coordinate.</param>
        ''' <param name="startY">The starting Y coordinate.</param>
        ''' <param name="startZ">The starting Z coordinate.</param>
        ''' <returns>The IFC ID of the created element assembly.</returns>
        Private Shared Function CreateSupportElementAnchorAssembly(ByRef supportElement As SupportElement, ByRef content As StringBuilder, ByRef entityId As Integer, ByRef storeyPlacementId As Integer, ByRef startX As Double, ByRef startY As Double, ByRef startZ As Double) As Integer
            ' Create placement for the assembly
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({startX.ToString("F6")},{startY.ToString("F6")},{startZ.ToString("F6")}));")
            ' The assembly origin is the tieback start point. The tendon and bar built on this
            ' placement depend on that.
            Dim localPlacementPointId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{localPlacementPointId},#11,#12);")
            Dim assemblyAxisPlacementId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{assemblyAxisPlacementId});")
            Dim assemblyPlacementId As Integer = entityId
            entityId += 1

            ' Create the IFCELEMENTASSEMBLY
            Dim elementAssemblyId As Integer = entityId
            ' The assembly has a placement only, with no shape representation. Its parts carry the
            ' geometry.
            content.AppendLine($"#{entityId}= IFCELEMENTASSEMBLY('{GenerateIFCGUID()}',#4,'{If(supportElement.Name, "").Replace("'", "''")}_Assembly','Support Element Tieback Assembly',$,#{assemblyPlacementId},$,$,$,.NOTDEFINED.);")
            entityId += 1

            Return elementAssemblyId
        End Function

        ''' <summary>
        ''' Creates IFCTENDON representing a tieback tendon from start point to end point.
        ''' </summary>
        ''' <param name="supportElement">The support element to create the tendon for.</param>
        ''' <param name="tieback">The tieback object containing strand diameter information.</param>
        ''' <param name="content">The content stringbuilder to append the geometry.</param>
        ''' <param name="entityId">The current entity ID.</param>
        ''' <param name="contextId">The geometric context ID.</param>
        ''' <param name="parentPlacementId">The parent placement ID.</param>
        ''' <param name="startX">The starting X coordinate.</param>
        ''' <param name="startY">The starting Y coordinate.</param>
        ''' <param name="startZ">The starting Z coordinate.</param>
        ''' <param name="endX">The ending X coordinate.</param>
        ''' <param name="endY">The ending Y coordinate.</param>
        ''' <param name="endZ">The ending Z coordinate.</param>
        ''' <returns>The IFC ID of the created tendon.</returns>
        Private Shared Function CreateSupportElementTendonAnchor(ByRef supportElement As SupportElement, ByRef tieback As Tieback, ByRef content As StringBuilder, ByRef entityId As Integer, ByRef contextId As Integer, ByRef parentPlacementId As Integer, ByRef startX As Double, ByRef startY As Double, ByRef startZ As Double, ByRef endX As Double, ByRef endY As Double, ByRef endZ As Double, ByRef convDX As Double) As Integer
            ' Tendon length from start and end points
            Dim tendonLength As Double = Sqrt((endX - startX) ^ 2 + (endY - startY) ^ 2 + (endZ - startZ) ^ 2)
            ' Circular profile diameter for tendon
            Dim TendonDSTRAND As Double = tieback.Dstrand * convDX ' Convert to meters

            ' Create circular profile for tendon
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            ' The tendon sits at the parent placement origin. startX/Y/Z only set direction and
            ' length, so parentPlacementId must already be at the start point.
            Dim tendonPointId As Integer = entityId
            entityId += 1

            ' Calculate direction vector from start to end
            Dim dirX As Double = If(tendonLength > 0, (endX - startX) / tendonLength, 1.0)
            Dim dirY As Double = If(tendonLength > 0, (endY - startY) / tendonLength, 0.0)
            Dim dirZ As Double = If(tendonLength > 0, (endZ - startZ) / tendonLength, 0.0)

            content.AppendLine($"#{entityId}= IFCDIRECTION(({dirX.ToString("F6")},{dirY.ToString("F6")},{dirZ.ToString("F6")}));")
            Dim tendonDirectionId As Integer = entityId
            entityId += 1

            ' The axis is the start-to-end direction, so the extrusion below runs along it inside
            ' this local frame.
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{tendonPointId},#{tendonDirectionId},#12);")
            Dim tendonAxisPlacementId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{parentPlacementId},#{tendonAxisPlacementId});")
            Dim tendonPlacementId As Integer = entityId
            entityId += 1

            ' Create circular cross-section profile
            content.AppendLine($"#{entityId}= IFCCIRCLEPROFILEDEF(.AREA.,'TendonProfile_D{tieback.Dstrand}',$,{(TendonDSTRAND / 2).ToString("F6")});")
            Dim tendonProfileId As Integer = entityId
            entityId += 1

            ' Create extruded area solid from start to end
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim tendonProfilePlacementPointId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{tendonProfilePlacementPointId},#11,#12);")
            Dim tendonProfileAxisPlacementId As Integer = entityId
            entityId += 1

            ' The extrusion depth is the anchor distance, so the solid ends at the end point.
            content.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{tendonProfileId},#{tendonProfileAxisPlacementId},#11,{tendonLength.ToString("F6")});")
            Dim tendonExtrudedAreaSolidId As Integer = entityId
            entityId += 1

            ' Create shape representation
            content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{tendonExtrudedAreaSolidId}));")
            Dim tendonShapeRepId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{tendonShapeRepId}));")
            Dim tendonProductDefID As Integer = entityId
            entityId += 1

            ' Create a tendon
            Dim tendonId As Integer = entityId
            ' Predefined type STRAND marks this as a strand tendon.
            content.AppendLine($"#{entityId}= IFCTENDON('{GenerateIFCGUID()}',#4,'{If(supportElement.Name, "").Replace("'", "''")}_Tendon','Support Element Tendon',$,#{tendonPlacementId},#{tendonProductDefID},$,.STRAND.,.NOTDEFINED.);")
            entityId += 1

            Return tendonId
        End Function

        ''' <summary>
        ''' Creates IFCREINFORCINGBAR representing a grout reinforcing bar for a tieback.
        ''' </summary>
        ''' <param name="supportElement">The support element to create the rebar for.</param>
        ''' <param name="tieback">The tieback object containing diameter information.</param>
        ''' <param name="content">The content stringbuilder to append the geometry.</param>
        ''' <param name="entityId">The current entity ID.</param>
        ''' <param name="contextId">The geometric context ID.</param>
        ''' <param name="parentPlacementId">The parent placement ID.</param>
        ''' <param name="startX">The starting X coordinate.</param>
        ''' <param name="startY">The starting Y coordinate.</param>
        ''' <param name="startZ">The starting Z coordinate.</param>
        ''' <param name="endX">The ending X coordinate.</param>
        ''' <param name="endY">The ending Y coordinate.</param>
        ''' <param name="endZ">The ending Z coordinate.</param>
        ''' <returns>The IFC ID of the created reinforcing bar.</returns>
        Private Shared Function CreateSupportElementReinforcingBarAnchor(ByRef supportElement As SupportElement, ByRef tieback As Tieback, ByRef content As StringBuilder, ByRef entityId As Integer, ByRef contextId As Integer, ByRef parentPlacementId As Integer, ByRef startX As Double, ByRef startY As Double, ByRef startZ As Double, ByRef endX As Double, ByRef endY As Double, ByRef endZ As Double, ByRef convDX As Double) As Integer
            ' Bar length from start and end points
            Dim rebarLength As Double = Sqrt((endX - startX) ^ 2 + (endY - startY) ^ 2 + (endZ - startZ) ^ 2)
            ' Circular profile diameter for grout tieback
            Dim RebarDstrand As Double = tieback.Dstrand * convDX ' Convert to meters

            ' Create circular profile for reinforcing bar
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            ' This has the same frame rules as the tendon: the origin comes from the parent
            ' placement, and start and end only give direction and length.
            Dim rebarPointId As Integer = entityId
            entityId += 1

            ' Calculate direction vector from start to end
            Dim dirX As Double = If(rebarLength > 0, (endX - startX) / rebarLength, 1.0)
            Dim dirY As Double = If(rebarLength > 0, (endY - startY) / rebarLength, 0.0)
            Dim dirZ As Double = If(rebarLength > 0, (endZ - startZ) / rebarLength, 0.0)

            content.AppendLine($"#{entityId}= IFCDIRECTION(({dirX.ToString("F6")},{dirY.ToString("F6")},{dirZ.ToString("F6")}));")
            Dim rebarDirectionId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{rebarPointId},#{rebarDirectionId},#12);")
            Dim rebarAxisPlacementId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{parentPlacementId},#{rebarAxisPlacementId});")
            Dim rebarPlacementId As Integer = entityId
            entityId += 1

            ' Create circular cross-section profile
            content.AppendLine($"#{entityId}= IFCCIRCLEPROFILEDEF(.AREA.,'RebarProfile_D{tieback.Dstrand}',$,{(RebarDstrand / 2).ToString("F6")});")
            Dim rebarProfileId As Integer = entityId
            entityId += 1

            ' Create extruded area solid from start to end
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim rebarProfilePlacementPointId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{rebarProfilePlacementPointId},#11,#12);")
            Dim rebarProfileAxisPlacementId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{rebarProfileId},#{rebarProfileAxisPlacementId},#11,{rebarLength.ToString("F6")});")
            Dim rebarExtrudedAreaSolidId As Integer = entityId
            entityId += 1

            ' Create shape representation
            content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{rebarExtrudedAreaSolidId}));")
            Dim rebarShapeRepId As Integer = entityId
            entityId += 1

            content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{rebarShapeRepId}));")
            Dim rebarProductDefID As Integer = entityId
            entityId += 1

            ' Create reinforcing bar
            Dim reinforcingBarId As Integer = entityId
            ' The nominal diameter written is the full converted diameter, not the profile radius.
            content.AppendLine($"#{entityId}= IFCREINFORCINGBAR('{GenerateIFCGUID()}',#4,'{If(supportElement.Name, "").Replace("'", "''")}_Rebar','Support Element Reinforcing Bar',$,#{rebarPlacementId},#{rebarProductDefID},$,$,{RebarDstrand.ToString("F6")},$,$,.NOTDEFINED.,$);")
            entityId += 1

            Return reinforcingBarId
        End Function
#End Region
    End Class
End Module
End Namespace
