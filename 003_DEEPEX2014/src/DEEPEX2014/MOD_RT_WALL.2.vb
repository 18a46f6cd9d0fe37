' Builds and processes the closed outline of a reinforced wall and derives per-elevation face
' angles for the wall results. The outline comes either from a stack of segmental blocks or from
' user points, and is stored as parallel R.x/R.y arrays whose last point repeats the first. An
' optional cap can be spliced into that outline. Set_RT_Wall_Lines then samples each edge into
' R.RL, with direction, bottom and key flags, and sorts the samples. The angle routines walk the
' same arrays and write left and right face angles into W.BL/W.BR, indexed by the elevations in
' W.RES.EL.
Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    Sub Set_RT_WallPath_Blocks(ByRef R As RT_Wall, ByRef W As WallInstance, ByRef MyI As ProjectInformation)
        ' n is reassigned from the point list further down, so this first value is never read as a
        ' point count.
        Dim n As Integer = R.Blocks.Count - 1
        If R.Blocks.Count = 0 Then Exit Sub
        Dim L_Stack As Double = 0.0
        Dim O_Stack As Double = 0.0
        For Each bk In R.Blocks
            ' L_Stack ends as the total stack height. O_Stack is the sum of every block offset
            ' converted with ConvDX.
            L_Stack += bk.h
            O_Stack += (bk.Offset * MyI.ConvDX)
        Next

        ' The first block's offset is taken back out, so only the offsets of the upper blocks
        ' shift the origin. With offsets 0.05, 0.1 and 0.1 and ConvDX 1, the sum 0.25 becomes 0.2.
        O_Stack += -(R.Blocks(0).Offset * MyI.ConvDX)

        Dim X0R As Double = L_Stack
        ' The stack bottom sits one stack height below the wall top. For example, Top 10 with
        ' three 0.2 high blocks gives ZBOT 9.4.
        Dim ZBOT As Double = W.Top - X0R
        Dim XOFF As Double = W.X + O_Stack

        Dim PTR As New List(Of Dpoint)

        ' The path and the block placement both use the same XOFF/ZBOT origin, so the block
        ' geometry lines up with the outline built from it.
        PTR = MOD_SegmentalBlock.SegmentalBlock.AssemblePointsFromStack(R.Blocks, XOFF, ZBOT, 0.0, MyI, W.Top)

        MOD_SegmentalBlock.SegmentalBlock.PositionBlockList(R.Blocks, XOFF, ZBOT, 0.0, MyI)

        ' Consecutive repeated points are dropped before copying, so the outline has no
        ' zero-length edges coming from shared block corners.
        PointListRemoveSequentialDuplicates(PTR)

        n = PTR.Count - 1
        ' ReDim without Preserve discards any earlier outline stored in R.x and R.y.
        ReDim R.x(n)
        ReDim R.y(n)
        For i As Integer = 0 To n
            R.x(i) = PTR(i).X
            R.y(i) = PTR(i).Y
        Next

        If W.WallIsInclined = True Then
            ' The path and every block are rotated about the wall top point (W.X, W.Top) by the
            ' same BetaWall angle converted to radians, so they stay aligned.
            Rotate_CoordinatesMult(R.x, R.y, W.X, W.Top, RAD(W.BetaWall))
            For Each bk In R.Blocks
                bk.RotateCoordinates(W.X, W.Top, RAD(W.BetaWall))
            Next
        End If

        ' R.B is the straight distance from point 0 to point n-1, measured before any closing
        ' point is appended and rounded to 5 decimals.
        Dim ret As Double = Math.Sqrt((R.x(n - 1) - R.x(0)) ^ 2 + (R.y(n - 1) - R.y(0)) ^ 2)

        R.B = Math.Round(ret, 5)

        ' This closes the polygon: if the last point differs from the first, a copy of the first
        ' is appended. Later routines rely on point n equalling point 0.
        If R.x(n) <> R.x(0) Or R.y(n) <> R.y(0) Then
            n = n + 1
            ReDim Preserve R.x(n)
            ReDim Preserve R.y(n)
            R.x(n) = R.x(0)
            R.y(n) = R.y(0)
        End If

    End Sub
    ''' <summary>
    ''' Splices a cap profile into the outline just after the first point at the highest elevation
    ''' and lowers the outline's top points to the cap's underside.
    ''' </summary>
    Public Sub InsertCapToPath(ByRef R As RT_Wall)
        Dim PTS As New List(Of Dpoint)
        Dim hmax As Double = Array_FindMax(R.y)
        ' With hmax 10, h1_cap 0.3 and h2_cap 0.5, the results are h1 = 9.5 and h2 = 9.7.
        Dim h1 As Double = hmax - R.h2_cap
        Dim h2 As Double = hmax - R.h1_cap
        Dim Wall_X0 As Double = R.x(0)
        Dim n1 As Integer = R.x.GetUpperBound(0)
        Dim I_hMax As Integer = 0

        ' The first point found at the exact maximum y becomes the insertion anchor.
        For i As Integer = 0 To n1
            If R.y(i) = hmax Then
                I_hMax = i
                Exit For
            End If
        Next

        For i As Integer = 0 To n1
            Dim P As New Dpoint
            P.X = R.x(i)
            P.Y = R.y(i)

            ' Later points at hmax drop to h1 and the anchor point drops to h2. This matching uses
            ' exact equality with the maximum found above.
            If R.y(i) = hmax And i > I_hMax Then
                P.Y = h1
            End If

            If R.y(i) = hmax And i = I_hMax Then
                P.Y = h2
            End If

            PTS.Add(P)
        Next

        Dim PTSCAP As New List(Of Dpoint)
        ' The cap is traced as: up its left edge at X0+L1_cap from h2 to hmax, across the top to
        ' X0+L1_cap+L2_cap, then down to h1.
        PTSCAP.Add(New Dpoint With {.X = Wall_X0 + R.L1_cap, .Y = h2})
        PTSCAP.Add(New Dpoint With {.X = Wall_X0 + R.L1_cap, .Y = hmax})

        If R.CopeTop = True Then
            ' The cope chamfer starts back from the right edge by its horizontal run, Hcope /
            ' tan(AngleCope). Hcope 0.2 at 45 degrees starts the chamfer 0.2 before the edge, then
            ' drops 0.2 at the edge.
            Dim x4 As Double = Wall_X0 + R.L1_cap + R.L2_cap - (R.Hcope / Math.Tan(RAD(R.AngleCope)))
            PTSCAP.Add(New Dpoint With {.X = x4, .Y = hmax})
            PTSCAP.Add(New Dpoint With {.X = Wall_X0 + R.L1_cap + R.L2_cap, .Y = hmax - R.Hcope})
        Else
            PTSCAP.Add(New Dpoint With {.X = Wall_X0 + R.L1_cap + R.L2_cap, .Y = hmax})
        End If

        PTSCAP.Add(New Dpoint With {.X = Wall_X0 + R.L1_cap + R.L2_cap, .Y = h1})

        Dim n2 As Integer = PTSCAP.Count - 1
        ' Running backwards lets RemoveAt delete a duplicate without shifting indices not yet
        ' visited. Duplicates appear, for example, when h1_cap is 0 so that h2 equals hmax.
        For i As Integer = n2 To 1 Step -1
            If PTSCAP(i).X = PTSCAP(i - 1).X And PTSCAP(i).Y = PTSCAP(i - 1).Y Then
                PTSCAP.RemoveAt(i)
            End If
        Next

        For i As Integer = 0 To PTSCAP.Count - 1
            ' Inserting at increasing positions right after I_hMax keeps the cap points in their
            ' traced order.
            PTS.Insert(I_hMax + 1 + i, PTSCAP(i))
        Next

        n1 = PTS.Count - 1

        ReDim R.x(n1)
        ReDim R.y(n1)

        For i As Integer = 0 To n1
            R.x(i) = PTS(i).X
            R.y(i) = PTS(i).Y
        Next


    End Sub
    ''' <summary>
    ''' Converts user outline points, given relative to the wall, into absolute outline coordinates,
    ''' then builds the sampled edges and the base lines.
    ''' </summary>
    Sub Set_RT_WallPath_USER(ByRef R As RT_Wall, ByRef W As WallInstance, ByRef MyI As ProjectInformation)

        ' At least two user points are needed to form an edge.
        If R.UserPT.Count <= 1 Then Exit Sub

        Dim n As Integer = R.UserPT.Count - 1
        Dim Ytop As Double = R.UserPT(0).Y
        Dim Ybt As Double = R.UserPT(0).Y
        Dim i As Integer
        ' Without a key, the height spans the lowest to the highest user y. With a key, Ybt stays
        ' at the first point's y, so a key dipping below it is not counted in R.H.
        If R.UserHasKey = False Then
            For i = 0 To n
                Ytop = Math.Max(Ytop, R.UserPT(i).Y)
                Ybt = Math.Min(Ybt, R.UserPT(i).Y)
            Next
        Else
            For i = 0 To n
                Ytop = Math.Max(Ytop, R.UserPT(i).Y)
            Next
        End If

        R.H = Ytop - Ybt

        ReDim R.x(n)
        ReDim R.y(n)
        ' Only slots 0 to n-1 are filled here. Slot n is written by the closing logic below.
        For i = 0 To n - 1

            R.x(i) = W.X + R.UserPT(i).X
            ' y maps to W.Top - H + Y. For example, Top 10, H 5 and user Y 2 give 7.
            R.y(i) = W.Top - (R.H - R.UserPT(i).Y)


        Next

        ' If the mapped last user point differs from the first, it is stored at n and a copy of
        ' the first point is appended at n+1. Otherwise slot n simply receives the first point.
        If R.x(0) <> W.X + R.UserPT(n).X Or R.y(0) <> W.Top - (R.H - R.UserPT(n).Y) Then
            'add closing point
            i = n
            R.x(i) = W.X + R.UserPT(i).X
            R.y(i) = W.Top - (R.H - R.UserPT(i).Y)
            n = n + 1
            ReDim Preserve R.x(n)
            ReDim Preserve R.y(n)
            R.x(n) = R.x(0)
            R.y(n) = R.y(0)
        Else
            R.x(n) = R.x(0)
            R.y(n) = R.y(0)
        End If

        Set_RT_Wall_Lines(R, W)
        Set_RT_WallBaseUserLines(R)

    End Sub

    ''' <summary>
    ''' The user routine takes the instance and results in the opposite argument order to the base
    ''' routine.
    ''' </summary>
    Sub Set_RT_Wall_Angles(ByRef R As RT_Wall, ByRef W As WallResults, ByRef Winst As WallInstance)
        If R.useUserPTS = True Then
            Set_RT_Wall_Angles_USER(R, Winst, W)
        Else
            Set_RT_Wall_Angles_BASE(R, W, Winst)
        End If
    End Sub
    ''' <summary>
    ''' Assigns left-face angles (BL) from the outline edges rising up to the top point and
    ''' right-face angles (BR) from the edges descending to the wall bottom, then applies key and
    ''' segmental-wall corrections.
    ''' </summary>
    Sub Set_RT_Wall_Angles_BASE(ByRef R As RT_Wall, ByRef W As WallResults, ByRef Winst As WallInstance)

        Dim iTop As Integer = 0
        Dim i, itoSide, i1, i2, i3 As Integer
        Dim ibtSIDE As Integer
        Dim ang As Double
        For i = 0 To R.x.GetUpperBound(0)
            ' The top point is the first outline point whose y matches W.RES.Top to 4 decimals.
            If Math.Round(R.y(i), 4) = Math.Round(W.RES.Top, 4) Then iTop = i : GoTo lblTopFound
        Next

        ' When no exact match is found on an inclined wall, a fallback search runs. A positive
        ' inclination takes the first point at or above the top. A negative inclination compares
        ' each point with the top line projected by tan(BetaWall) from W.RES.x. If both searches
        ' fail, iTop stays 0.
        If Winst.WallIsInclined = True And Winst.BetaWall <> 0 Then
            If iTop = 0 Then
                If Winst.BetaWall > 0 Then
                    For i = 0 To R.x.GetUpperBound(0)
                        If R.y(i) >= Math.Round(W.RES.Top, 4) Then iTop = i : Exit For
                    Next
                Else
                    For i = 0 To R.x.GetUpperBound(0)
                        Dim horizontalTop As Double = W.RES.Top + (R.x(i) - W.RES.x) * Math.Tan(RAD(Winst.BetaWall))
                        If R.y(i) >= Math.Round(horizontalTop, 4) Then iTop = i : Exit For
                    Next
                End If
            End If
        End If
lblTopFound:

        ' The right face starts after the top point and ends at the first point at elevation Top -
        ' L, rounded to 3 decimals. If no point matches, it ends at the last point.
        itoSide = iTop + 1
        For i = itoSide To R.x.GetUpperBound(0)
            If Math.Round(R.y(i), 3) = Math.Round(W.RES.Top - W.RES.L, 3) Then ibtSIDE = i : GoTo lblBottomFound
        Next
        ibtSIDE = R.x.GetUpperBound(0)
lblBottomFound:


        Dim hx2, hx1, m As Double
        'INITIALIZE ANGLES
        hx2 = R.y(iTop)
        i3 = iTop
        hx1 = R.y(i3 - 1)
        ' Horizontal edges are skipped. A vertical edge gets pi/2, and any other edge gets
        ' atan(rise/run). For example, an edge from (0,0) to (0.2,1) has slope 5, giving about
        ' 1.373 rad. Every elevation inside the edge's y range takes that angle, and a later edge
        ' overwrites the value at a shared end elevation.
        For i2 = 0 To iTop - 1
            hx2 = R.y(i2)
            hx1 = R.y(i2 + 1)

            If hx2 <> hx1 Then
                ang = Math.Asin(1)

                If R.x(i2 + 1) <> R.x(i2) Then
                    m = (hx1 - hx2) / (R.x(i2 + 1) - R.x(i2))
                    ang = Math.Atan(m)
                End If

                For i1 = 0 To W.Nd
                    If W.RES.EL(i1) <= hx1 And W.RES.EL(i1) >= hx2 Then
                        W.BL(i1) = ang
                    End If
                Next
            End If

        Next

        hx2 = R.y(itoSide)
        i3 = itoSide
        hx1 = R.y(i3 + 1)
        For i2 = itoSide To ibtSIDE - 1
            hx2 = R.y(i2)
            hx1 = R.y(i2 + 1)

            If hx2 <> hx1 Then
                ang = Math.Asin(1)

                If R.x(i2 + 1) <> R.x(i2) Then
                    ' The slope sign is flipped for the right face so that an edge falling away to
                    ' the right reads as a positive angle. Elevations are then matched between the
                    ' lower hx1 and the upper hx2.
                    m = -(hx1 - hx2) / (R.x(i2 + 1) - R.x(i2))
                    ang = Math.Atan(m)
                End If

                For i1 = 0 To W.Nd
                    If W.RES.EL(i1) <= hx2 And W.RES.EL(i1) >= hx1 Then
                        W.BR(i1) = ang
                    End If
                Next
            End If

        Next


        If R.UseKey = True Then
            Dim iktop As Integer
            ' On a keyed wall, every elevation from the key top (Top - H) down to Nd is forced to
            ' vertical on both faces.
            iktop = Find_iAtEL(W, W.RES.Top - R.H)
            For i1 = iktop To W.Nd
                W.BL(i1) = Math.PI / 2
                W.BR(i1) = Math.PI / 2
            Next
        End If


        ' For segmental walls, each negative left angle is replaced by the angle of a chord from
        ' the first outline point at or above that elevation back to an earlier point. The earlier
        ' point is the first one reached whose edge is non-negative and steeper, by sine, than the
        ' local edge.
        If R.Type = 14 Then 'the wall is a segmental wall in order to prevent redundant reinforcement lengths for every segemnt

            'LEFT ANGLES

            For i = 0 To W.BL.GetUpperBound(0)

                If W.BL(i) < 0 Then
                    ' If no point reaches the elevation, the For loop leaves i1 at the upper bound
                    ' of R.y.
                    For i1 = 0 To R.y.GetUpperBound(0) - 1
                        If R.y(i1) >= W.RES.EL(i) Then
                            Exit For
                        End If
                    Next

                    If i1 > 1 Then

                        Dim ang1 As Double = FindAnglefromX(R.x(i1), R.y(i1 + 1), R.x(i1 - 1), R.y(i1 - 1))

                        For i2 = i1 - 1 To 0 Step -1
                            Dim ang2 As Double = FindAnglefromX(R.x(i2 + 1), R.y(i2 + 1), R.x(i2), R.y(i2))
                            If ang2 >= 0 Then
                                If Math.Round(Math.Sin(ang2), 4) > Math.Round(Math.Abs(Math.Sin(ang1)), 4) Then
                                    Dim new_ang As Double = FindAnglefromX(R.x(i1), R.y(i1), R.x(i2), R.y(i2))
                                    W.BL(i) = new_ang
                                    Exit For
                                End If
                            End If
                        Next

                    ElseIf i1 = 1 Then
                        Dim new_ang As Double = FindAnglefromX(R.x(i1), R.y(i1 + 1), R.x(i1 - 1), R.y(i1 - 1))
                        W.BL(i) = new_ang
                    End If

                End If

            Next

            ' On an inclined segmental wall, left angles equal in tangent to the wall inclination
            ' are widened to the steepest chord from the point below the step to a later point up
            ' to the top-left wall point. A chord qualifies only if it crosses none of the
            ' intermediate edges.
            If Winst.WallIsInclined = True And Winst.BetaWall <> 0 Then
                Dim iWtopLeft As Integer = R.ReturnTopLeftWallPT(Winst)
                Dim inclin_tan As Double = Math.Round(Math.Abs(Math.Tan(RAD(Winst.BetaWall))), 4)
                Dim inclin_rad As Double = RAD(Winst.BetaWall)

                For i = W.BL.GetUpperBound(0) To 0 Step -1
                    If Math.Round(Math.Abs(Math.Tan(W.BL(i))), 4) = inclin_tan Then
                        Dim i_rtPT As Integer = R.FindRTPointFromLeft(W.RES.EL(i))
                        If i_rtPT < iWtopLeft - 1 And i_rtPT > 0 Then

                            ' If the edge ending at the found point is not itself at the
                            ' inclination, the search starts one point further along.
                            If Math.Round(FindAnglefromX(R.x(i_rtPT), R.y(i_rtPT), R.x(i_rtPT - 1), R.y(i_rtPT - 1)), 4) <> Math.Round(inclin_rad, 4) Then
                                i_rtPT = i_rtPT + 1
                            End If

                            Dim old_ang_val As Double = inclin_rad
                            Dim b_found As Boolean
                            Dim b_intersect As Boolean

                            For i1 = i_rtPT + 1 To iWtopLeft
                                Dim ang2 As Double = FindAnglefromX(R.x(i1), R.y(i1), R.x(i_rtPT - 1), R.y(i_rtPT - 1))
                                If ang2 > old_ang_val Then
                                    b_intersect = False
                                    For i2 = i_rtPT + 1 To i1 - 1
                                        If LineSegmentsIntersectLine1InMiddle(R.x(i1), R.y(i1), R.x(i_rtPT - 1), R.y(i_rtPT - 1), R.x(i2 - 1), R.y(i2 - 1), R.x(i2), R.y(i2), 5) Then
                                            b_intersect = True : Exit For
                                        End If
                                    Next
                                    If b_intersect = False Then
                                        old_ang_val = ang2
                                        b_found = True
                                    End If
                                End If
                            Next

                            If b_found = True Then
                                W.BL(i) = old_ang_val
                            End If

                        End If
                    End If
                Next

                ' This pass smooths out single spikes: a value differing from two equal neighbours
                ' takes their value. For example, 0.5, 0.7, 0.5 becomes 0.5, 0.5, 0.5.
                ' Incrementing i skips the index just smoothed against.
                For i = 2 To W.BL.GetUpperBound(0) - 2
                    If W.BL(i - 1) = W.BL(i + 1) And W.BL(i) <> W.BL(i - 1) Then
                        W.BL(i) = W.BL(i - 1)
                        i += 1
                    End If
                Next

                ' This downward pass copies the lower neighbour into a value that matches neither
                ' neighbour. Indices below 5 are left untouched.
                For i = W.BL.GetUpperBound(0) - 2 To 5 Step -1
                    If W.BL(i - 1) <> W.BL(i + 1) Then
                        If W.BL(i) <> W.BL(i - 1) And W.BL(i) <> W.BL(i + 1) Then
                            W.BL(i) = W.BL(i - 1)
                            i += 1
                        End If
                    End If
                Next

            End If

        End If


    End Sub
    ''' <summary>
    ''' Applies the same rise/run face-angle rules as the base routine, but locates the top and
    ''' bottom of the faces on the user outline using W.Top and W.L.
    ''' </summary>
    Sub Set_RT_Wall_Angles_USER(ByRef R As RT_Wall, ByRef W As WallInstance, ByRef Wres As WallResults)

        Dim iTop As Integer = 0
        Dim i, i_begin, i1, i_end_BTSIDE, i2, i3 As Integer
        Dim ang As Double
        For i = 0 To R.x.GetUpperBound(0)
            ' The top is the first point at or above W.Top, rounded to 3 decimals, rather than an
            ' exact match.
            If Math.Round(R.y(i), 3) >= Math.Round(W.Top, 3) Then iTop = i : Exit For
        Next

        i_begin = iTop
        For i = i_begin To R.x.GetUpperBound(0)
            If Math.Round(R.y(i), 5) = Math.Round(W.Top - W.L, 5) Then i_end_BTSIDE = i : GoTo lblfound
        Next
        ' The fallback stops one short of the last index, so the closing point is excluded.
        i_end_BTSIDE = R.x.GetUpperBound(0) - 1
lblfound:


        Dim hx2, hx1, m As Double
        'INITIALIZE ANGLES
        hx2 = R.y(i_begin)
        i3 = i_begin
        hx1 = R.y(i3 - 1)
        For i2 = 0 To i_begin - 1
            hx2 = R.y(i2)
            hx1 = R.y(i2 + 1)

            If hx2 <> hx1 Then
                ang = Math.Asin(1)

                If R.x(i2 + 1) <> R.x(i2) Then
                    m = (hx1 - hx2) / (R.x(i2 + 1) - R.x(i2))
                    ang = Math.Atan(m)
                End If

                ' The left face is matched against the full elevation array, while the right face
                ' below is limited to W.Nd.
                For i1 = 0 To Wres.RES.EL.GetUpperBound(0)
                    If Wres.RES.EL(i1) <= hx1 And Wres.RES.EL(i1) >= hx2 Then
                        Wres.BL(i1) = ang
                    End If
                Next
            End If

        Next

        hx2 = R.y(i_begin)
        i3 = i_begin
        hx1 = R.y(i3 + 1)
        For i2 = i_begin To i_end_BTSIDE - 1
            hx2 = R.y(i2)
            hx1 = R.y(i2 + 1)

            If hx2 <> hx1 Then
                ang = Math.Asin(1)

                If R.x(i2 + 1) <> R.x(i2) Then
                    m = -(hx1 - hx2) / (R.x(i2 + 1) - R.x(i2))
                    ang = Math.Atan(m)
                End If

                For i1 = 0 To W.Nd
                    If Wres.RES.EL(i1) <= hx2 And Wres.RES.EL(i1) >= hx1 Then
                        Wres.BR(i1) = ang
                    End If
                Next
            End If

        Next

    End Sub
    ''' <summary>
    ''' Sets uniform face angles: both faces are pi/2 when the wall is upright. Otherwise BetaWall,
    ''' in degrees, is added on the left and subtracted on the right. For example, 10 degrees gives
    ''' about 1.745 rad and 1.396 rad.
    ''' </summary>
    Sub Set_InclinedWallB(ByRef MyW As WallResults, ByRef W As WallInstance)
        Dim BLeft As Double = Math.PI / 2
        Dim BRight As Double = Math.PI / 2
        If W.WallIsInclined = True Then
            BLeft = BLeft + ((W.BetaWall * Math.PI) / 180)
            BRight = BRight - ((W.BetaWall * Math.PI) / 180)
        End If
        Dim i As Integer
        For i = 0 To MyW.BL.GetUpperBound(0)
            MyW.BL(i) = BLeft
            MyW.BR(i) = BRight
        Next
    End Sub
    ''' <summary>
    ''' Samples each outline edge into R.RL. Every edge gets evenly spaced points together with its
    ''' angle, direction signs, and bottom and key flags, and the rebar sets are resized to one per
    ''' edge.
    ''' </summary>
    Sub Set_RT_Wall_Lines(ByRef R As RT_Wall, ByRef W As WallInstance)
        Dim np, i, ii, n, ireal, iTop As Integer
        Dim dx, dy As Double
        Dim SEG_L As Double
        Dim reg_bot As Double = 0
        Dim b_IsBot, b_IsKey As Boolean
        Dim xDir, yDir As Integer
        Dim minDiscretization As Integer = 5


        n = R.x.GetUpperBound(0)
        ' A closed outline with points 0 to n has n edges. The last edge wraps back to point 0,
        ' which duplicates point n.
        ReDim R.RL(n - 1)
        ' Zero values get defaults so that SEG_L is never a division by zero.
        If W.Nd = 0 Then W.Nd = 100
        If R.H = 0 Then R.H = W.L
        If R.H = 0 Then R.H = 15
        ' The target spacing is the wall height over Nd. For example, H 10 with Nd 100 gives 0.1,
        ' so a 2.37 long edge is split into CInt(23.7) = 24 sections, that is 25 samples.
        SEG_L = R.H / W.Nd
        For i = 0 To n - 1
            ireal = i + 1
            If i = n - 1 Then
                ireal = 0
            End If

            Dim haxis As Double = Math.Sqrt((R.x(ireal) - R.x(i)) ^ 2 + (R.y(ireal) - R.y(i)) ^ 2)

            ' Zero-length edges leave their RL arrays as Nothing. Later loops check for this
            ' before indexing.
            If haxis = 0 Then GoTo NextI

            np = CInt(haxis / SEG_L)

            ' Short edges still get at least 5 sections.
            np = Math.Max(minDiscretization, np)

            dx = (R.x(ireal) - R.x(i)) / np
            dy = (R.y(ireal) - R.y(i)) / np

            R.RL(i).np = np
            ReDim R.RL(i).xp(np)
            ReDim R.RL(i).yp(np)
            ReDim R.RL(i).xDir(np)
            ReDim R.RL(i).yDir(np)
            ReDim R.RL(i).an(np)
            ReDim R.RL(i).xDir(np)
            ReDim R.RL(i).yDir(np)

            ReDim R.RL(i).IsAtBot(np)
            ReDim R.RL(i).IsKey(np)

            ' The x and y direction flags are the signs of sin(an) and -cos(an), where an is the
            ' angle FindAnglefromX gives for the edge.
            Dim an As Double = FindAnglefromX(R.x(ireal), R.y(ireal), R.x(i), R.y(i))
            Dim Dirx As Double = Math.Sin(an)

            If Dirx < 0.0 Then
                xDir = -1
            ElseIf Dirx = 0.0 Then
                xDir = 0
            ElseIf Dirx > 0.0 Then
                xDir = 1
            End If

            Dim Diry As Double = -Math.Cos(an)

            If Diry < 0.0 Then
                yDir = -1
            ElseIf Diry = 0.0 Then
                yDir = 0
            ElseIf Diry > 0.0 Then
                yDir = 1
            End If

            ' Vertical edges always get yDir 0, whatever rounding leaves in cos(an).
            If R.x(ireal) = R.x(i) Then
                yDir = 0
            End If
            b_IsBot = False
            b_IsKey = False

            ' An edge lying entirely at or below the first outline point counts as bottom. If it
            ' is also sloped, it is flagged as key.
            If R.y(i) <= R.y(0) And R.y(ireal) <= R.y(0) And haxis > 0.0 Then
                b_IsBot = True
                If R.y(i) <> R.y(ireal) Then
                    b_IsKey = True
                End If

            End If

            ' For user outlines, downward-facing edges are never bottom. When a key is present,
            ' edges dipping below the first point are marked key if sloped, or bottom if level.
            If R.useUserPTS = True Then


                If yDir < 0 Then
                    b_IsBot = False
                End If

                If R.UserHasKey Then
                    reg_bot = R.y(0)
                    If R.y(i) < reg_bot Or R.y(ireal) < reg_bot Then
                        If R.y(i) <> R.y(ireal) Then
                            b_IsKey = True
                        Else
                            b_IsBot = True
                        End If
                    End If
                End If

            End If
            For ii = 0 To np
                R.RL(i).xp(ii) = R.x(i) + (dx * ii)
                R.RL(i).yp(ii) = R.y(i) + (dy * ii)
                R.RL(i).an(ii) = an
                R.RL(i).xDir(ii) = xDir
                R.RL(i).yDir(ii) = yDir
                R.RL(i).IsKey(ii) = b_IsKey
                R.RL(i).IsAtBot(ii) = b_IsBot
            Next

NextI:

        Next

        ' Sorting only reverses sample order, so the per-edge angle and flags, which are the same
        ' at every sample, stay valid.
        Sort_RT_Wall_Points(R)

        If R.Type = 14 Then
            Set_RT_SegmentWallInclinationAngles(R, W)

            If W.WallIsInclined = True Then
                n = R.RL.GetUpperBound(0)
                ' On an inclined segmental wall, the final edge is treated as bottom along its
                ' whole length, with no horizontal direction.
                If R.RL(n).IsAtBot IsNot Nothing Then
                    For i = 0 To R.RL(n).IsAtBot.GetUpperBound(0)
                        R.RL(n).IsAtBot(i) = True
                        R.RL(n).xDir(i) = 0
                    Next
                End If
            End If

            ' Edges below the first one reaching W.Top that run right-to-left and downward with
            ' yDir 1 lose their x direction.
            For i = 0 To R.RL.GetUpperBound(0)
                np = R.RL(i).np
                If R.RL(i).yp IsNot Nothing Then
                    If Math.Round(R.RL(i).yp(np), 3) >= Math.Round(W.Top, 3) Or Math.Round(R.y(i), 3) >= Math.Round(W.Top, 3) Then
                        iTop = i : Exit For
                    Else
                        If R.RL(i).xp(0) > R.RL(i).xp(np) Then
                            If R.RL(i).yp(0) > R.RL(i).yp(np) And R.RL(i).yDir(0) = 1 Then
                                ArraySetVal(R.RL(i).xDir, 0)

                            End If
                        End If

                    End If
                End If

            Next

            For i = iTop To R.RL.GetUpperBound(0) - 1
                If R.RL(i).IsAtBot IsNot Nothing Then
                    If R.RL(i).IsAtBot(0) = True Then
                        Exit For
                    End If
                    np = R.RL(i).np
                    If R.RL(i).xp(0) > R.RL(i).xp(np) Then
                        If R.RL(i).yp(0) < R.RL(i).yp(np) And R.RL(i).yDir(0) = 1 Then
                            ArraySetVal(R.RL(i).xDir, 0)
                        End If
                    End If
                End If

            Next
        End If


        If R.RebarSets IsNot Nothing Then
            ' When the edge count changes, the sets are resized. New sets beyond the old count are
            ' clones of the old last set, or of set 0 if there were none.
            If R.RebarSets.Count - 1 <> R.RL.GetUpperBound(0) Then
                Dim nset As Integer = R.RebarSets.Count - 1
                Dim nrt As Integer = R.RL.GetUpperBound(0)
                R.ResizeReinforcementSet(nrt, False)

                If nset + 1 <= nrt Then
                    For i = nset + 1 To nrt
                        Dim j As Integer = Math.Max(nset, 0)
                        R.RebarSets(i) = R.RebarSets(j).clone
                    Next
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' On segmental walls, replaces the angle of stepped edges below the first outline point at
    ''' W.Top with the angle of a chord to a later point.
    ''' </summary>
    Sub Set_RT_SegmentWallInclinationAngles(ByRef R As RT_Wall, ByRef W As WallInstance)
        Dim i_last_inclined_vert_wallPT As Integer = -1

        For i = 0 To R.x.GetUpperBound(0) - 1
            If Math.Round(R.y(i), 4) = Math.Round(W.Top, 4) Then
                i_last_inclined_vert_wallPT = i
                Exit For
            End If
        Next

        If i_last_inclined_vert_wallPT < 0 Then Exit Sub


        Dim RLN As Integer = 0
        Dim old_ang, new_ang As Double
        Dim old_anDIR, new_anDIR As Double

        ' For each start point i, the first later point j whose chord has a smaller cosine than
        ' edge i to i+1 wins. Edges i to j-1 that have a nonzero x direction take that chord
        ' angle. RLN always equals i+1 here.
        For i = 0 To i_last_inclined_vert_wallPT - 2
            RLN = RLN + 1
            old_ang = FindAnglefromX(R.x(RLN), R.y(RLN), R.x(i), R.y(i))
            old_anDIR = Math.Cos(old_ang)

            For j = i + 2 To i_last_inclined_vert_wallPT - 1
                new_ang = FindAnglefromX(R.x(j), R.y(j), R.x(i), R.y(i))
                new_anDIR = Math.Cos(new_ang)

                If new_anDIR < old_anDIR Then
                    For k = i To j - 1
                        If R.RL(k).xDir(0) <> 0 Then
                            ArraySetVal(R.RL(k).an, new_ang)
                        End If
                    Next

                    Exit For

                End If

            Next
        Next

    End Sub

    ''' <summary>
    ''' Reorders samples so that level edges run left to right and sloped edges run from high to
    ''' low. Vertical edges keep their order.
    ''' </summary>
    Sub Sort_RT_Wall_Points(ByRef R As RT_Wall)
        Dim n, i, temp As Integer
        Dim xsort() As Double
        Dim ysort() As Double
        Dim i_bt As Integer = R.RL.GetUpperBound(0)
        For i = 0 To i_bt
            If R.RL(i).xp Is Nothing Then
                Continue For
            End If
            n = R.RL(i).xp.GetUpperBound(0)


            If R.RL(i).yp(0) = R.RL(i).yp(n) And R.RL(i).xp(0) <> R.RL(i).xp(n) Then
                ' A level edge sampled from x 3 to x 1 is reversed to run from 1 to 3.
                If R.RL(i).xp(0) > R.RL(i).xp(n) Then
                    ReDim xsort(n)
                    ReDim ysort(n)
                    For temp = 0 To n
                        xsort(temp) = R.RL(i).xp(temp)
                        ysort(temp) = R.RL(i).yp(temp)
                    Next
                    For temp = 0 To n
                        R.RL(i).xp(temp) = xsort(n - temp)
                        R.RL(i).yp(temp) = ysort(n - temp)
                    Next
                End If
            ElseIf R.RL(i).yp(0) <> R.RL(i).yp(n) And R.RL(i).xp(0) <> R.RL(i).xp(n) Then
                If R.RL(i).yp(0) < R.RL(i).yp(n) Then
                    ReDim xsort(n)
                    ReDim ysort(n)
                    For temp = 0 To n
                        xsort(temp) = R.RL(i).xp(temp)
                        ysort(temp) = R.RL(i).yp(temp)
                    Next
                    For temp = 0 To n
                        R.RL(i).xp(temp) = xsort(n - temp)
                        R.RL(i).yp(temp) = ysort(n - temp)
                    Next
                End If
            End If
        Next

    End Sub

End Module
End Namespace
