' Turns triangulated DXF meshes into either extruded building structures or 3D surface points, and
' provides the mesh-triangle and wall geometry those structures use. ConvertCoordinatesAndImport
' shifts each mesh's vertices by the given easting and northing and reprojects them from the given
' EPSG code to 4326. It then converts them to GMap local coordinates and passes the world and
' local vertex lists either to ImportFromDXF or to the project's first 3D surface. Duplicate
' structures are found by comparing rounded average locations. MeshTriangle stores only indices
' into a node list that callers pass in, so every method taking such a list must get the list the
' triangle was built against.
Imports DEEPEX2014.CalnotoCad
Imports GMap.NET.WindowsForms
Imports GMap.NET

Namespace DEEPEX2014
Partial Module MOD_ExtrudedStructure


    Partial Public Class ExtrudedStructure

        ''' <summary>
        ''' Each entry of Dxf_Structures is processed on its own, and its results are appended to
        ''' p3. Vertex lists built for one entry stay aligned by index: VP(i), TG(i), Vr(i) and
        ''' Vp2(i) all describe the same DXF vertex, which the triangle indices rely on.
        ''' </summary>
        Public Shared Sub ConvertCoordinatesAndImport(ByVal Dxf_Structures As List(Of DEEPEX2014.calnotoCad.sDtmLite), _
                                                      ByVal Easting As Double, ByVal Northing As Double, ByVal epsg As Integer, _
                                                      ByVal strFileName As String, _
                                                      ByVal p3 As Project3D_Deep, _
                                                      ByVal importAsBuildings As Boolean, _
                                                      ByVal importAsSurface As Boolean, _
                                                      ByVal OptResetSurface3D As Boolean, _
                                                      ByVal RefElevation As Double)

            Dim u As Double = 1
            ' With UnitSystem 1 the elevation is divided by 0.3048, so z = 10 with RefElevation =
            ' 2 gives 12 / 0.3048 ≈ 39.37. Every other unit system keeps the elevation unchanged.
            If p3.GeneralInfo.UnitSystem = 1 Then
                u = 0.3048
            End If


            For Each dxfFile In Dxf_Structures
                ' TG carries the plan position offset by Easting and Northing with z forced to 0;
                ' it exists only to be reprojected. VP keeps the unshifted x, y and the adjusted
                ' elevation.
                Dim TG As New List(Of ValriLix.Entities.sTopoPoint)
                Dim L As New List(Of MOD_NodeClass.NODE)
                Dim T As New List(Of MOD_ExtrudedStructure.MeshTriangle)
                Dim Vr As New List(Of MOD_NodeClass.NODE)


                Dim VP As New List(Of MOD_NodeClass.NODE)

                For Each v In dxfFile.vertexList
                    Dim N As New NODE(False)
                    N.X = v.x
                    N.Y = v.y
                    N.Z = (v.z + RefElevation) / u
                    VP.Add(N)
                    Dim TT As New ValriLix.Entities.sTopoPoint
                    TT.x = Easting + v.x
                    TT.y = Northing + v.y
                    TT.z = 0
                    TG.Add(TT)
                Next

                Dim i As Integer = 0

                For Each tr In dxfFile.triangleList
                    Dim Ti As New MeshTriangle
                    ' Triangle corners are copied straight across as vertex indices, so they index
                    ' VP, Vr and Vp2 alike.
                    Ti.N1 = tr.v0
                    Ti.N2 = tr.v1
                    Ti.N3 = tr.v2

                    i += 1
                    T.Add(Ti)

                Next

                ' Only plan positions go through the reprojection. The loop below reads VP(i) for
                ' each returned point, so the returned list must match the input in count and
                ' order.
                Dim tgWorld As List(Of ValriLix.Entities.sTopoPoint) = ValriLix.Projections.Reprojection.ReprojectListFromCodes(TG, epsg, 4326)

                For i = 0 To tgWorld.Count - 1
                    Dim tp = tgWorld(i)
                    Dim n As New NODE(False)
                    n.X = tp.x
                    n.Y = tp.y
                    ' Elevation is not reprojected; it is taken from the adjusted DXF value.
                    n.Z = VP(i).Z
                    Vr.Add(n)
                Next

                '************ TRANSFORM FROM WORLD CORRDINATES TO LOCAL

                Dim gMAP As New GMapControl
                Dim Vp2 As New List(Of NODE)
                For j = 0 To Vr.Count - 1
                    Dim PT As NODE
                    PT = Vr(j).Clone(True)
                    'RECORD WORLD COORDINATES
                    Dim G As GPoint = gMAP.FromLatLngToLocal(New PointLatLng(PT.X, PT.Y))
                    Dim Pt2 As New NODE(False)
                    Pt2.X = G.X
                    Pt2.Y = G.Y
                    Pt2.Z = VP(j).Z
                    Vp2.Add(Pt2)
                Next
                gMAP.Dispose()

                ' Building import wins when both flags are set. When neither is set, the
                ' coordinates are computed but nothing is added to the project.
                If importAsBuildings Then

                    ' A failed building import shows the exception text and the loop moves on to
                    ' the next DXF entry; the wall is then not added.
                    Try
                        Dim WALL As New ExtrudedStructure
                        ' World nodes, triangles and local map nodes are all handed over, indexed
                        ' alike.
                        WALL.ImportFromDXF(strFileName, True, p3.GeneralInfo, p3, Vr, T, Vp2)
                        p3.ExtrudedStructures.Add(WALL)
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try

                ElseIf importAsSurface Then


                    Dim IsFirst As Boolean = True


                    ' Every DXF entry is merged into the first 3D surface, and OptResetSurface3D
                    ' is passed on every iteration, not only the first.
                    ImportPointsToSurface3D(Vr, p3.Surfaces3D(0), OptResetSurface3D)


                    ' The surface DTM is rebuilt before the links are refreshed and before the
                    ' initial triangulated DTM is regenerated from it.
                    p3.Surfaces3D(0).SetSurfaceDTMwithoutGrid()

                    p3.DxLinkWrap.UpdateTopoPoints(p3)
                    p3.DxLinkWrap.UpdateSurfaces(p3)

                    'if you generate a new triangulated surface then it will lose all results so the user must re-calculate.
                    'trianglulated surfaces are used for 3d visualisation only
                    p3.GenerateInitialSurfaceDTM()
                    p3.UpdateSurfacesInModel()


                End If

            Next


        End Sub


        ''' <summary>
        ''' Two structures count as duplicates when their average X and Y both round to the same
        ''' whole number, e.g. 10.4 and 9.6 both give 10. Math.Round uses banker's rounding here, so
        ''' 10.5 gives 10 and 11.5 gives 12. Returns Nothing for fewer than two structures. An index
        ''' j is added once for every earlier match, so it can appear more than once.
        ''' </summary>
        Public Shared Function DuplicateStructures(ByRef L As List(Of ExtrudedStructure)) As List(Of Integer)
            DuplicateStructures = Nothing
            If L.Count > 1 Then
                Dim CG As New List(Of Integer)
                For i = 0 To L.Count - 2
                    For j = i + 1 To L.Count - 1
                        If Math.Round(L(i).AveLocation.X, 0) = Math.Round(L(j).AveLocation.X, 0) And Math.Round(L(i).AveLocation.Y, 0) = Math.Round(L(j).AveLocation.Y, 0) Then
                            CG.Add(j)
                        End If
                    Next
                Next
                Return CG
            End If
        End Function

        '*********************************************************************
        Public Shared Function ListOfStructuresNearPoint(ByRef L As List(Of ExtrudedStructure), ByRef MyPT As NODE, ByRef MyRadius As Double) As List(Of Integer)
            Dim LG As New List(Of Integer)
            For i = 0 To L.Count - 1
                Dim D As Double = Node_DistancePlan(L(i).AveLocation, MyPT)
                If D <= L(i).Radius + MyRadius Then
                    LG.Add(i)
                End If
            Next
            Return LG
        End Function

        '************************************************************************
        Public Function StructureIntersectsPolygon(ByRef MyPoly As CalnotoCad.sPolylineType) As Boolean
            Dim P As Node3D
            For Each tr In Triangles
                If tr.TYPE = MeshTriangle.TYPE_ELEMENT Then
                    If tr.U IsNot Nothing Then
                        If tr.U.X IsNot Nothing Then
                            For Each V As sVertexType In MyPoly.vertex
                                P = New Node3D
                                P.X = V.x
                                P.Y = V.y
                                ' PointIsWithin needs U to be set, which the checks above
                                ' guarantee.
                                If tr.PointIsWithin(P) Then Return True
                            Next

                            For i = 0 To tr.U.X.GetUpperBound(0)
                                Dim Vp As New calnotoCad.sVertexType(tr.U.X(i), tr.U.Y(i), 0)
                                If MyPoly.containsVertex(Vp) Then Return True

                            Next
                        End If
                    End If
                End If
            Next
            Return False
        End Function

        '
        Public Function IsWithinBoxLimits(ByRef xMIN As Double, ByRef xMAX As Double, ByRef yMIN As Double, ByRef Ymax As Double) As Boolean
            For Each w In Walls
                If w.Foot.IsWithinBoxLimits(xMIN, xMAX, yMIN, Ymax) = False Then Return False
            Next
            Return True
        End Function
        ''' <summary>
        ''' Builds the footing key, e.g. ID "A" and iFT 3 give "EXT_A_3".
        ''' </summary>
        Public Function ReturnFEM3DwallFootingID(ByRef ID As String, ByRef iFT As Integer) As String
            Return "EXT_" & ID & "_" & iFT
        End Function
        ''' <summary>
        ''' Uses the same rounded-location test as DuplicateStructures, but only against structure
        ''' i, and skips i itself. Returns Nothing when the list has fewer than two structures.
        ''' </summary>
        Public Shared Function ListOfDuplicateStructures(ByRef i As Integer, ByRef L As List(Of ExtrudedStructure)) As List(Of Integer)
            ListOfDuplicateStructures = Nothing
            If L.Count > 1 Then
                Dim CG As New List(Of Integer)
                For j = 0 To L.Count - 1
                    If i <> j Then
                        If Math.Round(L(i).AveLocation.X, 0) = Math.Round(L(j).AveLocation.X, 0) And Math.Round(L(i).AveLocation.Y, 0) = Math.Round(L(j).AveLocation.Y, 0) Then
                            CG.Add(j)
                        End If
                    End If
                Next


                Return CG
            End If
        End Function
        '
        Public Shared Function RemoveDuplicateStructures(ByRef L As List(Of ExtrudedStructure)) As Integer
            Dim ND As Integer = 0
            Dim KEEPCHECKING As Boolean = True


            Do Until KEEPCHECKING = False

                KEEPCHECKING = False
                If L Is Nothing Then Exit Do
                If L.Count = 0 Then Exit Do

                For i = L.Count - 1 To 0 Step -1
                    Dim CG As List(Of Integer) = ListOfDuplicateStructures(i, L)
                    If CG IsNot Nothing Then
                        If CG.Count > 0 Then
                            ND += CG.Count
                            ' Sorting ascending and then removing from the highest index keeps the
                            ' remaining target indices valid while items are removed.
                            CG.Sort()
                            For k = CG.Count - 1 To 0 Step -1
                                L.RemoveAt(CG(k))
                            Next
                            KEEPCHECKING = True
                            ' The indices held by the outer loop are stale after removal, so the
                            ' Do loop starts a fresh pass.
                            Exit For
                        End If
                    End If
                Next

            Loop
            Return ND

        End Function

    End Class

    ''' <summary>
    ''' A mesh face holding three indices into an external node list, an element/wall type, a
    ''' normal, and per-corner values h and q. U holds an optional surcharge polygon built from the
    ''' corners.
    ''' </summary>
    Public Class MeshTriangle
        Public N1 As Integer
        Public N2 As Integer
        Public N3 As Integer

        Public h1 As Double
        Public h2 As Double
        Public h3 As Double

        Public q1 As Double
        Public q2 As Double
        Public q3 As Double

        Public Color1 As Double
        Public Color2 As Double
        Public Color3 As Double
        Public Normal As New NODE(False)
        Public TYPE As Integer
        Public Const TYPE_ELEMENT As Integer = 0
        Public Const TYPE_WALL As Integer = 1

        ''' <summary>
        ''' Set only by SetUniformAreaSurcharge. PointIsWithin and
        ''' SetUniformAreaSurchargeColorFromMaxLimit dereference it without a check, so callers must
        ''' make sure it exists.
        ''' </summary>
        Public U As UniformAreaSurcharge


        Public Shared Function CloneBasic(ByRef L As List(Of MeshTriangle)) As List(Of MeshTriangle)
            CloneBasic = New List(Of MeshTriangle)
            For Each tt In L
                CloneBasic.Add(tt.CloneBasic)
            Next
        End Function
        ''' <summary>
        ''' Copies only indices, type and normal; h, q, colors and the surcharge stay at their
        ''' defaults in the clone.
        ''' </summary>
        Public Function CloneBasic() As MeshTriangle
            CloneBasic = New MeshTriangle
            CloneBasic.N1 = N1
            CloneBasic.N2 = N2
            CloneBasic.N3 = N3
            CloneBasic.TYPE = TYPE
            Copy_Node3D(Normal, CloneBasic.Normal)


        End Function

        ''' <summary>
        ''' h values scale as lengths and q values as stresses; the surcharge polygon converts
        ''' itself.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u1 As UnitConversion, ByRef DoRound As Boolean)
            h1 *= u1.L
            h2 *= u1.L
            h3 *= u1.L

            q1 *= u1.S
            q2 *= u1.S
            q3 *= u1.S
            If U IsNot Nothing Then
                U.ModifyUnits(u1, DoRound)
            End If
        End Sub

        ''' <summary>
        ''' Compares indices only; distinct indices with coincident coordinates are not reported.
        ''' </summary>
        Public Function IsDegenerate() As Boolean
            'CHECK IF TRIANGLE HAS TWO IDENTICAL NODES
            If N1 = N2 Or N2 = N3 Or N3 = N1 Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Counts how many of T2's corner indices occur among this triangle's. Exactly 2 means a
        ''' shared edge, so an identical triangle (3) or a single shared vertex (1) gives False.
        ''' </summary>
        Public Function IsConnectedTo(ByRef T2 As MeshTriangle) As Boolean
            Dim iCount As Integer = 0
            Dim kk As New List(Of Integer)
            kk.Add(N1)
            kk.Add(N2)
            kk.Add(N3)
            If kk.Contains(T2.N1) Then iCount += 1
            If kk.Contains(T2.N2) Then iCount += 1
            If kk.Contains(T2.N3) Then iCount += 1

            If iCount = 2 Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Absolute values are compared, so opposite-facing normals match; Z is ignored. For
        ''' example, (0.70, -0.70) against (-0.68, 0.72) differs by 0.02 in each component and
        ''' matches at the default 0.05.
        ''' </summary>
        Public Function OrientationMatchesXY(ByRef T2 As MeshTriangle, Optional ByRef TOL As Double = 0.05) As Boolean

            If Math.Abs(Math.Abs(T2.Normal.X) - Math.Abs(Normal.X)) > TOL Then Return False
            If Math.Abs(Math.Abs(T2.Normal.Y) - Math.Abs(Normal.Y)) > TOL Then Return False

            Return True
        End Function

        Public Function BaseElevation(ByRef v As List(Of NODE)) As Double
            BaseElevation = v(N1).Z
            BaseElevation = Math.Min(BaseElevation, v(N2).Z)
            BaseElevation = Math.Min(BaseElevation, v(N3).Z)

        End Function
        Public Function TopElevation(ByRef v As List(Of NODE)) As Double
            TopElevation = v(N1).Z
            TopElevation = Math.Max(TopElevation, v(N2).Z)
            TopElevation = Math.Max(TopElevation, v(N3).Z)
        End Function

        ''' <summary>
        ''' The load is the mean corner value, e.g. q values 10, 20 and 30 give 20. The polygon has
        ''' three corners but only one load, elevation and active flag, so it is a single uniform
        ''' patch at BuildingBaseEL.
        ''' </summary>
        Public Sub SetUniformAreaSurcharge(ByRef v As List(Of NODE), ByRef BuildingBaseEL As Double)

            Dim qu As Double = (q1 + q2 + q3) / 3
            U = New UniformAreaSurcharge
            ReDim U.X(2), U.Y(2), U.IsActive(0), U.qZ(0), U.Z(0)
            U.IsPerm = True
            U.IsActive(0) = True

            U.X(0) = v(N1).X
            U.X(1) = v(N2).X
            U.X(2) = v(N3).X

            U.Y(0) = v(N1).Y
            U.Y(1) = v(N2).Y
            U.Y(2) = v(N3).Y
            U.qZ(0) = qu
            U.Z(0) = BuildingBaseEL
            U.MyColor = Color.FromArgb(100, Color.Orange)
            ' Corner order is forced to clockwise, so the surcharge winding does not depend on how
            ' the triangle was indexed.
            If MOD_Draw2DPlan.Path_IsClockWise(U.X, U.Y) = False Then
                Array_ReverseOrder(U.X)
                Array_ReverseOrder(U.Y)
            End If
        End Sub

        ''' <summary>
        ''' The color scale limit is 5 when UnitSystem is 1 or less and 250 lb/sqft for UnitSystem
        ''' 2. For systems above 2, that 250 is converted. ExtrudedStructure.qMax raises the limit
        ''' when larger, so with a limit of 250 a load of 125 gives a ratio of 0.5.
        ''' </summary>
        Public Sub SetUniformAreaSurchargeColorFromMaxLimit(ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim qLim As Double = 5

            If MyI.UnitSystem > 1 Then 'IS IMPERIAL
                qLim = 250 'q in lb/sqft
                If MyI.UnitSystem > 2 Then
                    qLim *= DetermineUnitConvertorStress(2, MyI.UnitSystem)
                End If
            End If

            qLim = Math.Max(ExtrudedStructure.qMax, qLim)

            Dim RATIO As Double = U.qZ(0) / qLim

            U.MyColor = Color.FromArgb(100, interpolatedColor(RATIO))
        End Sub
        '

        Public Function IntersectionNodesForSection(ByRef NC As NODE, ByRef THETArad As Double, ByRef vp As List(Of NODE)) As List(Of NODE)
            Dim LN As New List(Of NODE)
            Dim MyPT As New NODE(False)
            Dim D As Double = Math.Sqrt((vp(N2).X - vp(N1).X) ^ 2 + (vp(N2).Y - vp(N1).Y) ^ 2)
            If VectorLineSegmentIntersect(NC, THETArad, vp(N1), vp(N2), MyPT, False) Then
                Dim D1 As Double = Math.Sqrt((MyPT.X - vp(N1).X) ^ 2 + (MyPT.Y - vp(N1).Y) ^ 2)
                MyPT.Z = vp(N1).Z + (vp(N2).Z - vp(N1).Z) * D1 / D
                LN.Add(MyPT)
                ' A fresh node is needed because the previous one is now held in LN and would be
                ' overwritten by the next intersection.
                MyPT = New NODE(False)
            End If

            If VectorLineSegmentIntersect(NC, THETArad, vp(N1), vp(N3), MyPT, False) Then
                Dim D1 As Double = Math.Sqrt((MyPT.X - vp(N1).X) ^ 2 + (MyPT.Y - vp(N1).Y) ^ 2)
                D = Math.Sqrt((vp(N3).X - vp(N1).X) ^ 2 + (vp(N3).Y - vp(N1).Y) ^ 2)
                MyPT.Z = vp(N1).Z + (vp(N3).Z - vp(N1).Z) * D1 / D
                LN.Add(MyPT)
                MyPT = New NODE(False)
            End If

            If VectorLineSegmentIntersect(NC, THETArad, vp(N2), vp(N3), MyPT, False) Then
                Dim D1 As Double = Math.Sqrt((MyPT.X - vp(N2).X) ^ 2 + (MyPT.Y - vp(N2).Y) ^ 2)
                D = Math.Sqrt((vp(N3).X - vp(N2).X) ^ 2 + (vp(N3).Y - vp(N2).Y) ^ 2)
                MyPT.Z = vp(N2).Z + (vp(N3).Z - vp(N2).Z) * D1 / D
                LN.Add(MyPT)
            End If

            If LN.Count > 0 Then


                For i = 0 To LN.Count - 1
                    ' Translating to NC, rotating and translating back rotates about NC rather
                    ' than the origin.
                    MoveNode(LN(i), -NC.X, -NC.Y)
                    Rotate_Coordinates(LN(i), 0, 0, -THETArad)
                    MoveNode(LN(i), NC.X, NC.Y)
                Next
            End If
            Return LN
        End Function
        ''' <summary>
        ''' Draws the section trace with the rotated X as horizontal and Z as vertical. Screen Y
        ''' grows downward, so it is taken from Ymax - Z.
        ''' </summary>
        Public Sub DrawIntersectedTriangleSection(ByRef g As Graphics, ByRef NC As NODE, ByRef angRAD As Double, ByRef vp As List(Of NODE), ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef MyPen As Pen)
            Dim IP As New List(Of NODE)
            IP = IntersectionNodesForSection(NC, angRAD, vp)
            If IP.Count = 0 Then Exit Sub
            Dim DP(IP.Count - 1) As PointF
            For i = 0 To IP.Count - 1
                DP(i).X = Xo + (IP(i).X - MyG.Xmin) * MyG.ScaleX
                DP(i).Y = Yo + (MyG.Ymax - IP(i).Z) * MyG.ScaleY
            Next
            Dim graphicsPath1 As New System.Drawing.Drawing2D.GraphicsPath()
            graphicsPath1.AddLines(DP)
            g.DrawPath(MyPen, graphicsPath1)
        End Sub
        ''' <summary>
        ''' A strip is built from PlusZone on one side of the wall line to MinusZone on the other.
        ''' If any corner falls in the strip, all corners are moved into wall-aligned coordinates
        ''' and their X is tested against Xmin and Xmax.
        ''' </summary>
        Public Function IsWithinZone(ByRef xWall As Double, ByRef yWall As Double, ByRef THETArad As Double, ByRef PlusZone As Double, ByRef MinusZone As Double, ByRef VP As List(Of NODE), ByRef Xmin As Double, ByRef Xmax As Double) As Boolean
            Dim AngDeg As Double = DEG(THETArad)
            Dim N1, N2 As Node3D
            N1 = Mod_Math.OffSetNode(xWall, yWall, 0, PlusZone, AngDeg + 90, 0)
            N2 = Mod_Math.OffSetNode(xWall, yWall, 0, -MinusZone, AngDeg + 90, 0)

            Dim LL As List(Of Node3D) = ReturnNodeList(VP)
            For i = 0 To LL.Count - 1
                If PointIsWithinStrip(N1, N2, THETArad, LL(i)) Then
                    ' LL is transformed in place. Both branches return right after, so the outer
                    ' loop never sees the changed nodes.
                    TransformCoordinatesXrefNodes(LL, xWall, yWall, AngDeg, False)
                    For j = 0 To LL.Count - 1
                        If LL(j).X >= Xmin And LL(j).X <= Xmax Then Return True
                    Next
                    Return False
                End If
            Next
            'continue to evaluate other options
            Dim PC As New NODE(False)
            PC.X = xWall
            PC.Y = yWall
            Dim LG As New List(Of NODE)
            LG = IntersectionNodesForSection(PC, THETArad, VP)

            If LG.Count > 0 Then
                For k = 0 To LG.Count - 1
                    If LG(k).X >= Xmin And LG(k).X <= Xmax Then Return True
                Next
                Return False
            End If
            Return False
        End Function

        ''' <summary>
        ''' Copies the three corners so that later transforms of the result do not move the shared
        ''' nodes.
        ''' </summary>
        Public Function ReturnNodeList(ByRef v As List(Of NODE)) As List(Of Node3D)
            ReturnNodeList = New List(Of Node3D)
            Dim N1 As New Node3D
            N1.X = v(Me.N1).X
            N1.Y = v(Me.N1).Y
            N1.Z = v(Me.N1).Z
            ReturnNodeList.Add(N1)

            Dim N2 As New Node3D
            N2.X = v(Me.N2).X
            N2.Y = v(Me.N2).Y
            N2.Z = v(Me.N2).Z
            ReturnNodeList.Add(N2)

            Dim N3 As New Node3D
            N3.X = v(Me.N3).X
            N3.Y = v(Me.N3).Y
            N3.Z = v(Me.N3).Z
            ReturnNodeList.Add(N3)


        End Function

        Public Function ReturnVertexList(ByRef v As List(Of NODE)) As List(Of DeepExLink.Vertex)
            ReturnVertexList = New List(Of DeepExLink.Vertex)
            Dim N1 As New DeepExLink.Vertex
            N1.x = v(Me.N1).X
            N1.y = v(Me.N1).Y
            N1.z = v(Me.N1).Z
            ReturnVertexList.Add(N1)

            Dim N2 As New DeepExLink.Vertex
            N2.x = v(Me.N2).X
            N2.y = v(Me.N2).Y
            N2.z = v(Me.N2).Z
            ReturnVertexList.Add(N2)

            Dim N3 As New DeepExLink.Vertex
            N3.x = v(Me.N3).X
            N3.y = v(Me.N3).Y
            N3.z = v(Me.N3).Z
            ReturnVertexList.Add(N3)

        End Function

        ''' <summary>
        ''' Only the surcharge polygon is rotated; the indexed nodes are left to the caller.
        ''' </summary>
        Public Sub Rotate(ByVal REFpt As NODE, ByRef ANGrad As Double)
            If U IsNot Nothing Then
                Rotate_CoordinatesMult(U.X, U.Y, REFpt.X, REFpt.Y, ANGrad)
            End If
        End Sub

        Public Function PointIsWithin(ByRef MyPT As Node3D) As Boolean
            Return PointInPolygon(U.X, U.Y, MyPT.X, MyPT.Y)
        End Function

        '
        Public Function MatchesTriangleSide(ByRef T2 As MeshTriangle) As Boolean
            Dim ic As Integer = 0
            If Me.N1 = T2.N1 Then ic += 1
            If Me.N1 = T2.N2 Then ic += 1
            If Me.N1 = T2.N3 Then ic += 1
            If Me.N2 = T2.N1 Then ic += 1
            If Me.N2 = T2.N2 Then ic += 1
            If Me.N2 = T2.N3 Then ic += 1
            If Me.N3 = T2.N1 Then ic += 1
            If Me.N3 = T2.N2 Then ic += 1
            If Me.N3 = T2.N3 Then ic += 1
            If ic = 2 Then Return True
            Return False
        End Function


        ''' <summary>
        ''' Returns the indices of the other element-type triangles in L that share an edge with
        ''' this one. A Nothing list gives an empty result.
        ''' </summary>
        Public Function ReturnListOfMatchingBaseTriangles(ByRef iT1 As Integer, ByRef L As List(Of MeshTriangle)) As List(Of Integer)
            ReturnListOfMatchingBaseTriangles = New List(Of Integer)
            If L Is Nothing Then Exit Function

            For j = 0 To L.Count - 1
                If j <> iT1 Then
                    If L(j).TYPE = MeshTriangle.TYPE_ELEMENT Then
                        If IsConnectedTo(L(j)) Then
                            ReturnListOfMatchingBaseTriangles.Add(j)
                        End If
                    End If
                End If
            Next
        End Function

    End Class


    Partial Public Class ExtrudedWall

        Public Name As String
        Public BaseEL As Double
        Public TopEL As Double

        ''' <summary>
        ''' Indices of the triangles that make up the wall face.
        ''' </summary>
        Public TLIST As New List(Of Integer) '2 triangles which build up the wall surface

        Public NN1 As New NODE(False)
        Public NN2 As New NODE(False)
        Public LL As Double
        Public DL As Double
        Public Foot As New Footing(False)
        Public Type As Integer 'RETAINING OR FREE STANDING
        Public IsLocationType As Integer 'INSIDE OR OUTSIDE OR CENTER
        Public LoadBearingType As Integer 'LOAD BEARING YES OR NO

        Public eCrit As Double = 0.003
        Public MatCritIndex As Integer = -1

        ''' <summary>
        ''' Elevations and end nodes convert as lengths, LL and DL as force per length, and the
        ''' footing converts itself.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            BaseEL *= U.L
            TopEL *= U.L

            Node_ModifyUnits(NN1, U, DoRound)
            Node_ModifyUnits(NN2, U, DoRound)

            LL *= (U.F / U.L)
            DL *= (U.F / U.L)

            If Foot IsNot Nothing Then
                Foot.modifyunits(U, DoRound)
            End If
        End Sub

        ''' <summary>
        ''' Wraps the walls in one element whose ID attribute repeats the element name. Each wall
        ''' gets its zero-based position in the list.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef w As Xml.XmlWriter, ByRef L As List(Of ExtrudedWall), Optional ByRef GENNAME As String = "ExtrudedWalls")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", GENNAME)
            Dim K As Integer = -1
            For Each w2 In L
                K += 1
                w2.WriteToXML(w, K)
            Next
            w.WriteEndElement()
        End Sub

    End Class


End Module
End Namespace
