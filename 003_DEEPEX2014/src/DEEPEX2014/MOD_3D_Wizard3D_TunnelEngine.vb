Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_Tunnels
Imports DEEPEX2014.MOD_UtilityLines
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_Perimeters3D
Imports Clipper2Lib
Imports DEEPEX2014.MOD_NODES_PARAMETERS
Imports DEEPEX2014.CalnotoCad
Imports DEEPEX2014
Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardDeepEX3D

        ''' <summary>
        ''' Generates anchors and levels based on a fixed elevation of a WallPerimeter.
        ''' </summary>
        ''' <param name="P3">Reference to the 3D project being modified.</param>
        ''' <param name="MyN">Stage number for which the levels and anchors are generated.</param>
        ''' <param name="AnchGenMode">Mode specifying how anchors are generated.</param>
        ''' <param name="iWP">Index of the wall perimeter to be used.</param>
        ''' <param name="DS_INDEX">Design section index.</param>
        ''' <param name="iWALL">Wall index.</param>
        ''' <param name="iPER">Perimeter index.</param>
        ''' <param name="ExcEL">Excavation elevation (fixed elevation).</param>
        ''' <param name="iPT1">first index of the 3D wall perimeter points array</param>
        ''' <param name="iPT2">second index of the 3D wall perimeter points array</param>
        Public Shared Sub GenerateWallItemsAtEveryPileAndAnchors3DfromFixedWallElevation(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyN As Integer, ByRef AnchGenMode As Integer, ByRef iWP As Integer, ByRef DS_INDEX As Integer, ByRef iWALL As Integer, ByRef iPER As Integer, ByRef ExcEL As Double, ByRef iPT1 As Integer, ByRef iPT2 As Integer, ByRef CantMax As Double, ByRef dSTEPv As Double, ByRef SuppV As Double, ByRef ELTOPWALL As Double, Optional ByRef iSUR As Integer = -1, Optional ByRef wsecCustomIndx As Integer = -1)

            Dim NSTAGES As Integer
            NSTAGES = P3.DesignSections(DS_INDEX).GetNumberOfStages
            Dim NwallPerimeters As Integer = P3.WallPerimeters.Count - 1
            Dim WSEC As Wall
            If wsecCustomIndx < 0 Then
                ' Without a custom index, the wall section is the first wall index of the design
                ' section.
                WSEC = P3.WallSections(P3.DesignSections(DS_INDEX).MyWallIndex(0))
            Else
                WSEC = P3.WallSections(wsecCustomIndx)
            End If
            ' A negative iWP appends a new perimeter. Since iWP is ByRef, the caller gets back the
            ' new index, which equals the count before Add.
            If iWP < 0 Then
                iWP = NwallPerimeters + 1
                Dim wp1 As New WallPerimeter(True, P3)
                P3.WallPerimeters.Add(wp1)
            End If
            ' IsActive gets one entry per stage, from 0 to NSTAGES. It is sized before
            ' SetFromPerimeter runs.
            ReDim Preserve P3.WallPerimeters(iWP).IsActive(0 To NSTAGES)
            ' The perimeter is built closed exactly when Perimeters3D(iPER) is not open.
            P3.WallPerimeters(iWP).SetFromPerimeter(P3.Perimeters3D(iPER), iPER, DS_INDEX, iWALL, NSTAGES, MyN, P3, iPT1, iPT2, Not P3.Perimeters3D(iPER).IsOpen)
            ' Every stage entry is set to -1 after SetFromPerimeter, replacing whatever that call
            ' stored there.
            MOD_Math.ArraySetVal(P3.WallPerimeters(iWP).IsActive, -1)

            'crear los walleitems
            Call P3.InitializeFromProject()
            Call P3.UpdateWallSectionsInModel()
            Call MOD_3D_Project.Project3D_Utilities.WallPerimeterWiz.GenerateWallItemsForWallPerimeter(P3.WallPerimeters(iWP), P3, WSEC)
            Call P3.UpdateWallPerimetersInModel()
            ' The top is moved to ELTOPWALL only after the wall items exist.
            ' UpdateWallPerimetersInModel is called both before and after this adjustment.
            Call MOD_3D_Project.Project3D_Deep.AdjustWallPerimeterElevationsToSpecifiedEL(P3.WallPerimeters(iWP), P3, ELTOPWALL, False)
            Call P3.UpdateWallPerimetersInModel()

            Dim myseg As DeepExLink.WallSegmentDx = P3.WallPerimeters(iWP).SEGS(0).GetSegmentDx(P3)

            P3.DxLinkWrap.UpdateFromProject(P3)

            ' This starts at the last existing index. The increment below turns it into the index
            ' the new surface takes after Add.
            Dim INDEX_3DS As Integer = P3.Surfaces3D.Count - 1
            If iSUR < 0 Then
                INDEX_3DS += 1
                Dim SUR As New MOD_Surfaces3D.Surface3D
                SUR.UsePerimeter = True
                SUR.iPER = iPER
                SUR = SUR.SetDefault_ExcavationSurface(P3.NODES_VAR, P3.DesignSections(DS_INDEX), P3.NODES, P3.Perimeters3D(iPER), iPER, 1)
                ' & binds looser than +, so the number is added first. With two existing surfaces,
                ' INDEX_3DS is 2 and the name is "Excavation surface 3".
                SUR.Name = "Excavation surface " & INDEX_3DS + 1
                ' Preserve keeps Zuser(0). Entry 1 holds the excavation elevation ExcEL.
                ReDim Preserve SUR.Zuser(0 To 1)
                SUR.Zuser(1) = ExcEL
                P3.Surfaces3D.Add(SUR)
            Else
                INDEX_3DS = iSUR
                P3.Surfaces3D(iSUR).UsePerimeter = True
                P3.Surfaces3D(iSUR).iPER = iPER
                P3.Surfaces3D(iSUR) = P3.Surfaces3D(iSUR).SetDefault_ExcavationSurface(P3.NODES_VAR, P3.DesignSections(DS_INDEX), P3.NODES, P3.Perimeters3D(iPER), iPER, 1)
                ReDim Preserve P3.Surfaces3D(iSUR).Zuser(0 To 1)
                P3.Surfaces3D(iSUR).Zuser(1) = ExcEL
            End If
            ' The parentheses pass CantMax, SuppV and dSTEPv as copies, so any change the callee
            ' makes through ByRef parameters does not reach this method's arguments.
            GenerateLevelsAnchorsFixedWallPerimeterTOP((CantMax), (SuppV), (dSTEPv), P3.WallPerimeters(iWP), P3.Surfaces3D(INDEX_3DS), P3, AnchGenMode, iWP, ELTOPWALL)

            Dim mysegX As DeepExLink.WallSegmentDx = P3.WallPerimeters(iWP).SEGS(0).GetSegmentDx(P3)

            Call P3.UpdateSupportsInModel(False)

            P3.RESET_3D_LEVELS()

        End Sub

        ''' <summary>
        ''' Imports perimeters from a list of alignments (from DXF files).
        ''' </summary>
        ''' <param name="alignmentList">List of alignment points from the DXF file.</param>
        ''' <param name="P3">Reference to the 3D project being modified.</param>
        ''' <returns>Returns a list of imported 3D perimeters.</returns>
        Public Shared Function ImportPerimeters3DfromDXF(ByRef alignmentList As List(Of sPolylineType), ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of Perimeter3D)
            ' IDX counts from 1, so names run "Perimeter 1", "Perimeter 2" and so on, in the order
            ' of alignmentList. An empty list returns an empty list.
            Dim IDX As Integer = 0
            Dim perimeterList As New List(Of Perimeter3D)
            For Each it As sPolylineType In alignmentList
                IDX += 1
                Dim PER As New Perimeter3D(True)
                PER.Name = "Perimeter " & IDX
                ' A polyline not flagged as closed becomes an open perimeter.
                PER.IsOpen = Not it.closed
                PER.GenerateFromSpolyline(it, P3.NODES, P3.NODES_VAR, True)
                ' Every returned perimeter is clockwise. Counter-clockwise polylines are reversed
                ' in place.
                If Not PER.IsClockWise(P3.NODES, P3.NODES_VAR) Then
                    PER.ReverseOrder(False, "")
                End If
                perimeterList.Add(PER)

            Next
            Return perimeterList
        End Function

        ''' <summary>
        ''' Generates cuts to a tunnel on a specific wall segment within a wall perimeter (By copying to the cuts list of the segment).
        ''' </summary>
        ''' <param name="u">Utility network that will be encapsulated.</param>
        ''' <param name="wseg">Wall segment being modified (by adding cuts).</param>
        ''' <param name="wp">Wall perimeter that includes the wall segment.</param>
        ''' <param name="P3">Reference to the 3D project being modified.</param>
        ''' <param name="ConvertXcoordinatesToLocal">Flag indicating whether to convert X coordinates to local.</param>
        ''' <returns>Returns a list of extractions (cuts) created for the tunnel.</returns>
        Public Shared Function GenerateCutsToTunnelOnWallSegment(ByRef u As UtilityNetwork, ByRef wseg As MOD_WallPerimeters.WallSegment, ByRef wp As MOD_WallPerimeters.WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ConvertXcoordinatesToLocal As Boolean) As List(Of MOD_Tunnels.SectionForExtraction)

            Dim listout As New List(Of SectionForExtraction)

            ' The section type comes from the first item of the network only, so every item is
            ' treated as that shape.
            Dim currentSection As TunnelSection = TunnelSection.ReturnBasedOnTag(u.Items.Item(0).SECTION_TAG, P3.TunnelSections)
            Select Case currentSection.SHAPE_TYPE
                Case MOD_Tunnels.TunnelSectionShapeType.CIRCULAR
                    ' True is passed, so the points always come back in segment-local coordinates.
                    Dim p3List = Generate3DperimeterToTunnelOnWallSegment(u, wseg, wp, P3, True)

                    If p3List IsNot Nothing Then
                        Dim [nEW] As New SectionForExtraction
                        [nEW].outer = New ExtractionPerimeter
                        [nEW].outer.PER.PT.AddRange(p3List)
                        [nEW].Name = "Circular cut"
                        listout.Add([nEW])
                    End If


                ' NATM sections add no cut here, so the list comes back empty. The same happens
                ' for any shape other than CIRCULAR.
                Case MOD_Tunnels.TunnelSectionShapeType.NATM

            End Select

            Return listout
        End Function


        ''' <summary>
        ''' Generates a cut to a tunnel on a specific wall segment within a wall perimeter.
        ''' </summary>
        ''' <param name="u">Utility network that will be encapsulated.</param>
        ''' <param name="wseg">Wall segment being modified (by adding cuts).</param>
        ''' <param name="wp">Wall perimeter that includes the wall segment.</param>
        ''' <param name="P3">Reference to the 3D project being modified.</param>
        ''' <param name="ConvertXcoordinatesToLocal">Flag indicating whether to convert X coordinates to local.</param>
        ''' <returns>Returns a list of nodes representing the 3D perimeter for the tunnel.</returns>
        Public Shared Function Generate3DperimeterToTunnelOnWallSegment(ByRef u As UtilityNetwork, ByRef wseg As MOD_WallPerimeters.WallSegment, ByRef wp As MOD_WallPerimeters.WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ConvertXcoordinatesToLocal As Boolean) As List(Of Node3D)

            Dim A = wseg.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
            Dim B = wseg.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)
            Dim Mid = Mod_Math.FindMidPoint(A, B)
            Dim IT1 As Integer = -1
            Dim S1 As Integer = 0
            Dim S2 As Integer = 0
            ' Stations are compared by plan distance to the segment midpoint. A station farther
            ' than this starting value is never picked, and the method then returns Nothing.
            Dim mindist As Double = 1000000.0
            For i As Integer = 0 To u.Items.Count - 1
                For j As Integer = 0 To u.Items(i).Items.Count - 1
                    Dim N As New Node3D With {.X = u.Items(i).Items(j).N1.x, .Y = u.Items(i).Items(j).N1.y, .Z = u.Items(i).Items(j).N1.z}
                    Dim nd = Mod_Math.Node_DistancePlan(Mid, N)
                    If nd < mindist Then
                        IT1 = i
                        S1 = j
                        mindist = nd
                    End If
                Next
            Next
            If Not IT1 < 0 Then
                Dim len As Integer = u.Items(IT1).Items.Count - 1
                ' The cut needs two consecutive stations. When the nearest one is the last, the
                ' pair shifts back to (last-1, last). The chosen item needs at least two stations
                ' for S1 to stay a valid index.
                If S1 = len Then
                    S2 = len
                    S1 -= 1
                Else
                    S2 = S1 + 1
                End If
                Dim listout As List(Of Node3D)
                Dim OptUseOuterLiner As Boolean = False
                Dim steppts1 As Integer = -1
                Dim currentSection As TunnelSection = TunnelSection.ReturnBasedOnTag(u.Items.Item(0).SECTION_TAG, P3.TunnelSections)
                Select Case currentSection.SHAPE_TYPE
                    Case MOD_Tunnels.TunnelSectionShapeType.CIRCULAR
                        OptUseOuterLiner = False
                        steppts1 = 3
                    Case Else
                        OptUseOuterLiner = True
                End Select
                ' iSECTION is never assigned here, so it keeps the Integer default 0. Only the
                ' first section of each station is intersected.
                Dim iSECTION As Integer
                listout = Generate3DperimeterToTunnelOnWallSegmentBase(u.Items(IT1).Items(S1), u.Items(IT1).Items(S2), wseg, wp, P3, OptUseOuterLiner, iSECTION, steppts1)
                If ConvertXcoordinatesToLocal Then
                    If listout IsNot Nothing Then
                        If listout.Count > 0 Then
                            ' This moves the origin to the segment start A and rotates by the
                            ' A-to-B angle, converted to degrees, so local X runs along the
                            ' segment.
                            Call Mod_Math.TransformCoordinatesXrefNodes(listout, A.X, A.Y, Mod_Math.DEG(Mod_Math.FindAnglefromX(A, B)), True)
                        End If
                    End If
                End If
                Return listout
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' modifies the shape or dimensions to fit in the wall segment
        ''' Generates a 3D perimeter for a tunnel on a wall segment.
        ''' </summary>
        ''' <param name="it1">First itemLinePoint of the network perimeter. previus station</param>
        ''' <param name="it2">second itemLinePoint of the network perimeter</param>
        ''' <param name="wseg">Wall segment where the cut is placed.</param>
        ''' <param name="wp">Wall perimeter that includes the wall segment.</param>
        ''' <param name="P3">Reference to the 3D project being modified.</param>
        ''' <returns>Returns a list of nodes representing the 3D perimeter.</returns>
        Public Shared Function Generate3DperimeterToTunnelOnWallSegmentBase(ByRef it1 As ItemLinePoint, ByRef it2 As ItemLinePoint, ByRef wseg As MOD_WallPerimeters.WallSegment, ByRef wp As MOD_WallPerimeters.WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep, OptUseOuterLiner As Boolean, ByRef iSECTION As Integer, Optional ByRef StepPTS As Integer = -1) As List(Of Node3D)

            Dim listOUT As New List(Of Node3D)

            Dim A = wseg.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
            Dim B = wseg.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)
            ' C is B moved down by the base wall length, so A, B and C span the vertical plane of
            ' the wall segment. A zero wall length, or A equal to B, leaves the three points
            ' collinear and defines no plane.
            Dim C = B.Clone
            C.Z += -wseg.ReturnBaseWallLength(wp, P3.DesignSections)
            Dim planeWS As New Mod_Math.Plane3D(A, B, C)
            If OptUseOuterLiner Then
                ' A step below 1, such as the default -1, becomes 1, so every point is used.
                ' Circular sections pass 3.
                Dim jpt As Integer = Math.Max(1, StepPTS)
                ' Points are paired by index between the two stations, so it2's LiningCenterLine
                ' must hold at least as many points as it1's, in the same order. With 12 points
                ' and a step of 3, only indices 0, 3, 6 and 9 are used.
                For ip As Integer = 0 To it1.Sections(iSECTION).LiningCenterLine.PT.Count - 1 Step jpt
                    Dim IPX = Mod_Math.LinePlaneIntersection(it1.Sections(iSECTION).LiningCenterLine.PT(ip), it2.Sections(iSECTION).LiningCenterLine.PT(ip), planeWS)
                    ' Only Node3D results are kept, so a profile line with no intersection is
                    ' dropped. The cut can end up with fewer points than were sampled, or none.
                    If TypeOf IPX Is Node3D Then
                        listOUT.Add(IPX)
                    End If
                Next
            Else
                Dim jpt As Integer = Math.Max(1, StepPTS)
                ' Same index pairing as above, applied to the outer perimeters of the two
                ' stations.
                For ip As Integer = 0 To it1.Sections(iSECTION).outer.PER.PT.Count - 1 Step jpt
                    Dim IPX = Mod_Math.LinePlaneIntersection(it1.Sections(iSECTION).outer.PER.PT(ip), it2.Sections(iSECTION).outer.PER.PT(ip), planeWS)
                    If TypeOf IPX Is Node3D Then
                        listOUT.Add(IPX)
                    End If
                Next
            End If
            Return listOUT

        End Function

        ''' <summary>
        ''' Generates NATM cuts for a tunnel on a wall segment.
        ''' </summary>
        ''' <param name="u">Utility network that will be encapsulated.</param>
        ''' <param name="wseg">Wall segment being modified.</param>
        ''' <param name="wp">Wall perimeter that includes the wall segment.</param>
        ''' <param name="P3">Reference to the 3D project being modified.</param>
        ''' <param name="ConvertXcoordinatesToLocal">Flag indicating whether to convert X coordinates to local.</param>
        ''' <returns>Returns a list of NATM cuts for the tunnel.</returns>
        Public Shared Function Generate3DperimeterToTunnelOnWallSegmentNATM(ByRef u As UtilityNetwork, ByRef wseg As MOD_WallPerimeters.WallSegment, ByRef wp As MOD_WallPerimeters.WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ConvertXcoordinatesToLocal As Boolean) As List(Of MOD_Tunnels.SectionForExtraction)

            Dim A = wseg.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
            Dim B = wseg.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)
            Dim Mid = Mod_Math.FindMidPoint(A, B)
            Dim IT1 As Integer = -1
            Dim S1 As Integer = 0
            Dim S2 As Integer = 0
            Dim mindist As Double = 1000000.0
            For i As Integer = 0 To u.Items.Count - 1
                For j As Integer = 0 To u.Items(i).Items.Count - 1
                    Dim N As New Node3D With {.X = u.Items(i).Items(j).N1.x, .Y = u.Items(i).Items(j).N1.y, .Z = u.Items(i).Items(j).N1.z}
                    Dim nd = Mod_Math.Node_DistancePlan(Mid, N)
                    If nd < mindist Then
                        IT1 = i
                        S1 = j
                        mindist = nd
                    End If
                Next
            Next

            If Not IT1 < 0 Then
                Dim len As Integer = u.Items(IT1).Items.Count - 1
                If S1 = len Then
                    S2 = len
                    S1 -= 1
                Else
                    S2 = S1 + 1
                End If

                Dim OptUseOuterLiner As Boolean = False
                Dim steppts1 As Integer = -1
                Dim currentSection As TunnelSection = TunnelSection.ReturnBasedOnTag(u.Items.Item(0).SECTION_TAG, P3.TunnelSections)
                Select Case currentSection.SHAPE_TYPE
                    Case MOD_Tunnels.TunnelSectionShapeType.CIRCULAR
                        OptUseOuterLiner = True
                        steppts1 = 3
                    Case MOD_Tunnels.TunnelSectionShapeType.NATM

                End Select

                Dim iSECTION As Integer = -1
                Dim listOUT As New List(Of MOD_Tunnels.SectionForExtraction)
                ' iSECTION counts positions in station S2's Sections and is also used to read
                ' station S1. Both stations must therefore list their sections in the same order.
                For Each it In u.Items(IT1).Items(S2).Sections
                    iSECTION += 1
                    ' Sections that already carry more than one cut are skipped.
                    If it.Cuts.Count > 1 Then Continue For
                    If it.Type = ItemSectionType.Circular5 Or it.Type = ItemSectionType.NATM4 Then
                        ' This per-section choice replaces the value set by the shape switch
                        ' above. Only steppts1 from that switch still applies.
                        If it.LiningCenterLine Is Nothing Then
                            OptUseOuterLiner = False
                        Else
                            OptUseOuterLiner = True
                        End If
                        Dim perimeterPts As List(Of Node3D) = Generate3DperimeterToTunnelOnWallSegmentBase(u.Items(IT1).Items(S1), u.Items(IT1).Items(S2), wseg, wp, P3, OptUseOuterLiner, iSECTION, steppts1)
                        If ConvertXcoordinatesToLocal Then
                            If perimeterPts IsNot Nothing Then
                                If perimeterPts.Count > 0 Then
                                    Call Mod_Math.TransformCoordinatesXrefNodes(perimeterPts, A.X, A.Y, Mod_Math.DEG(Mod_Math.FindAnglefromX(A, B)), True)
                                End If
                            End If
                        End If

                        If perimeterPts IsNot Nothing Then
                            Dim [nEW] As New SectionForExtraction
                            [nEW].outer = New ExtractionPerimeter
                            [nEW].outer.PER.PT.AddRange(perimeterPts)
                            listOUT.Add([nEW])
                        End If
                    End If
                Next

                Return listOUT
            End If
            ' Nothing means no station was found. An empty list means a station was found but none
            ' of its sections qualified.
            Return Nothing

        End Function

        ''' <summary>
        ''' Creates cuts for a tunnel and corresponding wall segments.
        ''' </summary>
        ''' <param name="LWALLSEG">List of wall segments to cut.</param>
        ''' <param name="u">Utility network that will be encapsulated.</param>
        ''' <param name="WP">Wall perimeter containing the wall segments.</param>
        ''' <param name="P3">Reference to the 3D project being modified.</param>
        ''' <param name="MyN">Stage number for which the cuts are created.</param>
        Public Shared Sub CreateCutsForTunnelAndWallSegments(ByRef LWALLSEG As List(Of Integer), ByRef u As UtilityNetwork, ByRef WP As WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyN As Integer)
            Dim ilist1 As List(Of SectionForExtraction)

            For Each iw In LWALLSEG

                ' Cuts are built in segment-local coordinates.
                ilist1 = GenerateCutsToTunnelOnWallSegment(u, WP.SEGS(iw), WP, P3, True)

                If ilist1 IsNot Nothing Then
                    If ilist1.Count > 0 Then
                        For Each ic In ilist1
                            ' Each new cut is activated for stage MyN before it is stored on the
                            ' segment.
                            ic.outer.ActivateForStage(MyN, False)
                        Next
                        ' Cuts are appended, so running this twice for the same segment adds the
                        ' same cuts again.
                        WP.SEGS(iw).Cuts.AddRange(ilist1)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Adjusts the tunnel perimeters of a tunnel to fit within a wall perimeter without modifying the shape or dimensions.
        ''' </summary>
        ''' <param name="u">Utility network that will be encapsulated.</param>
        ''' <param name="iSEG">Index of the segment within the utility network.</param>
        ''' <param name="iP1">Start index of the segment points.</param>
        ''' <param name="iP2">End index of the segment points.</param>
        ''' <param name="WP">Wall perimeter to adjust the tunnel perimeters.</param>
        ''' <param name="P3">Reference to the 3D project being modified.</param>
        ''' <param name="LWALLSEG">List of wall segments intersected by the tunnel.</param>
        ''' <returns>Returns True if the tunnel perimeters were adjusted; False otherwise.</returns>
        Public Shared Function AdjustTunnel3DforIntersectionWithWall(ByRef u As UtilityNetwork, ByRef iSEG As Integer, ByRef iP1 As Integer, ByRef iP2 As Integer, ByRef WP As WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef LWALLSEG As List(Of Integer)) As Boolean
            ' Stations iP1 and iP2 of item iSEG become the first and second station.
            Return AdjustTunnel3DforIntersectionWithWall(u.Items(iSEG).Items(iP1), u.Items(iSEG).Items(iP2), WP, P3, LWALLSEG)
        End Function
        ''' <summary>
        ''' Adjusts the tunnel perimeters to fit within a wall perimeter.
        ''' </summary>
        ''' <param name="IT1">First item line point.</param>
        ''' <param name="IT2">Second item line point.</param>
        ''' <param name="WP">Wall perimeter to adjust the tunnel to.</param>
        ''' <param name="P3">Reference to the 3D project being modified.</param>
        ''' <param name="LSEG">Wall segment.</param>
        ''' <returns>Returns True if the tunnel was modified; False otherwise.</returns>
        Public Shared Function AdjustTunnel3DforIntersectionWithWall(ByRef IT1 As ItemLinePoint, ByRef IT2 As ItemLinePoint, ByRef WP As WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef LSEG As List(Of Integer)) As Boolean
            Dim RESULT As Boolean = False
            ' Index k is also used on IT1, so IT1 must have at least as many sections as IT2, in
            ' the same order.
            For k As Integer = 0 To IT2.Sections.Count - 1
                If IT2.Sections(k).outer IsNot Nothing Then
                    If MovePerimeterP2_3DtoWallPerimeter(IT1.Sections(k).outer.PER, IT2.Sections(k).outer.PER, WP, P3, LSEG) Then
                        RESULT = True
                    End If
                End If
                If IT2.Sections(k).LiningCenterLine IsNot Nothing Then
                    If IT2.Sections(k).LiningCenterLine.PT.Count > 0 Then
                        If MovePerimeterP2_3DtoWallPerimeter(IT1.Sections(k).LiningCenterLine, IT2.Sections(k).LiningCenterLine, WP, P3, LSEG) Then
                            RESULT = True
                        End If
                    End If
                End If
                If IT2.Sections(k).Cuts IsNot Nothing Then
                    For ic As Integer = 0 To IT2.Sections(k).Cuts.Count - 1
                        If MovePerimeterP2_3DtoWallPerimeter(IT1.Sections(k).Cuts(ic).PER, IT2.Sections(k).Cuts(ic).PER, WP, P3, LSEG) Then
                            RESULT = True
                        End If
                    Next
                End If
            Next

            ' The tag is overwritten on every call. It is set to WP.Tag when any point moved and
            ' cleared to "" otherwise.
            If RESULT Then
                IT2.ConnectedWallPerimeterTag = WP.Tag
            Else
                IT2.ConnectedWallPerimeterTag = ""
            End If
            Return RESULT

        End Function

        ''' <summary>
        ''' Moves the perimeter points to fit within the wall perimeter.
        ''' </summary>
        ''' <param name="P1">First perimeter line.</param>
        ''' <param name="P2">Second perimeter line.</param>
        ''' <param name="wp">Wall perimeter to adjust the line to.</param>
        ''' <param name="P3">Reference to the 3D project being modified.</param>
        ''' <param name="LSEG">List of wall segments.</param>
        ''' <returns>Returns True if the points were moved; False otherwise.</returns>
        Public Shared Function MovePerimeterP2_3DtoWallPerimeter(ByRef P1 As PerimeterLine3D, ByRef P2 As PerimeterLine3D, ByRef wp As WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef LSEG As List(Of Integer)) As Boolean
            Dim RESULT As Boolean = False
            ' Points are paired by index, so P1 must hold at least as many points as P2. Only P2
            ' is modified.
            For i As Integer = 0 To P2.PT.Count - 1
                Dim np As New Node3D
                Dim iW As Integer = -1
                If WallSegment.IntersectionPointWithClosestWallSegment(P1.PT(i), P2.PT(i), np, P3, wp.SEGS, iW) Then
                    P2.PT(i) = np.Clone
                    ' A negative iW records no segment, but the point still counts as moved.
                    If Not iW < 0 Then
                        ' LSEG is never cleared here, so it accumulates distinct segment indices
                        ' across calls.
                        If Not LSEG.Contains(iW) Then
                            LSEG.Add(iW)
                        End If
                    End If
                    RESULT = True
                End If
            Next
            Return RESULT
        End Function

        ''' <summary>
        ''' Deletes bracket struts attached to a synthetic waler when it's generated.
        ''' </summary>
        ''' <remarks> Bracket struts are attached to the wall instead of the the WalerB, therefore they must be deleted as 
        ''' they are generated for every tie</remarks>
        ''' <param name="w">The synthetic waler</param>
        ''' <param name="iWALE">The index from the wallperimeetr's waler list (not used so far)</param>
        ''' <param name="P3">The project3D_Deep</param>
        Public Shared Sub DeleteBracketStrutsAtWaler(ByRef w As MOD_Wales3D.WaleSegment, ByRef iWALE As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim indexes As List(Of Integer) = MOD_Struts3D.Strut3DD.ReturnIndexesAttachedToWaler(P3.Struts3D, w.Tag, MOD_Struts3D.StrutConnectionType.BracketStrut)
            If indexes.Count > 0 Then
                ' Sorting ascending is what makes the backward loop remove from highest to lowest.
                indexes.Sort()
                ' Removal runs from the highest index down so each RemoveAt leaves the lower
                ' indices still to be removed in place. With indexes {2, 5}, removing 2 first
                ' would shift the strut at 5 down to 4.
                For k As Integer = indexes.Count - 1 To 0 Step -1
                    P3.Struts3D.RemoveAt(indexes(k))
                Next
            End If
        End Sub

    End Class
End Module
End Namespace
