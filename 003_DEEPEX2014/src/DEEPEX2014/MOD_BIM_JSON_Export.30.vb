Imports System.Text.Json
Imports DEEPEX2014.MOD_3D_Project
Imports System.Text

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ' Storage for pile element stage assignments

        ''' <summary>
        ''' Exports support element groups to IFC format
        ''' </summary>
        ''' <param name="P3">3D project data</param>
        ''' <param name="entityId">Current entity ID counter (ByRef to update for subsequent entities)</param>
        ''' <param name="contextId">Geometric representation context ID</param>
        ''' <param name="storeyPlacementId">Storey local placement ID</param>
        ''' <param name="allSupportElementIds">List to store all created support element IDs</param>
        ''' <returns>IFC content for all support elements</returns>
        Public Shared Function ExportSupportElementGroups(ByRef P3 As Project3D_Deep, ByRef entityId As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef allSupportElementIds As List(Of Integer)) As String
            Dim ifcContent As New StringBuilder()

            ' Initialize lists
            allSupportElementIds.Clear()
            ' The shared collections are cleared before the empty-group check. A project without
            ' support elements therefore returns with no material or stage records left from an
            ' earlier export.
            PileSectionProfiles.Clear()
            PileSectionProfileContentStorage.Clear()
            SupportElementMaterialAssociations.Clear()
            SupportElementStageAssignments.Clear()

            ' Check if there are support element groups
            If P3.SupportElementGroups Is Nothing OrElse P3.SupportElementGroups.Count = 0 Then
                Return ""
            End If

            ' Get unit conversion factors
            Dim convL, convDX As Double
            convL = 1.0
            convDX = P3.GeneralInfo.ConvDX
            ' Feet projects are converted to metres. convL scales coordinates, and convDX scales
            ' section dimensions on top of the project's own ConvDX. For example, 10 ft gives
            ' 3.048 m.
            If P3.GeneralInfo.UnitSystem = unit.feet Then
                convL = 0.3048
                convDX = P3.GeneralInfo.ConvDX * 0.3048
            End If

            ' Create cached profiles for pile sections (separate from creation)
            CreateCachedPileSectionProfiles(P3, entityId, convDX)

            ' Add cached profiles to IFC content
            If PileSectionProfileContentStorage.Length > 0 Then
                ' The profile text is written once, here, ahead of all element content.
                ifcContent.AppendLine(PileSectionProfileContentStorage.ToString())
            End If

            ' Export all support elements in all groups
            For i As Integer = 0 To P3.SupportElementGroups.Count - 1
                ' Groups with no items are skipped.
                Dim supportElementGroup As MOD_SupportElementGroup.SupportElementGroup = P3.SupportElementGroups.Item(i)

                If supportElementGroup.Items IsNot Nothing AndAlso supportElementGroup.Items.Count > 0 Then
                    For j As Integer = 0 To supportElementGroup.Items.Count - 1
                        Dim supportElement As MOD_SupportElement.SupportElement = supportElementGroup.Items(j)

                        ' A failing element is logged and skipped so the rest still export.
                        ' entityId is ByRef and never rewinds, so numbers taken before the failure
                        ' stay used. Material or stage records added before the exception remain
                        ' in the shared lists.
                        Try
                            Dim supportElementId As Integer = 0
                            Dim supportElementContent As String = ExportSingleSupportElement(supportElement, P3, entityId, contextId, storeyPlacementId, supportElementId, convL, convDX)

                            ' An ID of 0 means nothing was created, for example an unsupported
                            ' type or a bad reference. Such elements are neither written nor
                            ' listed.
                            If Not String.IsNullOrEmpty(supportElementContent) AndAlso supportElementId > 0 Then
                                ifcContent.AppendLine(supportElementContent)
                                allSupportElementIds.Add(supportElementId)
                            End If

                        Catch ex As Exception
                            Console.WriteLine($"Error exporting support element {supportElement.Name}: {ex.Message}")
                        End Try
                    Next
                End If
            Next

            Return ifcContent.ToString()
        End Function

        ''' <summary>
        ''' Export a single SupportElement by type
        ''' </summary>
        ''' <param name="supportElement">Support element to export</param>
        ''' <param name="P3">3D project data</param>
        ''' <param name="entityId">Current entity ID counter (ByRef to update)</param>
        ''' <param name="contextId">Geometric representation context ID</param>
        ''' <param name="storeyPlacementId">Storey local placement ID</param>
        ''' <param name="supportElementId">Output: The created support element entity ID</param>
        ''' <param name="convL">Unit conversion factor for length</param>
        ''' <param name="convDX">Unit conversion factor for dimensions</param>
        ''' <returns>IFC content for the support element</returns>
        Public Shared Function ExportSingleSupportElement(ByRef supportElement As MOD_SupportElement.SupportElement,
                                                        ByRef P3 As Project3D_Deep,
                                                        ByRef entityId As Integer,
                                                        ByRef contextId As Integer,
                                                        ByRef storeyPlacementId As Integer,
                                                        ByRef supportElementId As Integer,
                                                        ByRef convL As Double,
                                                        ByRef convDX As Double) As String

            ' Reset first, so every branch that returns "" without creating anything leaves 0 for
            ' the caller's check.
            supportElementId = 0

            Select Case supportElement.Type
                Case SE_TYPE.TIE_BACK
                    Return ExportSupportElement_Tieback(supportElement, P3, entityId, contextId, storeyPlacementId, supportElementId, convL, convDX)
                Case SE_TYPE.STRUT
                    Return ExportSupportElement_Strut(supportElement, P3, entityId, contextId, storeyPlacementId, supportElementId, convL, convDX)
                Case SE_TYPE.PILE
                    Return ExportSupportElement_Pile(supportElement, P3, entityId, contextId, storeyPlacementId, supportElementId, convL, convDX)
                ' Rakers and helical elements are skipped silently, unlike unknown types, which
                ' are logged.
                Case SE_TYPE.RAKER
                    Return ""
                Case SE_TYPE.HELICAL
                    Return ""
                Case Else
                    Console.WriteLine($"Unsupported support element type: {supportElement.Type}")
                    Return ""
            End Select
        End Function

        ''' <summary>
        ''' Creates a Support Element (tieback) according to Section 15
        ''' </summary>
        Private Shared Function ExportSupportElement_Tieback(ByRef supportElement As MOD_SupportElement.SupportElement, ByRef P3 As Project3D_Deep, ByRef entityId As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef supportElementId As Integer, ByRef convL As Double, ByRef convDX As Double) As String

            Dim content As New System.Text.StringBuilder()

            ' Get tieback geometry
            Dim drawNodes As List(Of NODE) = supportElement.GetDrawNodesTieback()
            ' Nodes 0 and 1 are always read below, so fewer than two nodes returns "" and
            ' supportElementId stays 0.
            If drawNodes Is Nothing OrElse drawNodes.Count < 2 Then
                Return "" ' Invalid tieback geometry
            End If

            ' Get the associated tieback properties
            If supportElement.SectionIndex < 0 OrElse supportElement.SectionIndex >= P3.Tiebacks.Count Then
                Return "" ' Invalid tieback reference
            End If

            Dim tieback As Tieback = P3.Tiebacks(supportElement.SectionIndex)

            ' Convert coordinates to real units
            Dim startX As Double = drawNodes(0).X * convL
            Dim startY As Double = drawNodes(0).Y * convL
            Dim startZ As Double = drawNodes(0).Z * convL
            Dim endX As Double = drawNodes(1).X * convL
            Dim endY As Double = drawNodes(1).Y * convL
            Dim endZ As Double = drawNodes(1).Z * convL

            ' Declare assembly and entity IDs at function level
            Dim tiebackAssemblyId As Integer = 0
            Dim tiebackAnchorId As Integer = 0

            ' Exactly three nodes gives an anchor plus a grouted body. Two nodes, or more than
            ' three, take the single-anchor path and use only nodes 0 and 1.
            If drawNodes.Count = 3 Then
                ' The grouted body starts where the anchor ends. drawNodes(1) is read both as
                ' endX/Y/Z and as middleX/Y/Z, so both pieces share that point.
                Dim middleX As Double = drawNodes(1).X * convL
                Dim middleY As Double = drawNodes(1).Y * convL
                Dim middleZ As Double = drawNodes(1).Z * convL

                Dim groutedBodyEndX As Double = drawNodes(2).X * convL
                Dim groutedBodyEndY As Double = drawNodes(2).Y * convL
                Dim groutedBodyEndZ As Double = drawNodes(2).Z * convL

                ' Step 1: tieback support element anchor Assembly (mark 12)
                tiebackAssemblyId = CreateSupportElementAnchorAssembly(supportElement, content, entityId, storeyPlacementId, startX, startY, startZ)

                ' Step 2: tendon anchor (element plane1) (mark 13)

                ' The tendon or bar sits at its parent placement's origin, so its parent is the
                ' assembly's placement (at the start point), which CreateSupportElementAnchorAssembly
                ' writes just before the assembly element.
                Dim tiebackAssemblyPlacementId As Integer = tiebackAssemblyId - 1
                If tieback.Type = SE_TYPE.TIEBACK_MULTIPLE_STRAND Then
                    supportElementId = CreateSupportElementTendonAnchor(supportElement, tieback, content, entityId, contextId, tiebackAssemblyPlacementId, startX, startY, startZ, endX, endY, endZ, convDX)
                Else
                    supportElementId = CreateSupportElementReinforcingBarAnchor(supportElement, tieback, content, entityId, contextId, tiebackAssemblyPlacementId, startX, startY, startZ, endX, endY, endZ, convDX)
                End If

                ' Step 3: grouted body (mark 14). Its points are absolute, so its parent is the
                ' storey placement.
                tiebackAnchorId = CreateSupportElementGroutedBody(supportElement, tieback, content, entityId, contextId, storeyPlacementId, middleX, middleY, middleZ, groutedBodyEndX, groutedBodyEndY, groutedBodyEndZ, convDX)

                ' Step 4: connect tieback anchor and grouted body with the tieback support element anchor Assembly (mark 12) with relationship IFCRELAGGREGATES ( Section 15.4.4 )

                content.AppendLine($"#{entityId}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,'Support Element Anchor Assembly','Aggregates support element anchor and grouted body',#{tiebackAssemblyId},(#{supportElementId},#{tiebackAnchorId}));")
                entityId += 1

                ' Return the assembly ID as the main support element
                supportElementId = tiebackAssemblyId
            Else

                ' just one line: create tendon anchor without grouted body
                If tieback.Type = SE_TYPE.TIEBACK_MULTIPLE_STRAND Then
                    supportElementId = CreateSupportElementTendonAnchor(supportElement, tieback, content, entityId, contextId, storeyPlacementId, startX, startY, startZ, endX, endY, endZ, convDX)
                Else
                    supportElementId = CreateSupportElementReinforcingBarAnchor(supportElement, tieback, content, entityId, contextId, storeyPlacementId, startX, startY, startZ, endX, endY, endZ, convDX)
                End If

            End If

            ' Store material associations
            If supportElementId > 0 Then
                ' -1 marks no concrete material. A two-node tieback has no grouted body, so only
                ' the rebar material is recorded for it.
                Dim materialIndex As Integer = If(drawNodes.Count = 3, tieback.ConcMatIndex, -1) ' Grouted body only exists for 3-point tiebacks
                Dim materialInfo As New SupportElementMaterialInfo(supportElementId, tieback.RebarMatIndex, materialIndex,
                                                                 supportElement.Name, "Tieback")
                SupportElementMaterialAssociations.Add(materialInfo)

                ' Also add grouted body material if it exists
                If tiebackAnchorId > 0 Then
                    Dim groutMaterialInfo As New SupportElementMaterialInfo(tiebackAnchorId, -1, tieback.ConcMatIndex,
                                                                          $"{supportElement.Name}_Grout", "Concrete")
                    SupportElementMaterialAssociations.Add(groutMaterialInfo)
                End If

                ' Collect stage assignment for output at children nodes
                Dim activateStage As Integer = GetSupportElementFirstActiveStage(supportElement, P3.MaxNumberOfStages())
                Dim deactivateStage As Integer = GetSupportElementFirstDeactivatedStage(supportElement, P3.MaxNumberOfStages())

                ' A negative first active stage means the element is never activated, and no stage
                ' record is stored then.
                If activateStage >= 0 Then ' Only store if valid
                    StoreSupportElementStageAssignment(supportElementId, activateStage, deactivateStage, supportElement.Name)
                End If
            End If

            Return content.ToString()

        End Function

        Private Shared Function ExportSupportElement_Strut(ByRef supportElement As MOD_SupportElement.SupportElement, ByRef P3 As Project3D_Deep, ByRef entityId As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef supportElementId As Integer, ByRef convL As Double, ByRef convDX As Double) As String

            Dim content As New System.Text.StringBuilder()

            ' Get start and end points of the strut support element
            Dim startNode As NODE = supportElement.StartNode.Clone(False)
            Dim endNode As NODE = supportElement.EndNode.Clone(False)
            startNode.X *= convL
            startNode.Y *= convL
            startNode.Z *= convL
            endNode.X *= convL
            endNode.Y *= convL
            endNode.Z *= convL

            ' Get the strut beam member
            If supportElement.MySupport.Index < 0 OrElse supportElement.MySupport.Index >= P3.Struts.Count Then
                Return "" ' Invalid strut reference
            End If

            Dim strutBM As Strut = P3.Struts(supportElement.MySupport.Index)
            Dim startOrientation As New NODE(False) With {.X = 1.0, .Y = 0.0, .Z = 0.0}  ' Default direction
            Dim endOrientation As New NODE(False) With {.X = 1.0, .Y = 0.0, .Z = 0.0}  ' Default direction
            Dim hasStartVisual As Boolean = False
            Dim hasEndVisual As Boolean = False

            ' Create strut support element as IfcBeamStandardCase with positioned steel sections
            Select Case strutBM.BM.Type
                ' All three branches set StrutSectionType to HSECTION. Only the exporter called
                ' depends on the section type, and TUBE/JPE and every other type share the same
                ' exporter.
                Case XSectionType.IPE, XSectionType.HEB, XSectionType.IPN, XSectionType.S90, XSectionType.GENERIC
                    ' Create strut support element as well steel H beam
                    Dim struct3D As New Strut3DD()
                    struct3D.StrutSectionType = eStrutSectionType.DeepEX_Standard
                    struct3D.SP_Index = supportElement.MySupport.Index
                    struct3D.Tag = supportElement.Tag

                    ' Create strut support element as well steel HEB beam
                    Dim ExportToProcess As String = ExportSteelHBeam3D_WithCutsDK_CachedProfile(struct3D, strutBM, startNode, endNode, P3, entityId, contextId, storeyPlacementId, supportElementId, startOrientation, endOrientation, hasStartVisual, hasEndVisual)
                    content.AppendLine(ExportToProcess)
                Case XSectionType.TUBE, XSectionType.JPE
                    ' Create strut support element as steel Tube/Jpe beam
                    Dim struct3D As New Strut3DD()
                    struct3D.StrutSectionType = eStrutSectionType.DeepEX_Standard
                    struct3D.SP_Index = supportElement.MySupport.Index
                    struct3D.Tag = supportElement.Tag

                    ' Create strut support element as well steel Tube/Jpe beam
                    Dim ExportToProcess As String = ExportSteelStrut3D_WithCuts_CachedProfile(struct3D, strutBM, startNode, endNode, P3, entityId, contextId, storeyPlacementId, supportElementId, startOrientation, endOrientation, hasStartVisual, hasEndVisual)
                    content.AppendLine(ExportToProcess)
                Case Else
                    ' Create strut support element as generic prismatic element or a box.
                    Dim struct3D As New Strut3DD()
                    struct3D.StrutSectionType = eStrutSectionType.DeepEX_Standard
                    struct3D.SP_Index = supportElement.MySupport.Index
                    struct3D.Tag = supportElement.Tag
                    Dim ExportToProcess As String = ExportSteelStrut3D_WithCuts_CachedProfile(struct3D, strutBM, startNode, endNode, P3, entityId, contextId, storeyPlacementId, supportElementId, startOrientation, endOrientation, hasStartVisual, hasEndVisual)
                    content.AppendLine(ExportToProcess)
            End Select

            ' Store material association for later processing
            If supportElementId > 0 Then
                ' Struts record a steel material only; -1 leaves the concrete slot empty.
                Dim materialInfo As New SupportElementMaterialInfo(supportElementId, strutBM.SteelMatIndex, -1,
                                                                 supportElement.Name, "Steel")
                SupportElementMaterialAssociations.Add(materialInfo)

                ' Store stage assignment for later processing in SupportElementStageAssignments
                Dim activateStage As Integer = GetSupportElementFirstActiveStage(supportElement, P3.MaxNumberOfStages())
                Dim deactivateStage As Integer = GetSupportElementFirstDeactivatedStage(supportElement, P3.MaxNumberOfStages())

                If activateStage >= 0 Then ' Only store if valid
                    StoreSupportElementStageAssignment(supportElementId, activateStage, deactivateStage, supportElement.Name)
                End If
            End If

            Return content.ToString()
        End Function

        Private Shared Function ExportSupportElement_Pile(ByRef supportElement As MOD_SupportElement.SupportElement, ByRef P3 As Project3D_Deep, ByRef entityId As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef pileId As Integer, ByRef convL As Double, ByRef convDX As Double) As String

            Dim content As New System.Text.StringBuilder()

            ' Get pile start and end points
            Dim pileStartNode As NODE = supportElement.StartNode.Clone(False)
            Dim pileEndNode As NODE = supportElement.EndNode.Clone(False)

            ' Convert coordinates to real units
            Dim pileStartX As Double = pileStartNode.X * convL
            Dim pileStartY As Double = pileStartNode.Y * convL
            Dim pileStartZ As Double = pileStartNode.Z * convL
            Dim pileEndX As Double = pileEndNode.X * convL
            Dim pileEndY As Double = pileEndNode.Y * convL
            Dim pileEndZ As Double = pileEndNode.Z * convL

            ' Get the pile piles
            Dim pileElement As MOD_Footings.FootingPile = supportElement.MyPile
            ' Pile sections are read from MyPile.MyPile.Li. Without them there is nothing to
            ' export, and pileId stays 0.
            If pileElement Is Nothing OrElse pileElement.MyPile Is Nothing OrElse pileElement.MyPile.MyPile.Li Is Nothing Then
                Return "" ' Invalid pile data
            End If

            ' Calculate pile orientation
            Dim pileLength As Double = Math.Sqrt((pileEndX - pileStartX) ^ 2 + (pileEndY - pileStartY) ^ 2 + (pileEndZ - pileStartZ) ^ 2)
            ' The clamp keeps the divisions below finite. A pile whose ends coincide gets a
            ' direction of (0,0,0), since every coordinate difference is zero.
            If pileLength < 0.001 Then pileLength = 0.001 ' Minimum length to avoid division by zero

            ' The direction points from the end node to the start node. A vertical pile from
            ' (0,0,0) down to (0,0,-10) gives length 10 and direction (0,0,1).
            Dim dirX As Double = If(pileLength > 0, (pileStartX - pileEndX) / pileLength, 0)
            Dim dirY As Double = If(pileLength > 0, (pileStartY - pileEndY) / pileLength, 0)
            Dim dirZ As Double = If(pileLength > 0, (pileStartZ - pileEndZ) / pileLength, 1)

            ' Create main pile location and axis placement
            Dim pileLocationId As Integer
            ' Create pile location
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({pileStartX.ToString("F6")},{pileStartY.ToString("F6")},{pileStartZ.ToString("F6")}));")
            pileLocationId = entityId
            entityId += 1

            ' Create pile direction
            content.AppendLine($"#{entityId}= IFCDIRECTION(({dirX.ToString("F6")},{dirY.ToString("F6")},{dirZ.ToString("F6")}));")
            Dim pileDirectionId As Integer = entityId
            entityId += 1

            ' Create pile axis placement
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{pileLocationId},#{pileDirectionId},#12);")
            Dim pileAxisId As Integer = entityId
            entityId += 1

            ' Create pile local placement
            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{pileAxisId});")
            Dim pileLocalPlacementId As Integer = entityId
            entityId += 1

            ' Analyze pile sections to determine pile type
            Dim hasSteelBeams As Boolean = False
            Dim hasConcrete As Boolean = False

            ' This first pass only classifies the sections and writes nothing, so the pile type is
            ' known before the IfcPile line is written.
            For a As Integer = 0 To pileElement.MyPile.MyPile.Li.Count - 1
                Dim section As Lsection = pileElement.MyPile.MyPile.Li(a)
                If section.NonHelicalIndex >= 0 AndAlso section.NonHelicalIndex < P3.NonHelicalSections.Count Then
                    Dim nonHelicalSection = P3.NonHelicalSections.Item(section.NonHelicalIndex)
                    Dim concreteSection As MOD_ConcreteSections.ConcreteSection = nonHelicalSection.getConcreteSection()

                    If concreteSection IsNot Nothing Then
                        hasConcrete = True
                        If concreteSection.HasSteelBeams AndAlso concreteSection.SteelBMS IsNot Nothing AndAlso concreteSection.SteelBMS.Count > 0 Then
                            hasSteelBeams = True
                        End If
                    End If
                End If
            Next

            ' Determine pile type based on analysis
            Dim pileType As String
            ' Concrete with embedded steel gives COMPOSITE, and concrete alone gives
            ' CAST_IN_PLACE. No concrete section at all gives PRECAST_CONCRETE, including the case
            ' where no section index is valid.
            If hasSteelBeams AndAlso hasConcrete Then
                pileType = ".COMPOSITE."
            ElseIf hasConcrete Then
                pileType = ".CAST_IN_PLACE."
            Else
                pileType = ".PRECAST_CONCRETE."
            End If

            ' Create main pile container (IfcPile)
            pileId = entityId
            ' The description drops the dots, so ".COMPOSITE." becomes "COMPOSITE".
            content.AppendLine($"#{pileId}= IFCPILE('{GenerateIFCGUID()}',#4,'{If(supportElement.Name, "").Replace("'", "''")}','Support Element Pile - {pileType.Replace(".", "")}',$,#{pileLocalPlacementId},$,$,.NOTDEFINED.,{pileType});")
            entityId += 1

            ' Create pile segments for each pile section
            Dim pileSegmentIds As New List(Of Integer)

            For a As Integer = 0 To pileElement.MyPile.MyPile.Li.Count - 1
                Dim pileSection As Lsection = pileElement.MyPile.MyPile.Li(a)

                If pileSection.NonHelicalIndex >= 0 AndAlso pileSection.NonHelicalIndex < P3.NonHelicalSections.Count Then

                    ' Distances of the segment ends along the pile
                    Dim segmentStartDistance As Double = pileSection.Li * convL
                    Dim segmentEndDistance As Double = pileSection.Lf * convL
                    Dim segmentLength As Double = segmentEndDistance - segmentStartDistance

                    If segmentLength > 0.001 Then

                        ' Calculate relative positions within the pile for this segment
                        ' (pile placement frame, where the pile runs along local -Z)
                        Dim segmentRelativeStartX As Double = 0.0
                        Dim segmentRelativeStartY As Double = 0.0
                        Dim segmentRelativeStartZ As Double = -segmentStartDistance

                        Dim segmentRelativeEndX As Double = 0.0
                        Dim segmentRelativeEndY As Double = 0.0
                        Dim segmentRelativeEndZ As Double = -segmentEndDistance

                        Dim pileSegmentId As Integer = 0

                        ' Check if this pile segment is tapered
                        If pileSection.IsTampered Then
                            pileSegmentId = CreatePileSegmentTapered(supportElement, pileSection, P3, content, entityId, contextId, pileLocalPlacementId, segmentRelativeStartX, segmentRelativeStartY, segmentRelativeStartZ, segmentRelativeEndX, segmentRelativeEndY, segmentRelativeEndZ, dirX, dirY, dirZ, convDX, a)
                        Else
                            ' Create regular pile segment
                            pileSegmentId = CreatePileSegmentRegular(supportElement, pileSection, P3, content, entityId, contextId, pileLocalPlacementId, segmentRelativeStartX, segmentRelativeStartY, segmentRelativeStartZ, segmentRelativeEndX, segmentRelativeEndY, segmentRelativeEndZ, dirX, dirY, dirZ, convDX, a)
                        End If

                        ' A 0 here means the profile could not be made. In that case no
                        ' reinforcement or material is recorded for the section.
                        If pileSegmentId > 0 Then
                            pileSegmentIds.Add(pileSegmentId)

                            ' Create the reinforcement of the concrete segment
                            Dim nonHelicalSection = P3.NonHelicalSections.Item(pileSection.NonHelicalIndex)
                            Dim segmentConcreteSection As MOD_ConcreteSections.ConcreteSection = nonHelicalSection.GetConcreteSection()
                            CreatePileSegmentReinforcementConcrete(segmentConcreteSection, segmentRelativeStartX, segmentRelativeStartY, segmentRelativeStartZ, pileLocalPlacementId, entityId, contextId, segmentEndDistance - segmentStartDistance, P3, convDX, content, pileSegmentIds)

                            ' Store material association for later processing
                            Dim pileSectionMaterialInfo As New SupportElementMaterialInfo(pileSegmentId, GetPileSectionSteelMaterialIndex(nonHelicalSection, P3), GetPileSectionConcreteMaterialIndex(nonHelicalSection, P3),
                                                              $"{supportElement.Name}_Segment_{a}", GetPileSectionMaterialType(nonHelicalSection))
                            SupportElementMaterialAssociations.Add(pileSectionMaterialInfo)
                        End If

                    End If
                End If
            Next

            ' Create positioned steel beams if pile has steel content
            For a As Integer = 0 To pileElement.MyPile.MyPile.Li.Count - 1
                Dim pileSection As Lsection = pileElement.MyPile.MyPile.Li(a)

                If pileSection.NonHelicalIndex >= 0 AndAlso pileSection.NonHelicalIndex < P3.NonHelicalSections.Count Then
                    Dim nonHelicalSection = P3.NonHelicalSections.Item(pileSection.NonHelicalIndex)
                    Dim concreteSection As MOD_ConcreteSections.ConcreteSection = nonHelicalSection.getConcreteSection()

                    If concreteSection IsNot Nothing AndAlso concreteSection.HasSteelBeams AndAlso concreteSection.SteelBMS IsNot Nothing AndAlso concreteSection.SteelBMS.Count > 0 Then
                        ' Create positioned steel beams for this pile section

                        For b As Integer = 0 To concreteSection.SteelBMS.Count - 1
                            Dim positionedBeam As PositionedSteelBeam = concreteSection.SteelBMS(b)

                            ' Convert beam position to real coordinates
                            Dim beamX As Double = positionedBeam.x * convDX
                            Dim beamY As Double = positionedBeam.y * convDX
                            ' Degrees to radians; a rotation of 90 gives a beam direction of
                            ' (0,1,0) below.
                            Dim beamRotation As Double = positionedBeam.BM.Rotation * Math.PI / 180

                            ' Create beam position (local coordinates within pile)
                            Dim beamPositionLocalX As Double = beamX
                            Dim beamPositionLocalY As Double = beamY
                            ' Each beam starts at the lower end of its section, since it is
                            ' extruded upward along the pile axis.
                            Dim beamPositionLocalZ As Double = -pileSection.Lf * convL

                            ' Create beam location point
                            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({beamPositionLocalX.ToString("F6")},{beamPositionLocalY.ToString("F6")},{beamPositionLocalZ.ToString("F6")}));")
                            Dim beamLocationId As Integer = entityId
                            entityId += 1

                            ' Calculate beam direction based on rotation
                            Dim cosRot As Double = Math.Cos(beamRotation)
                            Dim sinRot As Double = Math.Sin(beamRotation)
                            Dim beamDirX As Double = cosRot
                            Dim beamDirY As Double = sinRot
                            Dim beamDirZ As Double = 0.0

                            ' Create beam direction
                            content.AppendLine($"#{entityId}= IFCDIRECTION(({beamDirX.ToString("F6")},{beamDirY.ToString("F6")},{beamDirZ.ToString("F6")}));")
                            Dim beamDirectionId As Integer = entityId
                            entityId += 1

                            ' Create pile axis direction and beam axis placement
                            content.AppendLine($"#{entityId}= IFCDIRECTION(({dirX.ToString("F6")},{dirY.ToString("F6")},{dirZ.ToString("F6")}));")
                            Dim pileDirectionVectorId As Integer = entityId
                            entityId += 1
                            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{beamLocationId},#{pileDirectionVectorId},#{beamDirectionId});")
                            Dim beamAxisId As Integer = entityId
                            entityId += 1

                            ' Create beam local placement relative to pile
                            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{pileLocalPlacementId},#{beamAxisId});")
                            Dim beamLocalPlacementId As Integer = entityId
                            entityId += 1

                            ' Create beam profile (reuse existing steel profile)
                            Dim beamProfileId As Integer = GetOrCreateSteelBeamProfile(positionedBeam.BM, entityId, convDX, PileSectionProfiles, PileSectionProfileContentStorage, $"PILE_STEEL_BEAM_{positionedBeam.BM.Name}_")

                            ' Create beam extrusion - use direct axis placement instead of cartesian point
                            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
                            Dim beamLocationPointId As Integer = entityId
                            entityId += 1
                            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{beamLocationPointId},#{pileDirectionVectorId},#{beamDirectionId});")
                            Dim beamExtrusionPositionId As Integer = entityId
                            entityId += 1

                            ' Each beam is extruded over its section's length, from Lf to Li.
                            content.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{beamProfileId},#{beamExtrusionPositionId},#{pileDirectionVectorId},{((pileSection.Lf - pileSection.Li) * convL).ToString("F6")});")
                            Dim beamExtrusionId As Integer = entityId
                            entityId += 1

                            ' Create beam representation
                            content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{beamExtrusionId}));")
                            Dim beamRepresentationId As Integer = entityId
                            entityId += 1

                            ' Create beam product definition shape
                            content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{beamRepresentationId}));")
                            Dim beamProductDefinitionId As Integer = entityId
                            entityId += 1

                            ' Create individual pile steel beam element
                            Dim beamGuid As String = GenerateIFCGUID()
                            Dim beamName As String = $"{supportElement.Name}_SteelBeam_{b + 1}_{positionedBeam.BM.Name}"
                            Dim beamDescription As String = $"Positioned Steel Beam - {If(positionedBeam.IsInternal, "Internal", "External")} - {positionedBeam.BM.Name}"

                            content.AppendLine($"#{entityId}= IFCBEAM('{beamGuid}',#4,'{beamName.Replace("'", "''")}','{beamDescription.Replace("'", "''")}',$,#{beamLocalPlacementId},#{beamProductDefinitionId},'Tag',$);")
                            Dim beamElementId As Integer = entityId
                            entityId += 1

                            ' Add this positioned steel beam to the list
                            pileSegmentIds.Add(beamElementId)

                            ' Store material association for later processing
                            Dim steelBeamMaterialInfo As New SupportElementMaterialInfo(beamElementId, GetPileSectionSteelMaterialIndex(nonHelicalSection, P3), -1, beamName, "Steel")
                            SupportElementMaterialAssociations.Add(steelBeamMaterialInfo)

                        Next

                    End If
                End If
            Next

            ' Aggregate the pile segments and steel beams to the pile's element
            If pileSegmentIds.Count > 0 Then
                ' Create IfcRelAggregates to group pile segments and steel beams to pile's element
                Dim aggregatePilePlusSteelBeams As String = String.Join(",", pileSegmentIds.Select(Function(id) $"#{id}"))
                content.AppendLine($"#{entityId}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,'Support Element Pile Assembly','Aggregates pile segments and steel beams',#{pileId},({aggregatePilePlusSteelBeams}));")
                entityId += 1
            End If

            ' Collect stage assignment for output at children nodes
            Dim activateStage As Integer = GetSupportElementFirstActiveStage(supportElement, P3.MaxNumberOfStages())
            Dim deactivateStage As Integer = GetSupportElementFirstDeactivatedStage(supportElement, P3.MaxNumberOfStages())

            If activateStage >= 0 Then ' Only store if valid
                StoreSupportElementStageAssignment(pileId, activateStage, deactivateStage, supportElement.Name)
            End If

            Return content.ToString()
        End Function

        Private Shared Function CreatePileSegmentRegular(ByRef supportElement As MOD_SupportElement.SupportElement, ByRef section As MOD_Lsection.Lsection, ByRef P3 As Project3D_Deep, ByRef content As System.Text.StringBuilder, ByRef entityId As Integer, ByRef contextId As Integer, ByRef pileLocalPlacementId As Integer, ByRef relativeStartX As Double, ByRef relativeStartY As Double, ByRef relativeStartZ As Double, ByRef relativeEndX As Double, ByRef relativeEndY As Double, ByRef relativeEndZ As Double, ByRef dirX As Double, ByRef dirY As Double, ByRef dirZ As Double, ByRef convDX As Double, ByRef segmentIndex As Integer) As Integer
            ' Get the cross-section
            Dim nonHelicalSection = P3.NonHelicalSections.Item(section.NonHelicalIndex)
            Dim sectionProfileId As Integer = GetOrCreatePileSectionProfile(nonHelicalSection, convDX)

            ' Returning before any output leaves entityId untouched when the profile is missing.
            If sectionProfileId <= 0 Then
                Return 0 ' Failed to create profile
            End If

            ' Calculate segment length
            Dim segmentLength As Double = Math.Sqrt((relativeEndX - relativeStartX) ^ 2 + (relativeEndY - relativeStartY) ^ 2 + (relativeEndZ - relativeStartZ) ^ 2)

            ' Create segment location and axis placement (relative to pile placement)
            Dim segmentLocationId As Integer

            ' Create segment location
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({relativeStartX.ToString("F6")},{relativeStartY.ToString("F6")},{relativeStartZ.ToString("F6")}));")
            segmentLocationId = entityId
            entityId += 1

            ' Create segment direction
            content.AppendLine($"#{entityId}= IFCDIRECTION(({dirX.ToString("F6")},{dirY.ToString("F6")},{dirZ.ToString("F6")}));")
            Dim segmentDirectionId As Integer = entityId
            entityId += 1

            ' Create segment axis placement
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{segmentLocationId},#{segmentDirectionId},#12);")
            Dim segmentAxisId As Integer = entityId
            entityId += 1

            ' Create segment local placement (relative to pile placement)
            content.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{pileLocalPlacementId},#{segmentAxisId});")
            Dim segmentLocalPlacementId As Integer = entityId
            entityId += 1

            ' Create segment extrusion position
            content.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim segmentLocationPointId As Integer = entityId
            entityId += 1
            content.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{segmentLocationPointId},#11,#12);")
            Dim segmentExtrusionPositionId As Integer = entityId
            entityId += 1
            ' do segment direction
            content.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,-1.0));")
            Dim segmentDirectionVectorId As Integer = entityId
            entityId += 1
            ' Create segment extrusion
            content.AppendLine($"#{entityId}= IFCEXTRUDEDAREASOLID(#{sectionProfileId},#{segmentExtrusionPositionId},#{segmentDirectionVectorId},{segmentLength.ToString("F6")});")
            Dim segmentExtrusionId As Integer = entityId
            entityId += 1

            ' Create segment representation
            content.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','SweptSolid',(#{segmentExtrusionId}));")
            Dim segmentRepresentationId As Integer = entityId
            entityId += 1

            ' Create segment product definition shape
            content.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{segmentRepresentationId}));")
            Dim segmentProductDefinitionId As Integer = entityId
            entityId += 1

            ' Create pile segment as IfcColumn (as specified in Section 8.2.2)
            Dim segmentId As Integer = entityId
            content.AppendLine($"#{segmentId}= IFCCOLUMN('{GenerateIFCGUID()}',#4,'{If(supportElement.Name, "").Replace("'", "''")}_Segment_{segmentIndex}','Support Element Pile Segment',$,#{segmentLocalPlacementId},#{segmentProductDefinitionId},$,$);")
            entityId += 1

            Return segmentId
        End Function

        Private Shared Function CreatePileSegmentTapered(ByRef supportElement As MOD_SupportElement.SupportElement, ByRef section As MOD_Lsection.Lsection, ByRef P3 As Project3D_Deep, ByRef content As System.Text.StringBuilder, ByRef entityId As Integer, ByRef contextId As Integer, ByRef pileLocalPlacementId As Integer, ByRef relativeStartX As Double, ByRef relativeStartY As Double, ByRef relativeStartZ As Double, ByRef relativeEndX As Double, ByRef relativeEndY As Double, ByRef relativeEndZ As Double, ByRef dirX As Double, ByRef dirY As Double, ByRef dirZ As Double, ByRef convDX As Double, ByRef segmentIndex As Integer) As Integer
            ' Tapered pile segments are created as regular segments
            Console.WriteLine($"Warning: Tapered pile segment {segmentIndex} for {supportElement.Name} created as regular segment. IfcExtrudedAreaSolidTapered not yet implemented.")
            ' Tapered sections are written with a constant profile, and the warning is printed
            ' once for each such segment.
            Return CreatePileSegmentRegular(supportElement, section, P3, content, entityId, contextId, pileLocalPlacementId, relativeStartX, relativeStartY, relativeStartZ, relativeEndX, relativeEndY, relativeEndZ, dirX, dirY, dirZ, convDX, segmentIndex)
        End Function

    End Class

End Module
End Namespace
