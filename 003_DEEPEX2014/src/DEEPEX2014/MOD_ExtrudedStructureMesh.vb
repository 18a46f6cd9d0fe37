' Draws the structure's walls and mesh triangles, both on a scaled plan view and on a GMap map
' control, and turns a lat/long triangle mesh into basement walls with loads and footings.
' ConsolidateMesh merges coincident vertices and rebuilds the shared VertProj, VertLatLong and
' Triangles lists. CalculateNormals must then run before GenerateTriangleClearHeights, because
' that step reads each triangle's Normal to mark near-vertical triangles as TYPE 1.
' GenerateExtudedWalls groups those TYPE 1 triangles into Walls, and
' RecalculateWallLoadsAndElevations refreshes wall, footing and deck loads after vertex heights
' change. The drawing methods share MyDetect and the cached ListOfBaseTriangles.
Option Strict Off
Option Explicit On
Imports ValriLix

Namespace DEEPEX2014
Partial Module MOD_ExtrudedStructure

    Partial Public Class ExtrudedStructure


#Region "FOR BEARING WALL"


#End Region

#Region "MOSH - DRAWING"

        Public Sub DrawExtrudedWallPlan(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            '  This procedure draws the extruded walls at plan
            Dim x, x1, x2, y, y1, y2 As Integer
            Dim tol1 As Double = 4
            Dim tol2 As Integer = 4
            ' tol1 is a length in model units that ScaleX turns into pixels; unit system 1 uses 12
            ' instead of 4.
            If P3.GeneralInfo.UnitSystem = 1 Then tol1 = 12
            ' DY is the on-screen size of tol1 and picks the detail level. With ScaleX 5 and tol1
            ' 4, DY is 20: footings are skipped (they need more than 25) and the pen width stays
            ' 4; with DY 8 the width drops to 2.
            Dim DY As Double = MyG.ScaleX * tol1

            If DY > 25 Then
                For Each W In Walls
                    If W.Foot IsNot Nothing Then
                        W.Foot.DrawPlan(g, Color.FromArgb(100, Color.LightGray), 0, MyG, Xo, Yo, MyG.ScaleX, False, False, P3.GeneralInfo, P3)
                    End If
                Next
            End If

            If DY < 15 Then tol2 = 3
            If DY <= 10 Then tol2 = 2
            If DY <= 5 Then tol2 = 1
            ' Below 2 pixels nothing is drawn, and the method exits before the pen is created.
            If DY < 2 Then Exit Sub

            Dim MyColor As Color
            MyColor = Color.Violet
            Dim MyPen As New Pen(MyColor)
            MyPen.Width = tol2

            For Each WL In Walls
                ' Assigning these Double products to Integer rounds them under Option Strict Off;
                ' Y is measured down from Ymax so that larger model Y appears higher on screen.
                x1 = Xo + (WL.NN1.X - MyG.Xmin) * MyG.ScaleX
                x2 = Xo + (WL.NN2.X - MyG.Xmin) * MyG.ScaleX
                y1 = Yo + (MyG.Ymax - WL.NN1.Y) * MyG.ScaleY
                y2 = Yo + (MyG.Ymax - WL.NN2.Y) * MyG.ScaleY
                g.DrawLine(MyPen, x1, y1, x2, y2)
            Next
            MyPen.Dispose()


        End Sub

        ''' <summary>
        ''' Draws the area load of every deck triangle (TYPE 0) on the plan and clears the detection
        ''' path and region first.
        ''' </summary>
        Public Sub DrawMeshTriangleLoads(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation)

            MyDetect.GRP = Nothing
            MyDetect.REG = Nothing

            ' The list of deck triangle indices is built only when it is empty; once filled it is
            ' reused on later calls.
            If ListOfBaseTriangles.Count = 0 Then
                For iT As Integer = 0 To Triangles.Count - 1
                    If Triangles(iT).TYPE = 0 Then
                        ListOfBaseTriangles.Add(iT)
                    End If
                Next
            End If

            For Each BT In ListOfBaseTriangles
                Triangles(BT).U.DrawPlan(g, 0, MyG, Xo, Yo, MyI, MyDetect.REG)
            Next

        End Sub
        ''' <summary>
        ''' Same as the overload above, but it passes a colour and the DrawLinePaths switch on to
        ''' each triangle's load drawing.
        ''' </summary>
        Public Sub DrawMeshTriangleLoads(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, _
                                         ByRef MyI As ProjectInformation,
                                         ByRef MyColor As Color, Optional DrawLinePaths As Boolean = True)

            MyDetect.GRP = Nothing
            MyDetect.REG = Nothing

            If ListOfBaseTriangles.Count = 0 Then
                For iT As Integer = 0 To Triangles.Count - 1
                    If Triangles(iT).TYPE = 0 Then
                        ListOfBaseTriangles.Add(iT)
                    End If
                Next
            End If

            For Each BT In ListOfBaseTriangles
                Triangles(BT).U.DrawPlan(g, 0, MyG, Xo, Yo, MyI, MyDetect.REG, MyColor, DrawLinePaths)
            Next

        End Sub


        ''' <summary>
        ''' With MeshType -1 every triangle is drawn without a label. Otherwise only triangles of
        ''' that TYPE are drawn, each labelled "T" plus its position in Triangles.
        ''' </summary>
        Public Sub DrawTriangleLatitude(ByRef gmp As GMap.NET.WindowsForms.GMapControl, ByRef MyPen As Pen, ByRef g As Graphics, Optional ByRef FillBrush As Brush = Nothing, Optional MeshType As Integer = -1)

            Dim Tg As String
            If MeshType = -1 Then
                For Each Trg In Triangles
                    DrawTriangleLatitude(gmp, Trg, MyPen, g, MyDetect.GRP, FillBrush, "")
                Next
            Else
                Dim iT As Integer = -1
                For Each Trg In Triangles
                    ' The counter advances for every triangle, including skipped ones, so the
                    ' labels match positions in Triangles.
                    iT += 1
                    Tg = "T" & iT
                    If Trg.TYPE = MeshType Then
                        DrawTriangleLatitude(gmp, Trg, MyPen, g, MyDetect.GRP, FillBrush, Tg)
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Projects the triangle's three lat/long vertices to control pixels, fills it when a brush
        ''' is given, outlines it, appends the outline to GRPB and optionally writes a label at its
        ''' centroid.
        ''' </summary>
        Public Sub DrawTriangleLatitude(ByRef gmp As GMap.NET.WindowsForms.GMapControl, ByRef T As MeshTriangle, ByRef MyPen As Pen, ByRef g As Graphics, ByRef GRPB As Drawing2D.GraphicsPath, Optional ByRef FillBrush As Brush = Nothing, Optional MyText As String = "")
            ' Any exception drops only this triangle's drawing and is not passed on.
            Try
                Dim Pnt(2) As PointF

                '###########################################################

                ' start of the triangle
                Using MyPath As New Drawing2D.GraphicsPath
                Dim ppN1 As GMap.NET.GPoint
                Dim ppN2 As GMap.NET.GPoint
                Dim ppN3 As GMap.NET.GPoint
                Dim MidNode As PointF

                ' VertLatLong stores latitude in Y and longitude in X, so the two are swapped when
                ' building the PointLatLng.
                ppN1 = gmp.FromLatLngToLocal(New GMap.NET.PointLatLng(VertLatLong(T.N1).Y, VertLatLong(T.N1).X))
                Pnt(0).X = ppN1.X
                Pnt(0).Y = ppN1.Y

                ppN2 = gmp.FromLatLngToLocal(New GMap.NET.PointLatLng(VertLatLong(T.N2).Y, VertLatLong(T.N2).X))
                Pnt(1).X = ppN2.X
                Pnt(1).Y = ppN2.Y

                ppN3 = gmp.FromLatLngToLocal(New GMap.NET.PointLatLng(VertLatLong(T.N3).Y, VertLatLong(T.N3).X))
                Pnt(2).X = ppN3.X
                Pnt(2).Y = ppN3.Y


                MyPath.AddLines(Pnt)
                MyPath.CloseFigure()

                If FillBrush IsNot Nothing Then g.FillPath(FillBrush, MyPath)

                g.DrawPath(MyPen, MyPath)
                ' The outline is appended to GRPB rather than replacing it, so repeated calls
                ' collect all drawn triangles in one path.
                GRPB.AddPath(MyPath, False)

                'draw text 
                If MyText <> "" Then
                    ' The label anchor is the average of the three corners; corners (0,0), (30,0)
                    ' and (0,30) give (10,10), which becomes the text's top-left point.
                    MidNode.X = (Pnt(0).X + Pnt(1).X + Pnt(2).X) / 3
                    MidNode.Y = (Pnt(0).Y + Pnt(1).Y + Pnt(2).Y) / 3
                    g.DrawString(MyText, MyFontMedium, Brushes.Red, MidNode)
                End If
                End Using


            Catch Excptn As Exception

            End Try

        End Sub

#End Region

        Public Sub CalculateNormals()

            For Each Trg In Triangles
                ' Normals come from the projected length coordinates, not from lat/long, so their
                ' direction is in the same units as X, Y and Z.
                Trg.Normal = Mod_Math.CalculateNormalFromTriangle(VertProj(Trg.N1),
                                                                  VertProj(Trg.N2),
                                                                  VertProj(Trg.N3))
            Next

        End Sub
        ''' <summary>
        ''' Converts lat/long nodes to local lengths around the reference point. X is the longitude
        ''' difference converted at each node's own latitude, Y is the node's latitude length minus
        ''' that of LatRef, and Z is copied.
        ''' </summary>
        Public Shared Function GenerateProjectVertices(ByRef verLL As List(Of NODE), ByRef LatRef As Double, ByRef LongRef As Double, ByRef MyI As ProjectInformation) As List(Of NODE)

            Dim Lon0, Lat0 As Double
            Dim X1 As Double
            Dim output As New List(Of NODE)

            Lon0 = MapReference.LongitudeToLength(LongRef, MyI, LatRef)
            Lat0 = MapReference.LatitudeToLength(LatRef, MyI)

            For Each ll In verLL
                Dim Nd As New NODE(False)
                X1 = ll.X - LongRef
                Nd.X = MapReference.LongitudeToLength(X1, MyI, ll.Y)
                ' A node lying exactly on LatRef gets Y = 0, because both terms come from the same
                ' conversion.
                Nd.Y = MapReference.LatitudeToLength(ll.Y, MyI) - Lat0
                Nd.Z = ll.Z
                output.Add(Nd)
            Next

            Return output
        End Function

        ''' <summary>
        ''' Sets each corner's height above BaseEL and marks near-vertical triangles as walls; it
        ''' needs Normal, so CalculateNormals must run first.
        ''' </summary>
        Public Sub GenerateTriangleClearHeights()

            For Each Trg In Triangles
                Trg.h1 = VertLatLong(Trg.N1).Z - BaseEL
                Trg.h2 = VertLatLong(Trg.N2).Z - BaseEL
                Trg.h3 = VertLatLong(Trg.N3).Z - BaseEL

                'get Nz the vertical component of the normal
                'if |Nz| < tolerance then Trg.TYPE = 1: we have a basement wall trangle
                If Math.Abs(Trg.Normal.Z) <= 0.05 Then
                    ' Triangles whose normal has a vertical part within ±0.05 become TYPE 1.
                    ' Others keep whatever TYPE they already had, because nothing here resets it
                    ' to 0.
                    Trg.TYPE = 1
                End If
            Next

        End Sub

        ''' <summary>
        ''' Each corner pressure equals the dead-plus-live pressure at the corner height plus
        ''' BasementH, with the slab weight wSlab added on top.
        ''' </summary>
        Public Sub SetVerticalPressuresOnTriangles(ByRef wSlab As Double)

            Dim hDum As Double
            'SETS UP THE q1,q2,q3 PRESSURES DUE TO DEAD LOAD + LIVE LOAD ON TRIANGLES

            Dim myDH As Double = BasementH

            For Each TG In Triangles
                hDum = TG.h1 + myDH
                TG.q1 = VerticalPressureDeadLoadPlusLive(hDum) + wSlab
                hDum = TG.h2 + myDH
                TG.q2 = VerticalPressureDeadLoadPlusLive(hDum) + wSlab
                hDum = TG.h3 + myDH
                TG.q3 = VerticalPressureDeadLoadPlusLive(hDum) + wSlab
            Next
        End Sub
        Public Function VerticalPressureDeadLoadPlusLive(ByRef h As Double) As Double
            ' The pressure grows linearly with height: qLL 2, qDL 3, Hfloor 10 and h 20 give 10. A
            ' zero Hfloor yields Infinity or NaN rather than an error.
            Return (qLL + qDL) * h / Hfloor
        End Function

        Private Sub SetNodeZ(ByRef n As NODE, ByRef z As Double)
            n.Z = z
        End Sub

#Region "ALL RELATIVE TO WALLS"


        ''' <summary>
        ''' Rebuilds Walls from the TYPE 1 triangles and then sets each wall's elevations, nodes,
        ''' line loads and footing.
        ''' </summary>
        Public Sub GenerateExtudedWalls(ByRef MyI As ProjectInformation)
            Dim iCentral As Integer

            Walls.Clear()

            'creates the ExtrudedWall collection

            Dim WLL As New List(Of Integer)
            ' WLL holds Triangles indices, and the loop below works with positions in WLL.
            For iT As Integer = 0 To Triangles.Count - 1
                If Triangles(iT).TYPE = 1 Then WLL.Add(iT)
            Next


            Walls.Clear()
            'detection of walls
            For iT As Integer = 0 To WLL.Count - 1
                Dim exwl As ExtrudedWall = Nothing

                ' A triangle already placed in a wall, through an earlier neighbour, reuses that
                ' wall.
                exwl = MatchExistingExtrudedWall(WLL(iT), Walls)
                Dim TList As New List(Of Integer)
                ' ReturnListOfMatchingWallTriangles takes the position iT in WLL, but it returns
                ' Triangles indices.
                TList = ReturnListOfMatchingWallTriangles(iT, WLL) 'this returns all triangles facing at same clockwise direction

                Dim NeedsNewWall As Boolean = False
                ' For an unowned triangle, the first neighbour that already belongs to a wall
                ' decides the wall; only when none does is a new wall started.
                If exwl Is Nothing Then
                    'does not belong to any existing extruded wall, matching criterio

                    If TList.Count > 0 Then
                        NeedsNewWall = True
                        For Each trgCousin In TList
                            Dim exwl2 As ExtrudedWall = MatchExistingExtrudedWall(trgCousin, Walls)
                            If Not exwl2 Is Nothing Then
                                exwl = exwl2
                                NeedsNewWall = False
                                Exit For
                            End If
                        Next
                    Else
                        NeedsNewWall = True
                    End If

                    If NeedsNewWall Then
                        exwl = New ExtrudedWall()
                        ' Names are 1, 2, 3 and so on, in creation order.
                        exwl.Name = Walls.Count + 1
                        exwl.TLIST.Add(WLL(iT))
                    End If
                End If

                ' Neighbours are merged into the chosen wall without duplicates. If A matches B
                ' and B matches C, processing B adds C to A's wall, so chains join one wall.
                If TList IsNot Nothing Then
                    For Each itt In TList
                        If exwl.TLIST.Contains(itt) = False Then exwl.TLIST.Add(itt)
                    Next
                End If

                ' Only newly created walls are appended; merges into existing walls already
                ' changed their TLIST.
                If NeedsNewWall Then Walls.Add(exwl)

            Next

            iCentral = -1
            For Each WL In Walls
                iCentral += 1

                WL.SetBaseAndTopEL(VertProj, Triangles)

                WL.SetNodes(VertProj, Triangles)

                WL.SetLineLoads(Me)


                ' Every footing is placed at BaseEL - BasementH, the same level later given to
                ' deck triangle loads.
                WL.SetFooting(MyI, BaseEL - BasementH)
            Next


        End Sub

        Public Sub RecalculateWallLoadsAndElevations(ByRef MyI As ProjectInformation)
            'run this if this ExtrudedStructure has its walls detected then
            'call this procedure to recalculate the walls loads if a triangle was chaned in vertical position
            'this is useful when the user changes through DeepExlink the Z of some points  

            For Each WL In Walls
                ' A wall still at elevation 0 takes the structure's BaseEL, but only when that is
                ' nonzero.
                If WL.BaseEL = 0 And BaseEL <> 0 Then
                    WL.BaseEL = BaseEL
                End If

                WL.SetLineLoads(Me)
                WL.SetFooting(MyI, BaseEL - BasementH)
            Next

            If UseUserSpecifiedFootingPressure Then
                For Each WL In Walls
                    If WL.Foot IsNot Nothing Then
                        ' A user footing pressure replaces the computed load with pressure times
                        ' footing area: qFOOT 200, Bx 2 and By 3 give 1200.
                        WL.Foot.P(0) = qFOOT * WL.Foot.Bx * WL.Foot.By
                    End If
                Next
            End If

            ' Slab weight per area is the first concrete's unit weight times the slab thickness; g
            ' 24 and Tslab 0.3 give 7.2.
            Dim wSlab As Double = Project3D.Concrete(0).g * Tslab

            'redistribute unit area loads on deck level
            'SET U for deck levels
            SetVerticalPressuresOnTriangles(wSlab)
            For Each Trg In Triangles
                If Trg.TYPE = 0 Then
                    If Trg.U IsNot Nothing Then
                        ' Only deck triangles that already have a load object U are refreshed;
                        ' their load is lowered to BaseEL - BasementH.
                        Trg.SetUniformAreaSurcharge(VertProj, BaseEL)
                        Trg.U.Z(0) = BaseEL - BasementH
                    End If
                End If
            Next


            ' This runs after the computed surcharges, so a user slab pressure overwrites them and
            ' the colour is recomputed from the new value.
            If UseUserSpecifiedSlabPressure Then
                For Each Trg In Triangles
                    If Trg.TYPE = 0 Then
                        If Trg.U IsNot Nothing Then
                            Trg.U.qZ(0) = qSLAB
                            Trg.SetUniformAreaSurchargeColorFromMaxLimit(MyI)
                        End If
                    End If
                Next
            End If
        End Sub


        ''' <summary>
        ''' Returns the first wall whose TLIST contains the triangle index, or Nothing when no wall
        ''' does.
        ''' </summary>
        Public Function MatchExistingExtrudedWall(ByRef iTriangle As Integer, ByRef exw As List(Of ExtrudedWall)) As ExtrudedWall

            For Each WL In exw
                If WL.TLIST.Contains(iTriangle) Then Return WL
            Next
            Return Nothing

        End Function

        ''' <summary>
        ''' Returns the Triangles indices of other entries in WL that touch the triangle at position
        ''' iWL, face the same way in plan within 0.1, and have a vertical edge whose
        ''' base-to-free-corner direction is parallel or opposite within 0.1 radians.
        ''' </summary>
        Public Function ReturnListOfMatchingWallTriangles(ByRef iWL As Integer, ByRef WL As List(Of Integer)) As List(Of Integer)

            '' This procedure searches the a  list of triangles for triangles
            '' sharing a common line having 2 common points into a same XY plane with same heigth
            ' The normals must have the same orientation both for Base triangle and match triangle

            Dim TList As New List(Of Integer)
            Dim tol As Double = 0.1
            Dim tolIndx As Integer = -1

            ' iVertical is the lower node of the triangle's vertical edge, and tolIndx is its
            ' third node; both index into VertProj.
            Dim iVertical As Integer = TriangeVerticalNodeIndexBase(Triangles(WL(iWL)), tolIndx)

            ' A base triangle without a vertical edge gets an empty list.
            If iVertical >= 0 And tolIndx >= 0 Then
                'thats a wall
                'and then calculate a limit angle
                Dim Ang1 = Mod_Math.FindAnglefromX(VertProj(iVertical),
                                                       VertProj(tolIndx))
                ' Negative angles are moved into 0 to 2π so the two directions can be compared
                ' directly.
                If Ang1 < 0 Then Ang1 = Ang1 + 2 * Math.PI

                For iTT As Integer = 0 To WL.Count - 1
                    If iTT = iWL Then Continue For

                    If Triangles(WL(iWL)).IsConnectedTo(Triangles(WL(iTT))) Then
                        If Triangles(WL(iWL)).OrientationMatchesXY(Triangles(WL(iTT)), tol) Then

                            Dim tolIndx2 As Integer = -1
                            Dim iVertical2 = TriangeVerticalNodeIndexBase(Triangles(WL(iTT)), tolIndx2)
                            If tolIndx2 >= 0 Then
                                Dim Ang2 = Mod_Math.FindAnglefromX(VertProj(iVertical2),
                                                                       VertProj(tolIndx2))
                                If Ang2 < 0 Then Ang2 = Ang2 + 2 * Math.PI
                                Dim MaxAng As Double = Math.Max(Ang2, Ang1)
                                Dim MinAng As Double = Math.Min(Ang2, Ang1)
                                ' Angles 0.2 and 3.3 fail the first test but pass the second,
                                ' since |3.3 - π - 0.2| ≈ 0.04, so opposite directions along one
                                ' line still match.
                                If MaxAng - MinAng <= tol Then
                                    TList.Add(WL(iTT))
                                ElseIf Math.Abs(MaxAng - Math.PI - MinAng) <= tol Then
                                    'check if m-Pi > t slope is matching

                                    TList.Add(WL(iTT))
                                End If
                            End If

                        End If
                    End If
                Next

            End If

            Return TList
        End Function

        ''' <summary>
        ''' Looks for two corners with the same plan position, checking N1-N2, then N1-N3, then
        ''' N2-N3, and the first match wins. It returns the lower of those two nodes (the
        ''' first-listed node on equal Z) and puts the third node in NonVertIndx; with no vertical
        ''' edge both are -1.
        ''' </summary>
        Public Function TriangeVerticalNodeIndexBase(ByRef T2 As MeshTriangle, ByRef NonVertIndx As Integer) As Integer

            NonVertIndx = -1
            'Check if NOD1-NOD3 is vertical compared with NOD 2, that is ,they share same X and Y
            If Mod_Math.NodesMatchPlan(VertProj(T2.N1), VertProj(T2.N2), False) Then
                NonVertIndx = T2.N3
                If VertProj(T2.N1).Z > VertProj(T2.N2).Z Then
                    Return T2.N2
                Else
                    Return T2.N1
                End If
            ElseIf Mod_Math.NodesMatchPlan(VertProj(T2.N1), VertProj(T2.N3), False) Then
                NonVertIndx = T2.N2
                If VertProj(T2.N1).Z > VertProj(T2.N3).Z Then
                    Return T2.N3
                Else
                    Return T2.N1
                End If
            ElseIf Mod_Math.NodesMatchPlan(VertProj(T2.N2), VertProj(T2.N3), False) Then
                NonVertIndx = T2.N1
                If VertProj(T2.N2).Z > VertProj(T2.N3).Z Then
                    Return T2.N3
                Else
                    Return T2.N2
                End If
            End If

            Return -1
        End Function


        ''' <summary>
        ''' Merges vertices that coincide within 1e-6 on each axis, rebuilds VertProj and
        ''' VertLatLong from the kept ones, remaps every triangle to them and drops degenerate
        ''' triangles. inVertProj and inVertLatLong must be parallel lists and must not be the same
        ''' objects as VertProj and VertLatLong, since those are cleared before copying.
        ''' </summary>
        Public Sub ConsolidateMesh(ByRef inVertProj As List(Of NODE), ByRef inVertLatLong As List(Of NODE), ByRef trigs As List(Of MeshTriangle))

            ' Merge equal nodes
            ' update the triangles
            ' in DeepEx must the Tr.N1, tr.N2, tr.N3  return the vertix of VER



            Dim Vert As List(Of sVector3)
            Vert = GenerateVertexList(inVertProj)
            ' An unvisited vertex still at 0 becomes a kept vertex (-1), and each later match is
            ' set to the kept vertex's index.
            Dim PairIndx(Vert.Count - 1) As Integer
            Dim PairsCount As Integer = 0
            For iV As Integer = 0 To Vert.Count - 1
                If PairIndx(iV) = 0 Then
                    PairIndx(iV) = -1

                    Dim iPair As New List(Of Integer)
                    For iV2 As Integer = 0 To Vert.Count - 1
                        ' The match is a per-axis box test, not a distance test, and it compares
                        ' every pair of vertices.
                        If Math.Abs(Vert(iV2).x - Vert(iV).x) <= 0.000001 Then
                            If Math.Abs(Vert(iV2).y - Vert(iV).y) <= 0.000001 Then
                                If Math.Abs(Vert(iV2).z - Vert(iV).z) <= 0.000001 Then
                                    'IS DUPLICATE
                                    iPair.Add(iV2)
                                End If
                            End If
                        End If
                    Next

                    If iPair.Count > 0 Then
                        For Each Aindx In iPair

                            If Aindx <> iV Then
                                Dim DummyV As sVector3 = Vert(Aindx)
                                PairIndx(Aindx) = iV
                                PairsCount += 1
                            End If
                        Next
                    End If

                End If
            Next

            ' Kept vertices get new indices in their original order, and OldIndx maps each old
            ' index to its new one. For four vertices where vertex 3 repeats vertex 1, OldIndx is
            ' [0, 1, 2, 1].
            Dim OldProjIndx(Vert.Count - 1) As Integer
            Dim NewCountVert As Integer = 0
            Dim OldIndx(OldProjIndx.Length - 1) As Integer

            Dim Lst As New List(Of Integer)
            For iV As Integer = 0 To Vert.Count - 1
                OldProjIndx(iV) = -2
                OldIndx(iV) = -2
            Next
            For iV As Integer = 0 To Vert.Count - 1
                If PairIndx(iV) = -1 Then
                    Lst.Add(iV)
                    OldProjIndx(iV) = NewCountVert
                    NewCountVert += 1
                End If
            Next
            For iV As Integer = 0 To Vert.Count - 1
                If PairIndx(iV) = -1 Then
                    OldIndx(iV) = OldProjIndx(iV)
                Else
                    OldIndx(iV) = OldProjIndx(PairIndx(iV))
                End If
            Next

            Dim FreeIndx As Integer

            VertLatLong.Clear()
            VertProj.Clear()
            For iV As Integer = 0 To Lst.Count - 1
                VertLatLong.Add(inVertLatLong(Lst(iV)))
                VertProj.Add(inVertProj(Lst(iV)))
            Next
            FreeIndx = 0
            Triangles.Clear()
            For iT As Integer = 0 To trigs.Count - 1
                Dim T As MeshTriangle = trigs(iT)
                ' Triangles are cloned before remapping, so the input list keeps its old node
                ' numbers.
                Dim Dum As MeshTriangle = CloneTriangle(T)
                Dum.N1 = OldIndx(T.N1)
                Dum.N2 = OldIndx(T.N2)
                Dum.N3 = OldIndx(T.N3)
                ' Triangles left degenerate after merging, for example two corners mapped to one
                ' vertex, are counted in FreeIndx and not kept.
                If Dum.IsDegenerate Then
                    FreeIndx += 1
                Else
                    Triangles.Add(Dum)
                End If

            Next

        End Sub

        ''' <summary>
        ''' Finds triangles built from the same three nodes in any order. The result holds -1 for a
        ''' triangle that has copies, the first triangle's index for each copy, and 0 otherwise.
        ''' </summary>
        Public Function MarkDuplicateTriangles(ByRef trigs As List(Of MeshTriangle)) As Integer()
            Dim trigNodes As New List(Of Integer())
            For Each t In trigs
                Dim ns(2) As Integer
                ns(0) = t.N1
                ns(1) = t.N2
                ns(2) = t.N3

                ' Sorting makes (2,3,1) and (1,2,3) compare equal. Triangles (4,5,6), (1,2,3) and
                ' (2,3,1) give [0, -1, 1].
                Array.Sort(ns) 'sort the index of nodes into the ascending order
                trigNodes.Add(ns) 'To test the equality of triangles

            Next

            Dim duplicateRecord(trigs.Count - 1) As Boolean
            Dim doubles(trigs.Count - 1) As Integer
            For i = 0 To trigNodes.Count - 1
                Dim ni = trigNodes(i)
                If Not duplicateRecord(i) Then
                    For j = i + 1 To trigs.Count - 1
                        Dim nj = trigNodes(j)
                        If Not duplicateRecord(j) Then
                            Dim dup = (ni(0) = nj(0) And ni(1) = nj(1) And ni(2) = nj(2))
                            If dup Then
                                doubles(i) = -1
                                doubles(j) = i
                                duplicateRecord(j) = True
                            End If
                        End If
                    Next

                    ' Once a triangle has been compared it is marked, so a copy is never compared
                    ' again as a first triangle.
                    duplicateRecord(i) = True
                End If
            Next

            Dim nDoubles = 0
            For Each dup In doubles
                If dup = -1 Then
                    nDoubles = nDoubles + 1
                End If
            Next

            Return doubles
        End Function

        ''' <summary>
        ''' Copies colours, corner heights, node indices, corner pressures and TYPE; Normal and U
        ''' are not copied, so normals must be computed again after ConsolidateMesh.
        ''' </summary>
        Public Function CloneTriangle(ByRef t As MeshTriangle) As MeshTriangle
            Dim Dum As New MeshTriangle
            Dum.Color1 = t.Color1
            Dum.Color2 = t.Color2
            Dum.Color3 = t.Color3
            Dum.h1 = t.h1
            Dum.h2 = t.h2
            Dum.h3 = t.h3
            Dum.N1 = t.N1
            Dum.N2 = t.N2
            Dum.N3 = t.N3
            Dum.q1 = t.q1
            Dum.q2 = t.q2
            Dum.q3 = t.q3
            Dum.TYPE = t.TYPE

            Return Dum
        End Function


#End Region

        Public Function NodeToVertex(ByRef n As NODE) As sVector3

            Dim output As New sVector3
            output.x = n.X
            output.y = n.Y
            output.z = n.Z

            Return output
        End Function
        ''' <summary>
        ''' The output keeps the input order one to one, which ConsolidateMesh relies on to use the
        ''' same indices for vertices and nodes.
        ''' </summary>
        Public Function GenerateVertexList(ByRef nodes As List(Of NODE)) As List(Of sVector3)
            'Create from a list of VER  a list of Vertexes
            Dim output As New List(Of sVector3)
            For Each n In nodes
                output.Add(NodeToVertex(n))
            Next

            Return output
        End Function


        ''' <summary>
        ''' Hit-tests the point through MyDetect and stores the result as the new selection state.
        ''' ChangeHasOccured is only ever set to True, when the state flips, so the caller must
        ''' reset it.
        ''' </summary>
        Public Function IsDetected(ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Boolean

            Dim x0 As Boolean = MyDetect.IsSelected
            Dim x1 As Boolean = MyDetect.IsDetected(MyX, MyY)

            If x1 <> x0 Then ChangeHasOccured = True
            MyDetect.IsSelected = x1

            Return x1

        End Function


    End Class

End Module
End Namespace
