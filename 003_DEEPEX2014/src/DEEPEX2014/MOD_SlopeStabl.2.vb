' Builds the point lists that describe a circular slip surface. The x and y points run left to
' right, and each end can carry an optional straight wedge that leaves the circle along its
' tangent and rises to the ground. For each segment a narm value is also built. Both generators
' follow the same path: find the two arc ends, either where the circle meets the ground or at a
' set active or passive angle, then extend a wedge from any angled end that lies below ground,
' then lay out the points. Y_SpecificSurface reads y off a polyline by linear interpolation.
' TensionCrack_AdjustSurface moves the crack-side end of a point list down to a set depth below
' the ground.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    'this generates that arm shape for a circular failure surface that contains an inclined wedge on the base of the failure surface
    Public Function GenerateWedgeCircleSlip(ByRef MyN As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByRef ST As Stage, Xc As Double, Yc As Double, R As Double, DR_Side As Integer, ByRef MyW As WallInstance, ByRef P3 As Project3D_Deep) As Boolean


        ' The output runs in this order: the left wedge, the arc from the left end to MyW.X, one
        ' jump across the wall to MyW.X + MyW.W, the arc to the right end, then the right wedge.
        ' The arrays are only resized after both ends are found, so an early False return leaves
        ' xs, ys and narm untouched.
        Dim xCircleRight As Double, yCircleRight As Double, xCircleLeft As Double, yCircleLeft As Double
        Dim ATAN_CircleLeft As Double, ATAN_CircleRight As Double
        Dim xLeftWedgeAtSurface As Double, yLeftWedgeAtSurface As Double
        Dim xRightWedgeAtSurface As Double, yRightWedgeAtSurface As Double
        Dim dxWEDGE_LEFT As Double, dxWEDGE_RIGHT As Double
        Dim xLEFTARM As Double, XRIGHTARM As Double
        Dim TanFi As Double
        Dim xbb As Double, ybb As Double, xcc As Double


        Dim bb As Boolean = False
        Dim ae As String = " " & vbCrLf

        Dim LeftWedgeExists As Boolean = False
        Dim RightWedgeExists As Boolean = False
        ' DR_Side -1 puts the active angle on the left end and the passive angle on the right.
        ' DR_Side 1 swaps them. The left point sits at PI + A and the right point at 2*PI - A,
        ' with A in degrees. For example, A_act = 30 with DR_Side = -1 gives 210 degrees, which is
        ' the point (Xc - 0.866R, Yc - 0.5R).
        If DR_Side = -1 Then
            If S.IncludeAct Then
                ATAN_CircleLeft = PI + S.A_act * PI / 180
                xCircleLeft = Xc + R * Cos(ATAN_CircleLeft)
                yCircleLeft = Yc + R * Sin(ATAN_CircleLeft)
            End If


            If S.IncludePas Then
                ATAN_CircleRight = 2 * PI - S.A_pas * PI / 180
                xCircleRight = Xc + R * Cos(ATAN_CircleRight)
                yCircleRight = Yc + R * Sin(ATAN_CircleRight)
            End If
        End If

        If DR_Side = 1 Then
            If S.IncludePas Then
                ATAN_CircleLeft = PI + S.A_pas * PI / 180
                xCircleLeft = Xc + R * Cos(ATAN_CircleLeft)
                yCircleLeft = Yc + R * Sin(ATAN_CircleLeft)
            End If


            If S.IncludeAct Then
                ATAN_CircleRight = 2 * PI - S.A_act * PI / 180
                xCircleRight = Xc + R * Cos(ATAN_CircleRight)
                yCircleRight = Yc + R * Sin(ATAN_CircleRight)
            End If
        End If

        Dim ATAN_LEFT, ATAN_RIGHT As Double
        Dim z As Double
        Dim XLEFT As Double, YLEFT As Double, XRIGHT As Double, YRIGHT As Double


        ' FIND LEFT CIRCLE / STAGE INTERSECTION
        If DR_Side = -1 Then
            ' If this side's include flag is set, the angled circle point is tried first.
            ' Otherwise the end is where the circle meets the stage surface.
            If S.IncludeAct = True Then GoTo PasCaseLeft
        Else
            If S.IncludePas = True Then GoTo PasCaseLeft
        End If

        bb = SurfaceCircleInter(True, ST, Xc, Yc, R, XLEFT, YLEFT, ATAN_LEFT)

        If bb = False Then
            ae = ae & "Left intersection point not found" & vbCrLf
            GoTo ExitFunction
        End If

        GoTo LeftSideDone

PasCaseLeft:
        z = Y_Surface(MyN, xCircleLeft, ST, MyW, P3, False)
        ' The angled point is used only when it lies at or below the ground. If it is above the
        ' ground, the plain circle/surface intersection is used, so the arc still starts at ground
        ' level and no wedge is made.
        If yCircleLeft <= z Then
            ATAN_LEFT = ATAN_CircleLeft
            XLEFT = xCircleLeft
            YLEFT = yCircleLeft
            bb = True

            ' This is the slope of the circle's tangent at the angled point. For A = 45, the angle
            ' is 225 degrees and tan(315 degrees) = -1, so the wedge line rises toward the surface
            ' at 45 degrees going left.
            TanFi = Tan(ATAN_CircleLeft + PI / 2)

            ' The True argument asks for the exit point on the left. If no exit point is found,
            ' the function returns False.
            LeftWedgeExists = Find_Line_StageIntersection(True, XLEFT, YLEFT, TanFi, ST, xLeftWedgeAtSurface, yLeftWedgeAtSurface)

            If LeftWedgeExists = False Then
                ae = ae & "Left intersection wedge point not found" & vbCrLf
                bb = False
                GoTo ExitFunction
            End If
        Else
            bb = SurfaceCircleInter(True, ST, Xc, Yc, R, XLEFT, YLEFT, ATAN_LEFT)

            If bb = False Then
                ae = ae & "Left intersection point not found" & vbCrLf
                GoTo ExitFunction
            End If
        End If


LeftSideDone:



        ' FIND RIGHT CIRCLE / STAGE INTERSECTION
        If DR_Side = -1 Then
            If S.IncludePas = True Then GoTo PasCaseRight
        Else
            If S.IncludeAct = True Then GoTo PasCaseRight
        End If

        bb = SurfaceCircleInter(False, ST, Xc, Yc, R, XRIGHT, YRIGHT, ATAN_RIGHT)

        If bb = False Then
            ae = ae & "Right intersection point not found" & vbCrLf
            GoTo ExitFunction
        End If

        GoTo RightSideDone

PasCaseRight:
        z = Y_Surface(MyN, xCircleRight, ST, MyW, P3, False)
        If yCircleRight <= z Then
            ATAN_RIGHT = ATAN_CircleRight
            XRIGHT = xCircleRight
            YRIGHT = yCircleRight
            bb = True

            ' ATAN_CircleRight - 3*PI/2 gives the same tangent as ATAN_CircleRight + PI/2, because Tan repeats
            ' every PI. At 315 degrees the slope is +1.
            TanFi = Tan(ATAN_CircleRight - 3 * PI / 2)

            RightWedgeExists = Find_Line_StageIntersection(False, XRIGHT, YRIGHT, TanFi, ST, xRightWedgeAtSurface, yRightWedgeAtSurface)
            If RightWedgeExists = False Then
                ae = ae & "Right intersection wedge point not found" & vbCrLf
                bb = False
                GoTo ExitFunction
            End If
        Else
            bb = SurfaceCircleInter(False, ST, Xc, Yc, R, XRIGHT, YRIGHT, ATAN_RIGHT)

            If bb = False Then
                ae = ae & "Right intersection point not found" & vbCrLf
                GoTo ExitFunction
            End If
        End If

RightSideDone:



        '*****************************************************************************
        Dim LeftNX As Integer = 0
        Dim RightNX As Integer = 0

        If LeftWedgeExists = True Then
            ' Each wedge gets at least 4 segments. A wedge 2.6 wide with DX 0.5 gives Int(5.2) = 5
            ' steps of 0.52. A wedge 1.2 wide gives 2, which is raised to 4 steps of 0.3.
            LeftNX = Max(Int((XLEFT - xLeftWedgeAtSurface) / S.DX), 4)
            dxWEDGE_LEFT = (XLEFT - xLeftWedgeAtSurface) / LeftNX
        End If
        If RightWedgeExists = True Then

            RightNX = Max(Int((xRightWedgeAtSurface - XRIGHT) / S.DX), 4)
            dxWEDGE_RIGHT = (xRightWedgeAtSurface - XRIGHT) / RightNX
        End If
        Dim LeftxArmExists As Integer
        Dim RightxArmExists As Integer

        ' Each arm gets at least 5 segments. If the two together fall short of S.nX, S.nX is split
        ' instead, with the left arm taking the floor of half. For example, nX = 15 gives 7 on the
        ' left and 8 on the right.
        LeftxArmExists = Max(Int((MyW.X - XLEFT) / S.DX), 5)
        RightxArmExists = Max(Int((XRIGHT - (MyW.X + MyW.W)) / S.DX), 5)
        If (LeftxArmExists + RightxArmExists) < S.nX Then
            LeftxArmExists = Int(S.nX / 2)
            RightxArmExists = S.nX - LeftxArmExists
        End If

        xLEFTARM = (MyW.X - XLEFT) / LeftxArmExists
        XRIGHTARM = (XRIGHT - (MyW.X + MyW.W)) / RightxArmExists
        ' The upper bound equals the total segment count. The +1 is the single segment spanning
        ' the wall from MyW.X to MyW.X + MyW.W.
        ReDim xs(LeftNX + LeftxArmExists + RightxArmExists + RightNX + 1)
        ReDim ys(LeftNX + LeftxArmExists + RightxArmExists + RightNX + 1)

        Dim j As Integer
        If LeftWedgeExists Then
            xs(0) = xLeftWedgeAtSurface
            ys(0) = yLeftWedgeAtSurface
            ' The wedge points are spaced evenly in x from the surface exit point toward XLEFT,
            ' and each one lies on the tangent line.
            TanFi = Tan(ATAN_CircleLeft + PI / 2)

            For j = 1 To LeftNX
                xs(j) = xs(0) + j * dxWEDGE_LEFT
                ys(j) = ys(0) + TanFi * (xs(j) - xs(0))


            Next j
        End If

        ' The last wedge slot is reset to XLEFT and placed exactly on the lower half of the
        ' circle, so the wedge and the arc meet on the circle. With no left wedge, LeftNX is 0 and
        ' this is the first point.
        xs(LeftNX) = XLEFT

        ys(LeftNX) = -Sqrt((R ^ 2) -
            ((xs(LeftNX) - Xc) ^ 2)) + Yc

        ' After LeftxArmExists steps of xLEFTARM, x reaches MyW.X.
        For j = LeftNX + 1 To LeftNX + LeftxArmExists
            xs(j) = xs(j - 1) + xLEFTARM
            ys(j) = -Sqrt((R ^ 2) -
                ((xs(j) - Xc) ^ 2)) + Yc

        Next j
        ' The next point jumps to MyW.X + MyW.W, so the whole wall width becomes one chord.
        xs(LeftNX + LeftxArmExists + 1) = MyW.X + MyW.W

        ys(LeftNX + LeftxArmExists + 1) = -Sqrt((R ^ 2) -
            ((xs(LeftNX + LeftxArmExists + 1) - Xc) ^ 2)) + Yc
        For j = LeftNX + LeftxArmExists + 2 To LeftNX + LeftxArmExists + RightxArmExists + 1
            xs(j) = xs(j - 1) + XRIGHTARM

            ' The last step lands on XRIGHT, where R^2 - (x - Xc)^2 is close to zero. Abs stops a
            ' tiny negative value from making Sqrt return NaN.
            ys(j) = -Sqrt(Abs((R ^ 2) -
            ((xs(j) - Xc) ^ 2))) + Yc

        Next j

        If RightWedgeExists Then
            ' iLeft is the slot of the last right arc point. It is set exactly to XRIGHT, YRIGHT,
            ' and the wedge then fills up to the upper bound of xs.
            Dim iLeft As Integer = LeftNX + LeftxArmExists + RightxArmExists + 1
            xs(iLeft) = XRIGHT
            ys(iLeft) = YRIGHT
            TanFi = Tan(ATAN_CircleRight - 3 * PI / 2)


            For j = iLeft + 1 To iLeft + RightNX
                xs(j) = xs(iLeft) + (j - iLeft) * dxWEDGE_RIGHT
                ys(j) = ys(iLeft) + TanFi * (xs(j) - xs(iLeft))
            Next j
        End If
        ' narm holds one value per segment, so it has one element fewer than xs.
        ReDim narm(LeftNX + LeftxArmExists + RightxArmExists + RightNX)
        If LeftWedgeExists Then
            For j = 0 To LeftNX - 1
                ' -dx/dy is the slope of the perpendicular to the segment. That perpendicular,
                ' drawn through the midpoint, reaches height Yc at xcc, and narm is Xc - xcc. For
                ' example, the segment (0,0)-(1,-1) has midpoint (0.5,-0.5) and TanFi = 1. With Yc
                ' = 10 this gives xcc = 11.
                TanFi = -(xs(j + 1) - xs(j)) / (ys(j + 1) - ys(j))
                xbb = (xs(j) + xs(j + 1)) / 2
                ybb = (ys(j) + ys(j + 1)) / 2
                ' TanFi is zero when the segment is vertical. The perpendicular is then
                ' horizontal, so the midpoint x is used instead.
                If TanFi <> 0 Then

                    xcc = (Yc - ybb) / TanFi + xbb
                    narm(j) = Xc - xcc
                Else
                    narm(j) = Xc - xbb
                End If

            Next j
        End If

        ' Arc segments are chords of the circle, and a chord's perpendicular bisector passes
        ' through the centre, so their offset is 0.
        For j = LeftNX To LeftNX + LeftxArmExists + RightxArmExists - 1
            narm(j) = 0
        Next j
        If RightWedgeExists Then
            ' The loop starts at the last arc chord, the one ending at XRIGHT. Being a chord, its
            ' value comes out near zero. With no right wedge, that entry keeps the 0 from ReDim.
            For j = LeftNX + LeftxArmExists + RightxArmExists To LeftNX + LeftxArmExists + RightxArmExists + RightNX
                TanFi = -(xs(j + 1) - xs(j)) / (ys(j + 1) - ys(j))
                xbb = (xs(j) + xs(j + 1)) / 2
                ybb = (ys(j) + ys(j + 1)) / 2
                If TanFi <> 0 Then

                    xcc = (Yc - ybb) / TanFi + xbb
                    narm(j) = Xc - xcc
                Else
                    narm(j) = Xc - xbb
                End If

            Next j
        End If
ExitFunction:
        Return bb
    End Function
    'this generates that arm shape for a circular failure surface for new or old setup
    Public Function GenerateWedgeCircleSlipNEW(ByRef MyN As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, Xc As Double, Yc As Double, R As Double, DR_Side As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef DS As DesignSection, ByRef ActAngle As Double, ByRef PasAngle As Double, ByRef LeftWedgeExists As Boolean, ByRef RightWedgeExists As Boolean, ByRef XwedgeLB As Double, ByRef XwedgeRB As Double, ByRef P3 As Project3D_Deep) As Boolean

        ' This works like GenerateWedgeCircleSlip, but the ends come from the ground profile
        ' Xground/Zground and there is no wall gap. The points run from the left wedge exit, along
        ' the arc, to the right wedge exit. The caller also gets the wedge flags and, in
        ' XwedgeLB/XwedgeRB, the x of the two arc ends.
        Dim xWall As Double, yWall As Double
        Dim XWall_Left As Double, YWall_Left As Double
        Dim ANGLEWall_Left As Double, Angle_Wall As Double

        Dim xWedgeAtSurface As Double, yWedgeAtSurface As Double
        Dim xLeftWedgeAtSurface As Double, yLeftWedgeAtSurface As Double
        Dim xRightWedgeAtSurface As Double, yRightWedgeAtSurface As Double
        Dim LeftxArmExists As Integer, RightxArmExists As Integer
        Dim LeftNX As Integer, RightNX As Integer
        Dim iLeft As Integer, iRight As Integer
        Dim xWedgeAtSlipCircle As Double, yWedgeAtSlipCircle As Double
        Dim dxWEDGE_LEFT As Double, dxWEDGE_RIGHT As Double
        Dim xLEFTARM As Double
        Dim FailureSurfaceCircleXI() As Double, FailureSurfaceCircleYI() As Double, FailureSurfaceCircleZI() As Double
        Dim LeftN As Integer
        Dim ySurfaceLeft As Double, ySurfaceRight As Double

        Dim ATAN_LEFT As Double, ATAN_RIGHT As Double
        Dim xbb As Double, ybb As Double, xcc As Double


        Dim Count As Integer, i As Integer, j As Integer
        Dim bb As Boolean = False
        Dim ae As String = " " & vbCrLf

        LeftWedgeExists = False
        RightWedgeExists = False

        Dim TanFi As Double



        ' RightoftheX is False only when DR_Side = 1. The order of the results from
        ' SurfaceCircleInterNew is then read per side further down.
        Dim RightoftheX As Boolean = True
        If DR_Side = 1 Then
            RightoftheX = False
        End If
        bb = SurfaceCircleInterNew(RightoftheX, Xc, Yc, R, FailureSurfaceCircleXI, FailureSurfaceCircleYI, FailureSurfaceCircleZI, Xground, Zground)
        If bb Then
            'the circle intersects with 2 point of the ground or entrance to slope
            LeftN = FailureSurfaceCircleXI.GetUpperBound(0)
            ' With one intersection, the found point is first copied to slot 1. The other end
            ' becomes the circle's extreme point at height Yc, but only where the ground there is
            ' at or above Yc. That is Xc - R into slot 0 if the point is right of the centre, or
            ' Xc + R into slot 1 if it is left of it.
            If LeftN = 0 Then 'the circle intersects with only one point of the ground or entrance to slope
                FailureSurfaceCircleZI(0) = FindAnglefromX(FailureSurfaceCircleXI(0), FailureSurfaceCircleYI(0), Xc, Yc)
                If FailureSurfaceCircleXI(0) > Xc Then

                    LeftN = LeftN + 1
                    ReDim Preserve FailureSurfaceCircleXI(LeftN)
                    ReDim Preserve FailureSurfaceCircleYI(LeftN)
                    ReDim Preserve FailureSurfaceCircleZI(LeftN)
                    FailureSurfaceCircleZI(1) = FailureSurfaceCircleZI(0)
                    FailureSurfaceCircleXI(1) = FailureSurfaceCircleXI(0)
                    FailureSurfaceCircleYI(1) = FailureSurfaceCircleYI(0)

                    ' If the ground height cannot be read at the extreme x, the function exits
                    ' with False.
                    If Find_VALatX(Xground, Zground, Xc - R, ySurfaceLeft, 0) Then
                        If ySurfaceLeft >= Yc Then
                            FailureSurfaceCircleXI(0) = Xc - R
                            FailureSurfaceCircleYI(0) = Yc
                        End If
                    Else
                        bb = False
                        GoTo ExitFunction
                    End If

                Else
                    LeftN = LeftN + 1
                    ReDim Preserve FailureSurfaceCircleXI(LeftN)
                    ReDim Preserve FailureSurfaceCircleYI(LeftN)
                    ReDim Preserve FailureSurfaceCircleZI(LeftN)
                    FailureSurfaceCircleZI(1) = FailureSurfaceCircleZI(0)
                    FailureSurfaceCircleXI(1) = FailureSurfaceCircleXI(0)
                    FailureSurfaceCircleYI(1) = FailureSurfaceCircleYI(0)
                    If Find_VALatX(Xground, Zground, Xc + R, ySurfaceRight, 0) Then
                        If ySurfaceRight >= Yc Then
                            FailureSurfaceCircleXI(LeftN) = Xc + R
                            FailureSurfaceCircleYI(LeftN) = Yc
                        End If
                    Else
                        bb = False
                        GoTo ExitFunction
                    End If
                End If
            Else
                FailureSurfaceCircleZI(0) = FindAnglefromX(FailureSurfaceCircleXI(0), FailureSurfaceCircleYI(0), Xc, Yc)
                FailureSurfaceCircleZI(1) = FindAnglefromX(FailureSurfaceCircleXI(1), FailureSurfaceCircleYI(1), Xc, Yc)
            End If
        End If
        If bb = False Then
            'the circle intersects with no points of the ground or entrance to slope
            Count = -1
            If Find_VALatX(Xground, Zground, Xc - R, ySurfaceLeft, 0) Then
                If ySurfaceLeft >= Yc Then
                    Count = Count + 1
                    ReDim Preserve FailureSurfaceCircleXI(Count)
                    ReDim Preserve FailureSurfaceCircleYI(Count)
                    FailureSurfaceCircleXI(Count) = Xc - R
                    FailureSurfaceCircleYI(Count) = Yc
                End If
            End If
            If Find_VALatX(Xground, Zground, Xc + R, ySurfaceRight, 0) Then
                If ySurfaceRight >= Yc Then
                    Count = Count + 1
                    ReDim Preserve FailureSurfaceCircleXI(Count)
                    ReDim Preserve FailureSurfaceCircleYI(Count)
                    FailureSurfaceCircleXI(Count) = Xc + R
                    FailureSurfaceCircleYI(Count) = Yc
                End If
            End If
            If Count < 1 Then
                GoTo ExitFunction
            Else
                ReDim FailureSurfaceCircleZI(1)
            End If
            FailureSurfaceCircleZI(0) = FindAnglefromX(FailureSurfaceCircleXI(0), FailureSurfaceCircleYI(0), Xc, Yc)

            FailureSurfaceCircleZI(1) = FindAnglefromX(FailureSurfaceCircleXI(1), FailureSurfaceCircleYI(1), Xc, Yc)

        End If


        ' For DR_Side -1, slot 0 is the left end. For DR_Side 1 the slots are read the other way
        ' round. xWedgeAtSurface and xWedgeAtSlipCircle start as the ground ends and are later
        ' moved to the arc ends when an angled point is used.
        If DR_Side = -1 Then
            XWall_Left = FailureSurfaceCircleXI(0)
            YWall_Left = FailureSurfaceCircleYI(0)
            ANGLEWall_Left = FailureSurfaceCircleZI(0)

            xWedgeAtSurface = XWall_Left
            yWedgeAtSurface = YWall_Left

            xWall = FailureSurfaceCircleXI(1)
            yWall = FailureSurfaceCircleYI(1)
            Angle_Wall = FailureSurfaceCircleZI(1)

            xWedgeAtSlipCircle = xWall
            yWedgeAtSlipCircle = yWall
            If S.IncludeAct Then
                ANGLEWall_Left = PI + ActAngle * PI / 180
                XWall_Left = Xc + R * Cos(ANGLEWall_Left)
                YWall_Left = Yc + R * Sin(ANGLEWall_Left)

            End If


            If S.IncludePas Then
                Angle_Wall = 2 * PI - PasAngle * PI / 180
                xWall = Xc + R * Cos(Angle_Wall)
                yWall = Yc + R * Sin(Angle_Wall)

            End If
        End If
        If DR_Side = 1 Then

            XWall_Left = FailureSurfaceCircleXI(1)
            YWall_Left = FailureSurfaceCircleYI(1)
            ANGLEWall_Left = FailureSurfaceCircleZI(1)

            xWedgeAtSurface = XWall_Left
            yWedgeAtSurface = YWall_Left

            xWall = FailureSurfaceCircleXI(0)
            yWall = FailureSurfaceCircleYI(0)
            Angle_Wall = FailureSurfaceCircleZI(0)

            xWedgeAtSlipCircle = xWall
            yWedgeAtSlipCircle = yWall


            If S.IncludePas Then
                ANGLEWall_Left = PI + PasAngle * PI / 180
                XWall_Left = Xc + R * Cos(ANGLEWall_Left)
                YWall_Left = Yc + R * Sin(ANGLEWall_Left)

            End If


            If S.IncludeAct Then
                Angle_Wall = 2 * PI - ActAngle * PI / 180
                xWall = Xc + R * Cos(Angle_Wall)
                yWall = Yc + R * Sin(Angle_Wall)


            End If
        End If




        ' FIND LEFT CIRCLE / STAGE INTERSECTION

        If DR_Side = -1 Then
            ' When this side's flag is off, the end stays at the ground intersection and no wedge
            ' is built. The labels act only as "side done" markers.
            If S.IncludeAct = False Then
                GoTo PasCaseLeft
            End If
        Else
            If S.IncludePas = False Then
                GoTo PasCaseLeft
            End If
        End If
        ' The angled point is kept only if it lies at or below the ground height from
        ' Y_SurfaceGeneral there.
        Dim z As Double = Y_SurfaceGeneral(MyN, XWall_Left, DS, P3)
        If YWall_Left <= z Then
            ATAN_LEFT = ANGLEWall_Left
            xWedgeAtSurface = XWall_Left
            yWedgeAtSurface = YWall_Left

            bb = True

            TanFi = Tan(ANGLEWall_Left + PI / 2)

            ' This finds the left exit point on the Xground/Zground profile. Unlike the right
            ' side, a failure here ends the function with False.
            LeftWedgeExists = Find_Line_SurfaceIntersection(xWedgeAtSurface, yWedgeAtSurface, TanFi, xLeftWedgeAtSurface, yLeftWedgeAtSurface, Xground, Zground, True)
            If LeftWedgeExists = False Then
                ae = ae & "Left intersection wedge point not found" & vbCrLf
                bb = False
                GoTo ExitFunction
            End If
        End If


PasCaseLeft:

        ' FIND RIGHT CIRCLE / STAGE INTERSECTION


        If DR_Side = -1 Then
            If S.IncludePas = False Then
                GoTo RightSideDone
            End If
        Else
            If S.IncludeAct = False Then
                GoTo RightSideDone
            End If
        End If


        z = Y_SurfaceGeneral(MyN, xWall, DS, P3)
        If yWall <= z Then
            ATAN_RIGHT = Angle_Wall
            xWedgeAtSlipCircle = xWall
            yWedgeAtSlipCircle = yWall
            bb = True

            TanFi = Tan(Angle_Wall - 3 * PI / 2)

            ' A missing right exit point does not stop the function. RightWedgeExists stays False,
            ' but the arc end has already been moved to the angled point.
            RightWedgeExists = Find_Line_SurfaceIntersection(xWedgeAtSlipCircle, yWedgeAtSlipCircle, TanFi, xRightWedgeAtSurface, yRightWedgeAtSurface, Xground, Zground, False)

            If RightWedgeExists = False Then
                ae = ae & "Right intersection wedge point not found" & vbCrLf
            End If

        End If

RightSideDone:



        '*****************************************************************************
        'calculate number of x and z divisions based on DX

        XwedgeLB = xWedgeAtSurface
        ' XwedgeLB and XwedgeRB report the x of the arc's left and right ends.
        XwedgeRB = xWedgeAtSlipCircle

        LeftNX = 0
        RightNX = 0

        If LeftWedgeExists = True Then
            ' iLeft and iRight are 1 when their wedge exists and 0 otherwise. They shift the slot
            ' indexes below, and RightEndNX adds one slot when there is a right wedge.
            iLeft = 1
            LeftNX = Max(Int((xWedgeAtSurface - xLeftWedgeAtSurface) / S.DX), 4)
            dxWEDGE_LEFT = (xWedgeAtSurface - xLeftWedgeAtSurface) / LeftNX
        End If
        If RightWedgeExists = True Then
            iRight = 1
            RightNX = Max(Int((xRightWedgeAtSurface - xWedgeAtSlipCircle) / S.DX), 4)
            dxWEDGE_RIGHT = (xRightWedgeAtSurface - xWedgeAtSlipCircle) / RightNX

        End If

        Dim RightEndNX As Integer = iRight

        If xWedgeAtSurface < xWedgeAtSlipCircle Then
            ' Max returns a Double here, and assigning it to an Integer rounds to nearest (halves
            ' go to even) rather than truncating with Int. A span of 3.8 with DX 0.5 gives 7.6, so
            ' 8 segments of 0.475. If the left end is not left of the right end, the count and
            ' xLEFTARM stay 0 and no arc points are written.
            LeftxArmExists = Max((xWedgeAtSlipCircle - xWedgeAtSurface) / S.DX, 3)
            xLEFTARM = (xWedgeAtSlipCircle - xWedgeAtSurface) / LeftxArmExists
        End If



        ' RightxArmExists is never assigned in this function, so it is 0 in every bound that uses
        ' it.
        ReDim xs(LeftNX + LeftxArmExists + RightNX + RightEndNX)
        ReDim ys(LeftNX + LeftxArmExists + RightNX + RightEndNX)

        Dim MyJ As Integer


        If LeftWedgeExists Then
            xs(0) = xLeftWedgeAtSurface
            ys(0) = yLeftWedgeAtSurface
            TanFi = Tan(ANGLEWall_Left + PI / 2)

            For j = 1 To LeftNX
                xs(j) = xs(0) + j * dxWEDGE_LEFT
                ys(j) = ys(0) + TanFi * (xs(j) - xs(0))
            Next j
        End If

        'the arm left node will be at the end of the wedge on the ground to maximize the weigth of the left wedge
        If xLEFTARM > 0 Then
            xs(LeftNX) = xWedgeAtSurface
            ys(LeftNX) = -Sqrt((R ^ 2) -
                ((xs(LeftNX) - Xc) ^ 2)) + Yc
            ' The start index always works out to LeftNX + 1, because Max lifts it to 1 when there
            ' is no left wedge. After LeftxArmExists steps, x equals xWedgeAtSlipCircle. When
            ' iRight is 1, one more step goes past it.
            For j = Max(LeftNX + iLeft, 1) To LeftNX + LeftxArmExists + RightxArmExists + iRight
                xs(j) = xs(j - 1) + xLEFTARM
                ys(j) = -Sqrt((R ^ 2) -
                    ((xs(j) - Xc) ^ 2)) + Yc

            Next j
        End If

        If RightWedgeExists Then
            ' With a left wedge, MyJ is the slot after the arc end. That slot is rewritten with
            ' the arc end again, giving a repeated point that the trimming loop at the end
            ' removes.
            MyJ = LeftNX + LeftxArmExists + iLeft
            xs(MyJ) = xWedgeAtSlipCircle
            ys(MyJ) = yWedgeAtSlipCircle
            TanFi = Tan(Angle_Wall - 3 * PI / 2)


            For j = MyJ + 1 To MyJ + RightNX
                xs(j) = xs(MyJ) + (j - MyJ) * dxWEDGE_RIGHT
                ys(j) = ys(MyJ) + TanFi * (xs(j) - xs(MyJ))
            Next j
        End If

        ReDim narm(LeftNX + LeftxArmExists + RightNX + RightEndNX)
        If LeftWedgeExists Then
            For j = 0 To LeftNX - 1
                'slope of that slice face
                TanFi = -(xs(j + 1) - xs(j)) / (ys(j + 1) - ys(j))
                xbb = (xs(j) + xs(j + 1)) / 2
                ybb = (ys(j) + ys(j + 1)) / 2
                If TanFi <> 0 Then

                    xcc = (Yc - ybb) / TanFi + xbb
                    narm(j) = Xc - xcc
                Else
                    narm(j) = Xc - xbb
                End If

            Next j
        End If

        Dim ix As Integer
        ' These are arc chords, so the offset is 0. Because RightxArmExists is 0, the loop stops
        ' at LeftNX + LeftxArmExists - 1.
        For j = LeftNX To LeftNX + LeftxArmExists + RightxArmExists - 1
            narm(j) = 0
        Next j
        If RightWedgeExists Then
            ' The first segment here starts at the arc end. If the next slot repeats that point,
            ' the segment has zero length, and its entry is removed together with the repeated
            ' point below.
            For j = LeftNX + LeftxArmExists To LeftNX + LeftxArmExists + RightNX
                'slope of that slice face
                TanFi = -(xs(j + 1) - xs(j)) / (ys(j + 1) - ys(j))
                xbb = (xs(j) + xs(j + 1)) / 2
                ybb = (ys(j) + ys(j + 1)) / 2
                If TanFi <> 0 Then

                    xcc = (Yc - ybb) / TanFi + xbb
                    narm(j) = Xc - xcc
                Else
                    narm(j) = Xc - xbb
                End If

            Next j
        End If

        ix = xs.GetUpperBound(0)
        ' The loop walks backwards so that removals do not shift indices not yet checked. It drops
        ' each point whose x, rounded to 3 decimals, is not greater than the x before it. The arm
        ' of the segment ending at that point is removed from narm as well.
        For i = ix To 1 Step -1
            'check to see is the arm has been placed on top of the wedge , if so then remove it
            If Math.Round(xs(i), 3) <= Math.Round(xs(i - 1), 3) Then
                Array_RemoveItem(xs, i)
                Array_RemoveItem(ys, i)
                Array_RemoveItem(narm, i - 1)
            End If
        Next i
ExitFunction:
        Return bb
    End Function

    ''' <summary>
    ''' Linear interpolation of y at x along a polyline whose x runs either increasing or
    ''' decreasing. For xs = {0,10}, ys = {5,15} and x = 4, the slope is 1 and y = 9. The reversed
    ''' order {10,0}, {15,5} gives the same result.
    ''' </summary>
    Public Function Y_SpecificSurface(ByRef xs() As Double, ByRef ys() As Double, ByRef x As Double, ByRef y As Double) As Boolean
        Dim Count As Integer
        Dim slope As Double, yint As Double
        Dim NumberOfPoints As Integer, XStart As Double, Xend As Double
        NumberOfPoints = xs.GetUpperBound(0)


        XStart = xs(0)
        Xend = xs(NumberOfPoints)


        Y_SpecificSurface = False

        ' x must lie within the span between the first and last x, whichever of the two is larger.
        If XStart <= Xend Then
            If Not (XStart <= x And x <= Xend) Then GoTo ExitFunction


        Else
            If Not (Xend <= x And x <= XStart) Then GoTo ExitFunction
        End If

        Y_SpecificSurface = True
        If ys(0) = 0 Then Y_SpecificSurface = False 'a failure occurred


        If XStart < Xend Then
            For Count = 0 To NumberOfPoints - 1
                If x >= xs(Count) And x <= xs(Count + 1) Then


                    slope = (ys(Count + 1) - ys(Count)) / (xs(Count + 1) - xs(Count))

                    yint = ys(Count) + slope * (x - xs(Count))
                    Y_SpecificSurface = True
                    GoTo ExitFunction
                End If
            Next Count
        Else
            For Count = 0 To NumberOfPoints - 1
                If x <= xs(Count) And x >= xs(Count + 1) Then


                    slope = (ys(Count + 1) - ys(Count)) / (xs(Count + 1) - xs(Count))

                    yint = ys(Count) + slope * (x - xs(Count))
                    Y_SpecificSurface = True

                    GoTo ExitFunction
                End If
            Next Count

        End If

ExitFunction:


        ' yint is assigned only when a segment containing x is found. If x is out of range, y is
        ' returned as 0.
        y = yint
    End Function

    ''' <summary>
    ''' Moves the crack-side end of the slip surface to the point where it lies cc below the ground,
    ''' and drops the points shallower than that. DR_Side &lt;= 0 works from the first point.
    ''' Otherwise it works from the last point.
    ''' </summary>
    Public Sub TensionCrack_AdjustSurface(ByRef Xs() As Double, ByRef Ys() As Double, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, MyB As Boring, ByRef MyN As Integer, ByRef MySoils As List(Of Soil), ByRef SLS As SlopeSearch, ByRef DR_Side As Integer, UseCustomLineMode As Boolean, ByRef UseSlopeCodesB As Boolean, ByRef P3 As Project3D_Deep)


        Dim cc As Double, CVS As Double, CPS As Double

        If SLS.UseTensionCrack = False Then
            Exit Sub
        End If
        cc = SLS.Crack_Depth
        Dim MyK As Integer
        ' In automatic mode the depth is 2*c*tan(PI/4 + Fi/2) / Gt, with Fi in radians. For c =
        ' 10, Fi = 30 degrees and Gt = 20, tan(60 degrees) = 1.732, so the depth is 1.732.
        If SLS.Crack_Auto Then

            Dim Fi As Double

            cc = 0
            Dim tempsoil As Soil 'just to check parameters

            'this case is not for a right active zone
            If DR_Side <= 0 Then
                ' The soil is sampled at the end where the crack forms: the first point for
                ' DR_Side <= 0, the last point otherwise.
                tempsoil = SoilAt_XYZ(MyN, Xs(0), Ys(0), DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, UseSlopeCodesB, False, P3.Slabs, P3, 0)
            Else

                MyK = Xs.GetUpperBound(0)
                tempsoil = SoilAt_XYZ(MyN, Xs(MyK), Ys(MyK), DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, UseSlopeCodesB, False, P3.Slabs, P3, 0)
            End If
            CVS = tempsoil.c
            'below is the corrected value of phi (degree of mobilization)
            Fi = tempsoil.FR
            CPS = Rankine_Ka(Fi, True)
            ' A zero Gt would divide by zero, so the surface is left unchanged.
            If tempsoil.Gt = 0 Then
                Exit Sub
            End If

            cc = 2 * CVS * Tan(PI / 4 + Fi / 2) / tempsoil.Gt
        End If

        MyK = Xs.GetUpperBound(0)
        Dim ZSURFACE_BEFORE, ZSURFACE_AFTER As Double
        Dim dxAJUSTED, dyAJUSTED As Double
        Dim DYSURFACE, DYSURFACE_AFTER As Double
        Dim i As Integer, MyI As Integer
        ' Depth is the ground height minus the point's y. The scan looks for the first i with
        ' depth at i - 1 <= cc and depth at i > cc. With cc = 1.5 and depths 0.4, 1.2, 2.0, the
        ' match is i = 2.
        If DR_Side <= 0 Then
            ZSURFACE_BEFORE = Y_SurfaceGeneral(MyN, Xs(0), DS, P3)

            For i = 1 To MyK
                ZSURFACE_AFTER = Y_SurfaceGeneral(MyN, Xs(i), DS, P3)

                'at this point the depth to the surface is equal or greater than cc


                If ZSURFACE_BEFORE - Ys(i - 1) <= cc And ZSURFACE_AFTER - Ys(i) > cc Then


                    i = i


                    GoTo EXCEEDED
                End If
                ZSURFACE_BEFORE = ZSURFACE_AFTER
            Next i

            ' If no segment crosses depth cc, the points are left unchanged.
            Exit Sub
EXCEEDED:


            ' When i is 1, the crossing pair is already at slots 0 and 1. Otherwise the leading
            ' points are removed, and the lines below rely on the pair now sitting at slots 0 and
            ' 1.
            If i <> 1 Then
                DYSURFACE = ZSURFACE_BEFORE - Ys(i - 1)
                DYSURFACE_AFTER = ZSURFACE_AFTER - Ys(i)
                MyI = i - 2
                Array_RemoveItems(Xs, MyI)
                Array_RemoveItems(Ys, MyI)
            End If

            ' The two depths are recomputed for slots 0 and 1, replacing the values just set
            ' above.
            DYSURFACE = ZSURFACE_BEFORE - Ys(0)
            DYSURFACE_AFTER = ZSURFACE_AFTER - Ys(1)

            'ajuste the x and z coordinate of this new point
            dxAJUSTED = Find_VALinBetweenX(cc, DYSURFACE, Xs(0), DYSURFACE_AFTER, Xs(1))

            dyAJUSTED = Find_VALinBetweenX(cc, DYSURFACE, Ys(0), DYSURFACE_AFTER, Ys(1))

            ' The first point is moved to a spot between the pair, worked out from cc and the two
            ' depths. The same call is made twice, once on the x values and once on the y values.
            Xs(0) = dxAJUSTED
            Ys(0) = dyAJUSTED

        Else

            ' This mirrors the forward scan, walking from the last point toward the first.
            ZSURFACE_BEFORE = Y_SurfaceGeneral(MyN, Xs(MyK), DS, P3)

            For i = MyK - 1 To 0 Step -1

                ZSURFACE_AFTER = Y_SurfaceGeneral(MyN, Xs(i), DS, P3)

                'at this point the depth to the surface is equal or greater than cc


                If ZSURFACE_BEFORE - Ys(i + 1) <= cc And ZSURFACE_AFTER - Ys(i) > cc Then

                    i = i

                    GoTo EXCEEDED1

                End If
                ZSURFACE_BEFORE = ZSURFACE_AFTER
            Next i

            Exit Sub
EXCEEDED1:


            ' ReDim Preserve keeps slots 0 to i + 1, dropping every point past the crossing. When
            ' i = MyK - 1, the pair is already the last two points.
            If i <> MyK - 1 Then
                MyI = i + 1
                ReDim Preserve Xs(MyI)
                ReDim Preserve Ys(MyI)
            End If

            MyI = Xs.GetUpperBound(0)

            ' ZSURFACE_AFTER belongs to point i and ZSURFACE_BEFORE to point i + 1, so DYSURFACE
            ' is the depth at the second-last point and DYSURFACE_AFTER the depth at the last
            ' point.
            DYSURFACE = ZSURFACE_AFTER - Ys(MyI - 1)
            DYSURFACE_AFTER = ZSURFACE_BEFORE - Ys(MyI)


            'ajuste the x and z coordinate of this new point
            dxAJUSTED = Find_VALinBetweenX(cc, DYSURFACE, Xs(MyI - 1), DYSURFACE_AFTER, Xs(MyI))

            dyAJUSTED = Find_VALinBetweenX(cc, DYSURFACE, Ys(MyI - 1), DYSURFACE_AFTER, Ys(MyI))

            ' The last point is moved to the spot where the depth equals cc between the final
            ' pair.
            Xs(MyI) = dxAJUSTED
            Ys(MyI) = dyAJUSTED

        End If

    End Sub

End Module
End Namespace
