' Adds plan-geometry queries, hit-detection regions, overlap trimming, quick pile grids, unit
' conversion and slab-strip envelope sharing to a footing. Most geometry methods start from
' GeneratePathPTS, which fills parallel X and Y arrays with the outline; area, horizontal-cut
' crossings and line crossings are all derived from those arrays. The two detection builders reset
' and refill DetectPath or DetectPathPlan and then each pile's own detection path, so a redraw
' replaces the earlier regions instead of stacking on them. Unit conversion scales the footing's
' dimensions and per-case load arrays in place and then passes the same conversion to every pile
' and load object.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports DeepEx2014.ModMain
Imports System.Drawing.Imaging
Imports NetDxf
Imports NetDxf.Entities
Imports netDxf.Tables
Imports NetDxf.Blocks
Imports NetDxf.Header
Imports Clipper2Lib
Imports DeepEx2014.MODdxf
Imports DeepEx2014.MODdxf.DxfUnits
Imports DeepEx2014.modExcel

Namespace DEEPEX2014
Partial Module MOD_Footings


    Partial Public Class Footing

        ''' <summary>
        ''' Optional per-case array: UnitConvert_Footing scales it by the moment factor only when it
        ''' has been allocated.
        ''' </summary>
        Public Torsion() As Double  '(kip-ft) Moment about local z' axis

        ''' <summary>
        ''' Side-view hit region, created on first use by GenerateDetectionPathSideView and reset on
        ''' every rebuild.
        ''' </summary>
        Public DetectPath As MOD_NewDrawingFunctions.DetectionPath
        ''' <summary>
        ''' Plan-view hit region, created on first use by GenerateDetectionPathTopView and reset on
        ''' every rebuild.
        ''' </summary>
        Public DetectPathPlan As MOD_NewDrawingFunctions.DetectionPath


        ''' <summary>
        ''' Takes the outline area from Region_Area and can subtract the pile cross-sections. The
        ''' result is clamped at zero, so piles whose total area exceeds the outline never give a
        ''' negative area. Example: a 10 x 10 outline gives 100, and four piles of diameter 1 remove
        ''' about 3.14, leaving about 96.86.
        ''' </summary>
        Public Function ReturnPlanArea(RemovePileAreas As Boolean) As Double

            Dim NPTS() As Double = Nothing
            Dim NPTSy() As Double = Nothing
            GeneratePathPTS(NPTS, NPTSy, False, False)

            ReturnPlanArea = MOD_Math.Region_Area(NPTS, NPTSy, True)
            If RemovePileAreas = True Then
                ReturnPlanArea -= TotalPileArea()
            End If
            Return Math.Max(ReturnPlanArea, 0)
        End Function

        ''' <summary>
        ''' Sums pi*d^2/4 over the piles, using the diameter returned at position 0. The implicit
        ''' return value starts at 0, so a footing with no piles returns 0. Example: d = 1.5 adds
        ''' about 1.767.
        ''' </summary>
        Public Function TotalPileArea() As Double
            For Each pile In Piles
                TotalPileArea += Math.PI * pile.MyPile.MyPile.GetDiameterBasic(0, MOD_3D_Project.Project3D.GeneralInfo, MOD_3D_Project.Project3D.HelicalAnchors, MOD_3D_Project.Project3D.NonHelicalSections) ^ 2 / 4
            Next
        End Function
        ''' <summary>
        ''' Load group X and Y are local to the footing. They are rotated about the local origin by
        ''' THETA, given in degrees and converted with RAD, and then shifted by the footing's x and
        ''' y. Example: THETA = 0, local (2,1), footing at (10,5) gives (12,6).
        ''' </summary>
        Public Function GetLoadGroupPlanCoordianate(ByRef L As LoadGroup) As Node3D
            Dim TN As New Node3D
            TN.X = L.X
            TN.Y = L.Y

            If Not THETA = 0 Then
                Rotate_Coordinates(TN.X, TN.Y, 0, 0, RAD(THETA))
            End If
            TN.X += x
            TN.Y += y
            Return TN
        End Function

        ''' <summary>
        ''' Returns the x values where the horizontal line y = yView crosses the outline, sorted
        ''' ascending. Consecutive pairs then bound the solid spans that the side view draws.
        ''' </summary>
        Public Function ReturnListOfIntersectsAtY(ByRef yView As Double) As List(Of Double)
            ReturnListOfIntersectsAtY = New List(Of Double)
            Dim NPTS() As Double = Nothing
            Dim NPTSy() As Double = Nothing
            GeneratePathPTS(NPTS, NPTSy, True, True)
            Dim N As Integer = NPTS.Count

            ' Appending the first point closes the polygon, so the edge back to the start is also
            ' tested. A 4-corner outline becomes 5 points and 4 edges.
            ReDim Preserve NPTS(N)
            ReDim Preserve NPTSy(N)
            NPTS(N) = NPTS(0)
            NPTSy(N) = NPTSy(0)

            Dim xpts() As Double = Nothing
            Dim ypts() As Double = Nothing

            ' The crossings come back as parallel xpts and ypts arrays, and the x values are
            ' copied into the result before duplicates are filtered.
            Path_Segment_Intersect_List(NPTS, NPTSy, x - 100000, yView, x + 10000, yView, xpts, ypts)
            ReturnListOfIntersectsAtY.AddRange(xpts)

            If xpts.Count > 1 Then
                ' Walks backward so that RemoveAt never shifts entries still to be checked.
                ' Neighbouring hits equal to 6 decimals, as when the cut passes through a vertex
                ' shared by two edges, are kept only once.
                For iz = xpts.Count - 1 To 1 Step -1
                    If Math.Round(xpts(iz), 6) = Math.Round(xpts(iz - 1), 6) And Math.Round(ypts(iz), 6) = Math.Round(ypts(iz - 1), 6) Then ' remove duplicates
                        ReturnListOfIntersectsAtY.RemoveAt(iz)
                    End If
                Next

                ListRemoveDuplicates(ReturnListOfIntersectsAtY)

                ' Sorting puts the crossings into left-to-right pairs (0,1), (2,3), and so on,
                ' which the side-view builder relies on.
                If ReturnListOfIntersectsAtY.Count > 1 Then ReturnListOfIntersectsAtY.Sort()
            End If

        End Function

        ''' <summary>
        ''' Extends a line through PTREF at angle ANGradref (radians) by 100000 in each direction
        ''' and collects its crossings with the outline as nodes. Example: PTREF (5,5) at angle 0
        ''' probes from (-99995,5) to (100005,5).
        ''' </summary>
        Public Function ReturnListOfInterectionsAlongLinePath(ByRef PTREF As NODE, ByRef ANGradref As Double) As List(Of Node3D)
            Dim NPTS() As Double = Nothing
            Dim NPTSy() As Double = Nothing
            GeneratePathPTS(NPTS, NPTSy, True, False)
            Dim N As Integer = NPTS.Count - 0
            ReturnListOfInterectionsAlongLinePath = New List(Of Node3D)
            Dim R As Double = 100000
            Path_Segment_Intersect_List(NPTS, NPTSy, PTREF.X - R * Math.Cos(ANGradref), PTREF.Y - R * Math.Sin(ANGradref), PTREF.X + R * Math.Cos(ANGradref), PTREF.Y + R * Math.Sin(ANGradref), ReturnListOfInterectionsAlongLinePath)
            'should be sorted already.

            If ReturnListOfInterectionsAlongLinePath.Count > 1 Then
                ' Backward scan that drops a node matching its predecessor in both X and Y to 3
                ' decimals, so a crossing at a shared vertex is counted once.
                For iz = ReturnListOfInterectionsAlongLinePath.Count - 1 To 1 Step -1
                    If Math.Round(ReturnListOfInterectionsAlongLinePath.Item(iz).X, 3) = Math.Round(ReturnListOfInterectionsAlongLinePath.Item(iz - 1).X, 3) Then
                        If Math.Round(ReturnListOfInterectionsAlongLinePath.Item(iz).Y, 3) = Math.Round(ReturnListOfInterectionsAlongLinePath.Item(iz - 1).Y, 3) Then
                            ReturnListOfInterectionsAlongLinePath.RemoveAt(iz)
                        End If
                    End If
                Next
            End If
        End Function

        ''' <summary>
        ''' Copies each footing into a new Footing(False) through Copy, so the returned list holds
        ''' separate objects in the same order. An empty input gives an empty list.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of Footing)) As List(Of Footing)
            CloneList = New List(Of Footing)
            For Each f1 In L
                Dim F2 As New Footing(False)
                f1.Copy(F2, True, False)
                CloneList.Add(F2)
            Next
        End Function
        ''' <summary>
        ''' Builds the plan hit region from the outline in screen coordinates, then refreshes each
        ''' pile's plan region. Non-helical piles copy their DET graphics, and helical piles are
        ''' left reset and empty.
        ''' </summary>
        Public Sub GenerateDetectionPathTopView(ByRef DSindex As Integer, ByRef MyG As GraphSetting, ByVal MyN As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyViewInfo As ProjectInformation, ByRef DS As DesignSection, ByRef SCLLoad As Double)
            'used to generate pile detection using linear pilestrips
            If DetectPathPlan Is Nothing Then DetectPathPlan = New DetectionPath(DSindex, 0, 0, idtag.footing)
            ' Reset first so repeated redraws do not accumulate figures.
            DetectPathPlan.GRP.Reset()

            Dim NPTSx() As Double = Nothing
            Dim NPTSy() As Double = Nothing

            GeneratePathPTS(NPTSx, NPTSy, True, False)
            ' Leaving here skips the pile loop, so pile plan regions keep whatever they held
            ' before.
            If NPTSx Is Nothing Then Exit Sub ' no points, not footing to define input for piles within planstrips.
            ' create footing path for detection, let's NOT THINK of holes as of this 11/23/08

            Dim xi As Integer, xip1 As Integer, yi As Integer, yip1 As Integer
            Dim DPC As New GraphicsPath

            ' World-to-screen mapping: x runs right from Xmin, and y is flipped because screen y
            ' grows downward. Example: Xo = 20, Xmin = 0, ScaleX = 10, X = 3 gives pixel 50. The
            ' Integer assignment rounds to whole pixels.
            xi = Xo + (NPTSx(0) - MyG.Xmin) * MyG.ScaleX
            yi = Yo + (MyG.Ymax - NPTSy(0)) * MyG.ScaleY
            For iw = 1 To NPTSx.GetUpperBound(0)
                xip1 = Xo + (NPTSx(iw) - MyG.Xmin) * MyG.ScaleX
                yip1 = Yo + (MyG.Ymax - NPTSy(iw)) * MyG.ScaleY
                DPC.AddLine(xi, yi, xip1, yip1)
                xi = xip1
                yi = yip1
            Next
            ' CloseFigure adds the edge from the last point back to the first, so the hit region
            ' is a closed polygon.
            DPC.CloseFigure()
            DetectPathPlan.GRP.AddPath(DPC, False)

            ' jd is the zero-based pile position, stored in each pile's DetectionPath to identify
            ' which pile was hit.
            Dim jd As Integer = -1
            For Each pf In Piles
                jd += 1
                If pf.MyPile.MyPile.DetectPathPlan Is Nothing Then pf.MyPile.MyPile.DetectPathPlan = New DetectionPath(ModMain.nDesignSection, 2, jd, idtag.footing)
                pf.MyPile.MyPile.DetectPathPlan.GRP.Reset()
                If pf.MyPile.IsHelical = False Then
                    If Not pf.DET.GRP Is Nothing Then
                        pf.MyPile.MyPile.DetectPathPlan.GRP.AddPath(pf.DET.GRP, False)
                    End If
                End If

            Next
        End Sub



        ''' <summary>
        ''' Draws one rectangle for each solid span of the cut at yView, running vertically between
        ''' elevations z(0) and z(0)+T. Piles inside the view band get their side region
        ''' regenerated, and the rest are cleared.
        ''' </summary>
        Public Sub GenerateDetectionPathSideView(ByRef DSindex As Integer, ByRef yView As Double, ByRef MyG As GraphSetting, ByVal MyN As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyViewInfo As ProjectInformation, ByRef DS As DesignSection, ByRef SCLLoad As Double)
            If DetectPath Is Nothing Then DetectPath = New DetectionPath(DSindex, 0, 0, idtag.footing)
            DetectPath.GRP.Reset()

            Dim Plist As New List(Of Double)
            Plist = ReturnListOfIntersectsAtY(yView)
            ' Returning here leaves the pile side regions unchanged from the previous call.
            If Plist.Count = 0 Then Exit Sub ' no points, not footing to define input for piles within planstrips.


            ' create footing path for detection, let's NOT THINK of holes as of this 11/23/08
            Dim yhi As Integer, ylo As Integer
            ' With the flipped y axis, the top elevation z(0)+T maps to the smaller screen y, so
            ' ylo is the upper edge on screen.
            ylo = Yo + (MyG.Ymax - (z(0) + T)) * MyG.ScaleY
            yhi = Yo + (MyG.Ymax - (z(0))) * MyG.ScaleY
            Dim footingPath As New GraphicsPath
            ' Takes the crossings in pairs. Example: {2,5,8,12} gives spans 2 to 5 and 8 to 12.
            ' With an odd count, the last crossing is left unused.
            For i = 0 To Plist.Count - 2 Step 2 ' every other
                Dim DP1 As New GraphicsPath
                Dim xLeft As Integer = Xo + (Plist(i) - MyG.Xmin) * MyG.ScaleX
                Dim xright As Integer = Xo + (Plist(i + 1) - MyG.Xmin) * MyG.ScaleX
                DP1.AddLine(xLeft, ylo, xright, ylo)
                DP1.AddLine(xright, ylo, xright, yhi)
                DP1.AddLine(xright, yhi, xLeft, yhi)
                DP1.CloseFigure()
                footingPath.AddPath(DP1, False)
            Next
            ' A cut touching only a corner leaves footingPath empty, and adding an empty path fails
            ' under libgdiplus.
            If footingPath.PointCount > 0 Then DetectPath.GRP.AddPath(footingPath, False)
            Dim jd As Integer = -1
            For Each pf In Piles
                jd += 1
                If pf.MyPile.MyPile.DetectPath Is Nothing Then pf.MyPile.MyPile.DetectPath = New DetectionPath(ModMain.nDesignSection, 1, jd, idtag.footing)
                ' The band test is inclusive at both ends. Example: yView = 10 and ViewWidth = 4
                ' keeps piles with Y from 8 to 12.
                If pf.MyPile.MyPile.Y >= yView - DS.ViewWidth / 2 And pf.MyPile.MyPile.Y <= yView + DS.ViewWidth / 2 Then
                    pf.MyPile.MyPile.DetectPath.GenerateFromPile(pf.MyPile.MyPile, MyN, MyG, MyViewInfo, pf.MyPile.MyPile.DetectPath, Xo, Yo, SCLLoad, DS)
                Else
                    pf.MyPile.MyPile.DetectPath.GRP.Reset()
                End If
            Next
        End Sub


        ''' <summary>
        ''' Treats x1 and y1 as a four-corner rectangle (indices 0 to 3) and trims it in place
        ''' against each footing in FL whose outline crosses it. Both outlines need at least four
        ''' points.
        ''' </summary>
        Public Sub AdjustPathForIntersectedRectFootings(ByRef x1() As Double, ByRef y1() As Double, ByVal FL As List(Of Footing), Optional ByVal iR As Integer = 8)
            Dim X2() As Double, y2() As Double
            Dim xInt As Double, yInt As Double

            For Each F In FL
                F.GenerateCoordinatePath(X2, y2)

                ' A footing that shares any corner with this rectangle, to iR decimals, is treated
                ' as already joined and skipped.
                Dim Indetected As Boolean = False
                For i As Integer = 0 To x1.GetUpperBound(0)
                    For j As Integer = 0 To X2.GetUpperBound(0)
                        If Math.Round(X2(j), iR) = Math.Round(x1(i), iR) And Math.Round(y2(j), iR) = Math.Round(y1(i), iR) Then
                            Indetected = True
                        End If
                    Next
                Next
                If Indetected = False Then
                    ' Only the first crossing case that matches is handled, because of the ElseIf
                    ' chain. Here edge 0-1 crosses the other footing's edge 0-1, so corner 0 moves
                    ' onto the other's side 1-2 along side 0-3, and corner 1 moves onto its side
                    ' 0-3 along side 1-2.
                    If LineSegmentsIntesect(x1(0), y1(0), x1(1), y1(1), X2(0), y2(0), X2(1), y2(1), xInt, yInt) Then

                        If LinesInfiniteIntersectWithPointDef(x1(0), y1(0), x1(3), y1(3), X2(1), y2(1), X2(2), y2(2), xInt, yInt) Then
                            ' Corners are rounded to iR decimals (default 8) so the later
                            ' shared-corner test can match them exactly.
                            x1(0) = Math.Round(xInt, iR)
                            y1(0) = Math.Round(yInt, iR)
                        End If
                        If LinesInfiniteIntersectWithPointDef(x1(1), y1(1), x1(2), y1(2), X2(0), y2(0), X2(3), y2(3), xInt, yInt) Then
                            x1(1) = Math.Round(xInt, iR)
                            y1(1) = Math.Round(yInt, iR)
                        End If

                    ElseIf LineSegmentsIntesect(x1(0), y1(0), x1(1), y1(1), X2(2), y2(2), X2(3), y2(3), xInt, yInt) Then
                        If LinesInfiniteIntersectWithPointDef(x1(0), y1(0), x1(3), y1(3), X2(0), y2(0), X2(3), y2(3), xInt, yInt) Then
                            x1(0) = Math.Round(xInt, iR)
                            y1(0) = Math.Round(yInt, iR)
                        End If
                        If LinesInfiniteIntersectWithPointDef(x1(1), y1(1), x1(2), y1(2), X2(1), y2(1), X2(2), y2(2), xInt, yInt) Then
                            x1(1) = Math.Round(xInt, iR)
                            y1(1) = Math.Round(yInt, iR)
                        End If

                    ElseIf LineSegmentsIntesect(x1(2), y1(2), x1(3), y1(3), X2(0), y2(0), X2(1), y2(1), xInt, yInt) Then
                        If LinesInfiniteIntersectWithPointDef(x1(1), y1(1), x1(2), y1(2), X2(1), y2(1), X2(2), y2(2), xInt, yInt) Then
                            x1(2) = Math.Round(xInt, iR)
                            y1(2) = Math.Round(yInt, iR)
                        End If
                        If LinesInfiniteIntersectWithPointDef(x1(3), y1(3), x1(0), y1(0), X2(0), y2(0), X2(3), y2(3), xInt, yInt) Then
                            x1(3) = Math.Round(xInt, iR)
                            y1(3) = Math.Round(yInt, iR)
                        End If
                    ElseIf LineSegmentsIntesect(x1(2), y1(2), x1(3), y1(3), X2(2), y2(2), X2(3), y2(3), xInt, yInt) Then
                        If LinesInfiniteIntersectWithPointDef(x1(2), y1(2), x1(1), y1(1), X2(3), y2(3), X2(0), y2(0), xInt, yInt) Then
                            x1(2) = Math.Round(xInt, iR)
                            y1(2) = Math.Round(yInt, iR)
                        End If
                        If LinesInfiniteIntersectWithPointDef(x1(3), y1(3), x1(0), y1(0), X2(2), y2(2), X2(1), y2(1), xInt, yInt) Then
                            x1(3) = Math.Round(xInt, iR)
                            y1(3) = Math.Round(yInt, iR)
                        End If

                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sets the pile grid spacing from the largest pile or plate diameter and an edge offset,
        ''' then builds the cap with GenerateRectPileCap. Example: US units, Pmax = 1.5 gives cc =
        ''' max(1, 0.8) + 0.75 = 1.75, and Bx = 10 with nx = 3 gives pitchX = (10 - 3.5) / 2 = 3.25.
        ''' </summary>
        Public Sub QuickGenPiles(ByRef ProtoPile As Helical_Pile, ByRef P3 As Project3D_Deep, ByRef nx As Integer, ByRef ny As Integer)
            'will center of first pile in footing rounding to 0.05 ft, then use linspace with 
            Dim PD As Double
            If ProtoPile.isHelical = True Then
                PD = P3.HelicalAnchors(ProtoPile.Index).Dp * P3.GeneralInfo.ConvDX
            Else
                ' For non-helical piles, the shaft width of the first section is used as the
                ' diameter.
                PD = P3.NonHelicalSections(ProtoPile.Li(0).NonHelicalIndex).getDside(0, ProtoPile.Li(0).PreviousSection, False) * P3.GeneralInfo.ConvDX
            End If
            Dim Pmax As Double = PD
            ' Helical plates can be wider than the shaft, so the largest plate sets the spacing
            ' size.
            If ProtoPile.isHelical = True Then
                For R = 0 To P3.HelicalAnchors(ProtoPile.Index).MyPlates.Count - 1
                    Pmax = Math.Max(Pmax, P3.HelicalAnchors(ProtoPile.Index).MyPlates(R).Dh * P3.GeneralInfo.ConvDX)
                Next
            End If
            Dim cc As Double = 1
            ' Unit systems ordered after US use a floor of 0.3 instead of 1 for the offset.
            If P3.GeneralInfo.UnitSystem > unitsystem.US Then cc = 0.3
            cc = Math.Max(cc, (Math.Round((0.5) * (Pmax), 1)))
            cc += Pmax / 2 ' always need some offset from center pile to edge of column.

            Dim pitchX As Double
            Dim pitchY As Double
            Dim RL As Double
            ' A single pile along an axis gets zero pitch, which also avoids dividing by nx - 1 =
            ' 0.
            If nx = 1 Then
                pitchX = 0
            Else
                pitchX = Math.Round((Bx - (cc * 2)) / (nx - 1), 3)
            End If
            If ny = 1 Then
                pitchY = 0
            Else
                pitchY = Math.Round((By - (cc * 2)) / (ny - 1), 3)
            End If
            RL = ProtoPile.Lfix + ProtoPile.Lfree
            GenerateRectPileCap(nx, ny, pitchX, pitchY, RL, ProtoPile)
            ' A single row or column marks every generated pile and the footing as fixed.
            If nx = 1 Or ny = 1 Then
                For Each fp In Piles
                    fp.PileIsFixed = True
                Next
                PilesAreFixed = True
            End If
        End Sub

        Public Sub modifyunits(ByRef Utemp As UnitConversion, ByRef DoRound As Boolean)
            UnitConvert_Footing(Utemp, DoRound)
        End Sub

        ''' <summary>
        ''' Scales lengths by U.L, forces by U.F and moments by U.M. The per-case arrays z, P, Mx,
        ''' Myy, Vx and Vy are walked over IsActive's bounds, so they must be at least that long.
        ''' Rounding to the rL, rF and rM digits is applied only after scaling.
        ''' </summary>
        Private Sub UnitConvert_Footing(ByVal U As UnitConversion, ByVal DoRound As Boolean)

            Bx *= U.L
            By *= U.L
            Dx *= U.L
            Dy *= U.L
            Dyw *= U.L
            L *= U.L
            T *= U.L
            x *= U.L
            y *= U.L
            Dim i As Integer
            For i = 0 To IsActive.GetUpperBound(0)
                z(i) *= U.L
                P(i) *= U.F
                Mx(i) *= U.M
                Myy(i) *= U.M
                Vx(i) *= U.F
                Vy(i) *= U.F
            Next
            If Not Torsion Is Nothing Then
                Array_Multiply(Torsion, U.M)
            End If
            Hwalls *= U.L
            Twalls *= U.L
            If DoRound = True Then
                Bx = Math.Round(Bx, U.rL)
                By = Math.Round(By, U.rL)
                Dx = Math.Round(Dx, U.rL)
                Dy = Math.Round(Dy, U.rL)
                Dyw = Math.Round(Dyw, U.rL)
                L = Math.Round(L, U.rL)
                T = Math.Round(T, U.rL)
                x = Math.Round(x, U.rL)
                y = Math.Round(y, U.rL)

                For i = 0 To IsActive.GetUpperBound(0)
                    z(i) = Math.Round(z(i), U.rL)
                    P(i) = Math.Round(P(i), U.rF)
                    Mx(i) = Math.Round(Mx(i), U.rM)
                    Myy(i) = Math.Round(Myy(i), U.rM)
                    Vx(i) = Math.Round(Vx(i), U.rF)
                    Vy(i) = Math.Round(Vy(i), U.rF)
                Next
            End If

            ' Each pile and each point, area and linear load then converts its own values with the
            ' same factors and rounding choice.
            If Not Me.Piles Is Nothing Then
                For Each pf In Piles
                    pf.ModifyUnits(U, DoRound)
                Next
            End If
            For Each LLG In MyLoads
                LLG.ModifyUnits(U, DoRound)
            Next
            For Each AL In MyAreaLoads
                AL.ModifyUnits(U, DoRound)
            Next
            For Each LL In MyLinearLoads
                LL.ModifyUnits(U, DoRound)
            Next

        End Sub
        ''' <summary>
        ''' Filters the slab strips by their IsPileStrip flag, keeping their original order.
        ''' </summary>
        Public Function ReturnListOfPileStripMatch(IsPileStripToMatch As Boolean) As List(Of SlabStrip)
            ReturnListOfPileStripMatch = New List(Of SlabStrip)
            For Each SS In SlabStrips
                If SS.IsPileStrip = IsPileStripToMatch Then ReturnListOfPileStripMatch.Add(SS)
            Next
        End Function
        ''' <summary>
        ''' Finds each strip's direction from N1 to N2. When iR &gt; 0, rounding lets nearly equal
        ''' angles merge in the duplicate removal. The default of -1 keeps full precision.
        ''' </summary>
        Public Function ReturnListOfAngleDirectionsForSlabStrips(ByRef L As List(Of SlabStrip), Optional ByVal iR As Integer = -1) As List(Of Double)
            ReturnListOfAngleDirectionsForSlabStrips = New List(Of Double)
            For Each S In L
                Dim Ang1 As Double = MOD_Math.FindAnglefromX(S.N1, S.N2)
                If iR > 0 Then Ang1 = Math.Round(Ang1, iR)
                ReturnListOfAngleDirectionsForSlabStrips.Add(Ang1)
            Next

            If ReturnListOfAngleDirectionsForSlabStrips.Count > 1 Then
                ListRemoveDuplicates(ReturnListOfAngleDirectionsForSlabStrips)
            End If
        End Function

        ''' <summary>
        ''' Pairs strips by index and writes the combined envelope to both footings: the larger
        ''' MmaxUglobal, the smaller MminUglobal and the larger VmaxUglobal. Example: 12 and 15 both
        ''' become 15.
        ''' </summary>
        Public Sub PassMatchSlabStripGlobalMax(ByRef F2 As Footing) ' for like pile strips, find the global pile strip max and copy back to all like pile strips.
            Dim STL1 As Integer = Me.SlabStrips.Count - 1
            Dim STL2 As Integer = F2.SlabStrips.Count - 1
            ' If either footing has no strips, nothing is matched.
            If STL1 < 0 Or STL2 < 0 Then Exit Sub

            For j As Integer = 0 To Math.Min(STL1, STL2)
                'determine max of all strips first because each pile may have a different stif
                Dim MAxStrip As Integer = Me.SlabStrips(j).Strips.Count - 1

                ' Only strip indices present in both footings are compared, so the extra strips of
                ' the longer list are left untouched.
                MAxStrip = Math.Min(MAxStrip, F2.SlabStrips(j).Strips.Count - 1)
                For iz = 0 To MAxStrip

                    Me.SlabStrips(j).Strips(iz).MmaxUglobal = Math.Max(Me.SlabStrips(j).Strips(iz).MmaxUglobal, F2.SlabStrips(j).Strips(iz).MmaxUglobal)
                    F2.SlabStrips(j).Strips(iz).MmaxUglobal = Me.SlabStrips(j).Strips(iz).MmaxUglobal
                    Me.SlabStrips(j).Strips(iz).MminUglobal = Math.Min(Me.SlabStrips(j).Strips(iz).MminUglobal, F2.SlabStrips(j).Strips(iz).MminUglobal)
                    F2.SlabStrips(j).Strips(iz).MminUglobal = Me.SlabStrips(j).Strips(iz).MminUglobal
                    Me.SlabStrips(j).Strips(iz).VmaxUglobal = Math.Max(Me.SlabStrips(j).Strips(iz).VmaxUglobal, F2.SlabStrips(j).Strips(iz).VmaxUglobal)
                    F2.SlabStrips(j).Strips(iz).VmaxUglobal = Me.SlabStrips(j).Strips(iz).VmaxUglobal

                Next
            Next

        End Sub

    End Class

End Module
End Namespace
