' Builds and queries a terrain model (DTM) from the first 3D surface's topo points, and uses it to
' set elevations for perimeter nodes, wall segments and design-section ground profiles. Every
' lookup follows the same pattern: find a triangle containing the XY point within the DTM's
' VertexSearchRange, then interpolate the elevation inside the first triangle returned. Points
' that fall outside every triangle keep their earlier value or use a fallback. Wall routines store
' item heights relative to the wall's own Z, copy the adjusted items back into the segment and,
' unless custom start/end handling is requested, push each segment into the model. Section
' profiles come from cutting the DTM along a plan line from the section's left edge to the wall,
' then turning the crossings into distance/elevation pairs.
Imports System.Runtime.InteropServices
Imports ValriLix
Imports DeepExLink


Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Deep



#Region " Surfaces "

        ''' <summary>
        ''' Sets the elevation band used by topo views from the first surface's topo points, without
        ''' rebuilding the DTM.
        ''' </summary>
        Public Sub GenerateInitialSurfaceDTM()
            If Surfaces3D.Count < 1 Then Exit Sub
            '##### Set Min and Max Elevations For Topo Sections
            If Surfaces3D(0).TopoPoints IsNot Nothing Then
                ' If there are no points, MaxEL and MinEL keep whatever values they had before,
                ' and those values seed the calls below.
                If Surfaces3D(0).TopoPoints.Points IsNot Nothing Then
                    If Surfaces3D(0).TopoPoints.Points.Count > 0 Then
                        ' Both limits start at the first point's Z so that
                        ' SetMax/SetMinTopoPointEL have a real seed value rather than a leftover
                        ' one.
                        TopoViewOptions.MaxEL = Surfaces3D(0).TopoPoints.Points(0).z
                        TopoViewOptions.MinEL = TopoViewOptions.MaxEL
                    End If
                End If
            End If
            Surfaces3D(0).SetMaxTopoPointEL(TopoViewOptions.MaxEL)
            Surfaces3D(0).SetMinTopoPointEL(TopoViewOptions.MinEL)
            ' Int floors toward negative infinity, so MinEL snaps down to a multiple of DV. For
            ' example, with DV = 5 and MinEL = 12.3, Int(2.46) = 2 gives 10; with MinEL = -2.5,
            ' Int(-0.5) = -1 gives -5.
            TopoViewOptions.MinEL = Int(TopoViewOptions.MinEL / TopoViewOptions.DV) * TopoViewOptions.DV 'round down
            ' Adding DV before flooring always lifts MaxEL by at least one step. With DV = 5, 47.2
            ' gives Int(10.44)*5 = 50, and an exact 45 also gives 50 rather than staying at 45.
            TopoViewOptions.MaxEL = Int((TopoViewOptions.MaxEL + TopoViewOptions.DV) / TopoViewOptions.DV) * TopoViewOptions.DV 'round top
            ' Keeps the band from having zero height; if both limits coincide, the top is placed
            ' five units above the bottom.
            If TopoViewOptions.MaxEL = TopoViewOptions.MinEL Then
                TopoViewOptions.MaxEL = TopoViewOptions.MinEL + 5
            End If
        End Sub

        ''' <summary>
        ''' Same as GenerateInitialSurfaceDTM, except the topo points are first triangulated as a
        ''' grid and the result becomes the surface's DTM.
        ''' </summary>
        Public Sub GenerateInitialSurfaceDTMGrid(ByRef gridRowPoints As Integer)
            If Surfaces3D Is Nothing Then Exit Sub
            If Surfaces3D.Count < 1 Then Exit Sub
            ' Without topo points there is nothing to triangulate. Otherwise the points and
            ' gridRowPoints go to TriangulatePointGrid, and the result replaces SurfaceDtm before
            ' the band is recomputed.
            If Surfaces3D(0).TopoPoints Is Nothing Then Exit Sub
            '### Automatic Triangulation
            Surfaces3D(0).SurfaceDtm = Dtm.sExternalTriangulators.TriangulatePointGrid(Surfaces3D(0).TopoPoints.Points, gridRowPoints)

            '##### Set Min and Max Elevations For Topo Sections
            If Surfaces3D(0).TopoPoints IsNot Nothing Then
                If Surfaces3D(0).TopoPoints.Points IsNot Nothing Then
                    If Surfaces3D(0).TopoPoints.Points.Count > 0 Then
                        TopoViewOptions.MaxEL = Surfaces3D(0).TopoPoints.Points(0).z
                        TopoViewOptions.MinEL = TopoViewOptions.MaxEL
                    End If
                End If
            End If
            Surfaces3D(0).SetMaxTopoPointEL(TopoViewOptions.MaxEL)
            Surfaces3D(0).SetMinTopoPointEL(TopoViewOptions.MinEL)
            ' Same snapping as in GenerateInitialSurfaceDTM: MinEL floors to a DV multiple, and
            ' MaxEL goes one DV step above the floor of its own value.
            TopoViewOptions.MinEL = Int(TopoViewOptions.MinEL / TopoViewOptions.DV) * TopoViewOptions.DV 'round down
            TopoViewOptions.MaxEL = Int((TopoViewOptions.MaxEL + TopoViewOptions.DV) / TopoViewOptions.DV) * TopoViewOptions.DV 'round top
            If TopoViewOptions.MaxEL = TopoViewOptions.MinEL Then
                TopoViewOptions.MaxEL = TopoViewOptions.MinEL + 5
            End If
        End Sub


        ''' <summary>
        ''' Drapes every point of the perimeter onto the terrain by overwriting the Z of the node it
        ''' refers to.
        ''' </summary>
        Public Shared Sub AdjustPerimeterElevationsForTopo(ByRef P As Perimeter3D,
                                                           ByRef P3 As Project3D_Deep)
            If P3.Surfaces3D Is Nothing Then Exit Sub
            ' Only Surfaces3D(0) is consulted; any further surfaces are ignored here.
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then Exit Sub
            Dim nDTM As New Dtm.sDtm
            ' The freshly constructed sDtm is discarded; the working model is whatever GetDtm
            ' returns for the first surface.
            nDTM = P3.Surfaces3D(0).GetDtm
            For i = 0 To P.PTS.Count - 1
                ' N1(i) is an index into either NODES or NODES_VAR; IsVAR(i) decides which array.
                Dim i1 As Integer = P.N1(i)
                If Not P.IsVAR(i) Then
                    Dim pvl As New Dtm.sDtmVertexL
                    pvl.x = P3.NODES(i1).X
                    pvl.y = P3.NODES(i1).Y
                    ' Nodes whose XY is not inside any triangle within VertexSearchRange return no
                    ' triangles and keep their current Z.
                    Dim closestTri = nDTM.FindTriangleContainingPointInRange(pvl, True, nDTM.VertexSearchRange)
                    If closestTri IsNot Nothing Then
                        If closestTri.Count > 0 Then
                            P3.NODES(i1).Z = nDTM.InterpolatePointElevationInTriangle(pvl.x, pvl.y, closestTri(0).id)
                        End If
                    End If
                Else
                    Dim pvl As New Dtm.sDtmVertexL
                    pvl.x = P3.NODES_VAR(i1).X
                    pvl.y = P3.NODES_VAR(i1).Y
                    Dim closestTri = nDTM.FindTriangleContainingPointInRange(pvl, True, nDTM.VertexSearchRange)
                    If closestTri IsNot Nothing Then
                        If closestTri.Count > 0 Then
                            ' Variable nodes keep elevations in an array, and only element 0 is
                            ' replaced here.
                            P3.NODES_VAR(i1).Z(0) = nDTM.InterpolatePointElevationInTriangle(pvl.x, pvl.y, closestTri(0).id)
                        End If
                    End If
                End If
            Next
        End Sub


        ''' <summary>
        ''' Drapes each wall segment of a perimeter onto the terrain. Item heights are stored
        ''' relative to the wall's Z, and start/end elevations are set from the ground under the
        ''' segment's end vertices.
        ''' </summary>
        Public Shared Sub AdjustWallPerimeterElevationsForTopo(ByRef WP As WallPerimeter,
                                                             ByRef P3 As Project3D_Deep,
                                                             Optional ExamineCustomStartEND As Boolean = False,
                                                             Optional ExamineWallsAboveMinElevationOnly As Boolean = False,
                                                             Optional MinElevation As Double = 0)
            If P3.Surfaces3D Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then Exit Sub

            ' Receives each elevation found by FindElevationAtNTDM; it is left untouched when a
            ' lookup fails.
            Dim ELL As Double ' Elevation Left Old
            Dim nDTM As New Dtm.sDtm
            nDTM = P3.Surfaces3D(0).GetDtm

            For Each wSEG In WP.SEGS
                ' Forces per-item elevations so the item Z values written below are used.
                wSEG.UseIndividualElements = True
                Dim wDx = wSEG.GetSegmentDx(P3)

                If wDx IsNot Nothing Then
                    Dim oldStartNode = wSEG.GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                    ' When the start vertex lies on the DTM, the wall's own Z becomes the ground
                    ' there. Item offsets below are measured from this new Z.
                    If FindElevationAtNTDM(ELL, oldStartNode.X, oldStartNode.Y, nDTM) Then
                        wDx.Transform.Position.z = ELL
                        wSEG.UseCustomElevationStart = True
                        wSEG.StartElevation = ELL
                    End If

                    Dim oldEndNode = wSEG.GetEndVertexDX(P3.NODES, P3.NODES_VAR)
                    If FindElevationAtNTDM(ELL, oldEndNode.X, oldEndNode.Y, nDTM) Then
                        wSEG.EndElevation = ELL
                    End If


                    For Each wd In wDx.ItemList
                        ' Read per item, so it reflects the start elevation just assigned above,
                        ' if any.
                        Dim oldWallElevation As Double = wDx.Transform.Position.z  'Local Z of wall
                        ' The item's local XY goes to world coordinates with local Z left at its
                        ' default, so pGlobal.z is the item's plan position lifted to the wall's
                        ' frame.
                        Dim pGlobal As Vertex = wDx.TransformLocalCoordsToWorld(New Vertex With {.x = wd.Transform.Position.x, .y = wd.Transform.Position.y})
                        ' With the filter on, items whose world Z falls below MinElevation keep
                        ' their current height.
                        If ExamineWallsAboveMinElevationOnly AndAlso pGlobal.z < MinElevation Then Continue For

                        Dim pvl As New Dtm.sDtmVertexL
                        pvl.x = pGlobal.x
                        pvl.y = pGlobal.y
                        Dim closestTri = nDTM.FindTriangleContainingPointInRange(pvl, True, nDTM.VertexSearchRange)
                        If closestTri IsNot Nothing Then
                            If closestTri.Count > 0 Then
                                wd.useAbsoluteElevation = False
                                ' Stores ground minus wall Z, so the height is relative. For
                                ' example, ground at 103.4567 under a wall at Z 100 gives 3.4567,
                                ' which the next line rounds to 3.457.
                                wd.Transform.Position.z = nDTM.InterpolatePointElevationInTriangle(pvl.x, pvl.y, closestTri(0).id) - oldWallElevation
                                wd.Transform.Position.z = Math.Round(wd.Transform.Position.z, 3)
                            End If
                        End If
                    Next

                    ' Writes the adjusted items back into the segment through
                    ' CloneThroughSerialization; without this the segment would keep its old item
                    ' list.
                    wSEG.Items.ItemList = Utilities.XML.CloneThroughSerialization(wDx.ItemList)

                    ' Custom start/end mode reuses the DTM only for single-section walls, and
                    ' overwrites the start/end elevations found earlier with GetElevationAtXY
                    ' values.
                    If ExamineCustomStartEND Then
                        If nDTM IsNot Nothing Then
                            If wDx.useSingleSection Then
                                If ExamineWallsAboveMinElevationOnly Then
                                    ' With the filter on, a single-section wall with either end
                                    ' below MinElevation skips the rest of this iteration and
                                    ' keeps the elevations set earlier.
                                    If oldStartNode.Z < MinElevation Then Continue For
                                    If oldEndNode.Z < MinElevation Then Continue For
                                End If
                                If oldStartNode IsNot Nothing Then
                                    wSEG.UseCustomElevationStart = True
                                    wSEG.StartElevation = P3.Surfaces3D(0).GetElevationAtXY(oldStartNode.X, oldStartNode.Y, 0)
                                    ' End starts equal to the start, so a missing end vertex
                                    ' leaves the wall level; the next block replaces it when the
                                    ' end vertex exists.
                                    wSEG.EndElevation = wSEG.StartElevation
                                End If
                                If oldEndNode IsNot Nothing Then
                                    wSEG.EndElevation = P3.Surfaces3D(0).GetElevationAtXY(oldEndNode.X, oldEndNode.Y, 0)
                                End If
                            End If
                        End If
                    End If
                    ' Only outside custom start/end mode is each segment pushed to the model, one
                    ' segment per call; in that mode the caller must update the model itself.
                    If Not ExamineCustomStartEND Then
                        Dim wseglist As New List(Of WallSegment)
                        wseglist.Add(wSEG)
                        P3.UpdateWallSegmentsInModel(wseglist, WP, P3)
                    End If
                End If



            Next

        End Sub

        ''' <summary>
        ''' Sets every wall item of the perimeter to one absolute top elevation, expressed relative
        ''' to the wall's Z; no DTM is needed.
        ''' </summary>
        Public Shared Sub AdjustWallPerimeterElevationsToSpecifiedEL(ByRef WP As WallPerimeter,
                                                             ByRef P3 As Project3D_Deep, ByRef ELTOPwall As Double,
                                                             Optional ExamineCustomStartEND As Boolean = False)
            For Each wSEG In WP.SEGS
                wSEG.UseIndividualElements = True
                Dim wDx = wSEG.GetSegmentDx(P3)
                If wDx IsNot Nothing Then

                    For Each wd In wDx.ItemList
                        Dim oldWallElevation As Double = wDx.Transform.Position.z  'Local Z of wall
                        wd.useAbsoluteElevation = False
                        ' For example, ELTOPwall = 105 on a wall at Z 100 gives a relative item
                        ' height of 5.000.
                        wd.Transform.Position.z = ELTOPwall - oldWallElevation
                        wd.Transform.Position.z = Math.Round(wd.Transform.Position.z, 3)
                    Next

                    ' As in the topo version, the adjusted items replace the segment's own item
                    ' list.
                    wSEG.Items.ItemList = Utilities.XML.CloneThroughSerialization(wDx.ItemList)

                    If ExamineCustomStartEND Then
                        ' For single-section walls in custom mode, both ends take the target
                        ' elevation, so the wall top is level.
                        If wDx.useSingleSection Then

                            Dim oldStartNode = wSEG.GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                            Dim oldEndNode = wSEG.GetEndVertexDX(P3.NODES, P3.NODES_VAR)

                            If oldStartNode IsNot Nothing Then
                                wSEG.UseCustomElevationStart = True
                                wSEG.StartElevation = ELTOPwall
                                wSEG.EndElevation = ELTOPwall
                            End If
                            If oldEndNode IsNot Nothing Then
                                wSEG.EndElevation = ELTOPwall
                            End If
                        End If
                    End If
                    ' Outside custom mode, the model is refreshed one segment at a time.
                    If Not ExamineCustomStartEND Then
                        Dim wseglist As New List(Of WallSegment)
                        wseglist.Add(wSEG)
                        P3.UpdateWallSegmentsInModel(wseglist, WP, P3)
                    End If
                End If

            Next

        End Sub

        ''' <summary>
        ''' Drapes the items of a single wall segment onto the terrain as heights relative to the
        ''' wall's Z.
        ''' </summary>
        Public Shared Sub AdjustWallSegmentElevationsForTopo(ByRef WS As WallSegment, ByRef P3 As Project3D_Deep)
            If P3.Surfaces3D Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then Exit Sub
            If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then Exit Sub

            Dim nDTM As New Dtm.sDtm
            nDTM = P3.Surfaces3D(0).GetDtm

            ' Unlike the perimeter version, start/end elevations are not touched here, the items
            ' are not copied back into WS.Items, and the model is not updated.
            Dim wDx = WS.GetSegmentDx(P3)

            If wDx IsNot Nothing Then
                For Each wd In wDx.ItemList
                    Dim oldWallElevation As Double = wDx.Transform.Position.z  'Local Z of wall
                    Dim pGlobal As Vertex = wDx.TransformLocalCoordsToWorld(New Vertex With {.x = wd.Transform.Position.x, .y = wd.Transform.Position.y})

                    Dim pvl As New Dtm.sDtmVertexL
                    pvl.x = pGlobal.x
                    pvl.y = pGlobal.y
                    Dim closestTri = nDTM.FindTriangleContainingPointInRange(pvl, True, nDTM.VertexSearchRange)
                    If closestTri IsNot Nothing Then
                        If closestTri.Count > 0 Then
                            wd.useAbsoluteElevation = False
                            ' Same relative height as the perimeter routine: interpolated ground
                            ' minus wall Z, rounded to three decimals on the next line.
                            wd.Transform.Position.z = nDTM.InterpolatePointElevationInTriangle(pvl.x, pvl.y, closestTri(0).id) - oldWallElevation
                            wd.Transform.Position.z = Math.Round(wd.Transform.Position.z, 3)
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Looks up the ground elevation at (x, y) in the given DTM. It returns True and writes val
        ''' when a containing triangle is found, and otherwise returns False with val left
        ''' unchanged.
        ''' </summary>
        Public Shared Function FindElevationAtNTDM(ByRef val As Double, ByRef x As Double, ByRef y As Double,
                                       ByRef nDTM As Dtm.sDtm) As Boolean
            Dim pvl As New Dtm.sDtmVertexL
            pvl.x = x
            pvl.y = y
            Dim closestTri = nDTM.FindTriangleContainingPointInRange(pvl, True, nDTM.VertexSearchRange)
            If closestTri IsNot Nothing Then
                If closestTri.Count > 0 Then
                    ' Only the first triangle returned is used, even if the point lies on a shared
                    ' edge and several are found.
                    val = nDTM.InterpolatePointElevationInTriangle(pvl.x, pvl.y, closestTri(0).id)

                    Return True
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Rebuilds the left-hand ground profile of a design section from the terrain, or from a
        ''' flat override elevation, and writes it into the surface arrays of one stage or of every
        ''' stage.
        ''' </summary>
        Public Shared Sub GenerateSurfacePointsDSfromTopoLeft(ByRef DS As DesignSection,
                                                              ByRef P3 As Project3D_Deep,
                                                              Optional ByVal SelectStageNumber As Integer = -1,
                                                              Optional OverrideElevation As Boolean = False,
                                                              Optional ELVALUE As Double = Nothing)

            Dim N0 As NODE = New NODE(False)
            Dim wallNode = New NODE(False) With {.X = DS.Staging(0).MyWall.X, .Y = DS.Staging(0).MyWall.Y}
            ' Plan distance from the section's left limit to the wall; the wall node is moved by
            ' this amount to find the profile's far end.
            Dim dxOffset As Double = DS.Staging(0).MyWall.X - DS.ProjectInfo.Left
            ' Adding 180 to AngleFromY reverses the direction, so the offset runs away from the
            ' wall toward the left side of the section.
            Dim wAngle As Double = 180 + DS.AngleFromY
            Copy_Node3D(wallNode, N0)

            Dim DXtop As Double

            Mod_Math.OffSetNode(N0, dxOffset, wAngle, 0)
            DXtop = P3.ViewingHeight

            Dim elevationPointsNodes As List(Of NODE)

            ' With an override, the terrain only supplies plan positions for the profile points,
            ' and every Z is replaced by ELVALUE.
            If OverrideElevation Then
                elevationPointsNodes = GenerateTopoSectionPointElevationList(N0, wallNode, P3, DXtop)  ' perimeter crossing with DTM 
                ' When no topo exists, a two-point profile from the left end to the wall is used
                ' so the flat override still applies. An empty (non-Nothing) list stays empty and
                ' ends the routine below.
                If elevationPointsNodes Is Nothing Then
                    elevationPointsNodes = New List(Of NODE)
                    elevationPointsNodes.Add(N0.Clone(False))
                    elevationPointsNodes.Add(wallNode.Clone(False))
                End If
                For Each n In elevationPointsNodes
                    n.Z = ELVALUE
                Next
            Else
                elevationPointsNodes = GenerateTopoSectionPointElevationList(N0, wallNode, P3, DXtop)  ' perimeter crossing with DTM
            End If

            ' Without terrain points and no override, the section surfaces are left as they were.
            If elevationPointsNodes Is Nothing Then Exit Sub
            If elevationPointsNodes.Count = 0 Then Exit Sub

            Dim dxFromWall As Double
            Dim dxPLinScale As Double
            Dim middlePointsL = New List(Of Dpoint)

            For Q = 0 To elevationPointsNodes.Count - 1
                ' Each node becomes a section X measured back from the wall. For example, a node
                ' 12.3456 from a wall at X 50 gives X = 37.654.
                dxFromWall = Node_DistancePlan(elevationPointsNodes(Q), wallNode)
                dxPLinScale = Math.Round(wallNode.X - dxFromWall, 3)
                middlePointsL.Add(New Dpoint With {.X = dxPLinScale, .Y = Math.Round(elevationPointsNodes(Q).Z, 3)})
            Next

            '##### Check for first point
            If middlePointsL(0).X > DS.ProjectInfo.Left Then
                ' Extends the profile to the section's left limit with a flat run at the first
                ' point's elevation.
                Dim ptoAdd As New Dpoint
                ptoAdd.X = DS.ProjectInfo.Left
                ptoAdd.Y = Math.Round(middlePointsL(0).Y, 3)
                middlePointsL.Insert(0, ptoAdd)
            End If
            '##### Check for last point
            Dim pti = middlePointsL.Count - 1
            If middlePointsL(pti).X < wallNode.X Then
                ' Extends the profile to the wall with a flat run at the last point's elevation.
                Dim ptoAdd As New Dpoint
                ptoAdd.X = wallNode.X
                ptoAdd.Y = Math.Round(middlePointsL(pti).Y, 3)
                middlePointsL.Add(ptoAdd)
            End If

            'Order X left to right
            If middlePointsL.Count > 1 Then
                ' Exchange sort that puts points in ascending X, because crossings measured by
                ' distance may not arrive in section order.
                For Q = 0 To middlePointsL.Count - 2
                    For R = Q + 1 To middlePointsL.Count - 1
                        If middlePointsL(R).X < middlePointsL(Q).X Then
                            SwapDpoints(middlePointsL(R), middlePointsL(Q)) 'replacement for Swap function
                        End If
                    Next R
                Next Q
                'Remove duplicate X points
                For Q = middlePointsL.Count - 1 To 1 Step -1
                    ' After sorting, equal X values are adjacent; scanning backward keeps the
                    ' first point of each run and removes the rest.
                    If middlePointsL(Q).X = middlePointsL(Q - 1).X Then
                        middlePointsL.RemoveAt(Q)
                    End If
                Next
            End If


            '##### Transfer elements to DesignSection surface
            If elevationPointsNodes.Count > 1 Then
                ' The count of the original node list decides the mode: two or more nodes replace
                ' whole surface arrays, while one node only levels the existing arrays.
                If SelectStageNumber < 0 Then 'Update entire surface

                    ' The stage loop runs up to GetNumberOfStages inclusive, and always works on
                    ' Staging(0).
                    For J = 0 To DS.GetNumberOfStages()
                        SetSurfaceArrayFromList(DS.Staging(0).S(J).SurfaceL, middlePointsL)
                    Next
                Else
                    ' A stage number beyond the last stage is clamped to the last one.
                    Dim Jstage As Integer = Math.Min(SelectStageNumber, DS.GetNumberOfStages())
                    SetSurfaceArrayFromList(DS.Staging(0).S(Jstage).SurfaceL, middlePointsL)
                End If
            Else
                ' A single terrain point flattens every existing surface point to its elevation
                ' while keeping the point count and X values.
                If SelectStageNumber < 0 Then 'Update entire surface
                    For J = 0 To DS.GetNumberOfStages()
                        For Z = 0 To DS.Staging(0).S(J).SurfaceL.GetUpperBound(0)
                            DS.Staging(0).S(J).SurfaceL(Z).Y = middlePointsL(0).Y
                        Next
                    Next

                Else
                    Dim Jstage As Integer = Math.Min(SelectStageNumber, DS.GetNumberOfStages())
                    For Z = 0 To DS.Staging(0).S(Jstage).SurfaceL.GetUpperBound(0)
                        DS.Staging(0).S(Jstage).SurfaceL(Z).Y = middlePointsL(0).Y
                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' Cuts the terrain along the plan line N1–N2 and returns the crossing points with their
        ''' DTM elevations, closed with N1 and N2 when those ends lie on the terrain.
        ''' </summary>
        Public Shared Function GenerateTopoSectionPointElevationList(ByRef N1 As NODE,
                                                        ByRef N2 As NODE,
                                                        ByRef P3 As Project3D_Deep,
                                                        ByRef DX As Double) As List(Of NODE)

            ' Returns Nothing when there is no topo. Callers use that value to tell a missing
            ' terrain from a line that crosses none.
            If P3.Surfaces3D Is Nothing Then Return Nothing
            If P3.Surfaces3D(0).TopoPoints Is Nothing Then Return Nothing
            If P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then Return Nothing

            Dim nDTM As New Dtm.sDtm
            nDTM = P3.Surfaces3D(0).GetDtm

            Dim v1 As New Dtm.sDtmVertexL
            v1.x = N1.X
            v1.y = N1.Y
            v1.z = N1.Z
            Dim v2 As New Dtm.sDtmVertexL
            v2.x = N2.X
            v2.y = N2.Y
            v2.z = N2.Z
            'Assign Elevations To Top Nodes from ntDTM

            Dim splitNodes = nDTM.SplitByLine(v1, v2, True, True, False)

            Dim lelTopPoints As New List(Of NODE)

            If splitNodes IsNot Nothing Then

                For Each sn In splitNodes
                    lelTopPoints.Add(New NODE(False) With {.X = sn.x, .Y = sn.y, .Z = sn.z})
                Next
            End If

            ' End nodes are only added when the cut gave at least two points; with zero or one,
            ' the list comes back as it is, possibly empty.
            If lelTopPoints.Count > 1 Then
                ' Exact coordinate comparison: a start node is prepended unless the first crossing
                ' coincides with N1 exactly in both X and Y.
                If lelTopPoints(0).X <> N1.X Or lelTopPoints(0).Y <> N1.Y Then 'Add Start Node
                    'Insert START node
                    Dim pvl As New Dtm.sDtmVertexL
                    pvl.x = N1.X
                    pvl.y = N1.Y
                    ' N1 outside every triangle is not prepended, so the profile then begins at
                    ' the first crossing.
                    Dim closestTri = nDTM.FindTriangleContainingPointInRange(pvl, True, nDTM.VertexSearchRange)
                    If closestTri IsNot Nothing Then
                        If closestTri.Count > 0 Then
                            Dim pel2 As Double = nDTM.InterpolatePointElevationInTriangle(pvl.x, pvl.y, closestTri(0).id)
                            Dim nodeP1 As New NODE(False)
                            nodeP1.X = N1.X
                            nodeP1.Y = N1.Y
                            nodeP1.Z = pel2
                            lelTopPoints.Insert(0, nodeP1)
                        End If
                    End If
                End If
            End If
            If lelTopPoints.Count > 1 Then

                ' Same rule at the far end: N2 is appended only if it differs from the last
                ' crossing and lies on the terrain.
                If lelTopPoints(lelTopPoints.Count - 1).X <> N2.X Or lelTopPoints(lelTopPoints.Count - 1).Y <> N2.Y Then 'Add End Node
                    'Insert END node
                    Dim pvl As New Dtm.sDtmVertexL
                    pvl.x = N2.X
                    pvl.y = N2.Y
                    Dim closestTri = nDTM.FindTriangleContainingPointInRange(pvl, True, nDTM.VertexSearchRange)
                    If closestTri IsNot Nothing Then
                        If closestTri.Count > 0 Then
                            Dim pel2 As Double = nDTM.InterpolatePointElevationInTriangle(pvl.x, pvl.y, closestTri(0).id)
                            Dim nodeP2 As New NODE(False)
                            nodeP2.X = N2.X
                            nodeP2.Y = N2.Y
                            nodeP2.Z = pel2
                            lelTopPoints.Add(nodeP2)
                        End If
                    End If
                End If
            End If


            Return lelTopPoints
        End Function


        ''' <summary>
        ''' Returns the ground elevation at (x, y) from the first surface's DTM, rebuilding the DTM
        ''' once if it is missing.
        ''' </summary>
        Public Shared Function GetInitialSurfaceElevationAtPoint(ByRef x As Double, ByRef y As Double, ByRef P3 As Project3D_Deep) As Double


            Dim returnval As Double
            Dim elevationFound As Boolean
            '##### Get elevation from executing DTM
            If P3.Surfaces3D Is Nothing Then
            ElseIf P3.Surfaces3D(0).TopoPoints Is Nothing Then
            ElseIf P3.Surfaces3D(0).TopoPoints.Points Is Nothing Then
            Else
                Dim nDTM As New Dtm.sDtm
                nDTM = P3.Surfaces3D(0).GetDtm

                ' Without a built DTM, topo points and surfaces are refreshed through DxLinkWrap
                ' and the initial surface is regenerated before a second try; the order of these
                ' three calls follows their data flow.
                If nDTM Is Nothing Then
                    P3.DxLinkWrap.UpdateTopoPoints(P3)
                    P3.DxLinkWrap.UpdateSurfaces(P3)
                    P3.InitialSurface()

                    nDTM = P3.Surfaces3D(0).GetDtm
                End If

                Dim pvl As New Dtm.sDtmVertexL

                pvl.x = x
                pvl.y = y

                Dim closestTri = nDTM.FindTriangleContainingPointInRange(pvl, True, nDTM.VertexSearchRange)

                If closestTri IsNot Nothing Then
                    If closestTri.Count > 0 Then
                        ' Success returns straight from here, bypassing the fallback below.
                        Return nDTM.InterpolatePointElevationInTriangle(pvl.x, pvl.y, closestTri(0).id)
                    End If
                End If
            End If
            ' Reached when topo is absent or the point lies outside the terrain; the answer then
            ' comes from the left surface elevation of the first design section's first stage.
            If Not elevationFound Then
                returnval = P3.DesignSections(0).Staging(0).S(0).GetSurfaceELleft
            End If

            Return returnval
        End Function

        ''' <summary>
        ''' Replaces s with a copy of the X/Y pairs in SL. s is cleared first, so it stays Nothing
        ''' when SL is Nothing or has fewer than two points.
        ''' </summary>
        Public Shared Sub SetSurfaceArrayFromList(ByRef s() As Dpoint, ByRef SL As List(Of Dpoint))
            s = Nothing
            If SL Is Nothing Then Exit Sub
            Dim UB = SL.Count - 1
            ' UB <= 0 means zero or one point. For example, a one-point list leaves s as Nothing,
            ' while three points give s(0 To 2).
            If UB <= 0 Then Exit Sub 'N.G
            ReDim s(UB)
            For I = 0 To UB
                s(I).X = SL(I).X
                s(I).Y = SL(I).Y
            Next
        End Sub

#End Region


    End Class

End Module
End Namespace
