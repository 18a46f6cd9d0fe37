' Works on a retaining wall whose strips (R.RL) store per-point stresses, with a second array
' index MyN, and turns those stresses into earth, water, wave, flow and surcharge actions. One
' routine rescales the wall's stored spring pressures on the left or right side by the ratio of a
' Coulomb active coefficient, which includes wall angle and wall friction, to the Rankine
' coefficient. Another returns the wall's self-weight stress at a given x from its closed outline.
' A third finds the outline's x range and walks the line loads. The main summation integrates
' every strip segment with the trapezoid rule. It sorts the results into resisting and driving
' horizontal forces, normal forces and moments about (Xc, Yc), and returns them through many ByRef
' arguments.
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    ''' <summary>
    ''' DR_Side picks the side: -1 is left, 1 is right, and any other value changes nothing. Each
    ''' qualifying spring point gets the ratio frdcalc / ZC, and its stored R and Sa are multiplied
    ''' by it. Stored R values are scaled in place, so a second call on the same side scales them
    ''' again.
    ''' </summary>
    Sub Drive_ReCALC_WallFriction_With_Bwall_RT_Wal(ByVal MyN As Integer, ByVal DR_Side As Integer,
                                          ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef R As RT_Wall, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim M As Integer
        Dim ZC As Double, ZT As Double, p As Double, frdcalc As Double, delih As Double, Fr As Double, delta As Double

        If DR_Side = -1 Then

            ' doneI and doneJ hold the M indexes already rescaled. M restarts at 0 for every strip
            ' i, so without them a spring reached by the same index from several strips would have
            ' its stored R multiplied once per strip.
            Dim doneI As New HashSet(Of Integer)
            Dim doneJ As New HashSet(Of Integer)
            ' M counts the points of strip i, yet it also indexes MyW.BL, SpLI and SpLJ. Every
            ' strip must therefore have no more points than those arrays hold.
            For i As Integer = 0 To R.RL.GetUpperBound(0)

                For M = 0 To R.RL(i).xp.GetUpperBound(0) 'LEFT

                    ' p is the wall angle at this point, in radians like every Math.Sin argument
                    ' here. With p = 0, sin(p) is zero, and the divisions below give Infinity or
                    ' NaN in Double arithmetic rather than an exception.
                    p = MyW.BL(M)
                    ' A point is rescaled only when its stress sve at index MyN is positive and
                    ' the soil found at its coordinates has a positive FR. The soil lookup serves
                    ' only as that test; Fr itself is read from the spring.
                    If R.RL(i).sve(M, MyN) > 0 Then
                        Dim T1 As MODsoils.Soil = ModMain.SoilAt_XYZ(MyN, R.RL(i).xp(M), R.RL(i).yp(M), MyST, MyB, MyWi, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                        If T1.FR > 0 Then
                            Fr = MyW.SpLI(M).Fr(MyN)
                            ZT = MyW.SpLI(M).R(MyN)
                            ' delih comes from the strip's sxi, not from the stored Sa. Sa is
                            ' therefore rebuilt from the strip value each time rather than
                            ' compounded.
                            delih = R.RL(i).sxi(M, MyN)

                            ' With UseWallFRA off, delta is 0, which models a wall with no
                            ' friction.
                            If MyST.UseWallFRA Then
                                delta = MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(MyWi, Fr)
                            Else
                                delta = 0
                            End If

                            ' ZC is the Rankine active coefficient. For Fr = 30 degrees (0.5236
                            ' rad) it is (1 - 0.5) / (1 + 0.5) = 0.3333.
                            ZC = (1 - Math.Sin(Fr)) / (1 + Math.Sin(Fr))

                            frdcalc = Math.Cos(Fr) * Math.Cos(Fr) / (Math.Cos(delta) * ((1 + Math.Sqrt(Math.Sin(delta + Fr) * Math.Sin(Fr) / Math.Cos(delta))) ^ 2))

                            ' This is the Coulomb active coefficient for a wall back at angle p
                            ' with level ground. For p = 90 degrees, Fr = 30 degrees and delta =
                            ' 0, the numerator is sin²(120°) = 0.75. The denominator is 1·1·1·(1 +
                            ' √(0.5·0.5))² = 2.25, so frdcalc = 0.3333.
                            frdcalc = Math.Sin(p + Fr) * Math.Sin(p + Fr) / (Math.Sin(p) * Math.Sin(p) * Math.Sin(p - delta) * ((1 + Math.Sqrt(Math.Sin(Fr + delta) * Math.Sin(Fr) / (Math.Sin(p - delta) * Math.Sin(p)))) ^ 2))


                            ' Multiplying by sin(p - delta) keeps the horizontal component. In the
                            ' worked case sin(90°) = 1, so frdcalc / ZC = 0.3333 / 0.3333 = 1, and
                            ' a vertical wall with delta = 0 leaves R and Sa as they were.
                            frdcalc *= Math.Sin(p - delta)
                            ' Only the first strip that reaches index M scales R. Sa on the next
                            ' line is set by every qualifying strip, so the last such strip's sxi
                            ' decides it.
                            If doneI.Add(M) Then MyW.SpLI(M).R(MyN) = ZT * frdcalc / ZC
                            MyW.SpLI(M).Sa(MyN) = delih * frdcalc / ZC
                        End If
                    End If

                    If MyW.SpLJ(M).IsActive(MyN) = True AndAlso doneJ.Add(M) Then
                        If MyW.SpLJ(M).Fr(MyN) > 0 Then
                            Fr = MyW.SpLJ(M).Fr(MyN)
                            ZT = MyW.SpLJ(M).R(MyN)
                            ' Here Sa is scaled from its stored value, so SpLJ's R and Sa are both
                            ' compounded by one factor and guarded together.
                            delih = MyW.SpLJ(M).Sa(MyN)
                            If MyST.UseWallFRA Then
                                delta = MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(MyWi, Fr)
                            Else
                                delta = 0
                            End If

                            ZC = (1 - Math.Sin(Fr)) / (1 + Math.Sin(Fr))

                            frdcalc = Math.Cos(Fr) * Math.Cos(Fr) / (Math.Cos(delta) * ((1 + Math.Sqrt(Math.Sin(delta + Fr) * Math.Sin(Fr) / Math.Cos(delta))) ^ 2))

                            frdcalc = Math.Sin(p + Fr) * Math.Sin(p + Fr) / (Math.Sin(p) * Math.Sin(p) * Math.Sin(p - delta) * ((1 + Math.Sqrt(Math.Sin(Fr + delta) * Math.Sin(Fr) / (Math.Sin(p - delta) * Math.Sin(p)))) ^ 2))


                            frdcalc *= Math.Sin(p - delta)
                            MyW.SpLJ(M).R(MyN) = ZT * frdcalc / ZC
                            MyW.SpLJ(M).Sa(MyN) = delih * frdcalc / ZC
                        End If
                    End If
                Next M

            Next i

        End If

        If DR_Side = 1 Then

            ' The right side walks the Nd + 1 spring points directly, visiting each once, so it
            ' needs no duplicate guard. SpRI and SpRJ at one M share the angle BR(M).
            For M = 0 To MyW.Nd 'RIGHT


                p = MyW.BR(M)
                ' Inactive springs, and springs with Fr of 0 or less, keep their stored values.
                If MyW.SpRI(M).IsActive(MyN) = True Then
                    If MyW.SpRI(M).Fr(MyN) > 0 Then
                        Fr = MyW.SpRI(M).Fr(MyN)
                        ZT = MyW.SpRI(M).R(MyN)
                        delih = MyW.SpRI(M).Sa(MyN)
                        If MyST.UseWallFRA Then
                            delta = MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(MyWi, Fr)
                        Else
                            delta = 0
                        End If

                        ZC = (1 - Math.Sin(Fr)) / (1 + Math.Sin(Fr))

                        frdcalc = Math.Cos(Fr) * Math.Cos(Fr) / (Math.Cos(delta) * ((1 + Math.Sqrt(Math.Sin(delta + Fr) * Math.Sin(Fr) / Math.Cos(delta))) ^ 2))

                        frdcalc = Math.Sin(p + Fr) * Math.Sin(p + Fr) / (Math.Sin(p) * Math.Sin(p) * Math.Sin(p - delta) * ((1 + Math.Sqrt(Math.Sin(Fr + delta) * Math.Sin(Fr) / (Math.Sin(p - delta) * Math.Sin(p)))) ^ 2))


                        frdcalc *= Math.Sin(p - delta)
                        MyW.SpRI(M).R(MyN) = ZT * frdcalc / ZC
                        MyW.SpRI(M).Sa(MyN) = delih * frdcalc / ZC
                    End If
                End If
                If MyW.SpRJ(M).IsActive(MyN) = True Then
                    If MyW.SpRJ(M).Fr(MyN) > 0 Then
                        Fr = MyW.SpRJ(M).Fr(MyN)
                        ZT = MyW.SpRJ(M).R(MyN)
                        delih = MyW.SpRJ(M).Sa(MyN)
                        If MyST.UseWallFRA Then
                            delta = MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(MyWi, Fr)
                        Else
                            delta = 0
                        End If

                        ZC = (1 - Math.Sin(Fr)) / (1 + Math.Sin(Fr))

                        frdcalc = Math.Cos(Fr) * Math.Cos(Fr) / (Math.Cos(delta) * ((1 + Math.Sqrt(Math.Sin(delta + Fr) * Math.Sin(Fr) / Math.Cos(delta))) ^ 2))

                        frdcalc = Math.Sin(p + Fr) * Math.Sin(p + Fr) / (Math.Sin(p) * Math.Sin(p) * Math.Sin(p - delta) * ((1 + Math.Sqrt(Math.Sin(Fr + delta) * Math.Sin(Fr) / (Math.Sin(p - delta) * Math.Sin(p)))) ^ 2))


                        frdcalc *= Math.Sin(p - delta)
                        MyW.SpRJ(M).R(MyN) = ZT * frdcalc / ZC
                        MyW.SpRJ(M).Sa(MyN) = delih * frdcalc / ZC
                    End If
                End If

            Next M

        End If

    End Sub

    ''' <summary>
    ''' Returns the outline's vertical extent at X times gWall. With z1 = 5, z2 = 2 and gWall = 24
    ''' it returns 72. No absolute value is taken, so the sign follows z1 - z2 as Inter_ClosedPath_X
    ''' returns them.
    ''' </summary>
    Function Calc_RT_Wall_WeightStress_AtX(ByRef R As RT_Wall, ByRef gWall As Double, ByRef X As Double) As Double
        Dim T As Double
        Dim z1 As Double, z2 As Double, zi As Boolean

        T = 0
        Try

            ' If this call throws, zi keeps its default of False and the function returns 0, the
            ' same result as when X misses the outline.
            zi = Mod_Math.Inter_ClosedPath_X(R.x, R.y, z1, z2, X)

        Catch ex As Exception

        End Try
        If zi = True Then
            T = (z1 - z2) * gWall
        End If

        Calc_RT_Wall_WeightStress_AtX = T
    End Function

    Sub Place_RT_WallVstress_OnGrid(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
    End Sub

    Sub Calc_RT_Wall_LineLoads_MresMdr_FresFdr(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef L() As MOD_LineLoads.LineLoad, ByRef DR_Side As Integer, ByRef ST As MOD_StageClass.Stage, ByRef Xc As Double, ByRef Yc As Double)
        Dim WALLengthX As Integer
        Dim WALLengthY As Integer

        Dim Wm As Integer, minXw As Double, maxXw As Double
        Try
            ' WALLengthY is the last index of R.x, not a count. An outline with one vertex skips
            ' the loop and leaves minXw = maxXw.
            WALLengthY = R.x.GetUpperBound(0)

            Dim N As Integer

            ' The range is seeded from the first vertex, so no sentinel values are needed. If R.x
            ' is Nothing, the exception goes to the empty Catch.
            minXw = R.x(0)
            maxXw = R.x(0)
            For N = 1 To WALLengthY
                minXw = Math.Min(minXw, R.x(N))
                maxXw = Math.Max(maxXw, R.x(N))
            Next N

            ' WALLengthX is likewise the last index of the line-load array. An empty array has an
            ' upper bound of -1 and runs no iterations.
            WALLengthX = L.GetUpperBound(0)
            For Wm = 0 To WALLengthX
                If L(Wm).IsActive(MyN) = True Then
                    If L(Wm).IsSurface = True Then
                        ' VB's And evaluates both comparisons. The range test includes both ends,
                        ' so a load exactly at minXw or maxXw counts as over the wall.
                        If L(Wm).X >= minXw And L(Wm).X <= maxXw Then

                        End If
                    Else

                    End If
                End If
            Next Wm

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Sums every strip of R into resisting and driving actions about (Xc, Yc). Faces (strips with
    ''' neither IsAtBot(0) nor IsKey(0) set) give vertical soil, water and surcharge actions over dx
    ''' and horizontal ones over dy. Base and key strips give uplift and horizontal water. DR_Side
    ''' decides which face direction drives, and UseDriveAtBackEdge can drop the driving face's
    ''' horizontal terms.
    ''' </summary>
    Sub Calc_RT_Wall_M_F_Over(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef ST As MOD_StageClass.Stage, ByRef DR_Side As Integer, ByRef Mdr As Double, ByRef Mres As Double, ByRef FXdr As Double, ByRef FXres As Double, ByRef Nres As Double, ByRef Xres As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef Nres_Soil As Double, ByRef Nres_Water As Double, ByRef Nres_Loads As Double, ByRef Ndr_Loads As Double, ByRef Mres_SoilY As Double, ByRef Mres_WaterY As Double, ByRef Mres_LoadsY As Double, ByRef Mdrive_loadsY As Double, ByRef Mres_SoilX As Double, ByRef Mres_WaterX As Double, ByRef Mres_LoadsX As Double, ByRef Mdrive_loadsX As Double, ByRef Mdr_WaterX As Double, ByRef FXres_SoilX As Double, ByRef FXdrive_SoilX As Double, ByRef FXres_Water As Double, ByRef FXdrive_Water As Double, ByRef FXres_Loads As Double, ByRef FXdrive_Loads As Double, ByRef FYwater_UP As Double, ByRef FY_soilXY As Double, ByRef Mres_SoilXY As Double, ByRef Mdr_SoilX As Double, ByRef Mdr_WaterY As Double, ByRef FV_RES_wave As Double, ByRef Mres_waveY As Double, ByRef FVwave_UP As Double, ByRef MDR_waveUP As Double, ByRef FX_DR_Wave As Double, ByRef FX_RES_Wave As Double, ByRef M_FX_DR_Wave As Double, ByRef M_FX_RES_Wave As Double, ByRef FX_DR_FLOW As Double, ByRef FX_RES_FLOW As Double, ByRef Mdr_FlowX As Double, ByRef Mres_FlowX As Double)
        ' Every accumulator is a local that VB starts at 0, so each call sums from scratch.
        Dim Mdr1 As Double
        Dim Mres1 As Double
        Dim Fresx1 As Double, Fresx2 As Double
        Dim Fdrx1 As Double, Fdrx2 As Double

        Dim m As Integer, Wv As Integer, N As Integer
        Dim wn As Double, dx As Double, dy As Double, xi As Double, yj As Double, xcent As Double, yjc As Double

        Dim s1 As Double, s2 As Double, sh As Double, sw As Double, Sw2 As Double, dr As Double, a1 As Double
        Dim u1 As Double, u2 As Double, uwaveres As Double, uwavedy As Double, uflowdr As Double
        Dim delid21 As Double, delid22 As Double, Pp_eh As Double

        Dim FV_Res_soil As Double, FWup_delta As Double, Mres_SoilY_Tot As Double, Mdr_watery2 As Double
        Dim PASSIVE_soil_eh As Double, Mres_SoilXY_Tot As Double
        Dim FX_RES_dr_wall_D As Double, FX_RES_dr_wall_U As Double
        Dim Mres_SoilX_Tot As Double, M_FX_Wall_Down As Double
        Dim FY_soilXY_Tot As Double, FY_flowXY As Double, MY_soilXY As Double, MY_flowXY As Double
        Dim Fres_qx As Double, Fdr_qx As Double, Mres_qx As Double, Mdr_qx As Double
        Dim FX_Critical_WALL_Up As Double, M_FX_wall_up As Double
        Dim water_DR_S As Double, water_RES_s As Double, M_water_DR_S As Double, M_water_RES_s As Double
        Dim FV_wave_res As Double, M_wave_res As Double, FV_wAVEout As Double, Mres_WaveY3 As Double
        Dim uwavedr As Double, uwavedr2 As Double, Mres_WaveY2 As Double, Mdr_WaveX2 As Double
        Dim uflowdrup As Double, uflowdrDS As Double, Mdr_FlowX2 As Double, Mflow_DS As Double

        ' An exception anywhere in the loop is caught silently and skips the output block. Every
        ' ByRef output then keeps the value the caller passed in.
        Try

            For m = 0 To R.RL.GetUpperBound(0)

                ' Strips with no IsAtBot array are skipped. IsAtBot(0) and IsKey(0) then send each
                ' strip either to the face branch (neither flag set) or to the base branch further
                ' down.
                If R.RL(m).IsAtBot Is Nothing Then GoTo NextlineL
                If R.RL(m).IsAtBot(0) = False And R.RL(m).IsKey(0) = False Then
                    If R.RL(m).xp Is Nothing Then GoTo NextlineL
                    Wv = R.RL(m).xp.GetUpperBound(0)
                    'CHECK hEIGHT Of strip For a 0 

                    wn = Math.Sqrt((R.RL(m).xp(Wv) - R.RL(m).xp(0)) ^ 2 + (R.RL(m).yp(Wv) - R.RL(m).yp(0)) ^ 2)
                    ' wn is the straight distance between the strip's first and last points. A
                    ' strip whose ends coincide contributes nothing.
                    If wn = 0 Then GoTo NextlineL

                    ' Each segment between points N and N+1 uses the trapezoid rule: the mean of
                    ' the two nodal stresses times the segment's projected length. That length is
                    ' dx for vertical stresses and dy for horizontal ones. A strip with one point
                    ' runs no iterations.
                    For N = 0 To Wv - 1

                        dx = Math.Abs(R.RL(m).xp(N + 1) - R.RL(m).xp(N))
                        dy = Math.Abs(R.RL(m).yp(N + 1) - R.RL(m).yp(N))
                        ' The midpoints xi and yj are the default lever arms. xcent is reset to xi
                        ' for every segment.
                        xi = 0.5 * (R.RL(m).xp(N + 1) + R.RL(m).xp(N))
                        xcent = xi
                        yj = 0.5 * (R.RL(m).yp(N + 1) + R.RL(m).yp(N))

                        'SOIL And Surcharge
                        s1 = 0.5 * (R.RL(m).sy(N, MyN) + R.RL(m).sy(N + 1, MyN)) * dx

                        ' s1 is the vertical soil stress sy integrated over dx; nodal values 10
                        ' and 20 over dx = 2 give 15·2 = 30. It joins the resisting normal sum
                        ' Fresx2 and adds to Mres1 with the signed arm Xc - xi. The reported
                        ' Mres_SoilY uses |Xc - xi|.
                        Fresx2 += s1
                        Mres1 += s1 * (Xc - xi)
                        FV_Res_soil += s1
                        Mres_SoilY_Tot += s1 * Math.Abs(Xc - xi)

                        ' Whatever UseDriveAtBackEdge holds, the pore pressure u1 over dx goes
                        ' into Fresx2, Mres1, FWup_delta and Mdr_watery2 alike. The wave value
                        ' joins Fresx2 and Mres1 only when the flag is False.
                        u1 = 0.5 * (R.RL(m).up(N, MyN) + R.RL(m).up(N + 1, MyN)) * dx
                        uwaveres = 0.5 * (R.RL(m).uWave(N, MyN) + R.RL(m).uWave(N + 1, MyN)) * dx
                        If R.UseDriveAtBackEdge = False Then
                            Fresx2 += u1
                            Fresx2 += uwaveres

                            Mres1 += u1 * (Xc - xi)
                            Mres1 += uwaveres * (Xc - xi)

                            FWup_delta += u1
                            Mdr_watery2 += u1 * (Xc - xi)
                        Else
                            Fresx2 += u1
                            Mres1 += u1 * (Xc - xi)
                            FWup_delta += u1
                            Mdr_watery2 += u1 * (Xc - xi)
                        End If

                        ' Wave force is split by direction. For yDir = -1 a non-negative value
                        ' resists and a negative one counts as outward. yDir = 1 reverses this,
                        ' and any other yDir records the wave in neither breakdown.
                        If uwaveres <> 0 Then
                            If R.RL(m).yDir(N) = -1 Then
                                If uwaveres >= 0 Then
                                    FV_wave_res += uwaveres
                                    M_wave_res += uwaveres * Math.Abs(Xc - xi)

                                Else

                                    FV_wAVEout += Math.Abs(uwaveres)
                                    Mres_WaveY3 += Math.Abs(uwaveres) * Math.Abs(Xc - xi)

                                End If

                            ElseIf R.RL(m).yDir(N) = 1 Then

                                If uwaveres >= 0 Then
                                    FV_wAVEout += Math.Abs(uwaveres)
                                    Mres_WaveY3 += Math.Abs(uwaveres) * Math.Abs(Xc - xi)
                                Else

                                    FV_wave_res += Math.Abs(uwaveres)
                                    M_wave_res += Math.Abs(uwaveres) * Math.Abs(Xc - xi)

                                End If


                            End If


                        End If

                        ' s2 is the vertical surcharge qy over dx. A positive total resists; a
                        ' negative total drives, with its sign removed. dr is Xc - xi, flipped to
                        ' xi - Xc when DR_Side = 1, so Xc = 10 and xi = 4 give an arm of 6 on the
                        ' left and -6 on the right.
                        s2 = 0.5 * (R.RL(m).qy(N, MyN) + R.RL(m).qy(N + 1, MyN)) * dx
                        dr = Xc - xi
                        If DR_Side = 1 Then dr = xi - Xc
                        If s2 > 0 Then
                            Fresx2 += s2
                            Mres1 += s2 * dr
                            FY_soilXY_Tot += s2
                            MY_soilXY += s2 * dr
                        Else
                            Fdrx2 += (-s2)
                            Mdr1 += (-s2) * dr
                            FY_flowXY += (-s2)
                            MY_flowXY += (-s2) * dr
                        End If


                        ' a1 turns the percentage adhesionPerSu into a fraction (50 becomes 0.5).
                        ' With UseWallFRA off, a1 is 0 and delid21 is never assigned, so it stays
                        ' 0 for the whole call.
                        a1 = 0
                        If ST.UseWallFRA Then
                            delid21 = MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(MyW, R.RL(m).frj(N))
                            delid22 = MOD_DeepCalculator.Return_ActiveWallFrictionDeltaRAD(MyW, R.RL(m).frj(N + 1))
                            a1 = MyW.adhesionPerSu / 100
                        End If
                        ' At each node the larger of sxi and sxj is taken as the horizontal
                        ' stress. sh integrates that stress over dy, so nodal values 8 and 12 over
                        ' dy = 3 give 30.
                        sw = Math.Max(R.RL(m).sxi(N, MyN), R.RL(m).sxj(N, MyN))
                        Sw2 = Math.Max(R.RL(m).sxi(N + 1, MyN), R.RL(m).sxj(N + 1, MyN))

                        sh = 0.5 * (sw + Sw2) * dy

                        yjc = yj
                        ' When the segment spans an axis, xcent or yjc moves to the trapezoid's
                        ' centroid measured from point N; otherwise each stays at the midpoint.
                        ' xcent moves only when xDir is 1 or -1.
                        If R.RL(m).xp(N) <> R.RL(m).xp(N + 1) Then
                            If R.RL(m).xDir(N) = -1 Or R.RL(m).xDir(N) = 1 Then
                                xcent = R.RL(m).xp(N) + Mod_Math.TrapezoidRight_Center(R.RL(m).xp(N + 1) - R.RL(m).xp(N), sw, Sw2)
                            End If
                        End If
                        If R.RL(m).yp(N) <> R.RL(m).yp(N + 1) Then
                            yjc = R.RL(m).yp(N) + Mod_Math.TrapezoidRight_Center(R.RL(m).yp(N + 1) - R.RL(m).yp(N), sw, Sw2)
                        End If
                        ' With DR_Side ≤ 0, segments with xDir = 1 form the driving face; with
                        ' DR_Side > 0, segments with xDir = -1 do. Every other xDir, including 0,
                        ' goes to the resisting sums.
                        If DR_Side <= 0 Then


                            If R.RL(m).xDir(N) = 1 Then

                                ' With UseDriveAtBackEdge set, the driving face adds no horizontal
                                ' soil force and no friction term here.
                                If R.UseDriveAtBackEdge = False Then
                                    Fdrx1 += sh
                                    Mdr1 += sh * (yjc - Yc)

                                    FX_RES_dr_wall_D += sh
                                    M_FX_Wall_Down += sh * (yjc - Yc)

                                    ' Pp_eh is the vertical share of the face thrust,
                                    ' sh·tan(delid21 + π/2 - an), plus the adhesion ci·dy·a1. For
                                    ' an = π/2 it reduces to sh·tan(delid21), so sh = 100 and 0.3
                                    ' rad give about 30.9. It feeds Nres and, through
                                    ' Mres_SoilXY_Tot, Mres. It is counted when delid21 is nonzero
                                    ' here and only when it is positive on the right-hand branch.
                                    Pp_eh = sh * Math.Tan(delid21 + Math.PI / 2 - R.RL(m).an(N)) + R.RL(m).ci(N) * dy * a1
                                    If delid21 <> 0 Then
                                        PASSIVE_soil_eh += Pp_eh
                                        Mres_SoilXY_Tot += Pp_eh * Math.Abs(Xc - xcent)
                                    End If
                                End If
                            Else

                                ' On the resisting face the horizontal soil force resists, with
                                ' the arm yjc - Yc.
                                Fresx1 += sh
                                Mres1 += sh * (yjc - Yc)
                                FX_RES_dr_wall_U += sh
                                Mres_SoilX_Tot += sh * (yjc - Yc)

                            End If
                        Else
                            If R.RL(m).xDir(N) = -1 Then

                                If R.UseDriveAtBackEdge = False Then
                                    Fdrx1 += sh
                                    Mdr1 += sh * (yjc - Yc)

                                    FX_RES_dr_wall_D += sh
                                    M_FX_Wall_Down += sh * (yjc - Yc)

                                    ' A zero cosine would make Math.Tan unbounded, so the jump
                                    ' skips only the friction term. The driving force and moment
                                    ' above are already counted.
                                    If Math.Cos(delid21 + Math.PI / 2 - R.RL(m).an(N)) = 0 Then GoTo Skip_kpreld2
                                    Pp_eh = sh * Math.Tan(delid21 + Math.PI / 2 - R.RL(m).an(N)) + R.RL(m).ci(N) * dy * a1
                                    If delid21 > 0 Then
                                        PASSIVE_soil_eh += Pp_eh
                                        Mres_SoilXY_Tot += Pp_eh * Math.Abs(Xc - xcent)

                                    End If

                                End If
                            Else

                                Fresx1 += sh
                                Mres1 += sh * (yjc - Yc)
                                FX_RES_dr_wall_U += sh
                                Mres_SoilX_Tot += sh * (yjc - Yc)

                            End If
                        End If

' The segment's water, wave and flow pressures come next, whether or not the friction term ran.
Skip_kpreld2:
                        ' =======================FRHdrive = Ph=========================
                        u2 = 0.5 * (R.RL(m).up(N, MyN) + R.RL(m).up(N + 1, MyN)) * dy
                        ' u2, uwavedy and uflowdr are integrated over dy. Their moments use the
                        ' midpoint yj, not the centroid yjc.
                        uwavedy = 0.5 * (R.RL(m).uWave(N, MyN) + R.RL(m).uWave(N + 1, MyN)) * dy
                        uflowdr = 0.5 * (R.RL(m).uFlow(N, MyN) + R.RL(m).uFlow(N + 1, MyN)) * dy

                        ' The face choice matches the soil part. On the driving face the three
                        ' pressures join Fdrx1 only when UseDriveAtBackEdge is False, but the wave
                        ' and flow breakdowns below are kept either way.
                        If DR_Side <= 0 Then
                            If R.RL(m).xDir(N) = 1 Then
                                If R.UseDriveAtBackEdge = False Then
                                    Fdrx1 += u2
                                    Mdr1 += u2 * (yj - Yc)
                                    water_DR_S += u2
                                    M_water_DR_S += u2 * (yj - Yc)
                                    Fdrx1 += uwavedy
                                    Mdr1 += uwavedy * (yj - Yc)
                                    Fdrx1 += uflowdr
                                    Mdr1 += uflowdr * (yj - Yc)

                                End If

                                ' On the driving face, positive wave pressure goes to uwavedr and
                                ' negative goes to uwavedr2 as a magnitude. Positive flow goes to
                                ' uflowdrup and negative goes to uflowdrDS. A zero value lands in
                                ' neither.
                                If uwavedy > 0 Then
                                    uwavedr += uwavedy
                                    Mres_WaveY2 += uwavedy * (yj - Yc)

                                ElseIf uwavedy < 0 Then
                                    uwavedr2 += Math.Abs(uwavedy)
                                    Mdr_WaveX2 += Math.Abs(uwavedy) * (yj - Yc)

                                End If

                                If uflowdr > 0 Then
                                    uflowdrup += uflowdr
                                    Mdr_FlowX2 += uflowdr * (yj - Yc)
                                ElseIf uflowdr < 0 Then
                                    uflowdrDS += Math.Abs(uflowdr)
                                    Mflow_DS += Math.Abs(uflowdr) * (yj - Yc)
                                End If
                            Else
                                ' On the resisting face the pressures always add to Fresx1. The
                                ' sign convention flips: positive wave goes to uwavedr2 and
                                ' positive flow goes to uflowdrDS.
                                Fresx1 += u2
                                Mres1 += u2 * (yj - Yc)

                                Fresx1 += uwavedy
                                Mres1 += uwavedy * (yj - Yc)
                                Fresx1 += uflowdr
                                Mres1 += uflowdr * (yj - Yc)
                                water_RES_s += u2
                                M_water_RES_s += u2 * (yj - Yc)
                                If uwavedy > 0 Then
                                    uwavedr2 += Math.Abs(uwavedy)
                                    Mdr_WaveX2 += Math.Abs(uwavedy) * (yj - Yc)

                                ElseIf uwavedy < 0 Then
                                    uwavedr += Math.Abs(uwavedy)
                                    Mres_WaveY2 += Math.Abs(uwavedy) * (yj - Yc)

                                End If
                                If uflowdr > 0 Then
                                    uflowdrDS += Math.Abs(uflowdr)
                                    Mflow_DS += Math.Abs(uflowdr) * (yj - Yc)
                                ElseIf uflowdr < 0 Then
                                    uflowdrup += Math.Abs(uflowdr)
                                    Mdr_FlowX2 += Math.Abs(uflowdr) * (yj - Yc)
                                End If


                            End If

                        Else

                            ' This mirrors the DR_Side ≤ 0 branch, with xDir = -1 as the driving
                            ' face.
                            If R.RL(m).xDir(N) = -1 Then
                                If R.UseDriveAtBackEdge = False Then

                                    Fdrx1 += u2
                                    Mdr1 += u2 * (yj - Yc)
                                    Fdrx1 += uwavedy
                                    Mdr1 += uwavedy * (yj - Yc)

                                    water_DR_S += u2
                                    M_water_DR_S += u2 * (yj - Yc)

                                    Fdrx1 += uflowdr
                                    Mdr1 += uflowdr * (yj - Yc)
                                End If

                                If uwavedy > 0 Then
                                    uwavedr += uwavedy
                                    Mres_WaveY2 += uwavedy * (yj - Yc)
                                ElseIf uwavedy < 0 Then
                                    uwavedr2 += Math.Abs(uwavedy)
                                    Mdr_WaveX2 += Math.Abs(uwavedy) * (yj - Yc)

                                End If
                                If uflowdr > 0 Then
                                    uflowdrup += uflowdr
                                    Mdr_FlowX2 += uflowdr * (yj - Yc)
                                ElseIf uflowdr < 0 Then
                                    uflowdrDS += Math.Abs(uflowdr)
                                    Mflow_DS += Math.Abs(uflowdr) * (yj - Yc)

                                End If


                            Else

                                Fresx1 += u2
                                Mres1 += u2 * (yj - Yc)
                                Fresx1 += uwavedy
                                Mres1 += uwavedy * (yj - Yc)

                                Fresx1 += uflowdr
                                Mres1 += uflowdr * (yj - Yc)
                                water_RES_s += u2
                                M_water_RES_s += u2 * (yj - Yc)
                                If uwavedy > 0 Then
                                    uwavedr2 += Math.Abs(uwavedy)
                                    Mdr_WaveX2 += Math.Abs(uwavedy) * (yj - Yc)

                                ElseIf uwavedy < 0 Then
                                    uwavedr += Math.Abs(uwavedy)
                                    Mres_WaveY2 += Math.Abs(uwavedy) * (yj - Yc)

                                End If
                                If uflowdr > 0 Then
                                    uflowdrDS += Math.Abs(uflowdr)
                                    Mflow_DS += Math.Abs(uflowdr) * (yj - Yc)
                                ElseIf uflowdr < 0 Then
                                    uflowdrup += Math.Abs(uflowdr)
                                    Mdr_FlowX2 += Math.Abs(uflowdr) * (yj - Yc)

                                End If
                            End If
                        End If

                        ' qx is a horizontal surcharge integrated over dy, reusing u2. The DR_Side
                        ' ≤ 0 branch adds it with its sign, while the other branch adds its
                        ' magnitude.
                        u2 = 0.5 * (R.RL(m).qx(N, MyN) + R.RL(m).qx(N + 1, MyN)) * dy
                        If u2 <> 0 Then
                            If DR_Side <= 0 Then
                                If R.RL(m).xDir(N) = 1 Then

                                    If R.UseDriveAtBackEdge = False Then
                                        Fdrx1 += u2
                                        Mdr1 += u2 * (yj - Yc)
                                        Fdr_qx += u2
                                        Mdr_qx += u2 * (yj - Yc)
                                    End If

                                Else

                                    Fresx1 += u2
                                    Mres1 += u2 * (yj - Yc)
                                    Fres_qx += u2
                                    Mres_qx += u2 * (yj - Yc)
                                End If
                            Else
                                If R.RL(m).xDir(N) = -1 Then
                                    If R.UseDriveAtBackEdge = False Then
                                        Fdrx1 += Math.Abs(u2)
                                        Mdr1 += Math.Abs(u2) * (yj - Yc)
                                        Fdr_qx += Math.Abs(u2)
                                        Mdr_qx += Math.Abs(u2) * (yj - Yc)
                                    End If
                                Else
                                    Fresx1 += Math.Abs(u2)
                                    Mres1 += Math.Abs(u2) * (yj - Yc)
                                    Fres_qx += Math.Abs(u2)
                                    Mres_qx += Math.Abs(u2) * (yj - Yc)
                                End If
                            End If

                        End If


                    Next N
                Else

                    ' On a base or key strip, water and wave pressures over dx act upward. They go
                    ' into Fdrx2, which lowers Nres, and their moments use magnitudes.
                    If R.RL(m).xp Is Nothing Then GoTo NextlineL

                    Wv = R.RL(m).xp.GetUpperBound(0)


                    For N = 0 To Wv - 1

                        dx = Math.Abs(R.RL(m).xp(N + 1) - R.RL(m).xp(N))
                        dy = Math.Abs(R.RL(m).yp(N + 1) - R.RL(m).yp(N))

                        xi = 0.5 * (R.RL(m).xp(N + 1) + R.RL(m).xp(N))

                        yj = 0.5 * (R.RL(m).yp(N + 1) + R.RL(m).yp(N))


                        'WAter at soil interface

                        u1 = 0.5 * (R.RL(m).up(N, MyN) + R.RL(m).up(N + 1, MyN)) * dx
                        uwaveres = 0.5 * (R.RL(m).uWave(N, MyN) + R.RL(m).uWave(N + 1, MyN)) * dx
                        Fdrx2 += u1
                        Fdrx2 += uwaveres
                        Mdr1 += Math.Abs(u1 * (Xc - xi))
                        ' A positive wave value counts as uplift and adds to Mdr1. A zero or
                        ' negative value goes to the resisting wave sums and to Mres1 as a
                        ' magnitude.
                        If uwaveres > 0 Then
                            FV_wAVEout += Math.Abs(uwaveres)
                            Mres_WaveY3 += Math.Abs(uwaveres) * Math.Abs(Xc - xi)
                            Mdr1 += Math.Abs(uwaveres * (Xc - xi))
                        Else
                            FV_wave_res += Math.Abs(uwaveres)
                            M_wave_res += Math.Abs(uwaveres) * Math.Abs(Xc - xi)
                            Mres1 += Math.Abs(uwaveres * (Xc - xi))
                        End If


                        ' FX_Critical_WALL_Up sums base uplift only. It is reported as FYwater_UP,
                        ' with its moment reported as Mdr_WaterY.
                        If u1 <> 0 Then

                            FX_Critical_WALL_Up += u1
                            M_FX_wall_up += u1 * Math.Abs(Xc - xi)

                        End If

                        ' Only segments with vertical extent carry horizontal water or wave
                        ' pressure here. These add force but no moment in this branch, whatever
                        ' UseDriveAtBackEdge holds.
                        If dy > 0 Then
                            'Gamma w dZ 
                            u2 = 0.5 * (R.RL(m).up(N, MyN) + R.RL(m).up(N + 1, MyN)) * dy
                            If DR_Side <= 0 Then
                                If R.RL(m).xDir(N) = 1 Then
                                    Fdrx1 += u2
                                    water_DR_S += u2
                                Else
                                    Fresx1 += u2
                                    water_RES_s += u2
                                End If
                            Else

                                If R.RL(m).xDir(N) = -1 Then
                                    Fdrx1 += u2
                                    water_DR_S += u2

                                Else
                                    Fresx1 += u2
                                    water_RES_s += u2


                                End If
                            End If

                            'gamma W dZ  outside
                            u2 = 0.5 * (R.RL(m).uWave(N, MyN) + R.RL(m).uWave(N + 1, MyN)) * dy
                            If u2 <> 0 Then
                                If DR_Side <= 0 Then
                                    If R.RL(m).xDir(N) = 1 Then
                                        Fdrx1 += u2
                                        uwavedr += u2
                                    Else
                                        Fresx1 += u2
                                        uwavedr2 += u2

                                    End If
                                Else

                                    If R.RL(m).xDir(N) = -1 Then
                                        Fdrx1 += u2
                                        uwavedr += u2

                                    Else
                                        Fresx1 += u2
                                        uwavedr2 += u2

                                    End If
                                End If
                            End If
                        End If
                    Next N

                End If
' Strips skipped by the GoTo checks above land here and add nothing.
NextlineL:

            Next m

            ' Mres adds the wall-friction moment to the trapezoid moments. Nres is the resisting
            ' vertical force minus uplift plus friction, so Fresx2 = 500, Fdrx2 = 120 and
            ' PASSIVE_soil_eh = 30 give 410.
            Mres = Mres1 + Mres_SoilXY_Tot 'moment resisting
            Mdr = Mdr1
            Nres = Fresx2 - Fdrx2 + PASSIVE_soil_eh 'resisting normal force
            FXdr = Fdrx1
            FXres = Fresx1
            FXres_SoilX = FX_RES_dr_wall_U
            FXdrive_SoilX = FX_RES_dr_wall_D
            FXres_Water = water_RES_s
            FXdrive_Water = water_DR_S
            FXres_Loads = Fres_qx
            FXdrive_Loads = Fdr_qx
            Mdrive_loadsY = MY_flowXY
            Mres_LoadsY = MY_soilXY
            Mdrive_loadsX = Mdr_qx
            Mres_LoadsX = Mres_qx
            Mres_SoilX = Mres_SoilX_Tot
            Mres_SoilY = Mres_SoilY_Tot
            Mdr_SoilX = M_FX_Wall_Down
            Mdr_WaterX = M_water_DR_S
            ' Some outputs take locals with differently named sources. Mdr_WaterY gets the base
            ' uplift moment, Mres_WaterY gets Mdr_watery2, MDR_waveUP gets Mres_WaveY3, and
            ' M_FX_DR_Wave and M_FX_RES_Wave get Mres_WaveY2 and Mdr_WaveX2.
            Mdr_WaterY = M_FX_wall_up
            Mres_WaterX = M_water_RES_s
            Mres_WaterY = Mdr_watery2
            Mres_SoilXY = Mres_SoilXY_Tot
            FYwater_UP = FX_Critical_WALL_Up
            FY_soilXY = PASSIVE_soil_eh
            Ndr_Loads = FY_flowXY
            Nres_Loads = FY_soilXY_Tot
            Nres_Soil = FV_Res_soil
            Nres_Water = FWup_delta
            FV_RES_wave = FV_wave_res
            Mres_waveY = M_wave_res
            FVwave_UP = FV_wAVEout
            MDR_waveUP = Mres_WaveY3
            FX_DR_Wave = uwavedr
            FX_RES_Wave = uwavedr2
            M_FX_DR_Wave = Mres_WaveY2
            M_FX_RES_Wave = Mdr_WaveX2
            FX_DR_FLOW = uflowdrup
            FX_RES_FLOW = uflowdrDS
            Mdr_FlowX = Mdr_FlowX2
            Mres_FlowX = Mflow_DS

        Catch ex As Exception

        End Try

    End Sub

End Module
End Namespace
