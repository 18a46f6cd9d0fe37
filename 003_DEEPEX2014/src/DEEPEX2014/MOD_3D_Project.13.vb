' Builds and filters the 3D project model for display and editing. Maintenance routines tag wall
' perimeter items, append slab and basement-wall sections, read ground elevations from a terrain
' model, and cut topographic points to the project region. GenerateListOf3DviewItemsLimits drives
' the view filters. For a construction stage and a view window it works out the lowest level and
' stores, in the matching "Visible" fields, the indices of struts, wales, connections, anchors,
' walls, utilities, subway lines, borings, settlement points, routes and candidate stations that
' fall inside the window. Drawing code reads those fields.
Imports ValriLix.Dtm
Imports ValriLix.Entities
Imports ValriLix
Imports DeepExLink
Imports netDxf

Namespace DEEPEX2014
Partial Module MOD_3D_Project


    Partial Public Class Project3D_Deep

        ''' <summary>
        ''' Written into WallTypeClassIndex of every basement wall section created by
        ''' AddNewDiaphragmRectWallSection.
        ''' </summary>
        Public Const ITEM_NODES3D As Integer = 20

        ''' <summary>
        ''' Gives a default tag to each wall perimeter item still tagged with a single space. The
        ''' tag is built from its segment's tag and its 1-based position in that segment, so item 0
        ''' of segment "S1" becomes "S1_ITEM_1". Items that already have a tag keep it.
        ''' </summary>
        Public Sub UpdateWallPerimeterItemTags()
            If Me.WallPerimeters Is Nothing Then Exit Sub
            Dim iW As Integer
            For iW = 0 To Me.WallPerimeters.Count - 1
                Dim iSeg As Integer
                For iSeg = 0 To Me.WallPerimeters(iW).SEGS.Count - 1

                    Dim i As Integer
                    For i = 0 To Me.WallPerimeters(iW).SEGS(iSeg).Items.ItemList.Count - 1
                        If DirectCast(Me.WallPerimeters(iW).SEGS(iSeg).Items.ItemList(i), DeepExEntity).Tag = " " Then

                            DirectCast(Me.WallPerimeters(iW).SEGS(iSeg).Items.ItemList(i), DeepExEntity).Tag = Me.WallPerimeters(iW).SEGS(iSeg).Tag & "_ITEM_" & CStr(i + 1)

                        End If
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Appends a slab section that starts from the current last one through Copy. Its depth
        ''' becomes tDX, and area and inertia are recomputed for a rectangle. For example, Bf 1 and
        ''' tDX 0.4 give A = 0.4. At least one slab must already exist, because the new section is
        ''' built from index Current - 1.
        ''' </summary>
        Public Sub AddNewSlabSection(ByRef tDX As Double)
            Dim Current As Integer = Me.Slabs.GetUpperBound(0)
            Current = Current + 1
            ReDim Preserve Me.Slabs(Current)
            Me.Slabs(Current - 1).Copy(Me.Slabs(Current))
            Me.Slabs(Current).H = tDX
            Me.Slabs(Current).A = Me.Slabs(Current).Bf * Me.Slabs(Current).H
            Me.Slabs(Current).Ixx = Me.Slabs(Current).RectBeam_Ixx
            Me.Slabs(Current).Name = "Slab " & Math.Round(tDX, 3) & " " & GeneralInfo.UnitD
        End Sub

        ''' <summary>
        ''' Appends a basement wall section modelled as a single rectangular diaphragm that is tSLAB
        ''' thick. The previous last wall section is copied first, so at least one must exist. The
        ''' diaphragm arrays are then cut to element 0, so only the copied first diaphragm remains
        ''' and is reshaped.
        ''' </summary>
        Public Sub AddNewDiaphragmRectWallSection(ByRef tSLAB As Double)
            Dim Current As Integer = Me.WallSections.GetUpperBound(0)
            Current = Current + 1
            ReDim Preserve WallSections(Current)
            WallSections(Current) = New Wall()
            MOD_Walls.CopyWallSection(WallSections(Current - 1), WallSections(Current), False, False, False)
            WallSections(Current).Tag = SetNextWallSectionTag()
            WallSections(Current).Name = "Basement wall " & Math.Round(tSLAB, 3) & GeneralInfo.UnitL
            WallSections(Current).WallType = 4
            WallSections(Current).WallTypeClassIndex = ITEM_NODES3D
            ReDim Preserve WallSections(Current).Diaphragm(0)

            ' The thickness is converted with ConvLD so the diaphragm depth uses the same unit as
            ' its 1-unit width set just below.
            Dim tDW = tSLAB * GeneralInfo.ConvLD
            WallSections(Current).W = tSLAB
            WallSections(Current).S = 1
            WallSections(Current).Sact = 1
            WallSections(Current).Spass = 1
            WallSections(Current).Swater = 1
            WallSections(Current).Diaphragm(0).Bf = GeneralInfo.ConvLD '1 métre long
            WallSections(Current).Diaphragm(0).Tw = GeneralInfo.ConvLD '1 métre long
            WallSections(Current).Diaphragm(0).H = tDW
            WallSections(Current).Diaphragm(0).H = tDW
            WallSections(Current).Diaphragm(0).A = WallSections(Current).Diaphragm(0).Bf * WallSections(Current).Diaphragm(0).H
            WallSections(Current).Diaphragm(0).Ixx = WallSections(Current).Diaphragm(0).RectBeam_Ixx
            WallSections(Current).Diaphragm(0).Name = "Slab " & Math.Round(tDW, 3) & " " & GeneralInfo.UnitD

            ' Sets the bar count per face to 2, or to 6 for any unit system ordered after
            ' METRIC_KN_m_degC. Steel area is that count times the single-bar area, so a bar of
            ' 3.14 with N = 2 gives Ast 6.28 on each face.
            Dim N As Integer = 2
            If Me.GeneralInfo.UnitSystem > UnitSystemEnu.METRIC_KN_m_degC Then
                N = 6
            End If
            WallSections(Current).Diaphragm(0).nLbot = N
            WallSections(Current).Diaphragm(0).nLtop = N
            WallSections(Current).Diaphragm(0).RSbot(0).N = N
            WallSections(Current).Diaphragm(0).RStop(0).N = N
            WallSections(Current).Diaphragm(0).RSbot(0).Ast = WallSections(Current).Diaphragm(0).RSbot(0).R.Ast * N
            WallSections(Current).Diaphragm(0).RStop(0).Ast = WallSections(Current).Diaphragm(0).RStop(0).R.Ast * N

        End Sub


        ''' <summary>
        ''' Asks the user whether a basement structure should be generated and returns True only on
        ''' a Yes answer.
        ''' </summary>
        Public Function AddStructureStation() As Boolean
            Dim msgText As String = "Would you like to automatically add an internal structure i.e. subway (slabs & basement wall) within the excavation(s)?"
            If MsgBox(msgText, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Create Basement Structure") = vbYes Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns the ground elevation at (myx, MyY) from the terrain model. It first searches for
        ''' containing triangles within VertexSearchRange and interpolates inside the first one
        ''' found. If the search returns an empty list, it falls back to the elevation of the
        ''' closest terrain node.
        ''' </summary>
        Public Function GetElevationFromDTM(ByRef nDTM As Dtm.sDtm, ByRef myx As Double, ByRef MyY As Double, ByRef S3 As Surface3D) As Double
            Dim MyTri As List(Of Dtm.sDtmTriangleL)
            Dim search_point As New Dtm.sDtmVertexL : search_point.x = myx : search_point.y = MyY
            MyTri = nDTM.FindTriangleContainingPointInRange(search_point, True, nDTM.VertexSearchRange)
            Dim OutElevation As Double
            If MyTri IsNot Nothing Then
                If MyTri.Count > 0 Then
                    Return nDTM.InterpolatePointElevationInTriangle(myx, MyY, MyTri(0).id)
                Else
                    Dim ClosestNode As Integer = MOD_SettlementSegment.StageGlobalSettlement.ReturnClosestPoint(nDTM, search_point, OutElevation)
                    If ClosestNode >= 0 Then
                        Return OutElevation
                    Else
                        ClosestNode = ClosestNode
                    End If
                End If
            End If
            ' Reached when the search returns Nothing or no closest node is found, so the
            ' surface's first user level Zuser(0) is used as the default elevation.
            GetElevationFromDTM = S3.Zuser(0)
        End Function

        ''' <summary>
        ''' Cuts the first surface's topographic points to the project region and then rebuilds its
        ''' terrain model. The order matters, because the DTM must be regenerated from the reduced
        ''' point set before the surface is bound to it.
        ''' </summary>
        Public Sub TrimSurfaceTrianglesOutSideRegion()
            If Project3D.Surfaces3D Is Nothing Then Exit Sub
            If Project3D.Surfaces3D.Count = 0 Then Exit Sub
            TrimSurfaceTrianglesOutSideRegion(Me.Surfaces3D(0), Me.ProjectRegion, True)
            GenerateInitialSurfaceDTM()
            Me.Surfaces3D(0).SetSurfaceDTMwithoutGrid()

        End Sub
        ''' <summary>
        ''' Keeps only topographic points whose plan position lies inside the region perimeter,
        ''' storing clones of them in place of the old list. It exits without changes if the
        ''' perimeter has fewer than three points or the surface has no points, so a degenerate
        ''' region never empties the surface.
        ''' </summary>
        Public Sub TrimSurfaceTrianglesOutSideRegion(ByRef s3 As Surface3D, ByRef p As ProjectArea, OptSetToInitialSurface As Boolean)

            If p Is Nothing Then Exit Sub
            If p.Perimeter Is Nothing Then Exit Sub
            If p.Perimeter.PT.Count <= 2 Then Exit Sub
            If s3 Is Nothing Then Exit Sub
            If s3.TopoPoints Is Nothing Then Exit Sub
            If s3.TopoPoints.Points Is Nothing Then Exit Sub
            If s3.TopoPoints.Points.Count = 0 Then Exit Sub
            Dim MyCleaned As New List(Of sTopoPoint)
            For Each pp In s3.TopoPoints.Points
                If Mod_Math.PointInPolygon(p.Perimeter.PT, pp.x, pp.y) Then MyCleaned.Add(pp.GetClone)
            Next
            s3.TopoPoints.Points.Clear()
            s3.TopoPoints.Points.AddRange(MyCleaned)

        End Sub

        ''' <summary>
        ''' Recomputes the draw nodes and waler angles of every strut from the current node, wall
        ''' perimeter and wale lists. Call it after any of those change.
        ''' </summary>
        Public Sub ResetStrutAnchorWalerDrawNodes()
            For Each SS In Struts3D
                SS.SetDrawNodesAndWalerAngles(NODES, WallPerimeters, WaleSegments, False, Me, False, False)
            Next
        End Sub


        ''' <summary>
        ''' Refreshes every visibility index list for stage MyN and view window MyG.
        ''' </summary>
        Public Sub GenerateListOf3DviewItemsLimits(ByVal MyN As Integer, ByRef MyG As GraphSetting)
            ' The lowest level is taken from the per-stage list, with the stage clamped to its
            ' last entry. For example, stage 5 with three stored levels uses index 2. If the list
            ' is empty, iMin is -1 and the level is computed from the wales and anchors instead.
            Dim iMin As Integer = Math.Min(MyN, LowestStageLevels.Count - 1)
            Dim Zlowest As Double
            If iMin >= 0 Then
                Zlowest = LowestStageLevels(iMin)
            Else
                Zlowest = Me.Return_3D_LowestLevel(MyN, WaleSegments, Anchors3D)
            End If
            ' Struts and wall perimeters use overloads that do not take Zlowest. Wales,
            ' connections and anchors share the level computed above.
            Me.Struts3Dvisible = GenerateListOfStruts3DwithinViewLimits(MyN, MyG)
            Me.WaleSegmentsVisible = GenerateListOfWaleSegments3DwithinViewLimits(MyN, MyG, Zlowest)
            Me.SteelConnectionsVisible = GenerateListOfSteelConnection3DwithinViewLimits(MyN, MyG, Zlowest)
            Me.Anchors3DVisible = GenerateListOfAnchors3DwithinViewLimits(MyN, MyG, Zlowest)
            Me.WallPerimetersVisible = GenerateListOfWallPerimetersViewLimits(MyN, MyG)

            Me.UtilityNetworksVisible = GenerateUtilityNetworksVisibleItems(MyN, MyG, Me.UtilityNetworks)
            Me.UtilityLinesVisible = GenerateSubwayLinesNetworkVisibleItems(MyN, MyG, Me.UtilityLines)
            Me.SubwayLinesVisible = GenerateSubwayLinesNetworkVisibleItems(MyN, MyG, Me.SubwayLines)
            Me.BoringsVisible = GenerateBoringsVisible(MyG, Me.Borings)
            ' Settlement points, transport routes and candidate stations are recomputed only while
            ' their display switches are on. Otherwise their previous lists stay in place.
            If MOD_SettlementSegment.GlobalSettlements.VisiblePTSshow > 0 Then
                MOD_SettlementSegment.GlobalSettlements3D.VisiblePTS = GenerateSettlementPTSvisible(MyN, MyG, MOD_SettlementSegment.GlobalSettlements3D)
            End If

            If draw_routes = True Then
                TransportSourceVisible = GenerateTransporRoutesVisible(MyG, Me.TransportSourcePoints)
            End If

            If MOD_SubwayAlignmentOptimization.SubwayPositionOptimization.ShowStations = True Then
                Me.CandidateStationsVisible = GenerateListOfVisibleCandidateStations(MyG, SubwayOptimizer)
            End If


        End Sub


        ''' <summary>
        ''' Returns one inner list per transport source, in the same order as T, holding the indices
        ''' of that source's routes that lie in the view. Any exception, such as routes not yet
        ''' generated, shows a message, after which the function returns Nothing.
        ''' </summary>
        Public Function GenerateTransporRoutesVisible(ByRef MyG As GraphSetting,
                                                      ByRef T As List(Of TransportAvailabilityService)) As List(Of List(Of Integer))
            Try
                Dim MyOutList As New List(Of List(Of Integer))
                If T Is Nothing Then Return Nothing
                For iT As Integer = 0 To T.Count - 1
                    Dim ThisList As New List(Of Integer)
                    For ir As Integer = 0 To T(iT).MyRoutes.Count - 1
                        If RouteIsWithin(MyG, T(iT).MyRoutes(ir)) Then
                            ThisList.Add(ir)
                        End If
                    Next
                    MyOutList.Add(ThisList)
                Next
                Return MyOutList
            Catch ex As Exception
                MsgBox("Was unable to find routes, Please first fill formes and generate routes")
                Exit Try
            End Try
        End Function

        ''' <summary>
        ''' Picks the settlement stage for MyN1, clamped to the last stored stage, so stage 7 with
        ''' four stored stages uses stage 3. It returns the indices of that stage's points whose
        ''' plan X and Y fall in the view. Missing data gives Nothing rather than an empty list.
        ''' </summary>
        Public Function GenerateSettlementPTSvisible(ByRef MyN1 As Integer, ByRef MyG As GraphSetting,
                                                     ByRef G As GlobalSettlements) As List(Of Integer)
            If G Is Nothing Then Return Nothing
            If G.StageSettl Is Nothing Then Return Nothing
            If G.StageSettl.Count = 0 Then Return Nothing
            Dim MyIndex As Integer = Math.Min(G.StageSettl.Count - 1, MyN1)
            If MyIndex < 0 Then Return Nothing
            Dim MySettl As StageGlobalSettlement = G.StageSettl.Item(MyIndex)
            If MySettl Is Nothing Then Return Nothing
            If MySettl.pointList Is Nothing Then Return Nothing

            Dim MyOutList As New List(Of Integer)
            For iP As Integer = 0 To MySettl.pointList.Count - 1
                If PointIsWithin(MyG, New Node3D With {.X = MySettl.pointList.Item(iP).x, .Y = MySettl.pointList.Item(iP).y}) Then
                    MyOutList.Add(iP)
                End If
            Next
            Return MyOutList
        End Function
        ''' <summary>
        ''' Tests each boring's plan position against the view and collects the passing indices.
        ''' </summary>
        Public Function GenerateBoringsVisible(ByRef MyG As GraphSetting,
                                               ByRef BL As List(Of Boring)) As List(Of Integer)
            Dim MyOutList As New List(Of Integer)
            For iB As Integer = 1 To BL.Count - 1
                If PointIsWithin(MyG, New Node3D With {.X = BL(iB).X, .Y = BL(iB).Y}) Then
                    MyOutList.Add(iB)
                End If
            Next
            Return MyOutList
        End Function

        ''' <summary>
        ''' Returns the indices of alignments in L that have any visible segment. It never returns
        ''' Nothing, and null or empty input gives an empty list.
        ''' </summary>
        Public Function GenerateSubwayLinesNetworkVisibleItems(ByRef MyN As Integer, ByRef MyG As GraphSetting,
                                                               ByRef L As List(Of SubwayAlignment)) As List(Of Integer)
            Dim MyList As New List(Of Integer)
            If L Is Nothing Then Return MyList
            If L.Count = 0 Then Return MyList
            For iL As Integer = 0 To L.Count - 1
                If SubwayLineNetworkIsVisible(MyN, MyG, L(iL)) Then
                    MyList.Add(iL)
                End If
            Next
            Return MyList
        End Function

        ''' <summary>
        ''' An alignment is visible if any segment between consecutive alignment points, or between
        ''' consecutive points of any station outline, meets the view. It stops at the first hit. A
        ''' line with a single point and no stations is never visible.
        ''' </summary>
        Public Function SubwayLineNetworkIsVisible(ByRef MyN As Integer, ByRef MyG As GraphSetting,
                                                   ByRef o As SubwayAlignment) As Boolean
            If o.Stations.Count = 0 And o.Points.Count = 0 Then Return False
            If o.Points.Count > 1 Then
                For i As Integer = 0 To o.Points.Count - 2
                    If IsWithinDrawing(MyG, o.Points(i).Point, o.Points(i + 1).Point) Then
                        Return True
                    End If
                Next
            End If
            If o.Stations.Count > 0 Then
                For Each s In o.Stations
                    If s.Points.Count > 1 Then

                        For i As Integer = 0 To s.Points.Count - 2
                            If IsWithinDrawing(MyG, s.Points(i).Point, s.Points(i + 1).Point) Then
                                Return True
                            End If
                        Next
                    End If
                Next
            End If

            Return False
        End Function
        ''' <summary>
        ''' Only networks with at least one visible item are added, so a position in the result
        ''' differs from the network's position in L. IndexBase keeps the original index for
        ''' lookups.
        ''' </summary>
        Public Function GenerateUtilityNetworksVisibleItems(ByRef MyN As Integer, ByRef MYG As GraphSetting,
                                                            ByRef L As List(Of UtilityNetwork)) As List(Of TripleDetectionList)
            Dim MyList As New List(Of TripleDetectionList)
            If L Is Nothing Then Return MyList
            If L.Count = 0 Then Return MyList
            For iL As Integer = 0 To L.Count - 1
                Dim TMP As TripleDetectionList
                TMP = GenerateUtilityNetworkVisibleItems(MyN, MYG, L(iL), iL)
                If TMP IsNot Nothing Then
                    MyList.Add(TMP)
                End If
            Next
            Return MyList

        End Function
        ''' <summary>
        ''' Collects the visible-item lists of each line segment of one network and tags the result
        ''' with the network index iBase. It returns Nothing when no segment has a visible item.
        ''' </summary>
        Public Function GenerateUtilityNetworkVisibleItems(ByRef MyN As Integer, ByRef MYG As GraphSetting,
                                                           ByRef o As UtilityNetwork, ByRef iBase As Integer) As TripleDetectionList
            If o.Items Is Nothing Then Return Nothing
            If o.Items.Count = 0 Then Return Nothing
            Dim MyList As New TripleDetectionList
            For j As Integer = 0 To o.Items.Count - 1
                Dim TMP As ItemDetectList
                TMP = GenerateItemSegmentDetectItems(MyN, MYG, j, o.Items(j))
                If TMP IsNot Nothing Then
                    MyList.Items.Add(TMP)
                End If
            Next
            If MyList.Items.Count > 0 Then
                MyList.IndexBase = iBase
                Return MyList
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Finds the items of one line segment that are visible at stage MyN. Each pair of
        ''' consecutive items that are both active is tested as a span. When the span's centerline
        ''' N1 to N1 is not in view, the span's outer outline is tried instead. Indices of visible
        ''' spans are gathered once each, because neighbouring spans share an item.
        ''' </summary>
        Public Function GenerateItemSegmentDetectItems(ByRef MyN As Integer, ByRef MyG As GraphSetting,
                                                       ByRef iBase As Integer, ByRef o As ItemLineSegment) As ItemDetectList
            Dim MyList As New ItemDetectList
            For i As Integer = 0 To o.Items.Count - 2
                If o.Items.Item(i).IsActive(MyN) And o.Items.Item(i + 1).IsActive(MyN) Then
                    If IsWithinDrawing(MyG, o.Items(i).N1, o.Items(i + 1).N1) Then
                        If Not MyList.Items.Contains(i) Then MyList.Items.Add(i)
                        If Not MyList.Items.Contains(i + 1) Then MyList.Items.Add(i + 1)
                    Else
                        Dim Inside As Boolean = False
                        Try
                            If o.Items(i).Sections Is Nothing Then Continue For
                            If o.Items(i).Sections(0).outer.PER Is Nothing Then Continue For
                            If o.Items(i).Sections(0).outer.PER.PT.Count = 0 Then Continue For
                            ' Forms a quadrilateral from the first section's outer perimeter. It
                            ' runs from max-X of item i to max-X of item i+1, then to min-X of
                            ' item i+1 and min-X of item i, so the points go round the span in
                            ' order. Each long edge is tested against the view.
                            Dim MyDomain As New List(Of Node3D)
                            MyDomain.Add(o.Items(i).Sections(0).outer.PER.PT(o.Items(i).Sections(0).outer.PER.iXMax))
                            MyDomain.Add(o.Items(i + 1).Sections(0).outer.PER.PT(o.Items(i + 1).Sections(0).outer.PER.iXMax))
                            If IsWithinDrawing(MyG, MyDomain(0), MyDomain(1)) Then Inside = True
                            If Not Inside Then
                                MyDomain.Add(o.Items(i + 1).Sections(0).outer.PER.PT(o.Items(i + 1).Sections(0).outer.PER.iXMin))
                                MyDomain.Add(o.Items(i).Sections(0).outer.PER.PT(o.Items(i).Sections(0).outer.PER.iXMin))
                                If IsWithinDrawing(MyG, MyDomain(2), MyDomain(3)) Then Inside = True
                                If Not Inside Then
                                    ' If neither edge crosses the view, the span still counts as
                                    ' visible when the view centre lies inside the quadrilateral.
                                    ' This covers a view zoomed entirely inside a wide conduit.
                                    Dim MyXcenter As Double = 0.5 * (MyG.Xmax + MyG.Xmin)
                                    Dim MyYcenter As Double = 0.5 * (MyG.Ymax + MyG.Ymin)
                                    If Mod_Math.PointInPolygon(MyDomain, MyXcenter, MyYcenter) Then Inside = True
                                End If
                            End If
                            If Inside Then
                                If Not MyList.Items.Contains(i) Then MyList.Items.Add(i)
                                If Not MyList.Items.Contains(i + 1) Then MyList.Items.Add(i + 1)
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
            If MyList.Items.Count > 0 Then
                MyList.IndexBase = iBase
                Return MyList
            End If
            Return Nothing

        End Function


        ''' <summary>
        ''' Returns the indices of wall perimeters with at least one segment in the view.
        ''' </summary>
        Public Function GenerateListOfWallPerimetersViewLimits(ByVal MyN As Integer, ByRef MyG As GraphSetting) As List(Of Integer)
            Dim OutL As New List(Of Integer)
            For iWall As Integer = 0 To Me.WallPerimeters.Count - 1
                If Me.WallPerimeter3DIsVisible(MyN, MyG, WallPerimeters(iWall)) Then OutL.Add(iWall)
            Next
            Return OutL
        End Function

        ''' <summary>
        ''' Each segment's start and end vertices are resolved through NODES and NODES_VAR and
        ''' tested as a line. The first segment in view returns True. A segment that throws is
        ''' skipped instead of failing the whole check.
        ''' </summary>
        Public Function WallPerimeter3DIsVisible(ByVal MyN As Integer, ByRef MyG As GraphSetting, ByRef W3 As WallPerimeter) As Boolean
            For Each aSeg In W3.SEGS
                Dim n1 As NODE = aSeg.GetStartVertexDX(NODES, NODES_VAR)
                Dim n2 As NODE = aSeg.GetEndVertexDX(NODES, NODES_VAR)
                Try
                    If IsWithinDrawing(MyG, n1, n2) Then
                        Return True
                    End If
                Catch ex As Exception
                End Try
            Next
            Return False
        End Function

        ''' <summary>
        ''' Computes the lowest level from the wales and the current 3D level, then filters anchors
        ''' with it.
        ''' </summary>
        Public Function GenerateListOfAnchors3DwithinViewLimits(ByVal MyN As Integer, ByRef MyG As GraphSetting) As List(Of Integer)
            Dim Zlowest As Double = Return_3D_LowestLevel(MyN, WaleSegments, D3_CurrentLevel, Me)
            Return GenerateListOfAnchors3DwithinViewLimits(MyN, MyG, Zlowest)
        End Function
        ''' <summary>
        ''' Keeps anchors that are active at stage MyN and lie in the view. Each must either fall
        ''' between Zlowest and ViewingHeight or start at a diaphragm wall opening; the opening case
        ''' ignores elevation.
        ''' </summary>
        Public Function GenerateListOfAnchors3DwithinViewLimits(ByRef MyN As Integer, ByRef MyG As GraphSetting,
                                                                ByRef Zlowest As Double) As List(Of Integer)
            Dim Zmax As Double = Me.ViewingHeight
            Dim OutL As New List(Of Integer)
            Dim MyConnectedType As New List(Of Integer)
            MyConnectedType.Add(StructuralConnectTypes3D.DDiaphragmWallOpening)

            For iA As Integer = 0 To Me.Anchors3D.Count - 1
                Dim A3 As Anchor3D = Me.Anchors3D(iA)
                If A3.IsWithinElevation(Zlowest, Zmax) Or MyConnectedType.Contains(A3.ConnectedAtStartType) Then
                    ' The stage is clamped to the last entry of the anchor's activity array, so
                    ' later stages reuse its final state.
                    Dim iMin As Integer = Math.Min(A3.IsActive.GetUpperBound(0), MyN)
                    If A3.IsActive(iMin) Then
                        ' Cached draw nodes are used when there are at least two and the first is
                        ' set. The first and last are tested as the anchor's extent.
                        If A3.DrawNodes.GetUpperBound(0) >= 1 Then
                            If A3.DrawNodes(0) IsNot Nothing Then
                                Dim index As Integer = A3.DrawNodes.GetUpperBound(0)
                                If Me.IsWithinDrawing(MyG, A3.DrawNodes(0), A3.DrawNodes(index)) Then
                                    OutL.Add(iA)
                                End If
                            Else
                                ' Without cached draw nodes, start and end nodes are computed on
                                ' the spot and the first and last are tested. Anchors that return
                                ' fewer than two nodes are left out.
                                Dim S1 As List(Of NODE) = A3.GetStartEndNodes(Me.DesignSections, Me.NODES, 0, Me.WaleSegments, Me.WallPerimeters, False, Me)
                                If S1 IsNot Nothing Then
                                    If S1.Count > 1 Then
                                        Dim PT As Integer = S1.Count - 1
                                        If Me.IsWithinDrawing(MyG, S1.Item(0), S1.Item(PT)) Then
                                            OutL.Add(iA)
                                        End If
                                    End If
                                End If

                            End If
                        Else
                            Dim S1 As List(Of NODE) = A3.GetStartEndNodes(Me.DesignSections, Me.NODES, 0, Me.WaleSegments, Me.WallPerimeters, False, Me)
                            If S1 IsNot Nothing Then
                                If S1.Count > 1 Then
                                    Dim PT As Integer = S1.Count - 1
                                    If Me.IsWithinDrawing(MyG, S1.Item(0), S1.Item(PT)) Then
                                        OutL.Add(iA)
                                    End If
                                End If
                            End If


                        End If
                    End If
                End If
            Next
            Return OutL
        End Function

        ''' <summary>
        ''' Computes the lowest level from the wales and the current 3D level, then filters struts
        ''' with that overload.
        ''' </summary>
        Public Function GenerateListOfStruts3DwithinViewLimits(ByVal MyN As Integer, ByRef MyG As GraphSetting) As List(Of Integer)
            Dim Zlowest As Double = Return_3D_LowestLevel(MyN, WaleSegments, D3_CurrentLevel, Me)
            Return GenerateListOfStruts3DwithinViewLimits(MyN, MyG, Zlowest)
        End Function

    End Class


End Module
End Namespace
