Option Strict Off
Option Explicit On
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Reshapes resultant-derived pressures on one side so they do not spike where the cumulative
    ''' resultant Rps first turns positive. It then rebuilds I-side active pressures from the
    ''' resultant increments and smooths each soil layer from the surface node down. RS_Side -1
    ''' works on the left arrays and any other value on the right. tempKPI/tempKPJ are per-node
    ''' coefficients used in the spike cap and passed to the J-from-I adjusters.
    ''' </summary>
    Public Sub PassiveWedgeSmoothSpikes(ByRef RS_Side As Integer, ByRef MyST As Stage, ByRef MyW As WallResults, ByRef MyN As Integer, ByRef Rps() As Double, ByRef tempKPI As Double(), ByRef tempKPJ As Double())

        'Smooth Jsoil (used to compute passive
        If RS_Side = -1 Then
            Dim SlELeft As Double = MyST.GetSurfaceELleft
            ' Node index at the left ground surface; the ramp and the layer smoothing start here.
            Dim iSL1 As Integer = Find_iAtEL(MyW.RES.EL, SlELeft)
            ' First node where the cumulative resultant is positive, i.e. where the resultant
            ' begins.
            Dim ip1 As Integer = ArrayFind1stPositiveIndex(Rps)
            Dim jmax1 As Double
            ' Spike threshold: the pressure implied at ip1 is compared against 1.5 times vertical
            ' stress times the J coefficient.
            Dim Kp_jmax As Double = 1.5
            ' Without a ramp, active rebuilding starts at node 1 so that i-1 stays a valid index.
            Dim iactiveStart1 As Integer = 1
            'ACTIVE 1
            If ip1 > iSL1 + 3 Then
                ' Integer conversion of the midpoint rounds half to even: iSL1=4, ip1=9 gives 6.5
                ' and so ip2=6; iSL1=5, ip1=10 gives 7.5 and so ip2=8.
                Dim ip2 As Integer = (iSL1 + ip1) * 0.5
                ' Pressure at ip1 if all of Rps(ip1) came from a triangle over the one segment
                ' above it: F = 0.5*h*p, so p = 2F/h. E.g. Rps=6 with h=0.5 gives 24.
                jmax1 = 2 * Rps(ip1) / (MyW.RES.EL(ip1 - 1) - MyW.RES.EL(ip1))
                If jmax1 > MyW.SvL(ip1, MyN) * Kp_jmax * tempKPJ(ip1) Then
                    ' Spreads the same resultant over the span from ip2 to ip1-1 instead, which
                    ' gives a much lower peak.
                    jmax1 = Rps(ip1) / (MyW.RES.EL(ip2) - MyW.RES.EL(ip1 - 1))
                    For i As Integer = ip2 To ip1
                        MyW.SpLI(i).Sp(MyN) = jmax1 * (MyW.RES.EL(ip2) - MyW.RES.EL(i)) / (MyW.RES.EL(ip2) - MyW.RES.EL(ip1))
                        AdjustJsoilSpringPassivePressureFromI(MyW.SpLI(i), MyN, MyW.SpLJ(i), tempKPI(i), tempKPJ(i))
                    Next
                End If
                ' Set whenever the node-count condition holds, even when no spike was found, so
                ' nodes up to ip1 are skipped by the active pass.
                iactiveStart1 = ip1 + 1
            End If
            'ACTIVE 2
            For i As Integer = iactiveStart1 To MyW.Nd
                ' Bottom pressure of a trapezoid whose area equals the resultant increment over
                ' the segment: dF = 0.5*h*(top+bottom), with top being the J value at i-1. E.g.
                ' dF=9, h=2 and top=4 give 9-4=5.
                jmax1 = 2 * (Rps(i) - Rps(i - 1)) / (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) - MyW.SpLJ(i - 1).Sa(MyN)
                ' Non-positive results are dropped, so the existing Sa stays.
                If jmax1 > 0 Then
                    MyW.SpLI(i).Sa(MyN) = jmax1
                    AdjustJsoilSpringActivePressureFromI(MyW.SpLI(i), MyN, MyW.SpLJ(i), tempKPI(i), tempKPJ(i))
                End If
            Next
            'Smooth from sl1
            Dim SLI As Integer = iSL1
            Dim SLI_NextLayer As Integer = MyW.Nd
            Dim Sprev As Integer = MyW.Nd
            For iconseg As Integer = iSL1 To MyW.Nd
                If MyW.SpLI(iconseg).SoilIndex(MyN) <> MyW.SpLJ(SLI).SoilIndex(MyN) Or iconseg = SLI_NextLayer Then
                    MyW.Smooth_SPLI_l_pass(MyN, SLI, iconseg, True, 10)
                    SLI = iconseg
                End If
            Next
        Else
            ' Right-side mirror of the branch above, using the right surface, SvR and the
            ' SpRI/SpRJ arrays.
            Dim SrELeft As Double = MyST.GetSurfaceELright
            Dim iSL1 As Integer = Find_iAtEL(MyW.RES.EL, SrELeft)
            Dim ip1 As Integer = ArrayFind1stPositiveIndex(Rps)
            Dim jmax1 As Double
            Dim Kp_jmax As Double = 1.5
            Dim iactiveStart1 As Integer = 1
            'ACTIVE 1
            If ip1 > iSL1 + 3 Then
                ' Here the ramp starts at the surface node itself rather than the midpoint used on
                ' the left, so it spans the whole distance from the surface to ip1.
                Dim ip2 As Integer = iSL1
                jmax1 = 2 * Rps(ip1) / (MyW.RES.EL(ip1 - 1) - MyW.RES.EL(ip1))
                If jmax1 > MyW.SvR(ip1, MyN) * Kp_jmax * tempKPJ(ip1) Then
                    jmax1 = Rps(ip1) / (MyW.RES.EL(ip2) - MyW.RES.EL(ip1 - 1))
                    For i As Integer = ip2 To ip1
                        MyW.SpRI(i).Sp(MyN) = jmax1 * (MyW.RES.EL(ip2) - MyW.RES.EL(i)) / (MyW.RES.EL(ip2) - MyW.RES.EL(ip1))
                        AdjustJsoilSpringPassivePressureFromI(MyW.SpRI(i), MyN, MyW.SpRJ(i), tempKPI(i), tempKPJ(i))
                    Next
                End If
                iactiveStart1 = ip1 + 1
            End If
            'ACTIVE 2
            For i As Integer = iactiveStart1 To MyW.Nd
                jmax1 = 2 * (Rps(i) - Rps(i - 1)) / (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) - MyW.SpRJ(i - 1).Sa(MyN)
                If jmax1 > 0 Then
                    MyW.SpRI(i).Sa(MyN) = jmax1
                    AdjustJsoilSpringActivePressureFromI(MyW.SpRI(i), MyN, MyW.SpRJ(i), tempKPI(i), tempKPJ(i))
                End If
            Next
            Dim SRI As Integer = iSL1
            Dim SRI_NextLayer As Integer = MyW.Nd
            Dim Sprev As Integer = MyW.Nd
            ' Same layer-by-layer smoothing as the left side, using the right-side smoother.
            For iconseg As Integer = iSL1 To MyW.Nd
                If MyW.SpRI(iconseg).SoilIndex(MyN) <> MyW.SpRJ(SRI).SoilIndex(MyN) Or iconseg = SRI_NextLayer Then
                    MyW.Smooth_SPRI_R_pass(MyN, SRI, iconseg, True, 10)
                    SRI = iconseg
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Step length: the smaller of the depth from TOPEL to the wall node split nF ways and the
    ''' horizontal offset of PT split 3*nF ways. E.g. TOPEL=10, wall Y=4 and nF=3 give 2; an offset
    ''' of 12 gives 12/9≈1.33, so 1.33 is returned.
    ''' </summary>
    Public Function RT_PassPT_Dx(ByRef TOPEL As Double, ByRef PTatWall As NODE, ByRef PT As Dpoint, ByRef nF As Integer) As Double
        Return Min((TOPEL - PTatWall.Y) / nF, Abs(PT.X - PTatWall.X) / (3 * nF))
    End Function
    ''' <summary>
    ''' Builds an ordered list of surface points between x1 and x2 (given in either order) on the
    ''' chosen side, bracketed by the surface elevations at both ends. It then densifies the list
    ''' against a fifth of the span. A positive LookDirect1 lists points from low x to high x; a
    ''' negative one lists them the other way.
    ''' </summary>
    Public Function StageSurfaceAssemblePointList(ByRef ST As Stage, ByRef MyW As WallInstance, ByRef x1 As Double, ByRef x2 As Double, ByRef LookDirect1 As Integer, ByRef MySide As Integer, ByRef P3 As Project3D_Deep) As List(Of Dpoint)
        Dim VAL As New List(Of Dpoint)
        Dim xstart As Double = x1
        Dim xend As Double = x2
        If xstart > xend Then SwapValues(xstart, xend)
        ' Both end elevations come from Y_Surface with side -1, whichever side's surface points
        ' are gathered.
        Dim yleft As Double = Y_Surface(-1, xstart, ST, MyW, P3, False)
        Dim yRIGHT As Double = Y_Surface(-1, xend, ST, MyW, P3, False)
        If MySide <= 0 Then
            StageSurfacePointListAddPTS(ST.SurfaceL, VAL, xstart, xend, yleft, yRIGHT, LookDirect1)
        Else
            StageSurfacePointListAddPTS(ST.SurfaceR, VAL, xstart, xend, yleft, yRIGHT, LookDirect1)
        End If
        ' E.g. x1=2 and x2=12 give DL=2; equal x values give DL=0, which makes the split do
        ' nothing.
        Dim DL As Double = (xend - xstart) / 5
        SplitSurfacePointList(VAL, DL)
        Return VAL
    End Function
    ''' <summary>
    ''' Appends to VAL the starting endpoint, then the points of S that fall within [xmin,xmax] in
    ''' walking order, then the other endpoint. A positive direction walks S upward from index 0
    ''' after (xmin,Ymin); a negative one walks down from the last index after (xmax,Ymax).
    ''' </summary>
    Public Sub StageSurfacePointListAddPTS(ByRef S() As Dpoint, ByRef VAL As List(Of Dpoint), ByRef xmin As Double, ByRef xmax As Double, ByRef Ymin As Double, ByRef Ymax As Double, ByRef LookDir1 As Integer)
        Dim iNd As Integer = S.GetUpperBound(0)
        Dim PT As Dpoint
        If LookDir1 > 0 Then
            PT.X = xmin
            PT.Y = Ymin
            VAL.Add(PT)
        Else
            PT.X = xmax
            PT.Y = Ymax
            VAL.Add(PT)
        End If
        Dim i1 As Integer
        Dim i2 As Integer = iNd
        ' i1 defaults to 0; the swap makes a backward walk run from iNd down to 0.
        If LookDir1 < 0 Then SwapValues(i1, i2)
        For i As Integer = i1 To i2 Step LookDir1
            ' A point exactly on a boundary x is kept only if its elevation differs from that
            ' endpoint's. This avoids duplicating the endpoint but keeps a vertical step at the
            ' boundary.
            If S(i).X > xmin And S(i).X < xmax Then
                VAL.Add(S(i))
            ElseIf S(i).X = xmin Then
                If Not S(i).Y = Ymin Then
                    VAL.Add(S(i))
                End If
            ElseIf S(i).X = xmax Then
                If Not S(i).Y = Ymax Then
                    VAL.Add(S(i))
                End If
            End If
        Next
        ' Closes the list with the endpoint opposite the one added first.
        If LookDir1 < 0 Then
            PT.X = xmin
            PT.Y = Ymin
            VAL.Add(PT)
        Else
            PT.X = xmax
            PT.Y = Ymax
            VAL.Add(PT)
        End If
    End Sub
    ''' <summary>
    ''' Densifies a polyline in place. Any segment whose plan length exceeds DL is cut into nSeg
    ''' equal pieces, and scanning resumes after them until a full pass finds no long segment. Lists
    ''' of fewer than two points, or DL=0, are left unchanged.
    ''' </summary>
    Public Sub SplitSurfacePointList(ByRef VAL As List(Of Dpoint), ByRef DL As Double)
        If Not VAL.Count > 1 Then Exit Sub
        If DL = 0 Then Exit Sub
        Dim imin As Integer
        Do
            Dim distance As Double
            Dim nSeg As Integer
            Dim pt As Dpoint
            For i As Integer = imin To VAL.Count - 2
                distance = Node_DistancePlan(VAL(i), VAL(i + 1))
                If distance > DL Then
                    ' Assigning a Double to an Integer rounds half to even: length 7 with DL 2
                    ' gives 3.5, so 4 pieces; length 5 with DL 2 gives 2.5, so 2 pieces of 2.5,
                    ' which are not rechecked.
                    nSeg = distance / DL
                    ' At least one point is inserted even when the ratio rounds to 1; e.g. 2.5
                    ' over DL 2 gets one midpoint.
                    nSeg = Max(nSeg, 2)
                    ' The end point is captured first because each insert shifts VAL(i+1), while
                    ' VAL(i) keeps its index.
                    Dim pt2 = VAL(i + 1)
                    For k As Integer = 1 To nSeg - 1
                        pt.X = VAL(i).X + (pt2.X - VAL(i).X) * k / nSeg
                        pt.Y = VAL(i).Y + (pt2.Y - VAL(i).Y) * k / nSeg
                        VAL.Insert(i + k, pt)
                    Next
                    ' i+nSeg is the new index of the original end point, so the next pass starts
                    ' there and skips the pieces just made.
                    imin = i + nSeg
                    ' Restarts the For over the grown list; Exit Do is reached only after a pass
                    ' with no insert.
                    GoTo cont
                End If
            Next
            Exit Do
cont:
        Loop
    End Sub
    ''' <summary>
    ''' Inserts the midpoint of points i1 and i2 at the larger index, which places it between them
    ''' when they are adjacent.
    ''' </summary>
    Public Sub SplitSurfacePointMiddle(ByRef VAL As List(Of Dpoint), ByRef i1 As Integer, ByRef i2 As Integer)
        Dim VPT As Dpoint
        VPT.X = (VAL(i1).X + VAL(i2).X) * 0.5
        VPT.Y = (VAL(i1).Y + VAL(i2).Y) * 0.5
        VAL.Insert(Max(i1, i2), VPT)
    End Sub
    Public Function SplitSurfacePointMiddle(ByRef VP1 As Dpoint, ByRef VP2 As Dpoint) As Dpoint
        Dim pt3 As Dpoint
        pt3.X = (VP1.X + VP2.X) * 0.5
        pt3.Y = (VP1.Y + VP2.Y) * 0.5
        Return pt3
    End Function

    Public Sub Set_SoilForceArray(ByRef SUMFF() As Double, ByRef MyW As WallResults, ByRef MySide As Integer, ByRef MyN As Integer)
        SUMFF(0) = 0
        If MySide <= 0 Then
            For i As Integer = 1 To MyW.Nd
                ' The += adds onto what SUMFF(i) already holds, so the result is a plain running
                ' total only if entries 1..Nd start at zero.
                SUMFF(i) += SUMFF(i - 1) + 0.5 * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) * (MyW.SpLJ(i - 1).Sp(MyN) + MyW.SpLI(i).Sp(MyN))
            Next
        Else
            For i As Integer = 1 To MyW.Nd
                SUMFF(i) += SUMFF(i - 1) + 0.5 * (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) * (MyW.SpRJ(i - 1).Sp(MyN) + MyW.SpRI(i).Sp(MyN))
            Next
        End If
    End Sub

    Public Sub Multiply_PassPressures(ByRef MyW As WallResults, ByRef MySide As Integer, ByRef MyN As Integer, ByRef m As Double)

        If MySide <= 0 Then
            For i As Integer = 0 To MyW.RES.EL.GetUpperBound(0)
                MyW.SpLI(i).Sp(MyN) *= m
                MyW.SpLJ(i).Sp(MyN) *= m
            Next
        Else
            For i As Integer = 0 To MyW.RES.EL.GetUpperBound(0)
                MyW.SpRI(i).Sp(MyN) *= m
                MyW.SpRJ(i).Sp(MyN) *= m
            Next
        End If
    End Sub
    ''' <summary>
    ''' Scales passive pressures node by node by the ratio RPS/RPSF, zeroes nodes where either value
    ''' is not positive, and mirrors Sp into R. When CheckFlat reports true for xf(i), the node
    ''' keeps its pressure unless the stage forces passive wedge treatment.
    ''' </summary>
    Public Sub PassiveP_Slope_AdjustSoilPressures(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef nExc As Double, ByRef R_Side As Integer, ByRef RPS() As Double, ByRef RPSF() As Double, ByRef MyST As Stage, ByRef xf() As Double, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)

        If R_Side = -1 Then
            Dim i As Integer
            Dim m As Double
            For i = 0 To MyW.Nd
                If RPSF(i) > 0 And RPS(i) > 0 Then ' IF slope extends to seepage point.
                    m = RPS(i) / RPSF(i)
                    ' At the excavation node the next node's ratio is used instead, or 0 when that
                    ' node's RPSF is not positive. nExc is a Double compared with the integer
                    ' index, so only a whole value can match.
                    If i = nExc And i < MyW.Nd Then
                        If RPSF(i + 1) > 0 Then
                            m = RPS(i + 1) / RPSF(i + 1)
                        Else
                            m = 0
                        End If
                    End If
                    Dim boolflat As Boolean
                    boolflat = CheckFlat(MyN, MyST, R_Side, xf(i), Winst, P3)
                    If MyST.WedgeSettings.Wedge_ForcePAS = True Then boolflat = False
                    If boolflat = False Then
                        MyW.SpLI(i).Sp(MyN) *= m
                        MyW.SpLJ(i).Sp(MyN) *= m
                    Else
                        MyW.SpLI(i).Sp(MyN) = MyW.SpLI(i).Sp(MyN)
                        MyW.SpLJ(i).Sp(MyN) = MyW.SpLJ(i).Sp(MyN)
                    End If
                Else
                    MyW.SpLI(i).Sp(MyN) = 0
                    MyW.SpLJ(i).Sp(MyN) = 0
                End If
                MyW.SpLI(i).R(MyN) = MyW.SpLI(i).Sp(MyN)
                MyW.SpLJ(i).R(MyN) = MyW.SpLJ(i).Sp(MyN)
            Next
            i = MyW.Nd
            MyW.SpLJ(MyW.Nd).Sp(MyN) = 0
            MyW.SpLI(i).R(MyN) = MyW.SpLI(i).Sp(MyN)
            MyW.SpLJ(i).R(MyN) = MyW.SpLI(i).Sp(MyN)
        Else
            Dim i As Integer
            Dim m As Double
            For i = 0 To MyW.Nd
                If RPSF(i) > 0 And RPS(i) > 0 Then
                    m = RPS(i) / RPSF(i)
                    If i = nExc And i < MyW.Nd Then
                        If RPSF(i + 1) > 0 Then
                            m = RPS(i + 1) / RPSF(i + 1)
                        Else
                            m = 0
                        End If
                    End If
                    Dim boolflat As Boolean
                    boolflat = CheckFlat(MyN, MyST, R_Side, xf(i), Winst, P3)
                    If MyST.WedgeSettings.Wedge_ForcePAS = True Then boolflat = False
                    If boolflat = False Then
                        MyW.SpRI(i).Sp(MyN) *= m
                        MyW.SpRJ(i).Sp(MyN) *= m
                    Else
                        MyW.SpRI(i).Sp(MyN) = MyW.SpRI(i).Sp(MyN)
                        MyW.SpRJ(i).Sp(MyN) = MyW.SpRJ(i).Sp(MyN)
                    End If
                Else
                    MyW.SpRI(i).Sp(MyN) = 0
                    MyW.SpRJ(i).Sp(MyN) = 0
                End If
                MyW.SpRI(i).R(MyN) = MyW.SpRI(i).Sp(MyN)
                MyW.SpRJ(i).R(MyN) = MyW.SpRJ(i).Sp(MyN)
            Next
            i = MyW.Nd
            MyW.SpRJ(MyW.Nd).Sp(MyN) = 0
            MyW.SpRI(i).R(MyN) = MyW.SpRI(i).Sp(MyN)
            MyW.SpRJ(i).R(MyN) = MyW.SpRI(i).Sp(MyN)
        End If
    End Sub
    Public Sub PassiveP_Slope_LimitPressures(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef R_Side As Integer, ByRef SPImax() As Double, ByRef SPJmax() As Double)
        If R_Side = -1 Then
            For i As Integer = 0 To MyW.Nd
                MyW.SpLI(i).Sp(MyN) = Min(MyW.SpLI(i).Sp(MyN), SPImax(i))
                MyW.SpLJ(i).Sp(MyN) = Min(MyW.SpLJ(i).Sp(MyN), SPJmax(i))
                MyW.SpLI(i).R(MyN) = MyW.SpLI(i).Sp(MyN)
                MyW.SpLJ(i).R(MyN) = MyW.SpLJ(i).Sp(MyN)
            Next
            Dim i1 As Integer = MyW.Nd
            MyW.SpLJ(MyW.Nd).Sp(MyN) = 0
            MyW.SpLI(i1).R(MyN) = MyW.SpLI(i1).Sp(MyN)
            MyW.SpLJ(i1).R(MyN) = MyW.SpLI(i1).Sp(MyN)
        Else
            For i As Integer = 0 To MyW.Nd
                MyW.SpRI(i).Sp(MyN) = Min(MyW.SpRI(i).Sp(MyN), SPImax(i))
                MyW.SpRJ(i).Sp(MyN) = Min(MyW.SpRJ(i).Sp(MyN), SPJmax(i))
                MyW.SpRI(i).R(MyN) = MyW.SpRI(i).Sp(MyN)
                MyW.SpRJ(i).R(MyN) = MyW.SpRJ(i).Sp(MyN)
            Next
            Dim i1 As Integer = MyW.Nd
            MyW.SpRJ(MyW.Nd).Sp(MyN) = 0
            MyW.SpRI(i1).R(MyN) = MyW.SpRI(i1).Sp(MyN)
            MyW.SpRJ(i1).R(MyN) = MyW.SpRI(i1).Sp(MyN)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds passive pressures from the increments of the cumulative resultant RPS, falling back
    ''' to scaling by RPS/RPSF where the rebuilt value is far below the existing one. Node 0 is
    ''' zeroed and R is not touched. Nodes are processed top-down because each uses the J pressure
    ''' just set at the node above.
    ''' </summary>
    Public Sub PassiveP_Slope_AdjustSoilPressuresNetMethod(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef R_Side As Integer, ByRef RPS() As Double, ByRef RPSF() As Double)

        If R_Side = -1 Then
            Dim i As Integer
            Dim ds, ppt, rpsi As Double
            i = 0
            MyW.SpLI(i).Sp(MyN) = 0
            MyW.SpLJ(i).Sp(MyN) = 0
            For i = 1 To MyW.Nd
                If RPSF(i) > 0 Then
                    rpsi = RPS(i) - RPS(i - 1)
                    ' Bottom pressure of the trapezoid that matches the resultant increment,
                    ' clipped at 0. E.g. RPS 20 to 30, height 2 and J above 4 give 2*10/2-4=6.
                    ds = Max(2 * rpsi / (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) - MyW.SpLJ(i - 1).Sp(MyN), 0)
                    ppt = MyW.SpLI(i).Sp(MyN)
                    If ds > 0 Then
                        ' With a ratio of 0.5 the limit is 0.3. ppt=20 gives 6/20=0.3, which is
                        ' not below, so Sp becomes 6; ppt=25 gives 0.24, so Sp becomes 12.5. A
                        ' zero ppt gives an infinite quotient, so ds is taken.
                        If ds / ppt < 0.6 * RPS(i) / RPSF(i) Then
                            'Model imprecision, (CU soils) causes unpleasant effect on the slope. tamp down excessive slope passive /Rankine
                            MyW.SpLI(i).Sp(MyN) *= RPS(i) / RPSF(i)
                        Else
                            MyW.SpLI(i).Sp(MyN) = ds
                        End If
                    Else
                        MyW.SpLI(i).Sp(MyN) *= RPS(i) / RPSF(i)
                    End If
                    If MyW.SpLJ(i).SoilIndex(MyN) = MyW.SpLI(i).SoilIndex(MyN) Then
                        MyW.SpLJ(i).Sp(MyN) = MyW.SpLI(i).Sp(MyN)
                    Else
                        MyW.SpLJ(i).Sp(MyN) *= RPS(i) / RPSF(i)
                    End If
                Else
                    MyW.SpLI(i).Sp(MyN) = 0
                    MyW.SpLJ(i).Sp(MyN) = 0
                End If
            Next
        Else
            Dim i As Integer
            Dim ds, ppt, rpsi As Double
            i = 0
            MyW.SpRI(i).Sp(MyN) = 0
            MyW.SpRJ(i).Sp(MyN) = 0
            For i = 1 To MyW.Nd
                If RPSF(i) > 0 Then
                    rpsi = RPS(i) - RPS(i - 1)
                    ds = Max(2 * rpsi / (MyW.RES.EL(i - 1) - MyW.RES.EL(i)) - MyW.SpRJ(i - 1).Sp(MyN), 0)
                    ppt = MyW.SpRI(i).Sp(MyN)
                    If ds > 0 Then
                        If ds / ppt < 0.6 * RPS(i) / RPSF(i) Then
                            'Model imprecision, (CU soils) causes unpleasant effect on the slope. tamp down excessive slope passive /Rankine
                            MyW.SpRI(i).Sp(MyN) *= RPS(i) / RPSF(i)
                        Else
                            MyW.SpRI(i).Sp(MyN) = ds
                        End If
                    Else
                        MyW.SpRI(i).Sp(MyN) *= RPS(i) / RPSF(i)
                    End If
                    If MyW.SpRJ(i).SoilIndex(MyN) = MyW.SpRI(i).SoilIndex(MyN) Then
                        MyW.SpRJ(i).Sp(MyN) = MyW.SpRI(i).Sp(MyN)
                    Else
                        MyW.SpRJ(i).Sp(MyN) *= RPS(i) / RPSF(i)
                    End If
                Else
                    MyW.SpRI(i).Sp(MyN) = 0
                    MyW.SpRJ(i).Sp(MyN) = 0
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Removes one-node jumps in the J passive pressure. A node is corrected where the soil is the
    ''' same above and below and its J pressure exceeds Flimit times the expected value. The
    ''' expected value is the pressure above plus Rankine Kp times the rise in vertical stress. Both
    ''' springs then take the value Find_VALinBetweenX gives from the neighbours, and a replaced
    ''' value feeds the next node's check.
    ''' </summary>
    Public Sub PassiveP_Slope_Wedge_SmoothSpikes(ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef Flimit As Double, ByRef MyW As WallResults, ByRef RPS() As Double)


        Dim nmin As Integer
        ' Counts positive RPS entries, stopping at ten and then jumping to 11. The count, not
        ' where those entries sit, sets the first node checked.
        For i As Integer = 0 To RPS.GetUpperBound(0)
            If RPS(i) > 0 Then
                nmin += 1
                If nmin = 10 Then
                    nmin = 11
                    Exit For
                End If
            End If
        Next
        Dim iend As Integer = RPS.GetUpperBound(0)
        ' Leaves without a change when the start is too close to the end for a neighbour on each
        ' side.
        If nmin + 1 >= iend Then
            Exit Sub
        End If
        Dim sfs, sp, spj As Double
        If R_SIDE = 1 Then
            For i As Integer = nmin + 1 To iend - 1
                If MyW.SpRJ(i - 1).SoilIndex(MyN) = MyW.SpRI(i + 1).SoilIndex(MyN) Then
                    If MyW.SpRJ(i - 1).Sp(MyN) > 0 Then
                        sfs = MyW.SvR(i, MyN) - MyW.SvR(i - 1, MyN)
                        sp = Rankine_Kp(MyW.SpRI(i).Fr(MyN), True)
                        ' E.g. 10 above plus Kp 3 times a stress rise of 5 gives 25; with Flimit
                        ' 1.5, any J pressure above 37.5 is replaced.
                        spj = MyW.SpRJ(i - 1).Sp(MyN) + sfs * sp
                        If MyW.SpRJ(i).Sp(MyN) > spj * Flimit Then
                            MyW.SpRJ(i).Sp(MyN) = Find_VALinBetweenX(MyW.RES.EL(i), MyW.RES.EL(i - 1), MyW.SpRJ(i - 1).Sp(MyN), MyW.RES.EL(i + 1), MyW.SpRI(i + 1).Sp(MyN))
                            MyW.SpRI(i).Sp(MyN) = MyW.SpRJ(i).Sp(MyN)
                        End If
                    End If
                End If
            Next
        Else
            For i As Integer = nmin + 1 To iend - 1
                If MyW.SpLJ(i - 1).SoilIndex(MyN) = MyW.SpLI(i + 1).SoilIndex(MyN) Then
                    If MyW.SpLJ(i - 1).Sp(MyN) > 0 Then
                        sfs = MyW.SvL(i, MyN) - MyW.SvL(i - 1, MyN)
                        sp = Rankine_Kp(MyW.SpLI(i).Fr(MyN), True)
                        spj = MyW.SpLJ(i - 1).Sp(MyN) + sfs * sp
                        If MyW.SpLJ(i).Sp(MyN) > spj * Flimit Then
                            MyW.SpLJ(i).Sp(MyN) = Find_VALinBetweenX(MyW.RES.EL(i), MyW.RES.EL(i - 1), MyW.SpLJ(i - 1).Sp(MyN), MyW.RES.EL(i + 1), MyW.SpLI(i + 1).Sp(MyN))
                            MyW.SpLI(i).Sp(MyN) = MyW.SpLJ(i).Sp(MyN)
                        End If
                    End If
                End If
            Next
        End If
    End Sub
    Public Sub PassiveP_NoiseAdaptiveSmoothing(ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef MyW As WallResults)
        Dim nSeg As Integer = MyW.Nd
        Dim windowSize As Integer = 10
        Dim searchWindow As Integer = 20
        Dim noiseThreshold As Double = 0.3
        ' Despite its name, holds the first node whose J pressure is positive; when there is none,
        ' nothing is smoothed.
        Dim ZeroPresIndex As Integer = -1
        For i As Integer = 0 To nSeg
            If R_SIDE = 1 Then
                If MyW.SpRJ(i).Sp(MyN) > 0 Then
                    ZeroPresIndex = i
                    Exit For
                End If
            Else
                If MyW.SpLJ(i).Sp(MyN) > 0 Then
                    ZeroPresIndex = i
                    Exit For
                End If
            End If
        Next
        If ZeroPresIndex = -1 Then Exit Sub

        Dim NoiseLevelArray(nSeg) As Double
        ' Each 10-node window starting at i gives a coefficient of variation (sample standard
        ' deviation over mean), stored at the window centre i+5. Entries never filled stay 0 and
        ' so count as low noise later.
        For i As Integer = ZeroPresIndex To nSeg - windowSize
            Dim localData(windowSize - 1) As Double
            For j As Integer = 0 To windowSize - 1
                If R_SIDE = 1 Then
                    localData(j) = MyW.SpRJ(i + j).Sp(MyN)
                Else
                    localData(j) = MyW.SpLJ(i + j).Sp(MyN)
                End If

            Next

            ' Calculate local noise level (standard deviation)
            Dim mean As Double = 0
            Dim variance As Double = 0
            For j As Integer = 0 To windowSize - 1
                mean += localData(j)
            Next
            mean /= windowSize

            For j As Integer = 0 To windowSize - 1
                variance += (localData(j) - mean) ^ 2
            Next
            variance /= (windowSize - 1)

            ' Near-zero means are treated as noise-free instead of dividing by a tiny mean.
            If mean > 0.001 Then
                NoiseLevelArray(i + windowSize \ 2) = Sqrt(variance) / mean
            Else
                NoiseLevelArray(i + windowSize \ 2) = 0
            End If

        Next

        ' Centres are limited so that the span i-10..i+10 stays inside 0..Nd.
        For i As Integer = ZeroPresIndex + searchWindow \ 2 To nSeg - searchWindow \ 2
            Dim lowNoise As Boolean = True

            If R_SIDE = 1 Then
                Dim referenceSoilIndex As Integer = MyW.SpRJ(i).SoilIndex(MyN)
                ' Any soil change within the span disables smoothing at this centre, so jumps at
                ' layer boundaries survive.
                For j As Integer = i - searchWindow \ 2 To i + searchWindow \ 2
                    If MyW.SpRJ(j).SoilIndex(MyN) <> referenceSoilIndex Then
                        lowNoise = False
                        Exit For
                    End If
                Next
            Else
                Dim referenceSoilIndex As Integer = MyW.SpLJ(i).SoilIndex(MyN)
                For j As Integer = i - searchWindow \ 2 To i + searchWindow \ 2
                    If MyW.SpLJ(j).SoilIndex(MyN) <> referenceSoilIndex Then
                        lowNoise = False
                        Exit For
                    End If
                Next

            End If


            If lowNoise Then
                ' E.g. a window with mean 20 and standard deviation 4 gives 0.2, which is below
                ' 0.3, so the line fit is used.
                If NoiseLevelArray(i) < noiseThreshold Then
                    ' Apply linear fitting
                    ApplyLinearFittingPassiveSprings(MyW, MyN, R_SIDE, i, searchWindow)
                Else
                    ' Apply rolling average
                    ApplyRollingAveragePassiveSprings(MyW, MyN, R_SIDE, i, searchWindow)
                End If
            End If
        Next
        For i As Integer = ZeroPresIndex To nSeg
            If R_SIDE = 1 Then
                If MyW.SpRI(i).SoilIndex(MyN) = MyW.SpRJ(i).SoilIndex(MyN) Then
                    MyW.SpRI(i).Sp(MyN) = MyW.SpRJ(i).Sp(MyN)
                Else
                    AdjustJsoilSpringPassivePressureFromI(MyW.SpRI(i), MyN, MyW.SpRJ(i), 1, 1)

                End If
            Else
                If MyW.SpLI(i).SoilIndex(MyN) = MyW.SpLJ(i).SoilIndex(MyN) Then
                    MyW.SpLI(i).Sp(MyN) = MyW.SpLJ(i).Sp(MyN)
                Else
                    AdjustJsoilSpringPassivePressureFromI(MyW.SpLI(i), MyN, MyW.SpLJ(i), 1, 1)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fits a least-squares line of J pressure against elevation over windowSize nodes starting
    ''' halfWindow above the centre, i.e. centre-10 to centre+9 for a window of 20. The centre takes
    ''' the line's value only when it exceeds twice the mean of its two neighbours and the line
    ''' value is lower. The fit therefore only cuts spikes and never raises a value.
    ''' </summary>
    Private Sub ApplyLinearFittingPassiveSprings(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef centerIndex As Integer, ByRef windowSize As Integer)
        Dim halfWindow As Integer = windowSize \ 2
        Dim startIdx As Integer = centerIndex - halfWindow
        Dim endIdx As Integer = centerIndex + halfWindow
        Dim ELarray(windowSize - 1) As Double
        Dim soilPresArray(windowSize - 1) As Double
        ' Fit a line to the data within the window

        For j As Integer = 0 To windowSize - 1
            ELarray(j) = MyW.RES.EL(startIdx + j)
            If R_SIDE = 1 Then
                soilPresArray(j) = MyW.SpRJ(startIdx + j).Sp(MyN)
            Else
                soilPresArray(j) = MyW.SpLJ(startIdx + j).Sp(MyN)
            End If
        Next
        ' Calculate the slope (m) and intercept (b) of the best-fit line

        Dim sumX As Double = 0
        Dim sumY As Double = 0
        Dim sumXY As Double = 0
        Dim sumXX As Double = 0
        For j As Integer = 0 To windowSize - 1
            sumX += ELarray(j)
            sumY += soilPresArray(j)
            sumXY += ELarray(j) * soilPresArray(j)
            sumXX += ELarray(j) * ELarray(j)
        Next

        ' The denominator is zero when every elevation in the window is the same.
        Dim slope As Double = (windowSize * sumXY - sumX * sumY) / (windowSize * sumXX - sumX * sumX)
        Dim intercept As Double = (sumY - slope * sumX) / windowSize


        ' Calculate the fitted value for the center point
        Dim fittedValue As Double = slope * MyW.RES.EL(centerIndex) + intercept
        If R_SIDE = 1 Then
            Dim centerPValue As Double = MyW.SpRJ(centerIndex).Sp(MyN)
            Dim adjacentAverage As Double = (MyW.SpRJ(centerIndex - 1).Sp(MyN) + MyW.SpRJ(centerIndex + 1).Sp(MyN)) / 2
            ' E.g. neighbours 10 and 12 (mean 11) with centre 30 > 22 and a fitted 13 set the
            ' centre to 13; a fitted 35 would leave 30.
            If centerPValue > 2 * adjacentAverage And fittedValue < centerPValue Then MyW.SpRJ(centerIndex).Sp(MyN) = fittedValue
        Else
            Dim centerPValue As Double = MyW.SpLJ(centerIndex).Sp(MyN)
            Dim adjacentAverage As Double = (MyW.SpLJ(centerIndex - 1).Sp(MyN) + MyW.SpLJ(centerIndex + 1).Sp(MyN)) / 2
            If centerPValue > 2 * adjacentAverage And fittedValue < centerPValue Then MyW.SpLJ(centerIndex).Sp(MyN) = fittedValue
        End If
    End Sub
End Module
End Namespace
