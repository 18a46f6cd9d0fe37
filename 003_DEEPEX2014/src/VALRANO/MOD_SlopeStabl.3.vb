' Builds candidate slip surfaces for the slope-stability search as point arrays xs/ys, which are
' ordered by increasing X and sampled roughly every SlopeSearch.DX. A block surface is a straight
' base between two points, with optional active/passive wedge lines rising from its ends to the
' ground. A custom surface resamples a user polyline and keeps only its buried run, cut at the
' ground. A "reasonable" surface is a circular arc through two ground points, pushed below ground
' and stored in a SurfaceLine. A simple circle samples the lower half of a circle between its
' ground intersections. Ground comes either from the Xground/Zground arrays, which the caller must
' fill beforehand, or from Y_SurfaceGeneral.
Option Strict Off

Imports Microsoft.VisualBasic.FileIO
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.DBM_Stability
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_StageClass

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Returns True only when at least one base end still needs a wedge. xs/ys then hold the
    ''' optional left wedge points, the base from P1 to P2, and the optional right wedge points,
    ''' with no duplicated joints. XwedgeLB/XwedgeRB receive the base ends after trimming.
    ''' LeftWedgeExists and RightWedgeExists report which wedge lines actually reached the ground.
    ''' </summary>
    Public Function GenerateBlockSurface(ByRef MyN As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef DS As DesignSection, ByRef P1 As Dpoint, ByRef P2 As Dpoint, ByRef AngleAct As Double, ByRef AnglePas As Double,
                             ByRef LeftWedgeExists As Boolean, ByRef RightWedgeExists As Boolean, ByRef XwedgeLB As Double, ByRef XwedgeRB As Double, ByRef P3 As Project3D_Deep) As Boolean
        'Slope Stability - Difined defined block surface.
        'Uses P1 as left wedge boundary and P2 as right.
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        Dim ic As Integer
        Dim Comments As String
        Dim LeftWallExists As Boolean
        Dim RightWallExists As Boolean
        Dim nWallL As Integer
        Dim nWallR As Integer
        Dim nTotal As Integer
        Dim DeltSL As Double
        Dim DeltSR As Double
        Dim Xwedge As Double
        Dim Ywedge As Double
        Dim Xwedge2 As Double
        Dim Ywedge2 As Double
        Dim WedgeBetaL As Double
        Dim WedgeBetaR As Double
        Dim tan_beta As Double
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim iRw, iLw As Integer
        Dim iIns As Integer
        Dim xsTemp As Double
        Dim ysTemp As Double
        Dim YgroundL As Double
        Dim YgroundR As Double
        Dim BeginSurface As Boolean
        Dim EndSurface As Boolean
        Dim ShouldRib As Double
        Dim ShouldRie As Double
        Dim NewXl As Double
        Dim NewYl As Double
        Dim NewXr As Double
        Dim NewYr As Double
        Dim AngleL As Double
        Dim AngleR As Double
        Dim bOk As Boolean
        Dim DR_Side_Temp As Integer
        Comments = " " & vbNewLine
        ' Outputs are reset first, so every early-out path reports no surface and no wedges.
        GenerateBlockSurface = False : LeftWedgeExists = False : RightWedgeExists = False
        BeginSurface = True : EndSurface = True
        Dim P1X, P1Y, P2X, P2Y As Double
        ' The points are sorted by X so the base always runs left to right. For example,
        ' P1=(20,-3) and P2=(10,-5) become P1X=10 and P2X=20, and the base slope is (-3 -
        ' -5)/(20-10) = 0.2.
        If P1.X <= P2.X Then
            P1X = P1.X : P1Y = P1.Y : P2X = P2.X : P2Y = P2.Y
        Else
            P1X = P2.X : P1Y = P2.Y : P2X = P1.X : P2Y = P1.Y
        End If
        tan_beta = (P2Y - P1Y) / (P2X - P1X) : bOk = False
        DR_Side_Temp = +1
        ' Extends the base line to find where it meets the ground. The crossing is used only if it
        ' lies strictly between the two base ends, meaning the base itself emerges from the
        ' ground.
        bOk = Find_Line_SurfaceIntersection_Closest(P1X, P1Y, tan_beta, Xwedge, Ywedge, Xground, Zground, True)
        If bOk Then
            YgroundL = Y_SurfaceGeneral(MyN, P1X, DS, P3)
            YgroundR = Y_SurfaceGeneral(MyN, P2X, DS, P3)
            If Xwedge > P1X And Xwedge < P2X Then
                ' An end at or above the ground needs no wedge, so its flag is cleared.
                If P1Y >= YgroundL Then BeginSurface = False
                If P2Y >= YgroundR Then EndSurface = False
                ' When both ends are out of the ground, no branch runs and both flags stay False,
                ' so the function returns False below.
                If (Not BeginSurface) And (Not EndSurface) Then
                ElseIf DR_Side <= 0 Then
                    If BeginSurface And EndSurface Then
                        P1X = Xwedge : P1Y = Ywedge : BeginSurface = False
                    ElseIf BeginSurface And (Not EndSurface) Then
                        EndSurface = False : P2X = Xwedge : P2Y = Ywedge
                    ElseIf (Not BeginSurface) And EndSurface Then
                        P1X = Xwedge : P1Y = Ywedge : BeginSurface = False
                    End If
                Else
                    If BeginSurface And EndSurface Then
                        P2X = Xwedge : P2Y = Ywedge : EndSurface = False
                    ElseIf BeginSurface And (Not EndSurface) Then
                        EndSurface = False : P2X = Xwedge : P2Y = Ywedge
                    ElseIf (Not BeginSurface) And EndSurface Then
                        P1X = Xwedge : P1Y = Ywedge : BeginSurface = False
                    End If
                End If
            End If
        End If
        XwedgeLB = P1X : XwedgeRB = P2X
        ' With neither end needing a wedge, xs/ys are left untouched and the result stays False.
        If ((BeginSurface = False) And (EndSurface = False)) Then
        Else
            ' Wedge angles are converted from degrees to radians. On a left drive side the left
            ' wedge uses the active angle and the right wedge the passive one; the right drive
            ' side mirrors this. For example, AngleAct=45 gives WedgeBetaL = π+π/4, so
            ' tan(WedgeBetaL+π/2) = tan(7π/4) = -1: the left wedge line rises going left from P1.
            If DR_Side = -1 Then 'drive side is Left
                If S.IncludeAct Then
                    WedgeBetaL = Math.PI + (AngleAct * Math.PI / 180)
                End If
                If S.IncludePas Then
                    WedgeBetaR = 2 * Math.PI - (AnglePas * Math.PI / 180)
                End If
            End If
            If DR_Side = +1 Then 'drive side is Right
                If S.IncludePas Then
                    WedgeBetaL = Math.PI + (AnglePas * Math.PI / 180)
                End If
                If S.IncludeAct Then
                    WedgeBetaR = 2 * Math.PI - (AngleAct * Math.PI / 180)
                End If
            End If
            LeftWedgeExists = False
            RightWedgeExists = False
            If BeginSurface = True Then
                tan_beta = Math.Tan(WedgeBetaL + 0.5 * Math.PI)
                LeftWedgeExists = Find_Line_SurfaceIntersection_Closest(P1X, P1Y, tan_beta, X1, Y1, Xground, Zground, True)
            End If
            If EndSurface = True Then
                ' For example, an angle of 45 gives WedgeBetaR = 2π-π/4, and tan(WedgeBetaR-1.5π)
                ' = tan(π/4) = +1: the right wedge line rises going right from P2 until it meets
                ' the ground.
                tan_beta = Math.Tan(WedgeBetaR - 1.5 * Math.PI)
                RightWedgeExists = Find_Line_SurfaceIntersection_Closest(P2X, P2Y, tan_beta, Xwedge2, Ywedge2, Xground, Zground, False)
            End If
            ' iIns is the last filled index; -1 means nothing is stored yet.
            iIns = -1
            If LeftWedgeExists Then 'add vertical points to the slip line from left wedge to the wedge
                ' The wedge is split into at least two segments from its horizontal run over DX.
                ' For example, a run of 7 with DX=2 gives Math.Round(3.5)=4, so points are stored
                ' at ic=0..3. P1 itself is left for the base to write.
                nWallL = Math.Round(((P1X - X1) / S.DX))
                nWallL = Math.Max(nWallL, 2)
                DeltSL = (P1X - X1) / nWallL
                ' A plain ReDim starts fresh arrays, discarding any xs/ys passed in.
                ReDim xs(0 To nWallL)
                ReDim ys(0 To nWallL)
                tan_beta = (P2Y - P1Y) / (P1X - X1)
                For ic = 0 To nWallL - 1
                    xs(ic) = X1 + (P1X - X1) * ic / nWallL
                    ys(ic) = Y1 + (P1Y - Y1) * ic / nWallL
                Next
                iIns = nWallL - 1
            End If
            ' The base starts right after the last wedge point, or at index 0 when there is no
            ' left wedge.
            iIns = iIns + 1
            'add vertical line segments inside the wall
            nWallR = Math.Round(((P2X - P1X) / S.DX))
            ' The base gets at least S.nMIN segments, however short it is.
            nWallR = Math.Max(nWallR, S.nMIN)
            DeltSR = (P2X - P1X) / nWallR
            ' Preserve keeps the left wedge points already stored.
            ReDim Preserve xs(0 To iIns + nWallR)
            ReDim Preserve ys(0 To iIns + nWallR)
            xs(iIns) = P1X : ys(iIns) = P1Y
            'add vertical points for the wall segments
            For ic = 1 To nWallR - 1
                iIns = iIns + 1
                xs(iIns) = P1X + (P2X - P1X) * ic / nWallR
                ys(iIns) = P1Y + (P2Y - P1Y) * ic / nWallR
            Next
            iIns = iIns + 1
            xs(iIns) = P2X : ys(iIns) = P2Y
            If RightWedgeExists Then 'add vertical points to the slip line from right wedge to the wedge
                ' The right wedge starts at ic=1 because P2 is already stored as the last base
                ' point. It ends exactly on the ground point found above.
                nWallR = Math.Round(((Xwedge2 - P2X) / S.DX))
                nWallR = Math.Max(nWallR, 2)
                DeltSR = (Xwedge2 - P2X) / nWallR
                ReDim Preserve xs(0 To iIns + nWallR)
                ReDim Preserve ys(0 To iIns + nWallR)
                For ic = 1 To nWallR - 1
                    iIns = iIns + 1
                    xs(iIns) = P2X + (Xwedge2 - P2X) * ic / nWallR
                    ys(iIns) = P2Y + (Ywedge2 - P2Y) * ic / nWallR
                Next
                iIns = iIns + 1
                xs(iIns) = Xwedge2 : ys(iIns) = Ywedge2
            End If
            GenerateBlockSurface = True
        End If
    End Function

    ''' <summary>
    ''' Resamples the user polyline CS.PT at spacing DX into xs/ys. Only the first run of points at
    ''' or below ground is kept, scanning from the left, or from the right when DR_Side=1. When the
    ''' run begins or ends above ground, its outer segment is cut where it crosses the ground. xs/ys
    ''' stay Nothing if no point is buried.
    ''' </summary>
    Public Sub GenerateCustomSurface(ByRef MyN As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef Xground() As Double, ByRef Zground() As Double, ByRef SS As SlopeSearch, ByRef DS As DesignSection, ByRef CS As SurfaceLine, ByRef DR_Side As Integer) 'Handles the user defined surfaces
        Dim Test() As Double
        Dim i As Integer
        Dim intCheck1 As Integer
        Dim intCheck2 As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim increment As Integer
        Dim NP As Integer
        Dim NptsWall As Integer
        Dim DeltS As Double
        Dim ic As Integer
        Dim AngleL As Double
        Dim AngleR As Double
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim bOk As Boolean
        Dim il, ir As Integer
        Dim BeginSurface As Boolean
        Dim ShouldRib As Double
        Dim ShouldRie As Double
        Dim NewXl As Double
        Dim NewYl As Double
        Dim NewXr As Double
        Dim NewYr As Double
        ' Defaults scan forward from index 0. The single-line If applies all its colon-separated
        ' assignments only when DR_Side=1, reversing the scan.
        i1 = CS.PT.GetUpperBound(0) : i2 = 0 : i = 0 : intCheck1 = i2 : intCheck2 = i1 : increment = 1
        If DR_Side = 1 Then i = i1 : intCheck1 = i1 : intCheck2 = 0 : increment = -1
        xs = Nothing : ys = Nothing
        ReDim Test(0 To i1)
        For i = 0 To i1
            ' Test(i) becomes ground elevation minus point elevation, so a value of zero or more
            ' means the point is on or below ground.
            Find_VALatX(Xground, Zground, CS.PT(i).X, Test(i), 0)
            Test(i) = Test(i) - CS.PT(i).Y
        Next i
        If DR_Side = 1 Then
            'last point should always be on the ground surface
            If Test(i1) < 0.0 Then
                ' A tiny negative such as -1e-9 rounds to 0 at six decimals and is forced to
                ' exactly 0. The end point then counts as on the ground rather than above it.
                If Math.Round(Test(i1), 6) = 0 Then
                    'Special cases when last point is coincident with the ground surface
                    Test(i1) = 0.0
                End If
            End If
        End If
        ' ic is the first buried point in scan order. ir is the first point above ground after it,
        ' or the scan end if none is found.
        ic = -1 : ir = -1
        For i = intCheck1 To intCheck2 Step increment
            If Test(i) >= 0 Then ic = i : Exit For
        Next i
        ir = intCheck2
        For i = ic + increment To intCheck2 Step increment
            If Test(i) < 0 Then ir = i : Exit For
        Next i
        ' ic stays -1 only when no point is at or below ground.
        If ir < 0 Or ic < 0 Then Exit Sub 'The entire surface does not go into the ground - should stop
        NP = 0
        BeginSurface = True
        ' A backward scan leaves ic above ir, so the indexes are swapped to run left to right for
        ' the sampling loops.
        If ic > ir Then
            SwapValues(ic, ir)
            ' As after a forward scan, ic is then the first buried point and ir the point above
            ' ground just after the buried run, if any, so both ends are cut at the ground.
            If Test(ic) < 0 Then ic = ic + 1
            If ir < Test.GetUpperBound(0) Then ir = ir + 1
        End If
        ' i2 = -1 marks that no output point has been written yet.
        DeltS = SS.DX : i2 = -1 : i1 = 0
        ' When a point precedes the buried run, the segment from it to PT(ic) is intersected with
        ' the ground. The part from that crossing to PT(ic) is then sampled with at least one
        ' segment: index 0 is the crossing and i2 is PT(ic).
        If ic > 0 Then 'Add vertical points in front of the wall, and find the intersection point
            'With the existing ground surface
            i = ic - 1
            If CS.PT(i + 1).X <> CS.PT(i).X Then
                ShouldRib = (CS.PT(i + 1).Y - CS.PT(i).Y) / ((CS.PT(i + 1).X - CS.PT(i).X))
                bOk = Find_Line_SurfaceIntersection(CS.PT(i).X, CS.PT(i).Y, ShouldRib, NewXl, NewYl, Xground, Zground, BeginSurface)
                If bOk Then
                    i1 = i2 + 1
                    NptsWall = Math.Round(((CS.PT(i + 1).X - NewXl) / DeltS))
                    NptsWall = Math.Max(NptsWall, 1)
                    i2 = i1 + NptsWall
                    ReDim Preserve xs(0 To i2)
                    ReDim Preserve ys(0 To i2)
                    ReDim xs(0 To i2) : ReDim ys(0 To i2)
                    xs(0) = NewXl : ys(0) = NewYl
                    For ip = 1 To NptsWall - 1
                        xs(ip) = NewXl + (CS.PT(i + 1).X - NewXl) * ip / NptsWall
                        ys(ip) = NewYl + (CS.PT(i + 1).Y - NewYl) * ip / NptsWall
                    Next ip
                    xs(i2) = CS.PT(i + 1).X : ys(i2) = CS.PT(i + 1).Y
                    i1 = i2
                End If
            End If
        End If
        ' Segments with equal X are skipped because the point count comes from the horizontal run.
        ' For example, X from 0 to 5 with DX=2 gives Math.Round(2.5)=2 segments, so points are
        ' placed at 0, 2.5 and 5.
        For i = ic To ir - 1
            If CS.PT(i).X <> CS.PT(i + 1).X Then
                If i2 = 0 Then
                    i1 = i2 + 1
                End If
                NptsWall = Math.Round(((CS.PT(i + 1).X - CS.PT(i).X) / DeltS))
                NptsWall = Math.Max(NptsWall, 1)
                i2 = i1 + NptsWall
                ReDim Preserve xs(0 To i2)
                ReDim Preserve ys(0 To i2)
                ' The segment start is written only when nothing is stored yet. Otherwise the
                ' previous segment's end already holds it.
                If i1 = 0 Then
                    xs(i1) = CS.PT(i).X : ys(i1) = CS.PT(i).Y
                End If
                For ip = i1 + 1 To i2 - 1
                    xs(ip) = CS.PT(i).X + (CS.PT(i + 1).X - CS.PT(i).X) * (ip - i1) / (i2 - i1)
                    ys(ip) = CS.PT(i).Y + (CS.PT(i + 1).Y - CS.PT(i).Y) * (ip - i1) / (i2 - i1)
                Next ip
                xs(i2) = CS.PT(i + 1).X : ys(i2) = CS.PT(i + 1).Y
                i1 = i2
            End If
        Next i
        'check if the second to last point actually goes into the ground
        If Test(ir) < 0 Then
            'Find interesection of WallBottom profile (between last two points) with the ground
            i = ir - 1
            If CS.PT(i + 1).X <> CS.PT(i).X Then
                ShouldRie = (CS.PT(i + 1).Y - CS.PT(i).Y) / (CS.PT(i + 1).X - CS.PT(i).X)
                bOk = Find_Line_SurfaceIntersection(CS.PT(i).X, CS.PT(i).Y, ShouldRie, NewXr, NewYr, Xground, Zground, False)
                If bOk Then 'otherwise we will just use the last point
                    For ip = i1 To 1 Step -1
                        If xs(ip) >= NewXr And xs(ip - 1) < NewXr Then
                            ReDim Preserve xs(0 To ip)
                            ReDim Preserve ys(0 To ip)
                            xs(ip) = NewXr : ys(ip) = NewYr
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds nP+1 points from XL to XR whose ends sit on the ground and whose interior follows a
    ''' circle through those ends. The circle's centre elevation ZTop is a quarter of the end-height
    ''' difference above the higher end. Interior points are then lowered until the arc stays below
    ''' ground, adjusted for a tension crack, and stored in a new SurfaceLine S.
    ''' </summary>
    Public Function GenerateReasonableCustomSurface(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef XL As Double, ByRef XR As Double, ByRef S As SurfaceLine, ByRef nP As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SLS As SlopeSearch, ByRef P3 As Project3D_Deep) As Boolean
        Dim i As Integer
        Dim iTopArc As Integer
        Dim Xarc() As Double
        Dim Yarc() As Double
        Dim EL() As Object
        Dim A As Double
        Dim XO As Double
        Dim XCO As Double
        Dim YO As Double
        Dim RO As Double
        Dim ZTop As Double
        Dim Lambda As Double
        Dim XB As Double
        Dim XBB As Double
        Dim YBB As Double
        Dim Alpha1 As Double
        Dim Alpha2 As Double
        Dim TV As Double
        Dim lambdaR As Double
        Dim FV As Double
        Dim SV As Double
        Dim XTest5 As Double
        Dim YE As Double
        Dim Tcrack As Double
        Dim k As Integer
        Dim iR As Double
        Dim ml As Double
        Dim Xinter As Double
        Dim Yinter As Double
        Dim Xground() As Double
        Dim Zground() As Double
        ' Any runtime error jumps to the end label with the result still False.
        On Error GoTo Error_Handler
        GenerateReasonableCustomSurface = False
        Call Mod_Precision.SetPrecisionMode(DS.ProjectInfo.NumberPrecision)
        ReDim Xarc(0 To nP)
        ReDim Yarc(0 To nP)
        S = New SurfaceLine
        Call S.SetGroundSurfaceArray(MyN, DS, Xground, Zground, False)
        ReDim EL(nP)
        Dim h As Double = (XR - XL) / nP
        Xarc(0) = XL
        For i = 1 To nP - 1
            Xarc(i) = Xarc(0) + i * (XR - XL) / nP
        Next
        Xarc(nP) = XR
        For i = 0 To nP
            EL(i) = Y_SurfaceGeneral(MyN, Xarc(i), DS, P3)
        Next
        Yarc(0) = EL(0)
        Yarc(nP) = EL(nP)
        ZTop = Math.Max(Yarc(0), Yarc(nP)) + 0.25 * Math.Abs(Yarc(0) - Yarc(nP))
        ' XCO is the centre X that makes both ends equidistant from (XCO, ZTop). For example, ends
        ' (0,0) and (10,0) give ZTop=0, XCO=5 and RO=5, so the midpoint lies at 0-√25 = -5.
        XCO = ((XR ^ 2) - 2.0# * ZTop * Yarc(nP) + Yarc(nP) ^ 2 - XL ^ 2 + 2.0# * ZTop * Yarc(0) - Yarc(0) ^ 2) / (2.0# * (XR - XL))
        RO = Math.Sqrt(((XCO - XL) ^ 2 + (ZTop - Yarc(0)) ^ 2))
        A = EL(nP) - EL(0)
        For i = 1 To nP - 1
            Yarc(i) = ZTop - Math.Sqrt(RO ^ 2 - (Xarc(i) - XCO) ^ 2)
        Next
        ' A is the right-minus-left end elevation, raised to at least 5. Each lowering step below
        ' is A/nP; for example, A=5 and nP=10 gives a step of 0.5.
        A = Math.Max(5.0#, A)
        'See if a surface of this type will fit within boundaries
        For i = 1 To nP - 1
            If Yarc(i) >= EL(i) Then
                Yarc(i) = EL(i) - A / nP
                If Yarc(i) < DS.ProjectInfo.Bottom Then Exit For
            Else
                Exit For
            End If
        Next
        ' Crossing X and node X are compared at three decimals, so a crossing exactly at a
        ' segment's right node is tolerated.
        iTopArc = 3
        Dim istat As Integer
        'Check for surface intersection
        For i = 2 To nP - 1
            istat = Path_Segment_Intersect_Array(Xground, Zground, Xarc(i - 1), Yarc(i - 1), Xarc(i), Yarc(i), XBB, YBB)
            If istat Then
                If Math.Round(XBB, iTopArc) <> Math.Round(Xarc(i), iTopArc) Then
                    Yarc(i - 1) = Yarc(i - 1) - A / nP
                    If Yarc(i - 1) < DS.ProjectInfo.Bottom Then Exit For
                Else
                    Continue For
                End If
            End If
        Next
        For i = nP To 1 Step -1
            ' Backward pass from the right end. The right node is tested 0.01 lower so that the
            ' ground end point itself does not register as a crossing. The pass stops at the first
            ' segment with no crossing, or whose crossing lies at its right node.
            istat = Path_Segment_Intersect_Array(Xground, Zground, Xarc(i - 1), Yarc(i - 1), Xarc(i), Yarc(i) - 0.01, XBB, YBB)
            If istat Then
                If Math.Round(XBB, iTopArc) <> Math.Round(Xarc(i), iTopArc) Then
                    Yarc(i - 1) = Yarc(i - 1) - A / nP
                    If Yarc(i - 1) < DS.ProjectInfo.Bottom Then Exit For
                Else
                    Exit For
                End If
            Else
                Exit For
            End If
        Next
        Call TensionCrack_AdjustSurface(Xarc, Yarc, DS, tempUserCode, MyB, MyN, MySoils, SLS, DR_Side, DS.UseCustomLineMode, False, P3)
        S.GenerateFromXYvalues(Xarc, Yarc, False, 0, 0)
        GenerateReasonableCustomSurface = True
' Normal completion and errors both arrive here; the result is True only if the surface was fully
' stored in S.
Error_Handler:
    End Function

    ''' <summary>
    ''' Fills S's ground arrays with the flag True, then delegates to
    ''' GenerateReasonableCustomSurface. That call replaces S with a new SurfaceLine and returns its
    ''' result. Both DR_Side branches make the same call, so the outcome does not depend on the
    ''' drive side.
    ''' </summary>
    Public Function GenerateReasonableCustomSurfaceNew(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef XL As Double, ByRef XR As Double, ByRef S As SurfaceLine, ByRef nP As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SLS As SlopeSearch, ByRef p3 As Project3D_Deep) As Boolean
        Dim i As Integer
        Dim iTopArc As Integer
        Dim Xarc() As Double
        Dim Yarc() As Double
        Dim EL() As Object
        Dim A As Double
        Dim XO As Double
        Dim XCO As Double
        Dim YO As Double
        Dim RO As Double
        Dim ZTop As Double
        Dim Lambda As Double
        Dim XB As Double
        Dim XBB As Double
        Dim YBB As Double
        Dim Alpha1 As Double
        Dim Alpha2 As Double
        Dim TV As Double
        Dim lambdaR As Double
        Dim FV As Double
        Dim SV As Double
        Dim XTest5 As Double
        Dim YE As Double
        Dim Tcrack As Double
        Dim k As Integer
        Dim iR As Double
        Dim ml As Double
        Dim Xinter As Double
        Dim Yinter As Double
        Dim Xground() As Double
        Dim Zground() As Double
        On Error GoTo Error_Handler
        GenerateReasonableCustomSurfaceNew = False
        Call Mod_Precision.SetPrecisionMode(DS.ProjectInfo.NumberPrecision)
        ReDim Xarc(0 To nP)
        ReDim Yarc(0 To nP)
        S = New SurfaceLine
        Call S.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
        ReDim EL(nP)
        Dim XBmin As Double = SLS.AUTO_XLmax
        Dim XBmax As Double = SLS.AUTO_XRmin
        If DR_Side <= 0 Then
            GenerateReasonableCustomSurfaceNew = GenerateReasonableCustomSurface(MyN, DS, XL, XR, S, nP, DR_Side, tempUserCode, MyB, MySoils, SLS, p3)
        Else
            GenerateReasonableCustomSurfaceNew = GenerateReasonableCustomSurface(MyN, DS, XL, XR, S, nP, DR_Side, tempUserCode, MyB, MySoils, SLS, p3)
        End If
Error_Handler:
    End Function

    ''' <summary>
    ''' Samples the lower half of the circle (Xc, Yc, R) between its left and right ground
    ''' intersections into xs/ys, and zeroes narm to match. Returns True only when both ends were
    ''' found; on failure xs/ys are left untouched.
    ''' </summary>
    Public Function GenerateSimpleCircleSlip(ByRef MyN As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByRef ST As MOD_StageClass.Stage, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Boolean
        Dim Comments As String
        Dim ic As Integer
        Dim BetaL As Double
        Dim BetaR As Double
        Dim STHETAL As Double
        Dim STHETAR As Double
        Dim PI As Double
        Dim PI2 As Double
        Dim XL As Double
        Dim XR As Double
        Dim X1 As Double 'x value
        Dim X2 As Double
        Dim Y1 As Double 'y value
        Dim Y2 As Double
        Dim XT As Double
        Dim YGroundL As Double
        Dim YGroundR As Double
        Dim bLeft As Boolean, bRight As Boolean, bok2 As Boolean, bLeft2 As Boolean, bRight2 As Boolean
        Dim Npts As Integer
        Dim DeltS As Double
        Comments = " " & vbNewLine : GenerateSimpleCircleSlip = False : PI = Math.PI : PI2 = 2 * Math.PI 'strings and doubles not complicated
        'Cases of generating circular failure surfaices:
        'DR_Side =0 Circular surface in the middle of the slope
        '       =-1 DR_Side LHS-   Sliver cutout defined by X (left) and BetaL, Y (bottom) and BetaR, X (right) and Beta2 clockwise
        '       =+1 DR_Side RHS-   Sliver cutout defined by X (right) and BetaR, Y (bottom top) and BetaL, X (Left) and Beta1 clockwise
        'Bottom-out cutouts are not presently assumed !!!
        XL = Xc - R : XR = Xc + R    'Initial assumptions for left and right intersections -
        ' When the centre is at or below ground at the circle's extreme X, that extreme point is
        ' taken directly as the end, at angle π on the left or 2π on the right. Otherwise
        ' SurfaceCircleInter searches for the intersection.
        YGroundL = Y_SurfaceGeneral(MyN, XL, DS, P3) : YGroundR = Y_SurfaceGeneral(MyN, XR, DS, P3)
        If Yc <= YGroundL Then
            BetaL = PI : X1 = XL : bLeft = True
        Else
            bLeft = SurfaceCircleInter(True, ST, Xc, Yc, R, X1, Y1, BetaL)
            If bLeft = False Then Comments = Comments & "Left intersection point not found" & vbNewLine : GoTo DoneGeneratingCircleSlip
        End If
        If Yc <= YGroundR Then
            BetaR = PI2 : X2 = XR : bRight = True
        Else
            bRight = SurfaceCircleInter(False, ST, Xc, Yc, R, X2, Y2, BetaR)
            If bRight = False Then
                ' If the right-side search fails, the same search as the left one is tried before
                ' giving up.
                bRight = SurfaceCircleInter(True, ST, Xc, Yc, R, X2, Y2, BetaR)
                If bRight Then GoTo CheckAntiClockWise
                Comments = Comments & "Right intersection point not found" & vbNewLine : GoTo DoneGeneratingCircleSlip
            End If
        End If
CheckAntiClockWise:
        ' At least 8 segments are used. Math.Max(...,0) keeps the square root defined when
        ' rounding puts an end slightly outside the circle. For example, Xc=0, Yc=0, R=5 with ends
        ' at ±5 and DX=1 gives 10 segments, with y=-5 at x=0 and y=-4 at x=3.
        Npts = Math.Round((X2 - X1) / S.DX)
        Npts = Math.Max(Npts, 8)
        DeltS = (X2 - X1) / Npts
        ReDim xs(0 To Npts) : ReDim ys(0 To Npts)
        xs(0) = X1 : ys(0) = Yc - Math.Sqrt(Math.Max(R ^ 2 - (xs(0) - Xc) ^ 2, 0))
        For ic = 1 To Npts : xs(ic) = xs(ic - 1) + DeltS
            ys(ic) = Yc - Math.Sqrt(Math.Max(R ^ 2 - (xs(ic) - Xc) ^ 2, 0))
        Next
        Npts = xs.GetUpperBound(0) : ReDim narm(0 To Npts)
        For ic = 0 To Npts : narm(ic) = 0 : Next
' Reached both after sampling and from either failed intersection, so the result is just the two
' end flags combined.
DoneGeneratingCircleSlip:
        'Cases of generating circular failure surfaices:
        'DR_Side =0 Circular surface in the middle of the slope

        GenerateSimpleCircleSlip = bLeft And bRight
    End Function


End Module
End Namespace
