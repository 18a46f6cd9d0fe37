' Builds 3D model items from subway alignments, utility networks, stations and wall perimeters. It
' creates tunnel instances where utility networks cross an alignment, extruded-structure view
' items for path segments that cross a structure, tunnel item lines per construction section, a
' two-point tunnel segment through a rectangular station, slabs at support levels, and basement
' walls between stacked slabs. The alignment and item-line-segment versions of the
' extruded-structure search turn their input into a node list and hand it to the node-list
' overload. GenSlabs3DatWallPerimeter clears and rebuilds a perimeter's slabs through AddSlab3D.
' AddBasementWallsToPerimeter reads those slabs back, so it creates nothing until a perimeter has
' at least two of them.
Option Strict Off
Imports System.Windows.Forms
Imports System.Drawing
Imports netDxf
Imports netDxf.Tables
Imports netDxf.Entities
Imports netDxf.Objects

Imports DEEPEX2014.MOD_Alignments
Imports DEEPEX2014.modMain
Namespace DEEPEX2014
Partial Module MOD_3D_Wizard

    Partial Public Class WizardDeepEX3D

        ''' <summary>
        ''' Returns Nothing rather than an empty list when the project has no utility networks or no
        ''' network crosses the alignment's full path. The path is built with a 0.0 argument.
        ''' </summary>
        Public Shared Function GenerateTunnelInstancesForViewingAtCrossSection(ByRef ul As MOD_SubwayAlignment.SubwayAlignment, ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of MOD_Tunnels.TunnelInstance)

            If P3.UtilityNetworks Is Nothing Then
                GenerateTunnelInstancesForViewingAtCrossSection = Nothing
                Exit Function
            End If
            If P3.UtilityNetworks.Count = 0 Then
                GenerateTunnelInstancesForViewingAtCrossSection = Nothing
                Exit Function
            End If

            Dim ULP As List(Of MOD_RC_Slab.Node3D) = ul.GenerateFullPathPointListWithElevations(0.0#)
            Dim O As New List(Of MOD_Tunnels.TunnelInstance)
            Dim fx As New List(Of MOD_UtilityLines.UtilityIntersectionTemp)

            ' Finds where the utility networks cross the path node list; the third argument is
            ' passed as Nothing.
            fx = ListOfUtilityIntersectionsAlongNodePath(ULP, P3, Nothing)

            If fx Is Nothing Then
                GenerateTunnelInstancesForViewingAtCrossSection = Nothing
                Exit Function
            End If
            If fx.Count = 0 Then
                GenerateTunnelInstancesForViewingAtCrossSection = Nothing
                Exit Function
            End If

            Dim Xpos As List(Of Double) = ul.GenerateXpos(ULP)
            Dim N_Stages As Integer = P3.MaxNumberOfStages
            Dim FistStageTunnelsActive As Integer = -1
            For Each Intersection As MOD_UtilityLines.UtilityIntersectionTemp In fx
                For Each InterSectionItem As MOD_UtilityLines.UtilityItemSegInter In Intersection.Itms
                    ' N holds the intersection nodes and Itms holds an item-point index at the
                    ' same position i, so the two lists are read in parallel.
                    If InterSectionItem.N.Count > 0 Then
                        For i As Integer = 0 To InterSectionItem.N.Count - 1
                            Dim TTI As New MOD_Tunnels.TunnelInstance
                            TTI.z = InterSectionItem.N(i).Z
                            ' The instance's x is the station of the intersection node projected
                            ' onto the path, and z is the node's own elevation.
                            TTI.x = ul.GetNodeStationAtProjection(InterSectionItem.N(i), ULP)
                            ' Intersection.ItemIndex selects the utility network and
                            ' InterSectionItem.ItemIndex selects the segment inside it. Itms(i)
                            ' then selects the point whose section tag is used.
                            TTI.SectionTag = P3.UtilityNetworks(Intersection.ItemIndex).Items(InterSectionItem.ItemIndex).GetSectionTagAtItemPoint(InterSectionItem.Itms(i))

                            Dim Item As MOD_UtilityLines.ItemLinePoint = P3.UtilityNetworks(Intersection.ItemIndex).Items(InterSectionItem.ItemIndex).Items(InterSectionItem.Itms(i))
                            Dim ItemSegment As MOD_UtilityLines.ItemLineSegment = P3.UtilityNetworks(Intersection.ItemIndex).Items(InterSectionItem.ItemIndex)
                            Dim DS As MOD_SubwayAlignment.SubwayConstructionSection
                            ' Reset for every node, so each instance's activation depends only on
                            ' its own segment and point.
                            FistStageTunnelsActive = -1

                            ' Scans stages 0 to N_Stages inclusive for the first stage where both
                            ' the segment and its point are active. For example, if stage 2 is the
                            ' first such stage, the instance is activated from 2 on, and stages 0
                            ' and 1 are fully deactivated below. If no stage qualifies, the flag
                            ' stays -1 and no stage calls are made.
                            For k As Integer = 0 To N_Stages
                                If ItemSegment.IsActive(k) Then
                                    If ItemSegment.IsActiveGeneral(k, Item, Item) = True Then
                                        TTI.ActivateFromStage(k, N_Stages)
                                        FistStageTunnelsActive = k
                                        Exit For
                                    End If
                                End If
                            Next
                            ' A first stage of 0 leaves nothing earlier to deactivate, so only
                            ' values above zero enter this loop.
                            If FistStageTunnelsActive > 0 Then
                                For k As Integer = 0 To FistStageTunnelsActive - 1
                                    TTI.DeactivateFullForStage(k)
                                Next
                            End If

                            ' Rebuilds the instance from the project's tunnel sections, linings
                            ' and general info, using 0 as the second argument.
                            DeepCommandCenter.RegenerateAndSetTunnelInstance(TTI, 0, P3.TunnelSections, P3.Linings, N_Stages, P3.GeneralInfo)

                            ' The same activation pass runs again after regeneration, so the stage
                            ' flags are reapplied to the regenerated instance.
                            For k As Integer = 0 To N_Stages
                                If ItemSegment.IsActive(k) Then
                                    If ItemSegment.IsActiveGeneral(k, Item, Item) = True Then
                                        TTI.ActivateFromStage(k, N_Stages)
                                        FistStageTunnelsActive = k
                                        Exit For
                                    End If
                                End If
                            Next
                            If FistStageTunnelsActive > 0 Then
                                For k As Integer = 0 To FistStageTunnelsActive - 1
                                    TTI.DeactivateFullForStage(k)
                                Next
                            End If

                            ' One instance is added per intersection node, so a network segment
                            ' that crosses the path at several nodes yields several instances.
                            O.Add(TTI)
                        Next
                    End If
                Next
            Next

            GenerateTunnelInstancesForViewingAtCrossSection = O


        End Function

        ''' <summary>
        ''' Flattens the alignment into its full node path with a 0.0 argument and delegates to the
        ''' node-list overload, so the empty-input rules are the same.
        ''' </summary>
        Public Shared Function GenerateListOfExtrudedStructuresAlongPath(ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of ExtrudedStructureViewItem)

            Dim V As List(Of MOD_RC_Slab.Node3D) = u.GenerateFullPathPointListWithElevations(0.0#)
            Dim Out As List(Of ExtrudedStructureViewItem) = WizardDeepEX3D.GenerateListOfExtrudedStructuresAlongPath(V, P3)
            GenerateListOfExtrudedStructuresAlongPath = Out

        End Function

        ''' <summary>
        ''' Returns Nothing when the project has no extruded structures or the path has fewer than
        ''' two nodes. Otherwise it returns one item for each path segment and structure pair that
        ''' intersect, which may be an empty list.
        ''' </summary>
        Public Shared Function GenerateListOfExtrudedStructuresAlongPath(ByRef v As List(Of MOD_RC_Slab.Node3D), ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of ExtrudedStructureViewItem)

            If P3.ExtrudedStructures Is Nothing Then
                GenerateListOfExtrudedStructuresAlongPath = Nothing
                Exit Function
            End If
            If P3.ExtrudedStructures.Count = 0 Then
                GenerateListOfExtrudedStructuresAlongPath = Nothing
                Exit Function
            End If

            If v Is Nothing Then
                GenerateListOfExtrudedStructuresAlongPath = Nothing
                Exit Function
            Else
                If v.Count <= 1 Then
                    GenerateListOfExtrudedStructuresAlongPath = Nothing
                    Exit Function
                End If
            End If

            ' ULPX(i) is the cumulative Node_DistancePlan length up to node i. For example,
            ' segment lengths 5 and 6 give 0, 5 and 11.
            Dim ULPX As New List(Of Double)
            ULPX.Add(0.0#)
            For i As Integer = 1 To v.Count - 1
                ULPX.Add(ULPX(i - 1) + Node_DistancePlan(v(i - 1), v(i)))
            Next

            Dim O As New List(Of ExtrudedStructureViewItem)

            ' Segments form the outer loop, so items come out ordered along the path. A structure
            ' crossed by two segments appears twice.
            For j As Integer = 0 To v.Count - 2
                For i As Integer = 0 To P3.ExtrudedStructures.Count - 1
                    With P3.ExtrudedStructures(i)
                        If .IntersectsWithCrossSectionLine(v(j), v(j + 1)) = True Then
                            Dim TTI As New ExtrudedStructureViewItem
                            TTI.Index = i
                            ' The item is placed at the segment's start node and start station,
                            ' not at the exact crossing point. Its angle is the segment direction
                            ' from FindAnglefromX.
                            TTI.POS = v(j).Clone
                            TTI.THETArad = FindAnglefromX(v(j), v(j + 1))
                            TTI.Xpos = ULPX(j)
                            O.Add(TTI)
                        End If
                    End With
                Next
            Next

            GenerateListOfExtrudedStructuresAlongPath = O

        End Function

        ''' <summary>
        ''' Uses each item point's N1 coordinates as the path nodes. A segment with fewer than two
        ''' points therefore yields Nothing.
        ''' </summary>
        Public Shared Function GenerateListOfExtrudedStructuresAlongItemLineSegment(ByRef o As MOD_UtilityLines.ItemLineSegment, ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of ExtrudedStructureViewItem)


            Dim V As New List(Of Node3D)
            For Each Point As MOD_UtilityLines.ItemLinePoint In o.Items
                V.Add(New Node3D With {.X = Point.N1.x, .Y = Point.N1.y, .Z = Point.N1.z})
            Next
            GenerateListOfExtrudedStructuresAlongItemLineSegment = GenerateListOfExtrudedStructuresAlongPath(V, P3)

        End Function


        ''' <summary>
        ''' Builds a new utility network of tunnel item line segments. Each segment spans a run of
        ''' path nodes that share one applicable construction section, and it takes that section's
        ''' tunnel section tag.
        ''' </summary>
        Public Shared Function GenerateTunnelItemLinesFromSubwayLineStationTunnel(ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef OffSet As Double, ByRef MyN0 As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef o As MOD_SubwayAlignment.StationTemplate) As MOD_UtilityLines.UtilityNetwork

            Dim ULP As New List(Of Node3D)
            Dim SP As New List(Of Node3D)
            Dim ULPX As New List(Of Double)
            Dim iPer0 As Integer = 0
            Dim iSP As Integer = 0


            ' ULP, SP and ULPX are filled by this call through their ByRef arguments. ULPX holds
            ' the stations that SP_Index later points into.
            Dim LP As List(Of MOD_RC_Slab.NodePath3D) = GenerateSubwayAlignmentLinePaths(u, OffSet, P3, ULP, SP, ULPX)
            Dim N As Integer
            Dim TUnNe As New MOD_UtilityLines.UtilityNetwork(True)

            Dim TParts As New List(Of Integer)
            ' TParts starts holding 0 and is passed to the matching and section-lookup calls that
            ' follow.
            TParts.Add(0)


            Dim ItemLinePointCounter As Integer = -1
            For Each L As MOD_RC_Slab.NodePath3D In LP
                If L.PT.Count > 1 Then
                    Dim SP_Index As New List(Of Integer)
                    Dim SP_Index_Match As New List(Of Integer)
                    GenerateSubwayAlignmentNodePathMatch(u, L, SP, ULPX, SP_Index, SP_Index_Match, TParts)
                    ' N is the last index in SP_Index, so i runs over the start node of each gap
                    ' between consecutive matched nodes.
                    N = SP_Index.Count - 1
                    For i As Integer = 0 To N - 1
                        ' The lookup uses a station 0.1 past node i, so it falls just inside the
                        ' span that starts at that node. A negative result means no section
                        ' applies there, and the node is skipped.
                        Dim csIndex As Integer = MOD_SubwayAlignment.SubwayConstructionSection.ReturnApplicableIndexAtStation(ULPX(SP_Index(i)) + 0.1, u.ConstructionSections, TParts)
                        If csIndex >= 0 Then

                            ' iend is the last matched node of this section's run. A segment is
                            ' built only when it lies beyond i, so a run needs at least two nodes.
                            Dim iend As Integer = SubwayAlignmentFindNextMatchingNode(u, i, ULPX, SP_Index, TParts, csIndex)
                            If iend > i Then
                                Dim Item_Seg As New MOD_UtilityLines.ItemLineSegment(True)
                                ' The name gives the start and end stations rounded to three
                                ' decimals, for example "ST: 120.5-245.125".
                                Item_Seg.NAME = "ST: " & Math.Round(ULPX(SP_Index(i)), 3) & "-" & Math.Round(ULPX(SP_Index(iend)), 3)
                                Item_Seg.UseSameSection = True
                                Item_Seg.SECTION_TAG = u.ConstructionSections(csIndex).TUNNEL_SECTION_TAG
                                ' Points i to iend inclusive are copied from L.PT by the same
                                ' index that SP_Index uses. ItemLinePointCounter is never reset,
                                ' so point numbers keep counting across all segments of the
                                ' network.
                                For j As Integer = i To iend
                                    ItemLinePointCounter += 1
                                    Dim NIP As New MOD_UtilityLines.ItemLinePoint(True)
                                    NIP.SCLX = 1.0#
                                    NIP.SCLY = 1.0#
                                    NIP.SECTION_TAG = Item_Seg.SECTION_TAG
                                    NIP.Name = "P" & ItemLinePointCounter & ", ST: " & Math.Round(ULPX(SP_Index(j)), 3)
                                    NIP.N1.x = L.PT(j).X
                                    NIP.N1.y = L.PT(j).Y
                                    NIP.N1.z = L.PT(j).Z
                                    Item_Seg.Items.Add(NIP)
                                Next
                                TUnNe.Items.Add(Item_Seg)
                                ' Setting i to iend - 1 makes the loop's Next land on iend. The
                                ' next segment therefore starts at this segment's end node and
                                ' shares it. For example, i = 0 and iend = 3 continue at i = 3.
                                i = iend - 1
                            End If

                        End If


                    Next

                End If
            Next



            TUnNe.NAME = u.Name
            If TUnNe.NAME = "" Then
                TUnNe.NAME = "Line " & CInt(P3.UtilityNetworks.Count + 1)
            End If

            GenerateTunnelItemLinesFromSubwayLineStationTunnel = TUnNe

        End Function

        ''' <summary>
        ''' Returns a single two-point segment through the middle of the station rectangle, using
        ''' the given tunnel section's tag for the segment and both of its points.
        ''' </summary>
        Public Shared Function GenerateTunnelItemFromRectSubwayStation(ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef o As MOD_SubwayAlignment.StationTemplate, ByRef MyN0 As Integer, ByRef p3 As MOD_3D_Project.Project3D_Deep, ByRef tc As MOD_Tunnels.TunnelSection) As MOD_UtilityLines.ItemLineSegment

            Dim aa As New List(Of Node3D)
            Dim ULP As New List(Of Node3D)
            Dim ULPX As New List(Of Double)
            Dim iPer0 As Integer = 0
            Dim iSP As Integer = 0

            ' The arguments are in a different order from the other caller, so the local ULP
            ' receives the list passed there as SP, and aa receives the first list.
            Dim LP As List(Of MOD_RC_Slab.NodePath3D) = GenerateSubwayAlignmentLinePaths(u, 0.0#, p3, aa, ULP, ULPX)
            Dim POINTS As List(Of Node3D) = o.GenerateNodes
            Dim SPOINTS As New List(Of Node3D)

            ' Takes the midpoints of corner pairs 0–3 and 1–2 from o.GenerateNodes, which needs at
            ' least four nodes, to form the station's center line.
            SPOINTS.Add(MOD_RC_Slab.Node3D.ReturnMidNode(POINTS(0), POINTS(3)))
            SPOINTS.Add(MOD_RC_Slab.Node3D.ReturnMidNode(POINTS(1), POINTS(2)))

            ' Each endpoint's elevation is copied from the closest node in ULP, so the segment
            ' follows the alignment's elevation at both ends.
            SPOINTS(0).Z = PathFindClosestNode(ULP, SPOINTS(0)).Z
            SPOINTS(1).Z = PathFindClosestNode(ULP, SPOINTS(1)).Z


            Dim UNY As New MOD_UtilityLines.ItemLineSegment(True)
            UNY.NAME = o.Name
            UNY.UseSameSection = True
            UNY.SECTION_TAG = tc.Tag
            For i As Integer = 0 To SPOINTS.Count - 1
                Dim PP As New MOD_UtilityLines.ItemLinePoint(True)
                PP.SCLX = 1.0#
                PP.SCLY = 1.0#
                PP.SECTION_TAG = UNY.SECTION_TAG
                PP.Name = "P" & i
                PP.N1.x = SPOINTS(i).X
                PP.N1.y = SPOINTS(i).Y
                PP.N1.z = SPOINTS(i).Z
                UNY.Items.Add(PP)
            Next
            GenerateTunnelItemFromRectSubwayStation = UNY

        End Function

        ''' <summary>
        ''' Rebuilds the slabs of one wall perimeter. A negative iWP does nothing.
        ''' </summary>
        Public Shared Sub GenSlabs3DatWallPerimeter(ByRef iWP As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByRef DS_Index As Integer = -1)

            If iWP < 0 Then
                Exit Sub
            End If

            ' Walks backwards so RemoveAt does not shift entries still to be visited. Existing
            ' slabs are removed even when the design section turns out to have no supports.
            For i As Integer = P3.Slabs3D.Count - 1 To 0 Step -1
                If P3.Slabs3D(i).PER_Index >= 0 Then
                    If P3.Slabs3D(i).PER_Index = P3.WallPerimeters(iWP).PER_Index Then
                        P3.Slabs3D.RemoveAt(i)
                    End If
                End If
            Next

            Dim iDS As Integer = P3.WallPerimeters(iWP).DS_Index
            Dim iPer As Integer = P3.WallPerimeters(iWP).PER_Index
            ' A non-negative DS_Index replaces the perimeter's own design section index for both
            ' the lookup and the new slabs.
            If DS_Index >= 0 Then
                iDS = DS_Index
            End If
            Dim DS As DesignSection = P3.DesignSections(iDS)

            If DS.Supports.Count = 0 Then
                Exit Sub
            End If
            For i As Integer = 0 To DS.Supports.Count - 1
                ' Only supports of Type 3 produce a slab. Each gets the support's position in
                ' DS.Supports as its SP_Index.
                If DS.Supports(i).Type = 3 Then
                    AddSlab3D(iWP, P3, DS, iDS, iPer, i)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Appends one slab linked to the perimeter, design section and support. Its elevation and
        ''' stage flags are copied from the support, and its tag comes from the project slab
        ''' counter. SUR_Index is always set to -1.
        ''' </summary>
        Public Shared Sub AddSlab3D(ByRef iWP As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection,
         ByRef DS_Index As Integer, ByRef iPER As Integer, ByRef iSP As Integer, Optional ByRef iSUR As Integer = -1)

            Dim TS As New MOD_Slabs3D.Slab3D(True, P3)
            Dim K As Integer = P3.Slabs3D.Count
            ' For example, support 2 at Z = -12.5 is named "Slab: 2@ EL-12.5".
            TS.Name = "Slab: " & CInt(iSP) & "@ EL" & Math.Round(DS.Supports(iSP).Z, 2)
            Project3D.SetNextSlab3DTag(TS, Project3D.CounterNextSlab3D)
            TS.PER_Index = iPER
            TS.RelateToDS = True
            TS.DS_Index = DS_Index
            TS.SL_Index = DS.Supports(iSP).Index
            TS.UserActive = True
            TS.SP_Index = iSP
            TS.Type = 0
            TS.UserZ = True
            TS.SUR_Index = -1
            TS.AutoSupZ = True
            TS.Z = DS.Supports(iSP).Z
            ' Resizes the slab's stage array to the support's upper bound, then copies each flag,
            ' so the slab is active in exactly the support's stages.
            ReDim Preserve TS.IsActive(DS.Supports(iSP).IsActive.GetUpperBound(0))
            For i2 As Integer = 0 To DS.Supports(iSP).IsActive.GetUpperBound(0)
                TS.IsActive(i2) = DS.Supports(iSP).IsActive(i2)
            Next
            P3.Slabs3D.Add(TS)

        End Sub

        ''' <summary>
        ''' Asks whether to generate basement walls, then optionally asks for a thickness. A
        ''' thickness of -1 means AddBasementWallsToPerimeter derives it from the design section.
        ''' </summary>
        Public Shared Sub HandleAddingBasementWallsToPerimeters(ByRef iWP As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim s As String = "Would you like to generate the permanent basement walls where possible?"
            If MsgBox(s, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Generate Basement Walls?") = MsgBoxResult.No Then
                Exit Sub
            End If
            Dim TWALLBASE As Double = -1.0#

            s = "Would you like to define the basement wall thickness?"
            If MsgBox(s, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Generate Basement Walls?") = MsgBoxResult.Yes Then
                ' Suggested default is 3.0, or 0.9 when UnitSystem is above 1, matching the
                ' fallback in AddBasementWallsToPerimeter.
                Dim dumthick As Double = 3.0#
                If P3.GeneralInfo.UnitSystem > 1 Then
                    dumthick = 0.9
                End If
                Dim TTInput As New FRM_GenericInput(s, "Thick (" & P3.GeneralInfo.UnitL & ")", CStr(dumthick))
                TTInput.ShowDialog()
                ' CDbl throws on text that is not a number.
                dumthick = CDbl(TTInput.getValue)
                TWALLBASE = dumthick
            End If

            ' A negative iWP processes every perimeter. An index past the end does nothing.
            If iWP < 0 Then
                For i_colX As Integer = 0 To P3.WallPerimeters.Count - 1
                    AddBasementWallsToPerimeter(i_colX, P3, TWALLBASE)
                Next
            Else
                If iWP > P3.WallPerimeters.Count - 1 Then
                    Exit Sub
                Else
                    AddBasementWallsToPerimeter(iWP, P3, TWALLBASE)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Replaces the basement walls of one perimeter. It stacks one wall per perimeter segment
        ''' between each pair of adjacent slab levels and links walls to their slabs and to
        ''' neighboring walls.
        ''' </summary>
        Public Shared Sub AddBasementWallsToPerimeter(ByRef iWP As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByRef TWALLBASE As Double = -1.0)

            ' Walls already tied to this perimeter are removed first. They stay removed even if
            ' the method exits below without creating new ones.
            For i As Integer = P3.BasementWalls.Count - 1 To 0 Step -1
                If P3.BasementWalls(i).ConnectedWallPerimeterIndex(P3) = iWP Then
                    P3.BasementWalls.RemoveAt(i)
                End If
            Next

            Dim TWALL As Double = 3.0#
            If P3.GeneralInfo.UnitSystem > 1 Then
                TWALL = 0.9
            End If
            ' Any TWALLBASE of zero or more, including 0, is used as given. Otherwise the width
            ' comes from the wall section of the first wall element whose PositionOption is not 0,
            ' with 3.0 or 0.9 as a fallback.
            If TWALLBASE < 0 Then
                Dim DS As MOD_DesignSectionClass.DesignSection = P3.DesignSections(P3.WallPerimeters(iWP).DS_Index)
                If DS.WallElements.Count > 0 Then
                    For iwe As Integer = 0 To DS.WallElements.Count - 1
                        If DS.WallElements(iwe).PositionOption <> 0 Then
                            TWALL = P3.WallSections(DS.WallElements(iwe).WallProperty(0)).W
                            Exit For
                        End If
                    Next
                    ' When the design section's wall section 0 has WallType 4, no walls are
                    ' generated.
                    If DS.GetWallSection(0, P3).WallType = 4 Then
                        Exit Sub
                    End If
                End If


            Else
                TWALL = TWALLBASE

            End If

            Dim BasementZ As New List(Of Double)
            Dim BasementSUPtags As New List(Of String)
            Dim BasementSUPIndex As New List(Of Integer)


            For i As Integer = P3.Slabs3D.Count - 1 To 0 Step -1
                If P3.Slabs3D(i).PER_Index >= 0 Then
                    If P3.Slabs3D(i).PER_Index = P3.WallPerimeters(iWP).PER_Index Then
                        ' Each level is the slab's Z plus half its H scaled by ConvDX. The slab
                        ' index and tag are kept in parallel lists.
                        BasementZ.Add(P3.Slabs3D(i).Z + 0.5 * P3.Slabs(P3.Slabs3D(i).SL_Index).H * P3.GeneralInfo.ConvDX)
                        BasementSUPIndex.Add(i)
                        BasementSUPtags.Add(P3.Slabs3D(i).Tag)
                    End If
                End If
            Next

            ' Walls span between two levels, so fewer than two slabs on the perimeter produce
            ' nothing.
            If BasementZ.Count <= 1 Then
                Exit Sub

            End If
            ' Sorts levels ascending, swapping all three lists together so index and tag stay
            ' paired with their level.
            For j As Integer = 0 To BasementZ.Count - 2
                For i As Integer = j + 1 To BasementZ.Count - 1
                    If BasementZ(i) < BasementZ(j) Then
                        Mod_Math.SwapValues(BasementZ(i), BasementZ(j))
                        Mod_Math.SwapValues(BasementSUPIndex(i), BasementSUPIndex(j))
                        Mod_Math.SwapValues(BasementSUPtags(i), BasementSUPtags(j))
                    End If
                Next
            Next


            Dim BasementWalls As New List(Of BasementWall)


            ' Each adjacent level pair gets one wall per segment. For example, levels 0, 4 and 8
            ' with three segments give six walls.
            For i As Integer = 1 To BasementZ.Count - 1
                Dim WallCounter As Integer = -1
                For Each Seg As MOD_WallPerimeters.WallSegment In P3.WallPerimeters(iWP).SEGS
                    WallCounter += 1
                    Dim TTM3D As New BasementWall
                    TTM3D.TAG = P3.GetNextBasementWallTemplateTag
                    TTM3D.NAME = "BW " & CStr(iWP) & "-" & Seg.Name & "-" & CStr(WallCounter)
                    TTM3D.NodeDefinitionMode = BasementWallNodeDefinitionModeEnum.WallSegmentBased
                    TTM3D.WallSegmentTag = Seg.Tag
                    TTM3D.ZBASE = BasementZ(i - 1)
                    TTM3D.ZTOP = BasementZ(i)
                    ' Two connectors tie the wall to its top and bottom slabs by tag. The bottom
                    ' connector is added first.
                    Dim IT3DC As New MOD_ITEM3D_CONNECTOR.Item3D_Connector
                    IT3DC.ConnectionItemType = 35
                    IT3DC.Z = BasementZ(i)
                    IT3DC.ConnectionItemTag = BasementSUPtags(i)

                    Dim IT3DC2 As New MOD_ITEM3D_CONNECTOR.Item3D_Connector
                    IT3DC2.ConnectionItemType = 35
                    IT3DC2.Z = BasementZ(i - 1)
                    IT3DC2.ConnectionItemTag = BasementSUPtags(i - 1)

                    TTM3D.ConnectionSlabs.Add(IT3DC2)
                    TTM3D.ConnectionSlabs.Add(IT3DC)
                    TTM3D.THICK = TWALL
                    ' The wall becomes active at the first active stage of its upper slab and is
                    ' never removed.
                    TTM3D.StageActivate = Mod_Math.BooleanArrayReturnFirstTrue(P3.Slabs3D(BasementSUPIndex(i)).IsActive)
                    TTM3D.StageRemove = -1
                    TTM3D.SetDrawingNodes(P3)
                    BasementWalls.Add(TTM3D)
                Next
            Next

            Dim DPER As MOD_WallPerimeters.WallPerimeter = P3.WallPerimeters(iWP)

            'Handle Connecting Nodes at tops and bottoms
            For i As Integer = 0 To BasementWalls.Count - 1

                ' Connections are searched only within the new local list, before it is merged
                ' into the project.
                Dim ONODE As MOD_WallPerimeters.WallSegment = P3.GetWallSegmentByTag(BasementWalls(i).WallSegmentTag, iWP)

                Dim PER_BasementWallSTART_ListOfSegments As List(Of MOD_WallPerimeters.WallSegment) = DPER.ReturnWallSegmentsConnectedToStart(ONODE, ONODE.Tag)
                Dim PER_BasementWallEND_ListOfSegments As List(Of MOD_WallPerimeters.WallSegment) = DPER.ReturnWallSegmentsConnectedToEnd(ONODE, ONODE.Tag)

                If Not PER_BasementWallSTART_ListOfSegments Is Nothing Then
                    If PER_BasementWallSTART_ListOfSegments.Count > 0 Then
                        ' Only the first segment attached at the start is used. The wall links to
                        ' the first new wall on that segment with matching end elevations.
                        Dim PER_MatchingBasementWalls As List(Of BasementWall) = BasementWalls(i).ReturnMatchingWallTagEndElevations(BasementWalls, PER_BasementWallSTART_ListOfSegments(0).Tag)
                        If PER_MatchingBasementWalls.Count > 0 Then
                            BasementWalls(i).ConnectionStart.ConnectionItemType = 42
                            BasementWalls(i).ConnectionStart.ConnectionItemTag = PER_MatchingBasementWalls(0).TAG
                        End If
                    End If
                End If

                If Not PER_BasementWallEND_ListOfSegments Is Nothing Then
                    If PER_BasementWallEND_ListOfSegments.Count > 0 Then
                        Dim PER_MatchingBasementWalls2 As List(Of BasementWall) = BasementWalls(i).ReturnMatchingWallTagEndElevations(BasementWalls, PER_BasementWallEND_ListOfSegments(0).Tag)
                        If PER_MatchingBasementWalls2.Count > 0 Then
                            BasementWalls(i).ConnectionEnd.ConnectionItemType = 42
                            BasementWalls(i).ConnectionEnd.ConnectionItemTag = PER_MatchingBasementWalls2(0).TAG
                        End If
                    End If
                End If


                ' Top and bottom links look for walls on the same segment directly above or below
                ' in the new list.
                Dim PER_MatchingBasementWalls3 As List(Of BasementWall) = BasementWalls(i).ReturnMatchingWallTagAtTop(BasementWalls, ONODE.Tag)
                If PER_MatchingBasementWalls3.Count > 0 Then
                    BasementWalls(i).ConnectionTop.ConnectionItemType = 42
                    BasementWalls(i).ConnectionTop.ConnectionItemTag = PER_MatchingBasementWalls3(0).TAG
                End If

                Dim PER_MatchingBasementWalls4 As List(Of BasementWall) = BasementWalls(i).ReturnMatchingWallTagAtBot(BasementWalls, ONODE.Tag)
                If PER_MatchingBasementWalls4.Count > 0 Then
                    BasementWalls(i).ConnectionBot.ConnectionItemType = 42
                    BasementWalls(i).ConnectionBot.ConnectionItemTag = PER_MatchingBasementWalls4(0).TAG

                End If


            Next


            ' Added to the project only after every connection is set.
            P3.BasementWalls.AddRange(BasementWalls)


        End Sub

    End Class

End Module
End Namespace
