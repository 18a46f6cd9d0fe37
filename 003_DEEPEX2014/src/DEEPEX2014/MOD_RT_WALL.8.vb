' Computes the bending moment and shear at the toe of a retaining wall and accumulates the driving
' and resisting moments, horizontal forces and vertical forces from line loads, train track loads
' and footing surcharges for stage MyN. Line load sums go into separate non-permanent and
' permanent accumulators passed by reference. Train tracks become temporary surface line loads
' that run through the same per-load routine. Footing surcharges are written into the qy and qx
' arrays of the wall's RL lines, and Calc_RT_ToeMV reads qy of the toe line, so its result
' includes footing loads only if the footing routines ran first. Most errors are swallowed by
' empty Catch blocks, which keeps whatever was summed up to that point.
Namespace DEEPEX2014
Partial Module MOD_RT_WALL

#Region "RT_Wall Surcharges"
    ''' <summary>
    ''' Returns True when the toe sums finish, and also when R.UseToe is False, in which case M and
    ''' V are zero. On an exception it returns False but still writes the partial Mtot and Vtot into
    ''' M and V. Moments are taken about Xreb, the toe root at x(0)+B-Xt, and the shear sums only
    ''' the loads from x1 outward.
    ''' </summary>
    Public Function Calc_RT_ToeMV(ByVal MyN As Integer, ByRef R As RT_Wall, ByRef gConc As Double, ByRef M As Double, ByRef V As Double, ByRef FZend As Double, ByRef LookV_Dhalf As Boolean, ByRef MyU As Integer, ByRef SP As List(Of Support), ByRef Windex As Integer, ByRef MyI As ProjectInformation) As Boolean
        ' uc divides the rebar cover REB_C when LookV_Dhalf is set; it is 12 unless MyU >= 2, in
        ' which case it takes the project's ConvDX.
        Dim uc As Object = 12
        Dim i As Integer, k As Integer, p As Integer, ip As Integer, x1 As Double, x2 As Double
        Dim Qx1 As Double, Qx2 As Double, Q2_1 As Double, Qx As Double
        Dim Qx1_2 As Double, Qx2_2 As Double, Q2_1_2 As Double
        Dim MyE As Integer
        Dim My_dX As Double, THReb As Double, Xreb As Double, Myf As Double, Mf As Double
        Dim Mtot As Double, Vtot As Double
        Calc_RT_ToeMV = False
        If MyU >= 2 Then uc = MyI.ConvDX
        Try
            If R.UseToe Then
                Xreb = R.x(0) + R.B - R.Xt
                For i = 0 To R.RL.GetUpperBound(0)
                    If R.RL(i).yp IsNot Nothing Then
                        If R.RL(i).yp(0) = R.y(0) + R.Th And R.RL(i).yp(R.RL(i).yp.GetUpperBound(0)) = R.y(0) + R.Th Then
                            If Math.Round(R.RL(i).xp(0), 3) = Math.Round(Xreb, 3) And Math.Round(R.RL(i).xp(R.RL(i).xp.GetUpperBound(0)), 3) = Math.Round(R.x(0) + R.B, 3) Then
                                MyE = i
                                p = MyE
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' Exit Try skips setting the result to True, so a toe line with no points returns
                ' False with M and V both zero.
                If R.RL(p).xp Is Nothing Then Exit Try
                If R.RL(p).IsAtBot Is Nothing Then Exit Try
                k = R.RL(p).xp.GetUpperBound(0)

                ' With LookV_Dhalf the shear section moves outward by half the effective depth;
                ' for example Tt = 0.6 and cover 0.06 give THReb = 0.54 and x1 = Xreb + 0.27. If
                ' that point falls past the toe end, the section goes back to Xreb.
                If LookV_Dhalf Then
                    THReb = R.Tt - R.REB_C(R.RebarSets.Count - 1) / uc
                    x1 = Xreb + THReb / 2
                Else
                    x1 = Xreb
                End If
                If x1 >= R.x(0) + R.B Then x1 = Xreb
                ' The net pressure sy+qy+up-EQy on each toe segment forms a trapezoid whose
                ' resultant is 0.5*dx*(q1+q2), acting at its centroid; dx = 1, q1 = 10 and q2 = 20
                ' give 15. The moment uses the whole toe, while the shear uses only segments that
                ' start at or beyond x1.
                For i = 0 To k - 1
                    ip = i + 1
                    My_dX = Math.Abs(R.RL(p).xp(ip) - R.RL(p).xp(i))
                    Qx1_2 = R.RL(p).sy(i, MyN) + R.RL(p).qy(i, MyN) + R.RL(p).up(i, MyN) - R.RL(p).EQy(i, MyN)
                    Qx2_2 = R.RL(p).sy(ip, MyN) + R.RL(p).qy(ip, MyN) + R.RL(p).up(ip, MyN) - R.RL(p).EQy(ip, MyN)
                    Q2_1_2 = 0.5 * My_dX * (Qx1_2 + Qx2_2)
                    x2 = TrapezoidRight_Center(My_dX, Qx1_2, Qx2_2) + R.RL(p).xp(i)
                    Mtot += Q2_1_2 * Math.Abs(Xreb - x2)
                    If R.RL(p).xp(i) >= x1 Then Vtot += Q2_1_2
                Next
                ' Non-vertical base lines (IsAtBot at stage 0) give the upward sy+up pressure
                ' under the toe. Their moment and shear are subtracted afterwards, so they act
                ' against the downward toe loads.
                For i = 0 To R.RL.GetUpperBound(0)
                    If R.RL(i).xp Is Nothing Then Continue For
                    k = R.RL(i).xp.GetUpperBound(0)
                    If R.RL(i).IsAtBot(0) Then
                        If R.RL(i).xp(0) <> R.RL(i).xp(R.RL(i).xp.GetUpperBound(0)) Then
                            For p = 0 To k - 1
                                ip = p + 1
                                My_dX = Math.Abs(R.RL(i).xp(ip) - R.RL(i).xp(p))
                                ' Only segments whose right end reaches Xreb or beyond add to the
                                ' base moment.
                                If R.RL(i).xp(ip) >= Xreb Then
                                    Qx1 = R.RL(i).sy(p, MyN) + R.RL(i).up(p, MyN)
                                    Qx2 = R.RL(i).sy(ip, MyN) + R.RL(i).up(ip, MyN)
                                    Q2_1 = 0.5 * My_dX * (Qx1 + Qx2)
                                    x2 = TrapezoidRight_Center(My_dX, Qx1, Qx2) + R.RL(i).xp(p)
                                    Mf += Q2_1 * Math.Abs(Xreb - x2)
                                End If
                                If R.RL(i).xp(ip) >= x1 Then Myf += Q2_1
                            Next
                        End If
                    End If
                Next
                Vtot -= Myf : Mtot -= Mf
                ' Point loads QLy at the toe line's nodes are added directly, each with its arm
                ' measured to its node.
                p = MyE : k = R.RL(p).xp.GetUpperBound(0)
                For i = 0 To k
                    Qx = R.RL(p).QLy(i, MyN)
                    Q2_1 = Qx
                    x2 = R.RL(p).xp(i)
                    Mtot += Q2_1 * Math.Abs(Xreb - x2)
                    If R.RL(p).xp(i) >= x1 Then Vtot += Q2_1
                Next
                ' Slab self weight is Th * |x(0) + B - Xreb| * gConc with its arm at half that length.
                ' For example, Th = 0.5, length 2 and gConc = 25 give 25 with arm 1. The shear
                ' uses the length |x(0) + B - x1| instead.
                Q2_1 = R.Th * Math.Abs(R.x(0) + R.B - Xreb) * gConc
                Mtot += Q2_1 * 0.5 * Math.Abs(R.x(0) + R.B - Xreb)
                Q2_1 = R.Th * Math.Abs(R.x(0) + R.B - x1) * gConc
                Vtot += Q2_1
                ' FZend acts at x1, so its arm is x1 - Xreb, which is zero when the section sits
                ' at the toe root.
                Vtot += FZend : Mtot += FZend * Math.Abs(Xreb - x1)
                ' Supports of this wall, active at MyN, with Z inside the toe's height band and X
                ' inside its span add the vertical part Fx/S*sin(Angle in degrees). An error here
                ' is swallowed so that the earlier sums are kept.
                Try
                    For i = 0 To SP.Count - 1
                        If SP(i).IsActive(MyN) And SP(i).WallIndex = Windex Then
                            If SP(i).Z <= R.y(0) + R.Tt And SP(i).Z >= R.y(0) Then
                                If SP(i).X >= Xreb And SP(i).X <= R.x(0) + R.B Then
                                    Q2_1 = SP(i).Fx(MyN) / SP(i).S * Math.Sin(SP(i).Angle * Math.PI / 180)
                                    Vtot += Q2_1
                                    Mtot += Q2_1 * (SP(i).X - Xreb)
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            Calc_RT_ToeMV = True
        Catch ex As Exception
            Calc_RT_ToeMV = False
        End Try
        ' M and V are written even after a failure, so the returned Boolean is the only sign that
        ' they are partial.
        M = Mtot
        V = Vtot
    End Function

    ''' <summary>
    ''' Splits the active line loads by type: non-permanent loads accumulate into the _LL sums and
    ''' permanent loads into the _LP sums, all with factor 1. An error ends the loop silently and
    ''' keeps the sums made so far.
    ''' </summary>
    Public Sub Calc_RT_Mlineloads(ByRef MyN As Integer, ByRef L As List(Of LineLoad), ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef Xc As Double, ByRef Yc As Double,
                                    ByRef Mdr_LL As Double, ByRef Mres_LL As Double, ByRef FxDR_LL As Double, ByRef FXres_LL As Double, ByRef DR_Side As Double,
                                    ByRef FZdown_LL As Double, ByRef FZup_LL As Double,
                                    ByRef Mdr_LP As Double, ByRef Mres_LP As Double, ByRef FxDR_LP As Double, ByRef FXres_LP As Double,
                                    ByRef FZdown_LP As Double, ByRef FZup_LP As Double, ByRef P3 As Project3D_Deep)
        If L.Count = 0 Then Exit Sub
        Dim i As Integer
        Dim FAC As Double = 1
        Try
            FAC = 1
            For i = 0 To L.Count - 1
                If L(i).IsActive(MyN) Then
                    If Not LoadType.IsPermanent(L(i).Type) Then
                        Calc_RT_MlineLoad(MyN, L(i), R, MyW, ST, Xc, Yc, Mdr_LL, Mres_LL, FxDR_LL, FXres_LL, DR_Side, FZdown_LL, FZup_LL, FAC, P3)
                    Else
                        Calc_RT_MlineLoad(MyN, L(i), R, MyW, ST, Xc, Yc, Mdr_LP, Mres_LP, FxDR_LP, FXres_LP, DR_Side, FZdown_LP, FZup_LP, FAC, P3)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Calc_RT_MlineLoad(ByRef MyN As Integer, ByRef L As LineLoad, ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef Xc As Double, ByRef Yc As Double,
                                    ByRef Mdr As Double, ByRef Mres As Double, ByRef FxDR As Double, ByRef FXres As Double, ByRef DR_Side As Double,
                                    ByRef FZdown As Double, ByRef FZup As Double, ByRef LF As Double, ByRef P3 As Project3D_Deep)
        Dim Px As Double, M As Double, POS As Integer, YS As Double
        Dim IsInsideYatX As Boolean, YatX As Double()
        Try
            If L.IsActive(MyN) = False Then Exit Sub
            ' A load counts only where a vertical line at L.X crosses the wall outline and the
            ' load sits at or above the last crossing elevation. When Detect_RT_Wall_POS returns a
            ' negative position, a load above the ground surface at that point is dropped.
            IsInsideYatX = Inter_ClosedPath_MultiYatX(R.x, R.y, YatX, L.X, True)
            If IsInsideYatX Then
                If L.Z(MyN) >= YatX(YatX.GetUpperBound(0)) Then
                    POS = Detect_RT_Wall_POS(R, L.X, L.Z(MyN))
                    If POS < 0 Then
                        YS = Y_Surface(MyN, L.X, ST, MyW, R, P3)
                        If L.Z(MyN) > YS Then Exit Sub
                    End If
                    ' DR_Side sets the sign: Xc = 5, L.X = 3, Pz = 10, LF = 1 and DR_Side = 1 give
                    ' M = -20, which adds 20 to Mdr; a positive M adds to Mres instead.
                    M = (Xc - L.X) * L.Pz(MyN) * LF * -DR_Side

                    If M >= 0 Then Mres += Math.Abs(M) Else Mdr += Math.Abs(M)

                    ' Positive Pz adds to FZdown and negative Pz adds to FZup, both as magnitudes.
                    FZdown += Math.Max(L.Pz(MyN) * LF, 0)
                    FZup += Math.Abs(Math.Min(L.Pz(MyN) * LF, 0))

                    ' The part of Px pointing along DR_Side resists and the opposite part drives;
                    ' each acts about Yc with arm Z - Yc.
                    Px = Math.Abs(Math.Max(DR_Side * L.Px(MyN) * LF, 0))
                    FXres += Px : Mres += Px * (L.Z(MyN) - Yc)

                    Px = Math.Abs(Math.Max(-DR_Side * L.Px(MyN) * LF, 0))
                    FxDR += Px : Mdr += Px * (L.Z(MyN) - Yc)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same split as the overload above, but each load is factored through the soil code
    ''' case s, and FAVORABLE_IS_DOWN chooses which vertical direction receives the favorable
    ''' factor.
    ''' </summary>
    Public Sub Calc_RT_Mlineloads(ByRef MyN As Integer, ByRef L As List(Of LineLoad), ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef Xc As Double, ByRef Yc As Double,
                                    ByRef Mdr_LL As Double, ByRef Mres_LL As Double, ByRef FxDR_LL As Double, ByRef FXres_LL As Double, ByRef DR_Side As Double,
                                    ByRef FZdown_LL As Double, ByRef FZup_LL As Double,
                                    ByRef Mdr_LP As Double, ByRef Mres_LP As Double, ByRef FxDR_LP As Double, ByRef FXres_LP As Double,
                                    ByRef FZdown_LP As Double, ByRef FZup_LP As Double, ByRef s As SoilCodeCase, ByRef FAVORABLE_IS_DOWN As Boolean, ByRef P3 As Project3D_Deep)
        If L.Count = 0 Then Exit Sub
        Try
            Dim i As Integer
            For i = 0 To L.Count - 1
                If L(i).IsActive(MyN) Then
                    If Not LoadType.IsPermanent(L(i).Type) Then
                        Calc_RT_MlineLoad(MyN, L(i), R, MyW, ST, Xc, Yc, Mdr_LL, Mres_LL, FxDR_LL, FXres_LL, DR_Side, FZdown_LL, FZup_LL, s, FAVORABLE_IS_DOWN, P3)
                    Else
                        Calc_RT_MlineLoad(MyN, L(i), R, MyW, ST, Xc, Yc, Mdr_LP, Mres_LP, FxDR_LP, FXres_LP, DR_Side, FZdown_LP, FZup_LP, s, FAVORABLE_IS_DOWN, P3)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Calc_RT_MlineLoad(ByRef MyN As Integer, ByRef L As LineLoad, ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef Xc As Double, ByRef Yc As Double,
                                    ByRef Mdr As Double, ByRef Mres As Double, ByRef FxDR As Double, ByRef FXres As Double, ByRef DR_Side As Double,
                                    ByRef FZdown As Double, ByRef FZup As Double, ByRef s As SoilCodeCase, ByRef FAVORABLE_VERT_IS_DOWN As Boolean, ByRef P3 As Project3D_Deep)
        Dim Px As Double, M As Double, POS As Integer, YS As Double
        Dim IsInsideYatX As Boolean, YatX As Double()
        Dim FACD As Double, FACR As Double
        Try
            If L.IsActive(MyN) = False Then Exit Sub
            IsInsideYatX = Inter_ClosedPath_MultiYatX(R.x, R.y, YatX, L.X, True)
            If IsInsideYatX Then
                ' FACD scales driving effects and FACR scales resisting effects; both come from
                ' the load type and s.
                SetSoilCaseLoadFactors(L.Type, s, FACD, FACR, False, False)
                If L.Z(MyN) >= YatX(YatX.GetUpperBound(0)) Then
                    POS = Detect_RT_Wall_POS(R, L.X, L.Z(MyN))
                    If POS < 0 Then
                        YS = Y_Surface(MyN, L.X, ST, MyW, R, P3)
                        If L.Z(MyN) > YS Then Exit Sub
                    End If
                    ' The moment's sign is found before factoring, then its magnitude is scaled by
                    ' FACR if it resists or by FACD if it drives.
                    M = (Xc - L.X) * L.Pz(MyN) * -DR_Side : If M >= 0 Then Mres += Math.Abs(M) * FACR Else Mdr += Math.Abs(M) * FACD

                    ' When downward vertical load is favorable, downward load takes FACR and
                    ' upward load takes FACD; otherwise the two factors swap.
                    If FAVORABLE_VERT_IS_DOWN Then
                        FZdown += Math.Max(L.Pz(MyN) * FACR, 0)
                        FZup += Math.Abs(Math.Min(L.Pz(MyN) * FACD, 0))
                    Else
                        FZdown += Math.Max(L.Pz(MyN) * FACD, 0)
                        FZup += Math.Abs(Math.Min(L.Pz(MyN) * FACR, 0))
                    End If
                    ' Horizontal parts take FACR when they resist and FACD when they drive.
                    Px = Math.Abs(Math.Max(DR_Side * L.Px(MyN) * FACR, 0))
                    FXres += Px : Mres += Px * (L.Z(MyN) - Yc)

                    Px = Math.Abs(Math.Max(-DR_Side * L.Px(MyN) * FACD, 0))
                    FxDR += Px : Mdr += Px * (L.Z(MyN) - Yc)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each train track load goes to Calc_RT_TrainLoad with the same accumulators; a null or empty
    ''' list adds nothing.
    ''' </summary>
    Public Sub Calc_RT_TrainLoads(ByRef MyN As Integer, ByRef TL As List(Of TrainTrackLoad), ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef Xc As Double, ByRef Yc As Double,
                                  ByRef Mdr_TL As Double, ByRef Mres_TL As Double, ByRef FxDR_TL As Double, ByRef FXres_TL As Double, ByRef DR_Side As Double,
                                  ByRef FZdown_TL As Double, ByRef FZup_TL As Double, ByRef LF As Double, ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, ByRef Windex As Integer)
        If TL Is Nothing Then Exit Sub
        If TL.Count = 0 Then Exit Sub
        For Each T As TrainTrackLoad In TL
            Calc_RT_TrainLoad(MyN, T, R, MyW, ST, Xc, Yc, Mdr_TL, Mres_TL, FxDR_TL, FXres_TL, DR_Side, FZdown_TL, FZup_TL, LF, P3, DS, Windex)
        Next
    End Sub

    Public Sub Calc_RT_TrainLoad(ByRef MyN As Integer, ByRef T As TrainTrackLoad, ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef Xc As Double, ByRef Yc As Double,
                                 ByRef Mdr As Double, ByRef Mres As Double, ByRef FxDR As Double, ByRef FXres As Double, ByRef DR_Side As Double,
                                 ByRef FZdown As Double, ByRef FZup As Double, ByRef LF As Double, ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, ByRef Windex As Integer)
        ' The stage index is clamped to the last entry of T.IsActive, so later stages reuse the
        ' last activity flag.
        Dim iStage As Integer = Math.Min(MyN, T.IsActive.Count - 1)
        If Not T.IsActive(iStage) Then Exit Sub
        Dim AffectsWall As Boolean
        Dim Y As Double
        ' AffectsWall becomes True when any track position lies at this wall in DS; Exit For
        ' leaves only the inner loop over positions.
        For Each TrainTrack As TrainTracks In T.Trains
            For Each Position As Double In TrainTrack.GetListOfTrackPositions(T.x)
                Dim ListOfWallindex As List(Of Integer) = DS.ListOfWallsAtX(Position, 0)
                If ListOfWallindex.Contains(Windex) Then
                    AffectsWall = True
                    Exit For
                End If
            Next
        Next

        ' X, Y1 and P1 are parallel lists with one entry per track position of every train: its x,
        ' the ground surface elevation there, and the train's force F.
        Dim Y1 As New List(Of Double)
        Dim X As New List(Of Double)
        Dim P1 As New List(Of Double)
        For iT = 0 To T.Trains.Count - 1
            Dim iSPs = T.Trains(iT).GetListOfTrackPositions(T.x)
            X.AddRange(iSPs)
            For [iS] = 0 To iSPs.Count - 1
                Y = Y_SurfaceGeneral(MyN, iSPs([iS]), DS, P3)
                Y1.Add(Y)
                P1.Add(T.Trains(iT).F)
            Next
        Next
        ' Each position becomes a temporary active surface line load at stage MyN that carries
        ' only a vertical Pz. It is then passed to the Calc_RT_MlineLoad overload that takes
        ' factor LF; the name string is built only for display.
        For iX = 0 To X.Count - 1
            Dim MyLine As New LineLoad
            RedimLineLoad(MyLine, MyN)
            MyLine.X = X(iX)
            MyLine.Z(MyN) = Y1(iX)
            MyLine.IsSurface = True
            MyLine.IsActive(MyN) = True
            MyLine.WallIndex = Windex
            MyLine.Pz(MyN) = P1(iX)
            MyLine.name = "Track from left " & CStr(iX + 1) & ", Load= " & CStr(Math.Round(MyLine.Pz(MyN), DS.ProjectInfo.RoundF)) & DS.ProjectInfo.UnitWL
            MyLine.CutOffAboveElevation = True
            Calc_RT_MlineLoad(MyN, MyLine, R, MyW, ST, Xc, Yc, Mdr, Mres, FxDR, FXres, DR_Side, FZdown, FZup, LF, P3)
        Next
    End Sub

    ''' <summary>
    ''' Surcharge of the buildings on the wall R: every active footing of every building active at
    ''' stage MyN is applied as in Calc_RT_WallFootingsSur.
    ''' </summary>
    Public Sub Calc_RT_Wall_BuildingsSur(ByRef MyN As Integer, ByRef BL As List(Of Building), ByRef R As RT_Wall, ByRef MyW As WallResults, ByRef Xwall As Double, ByRef Ywall As Double, ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef MyB As Boring,
                                        ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)
        ' Each building's activity is read at MyN, clamped to the last index of its flags;
        ' buildings without footings are skipped. Half the wall height H is passed as both Yplus
        ' and Yminus.
        If BL Is Nothing OrElse BL.Count = 0 Then Exit Sub
        Dim THp_Max As Double = R.H * 0.5
        Dim THM_Max As Double = THp_Max
        Try
            For Each B As Building In BL
                If B.Foot Is Nothing OrElse B.IsActive(Math.Min(MyN, B.IsActive.GetUpperBound(0))) = False Then Continue For
                For Each F As Footing In B.Foot
                    If F.IsActive(MyN) Then Calc_RT_Wall_FootingSur(MyN, R, F, MyW, Xwall, MyW.RES.y, ST, MyU, DS, tempUserCode, THp_Max, THM_Max, MyWi, P3)
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Calc_RT_WallFootingsSur(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef FT As List(Of Footing), ByRef MyW As WallResults, ByRef Xwall As Double, ByRef Ywall As Double, ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef MyB As Boring,
                                        ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)
        ' FT.Count is read outside the Try, so a null list raises an error to the caller; the
        ' other steps match the building version.
        If FT.Count = 0 Then Exit Sub
        Dim i As Integer
        Dim THp_Max As Double = R.H * 0.5
        Dim THM_Max As Double = THp_Max
        Try
            For i = 0 To FT.Count - 1
                If FT(i).IsActive(MyN) Then Calc_RT_Wall_FootingSur(MyN, R, FT(i), MyW, Xwall, MyW.RES.y, ST, MyU, DS, tempUserCode, THp_Max, THM_Max, MyWi, P3)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes footing surcharge into the wall's RL lines at stage MyN: vertical pressure qy on
    ''' non-vertical lines and horizontal pressure qx on non-horizontal lines, skipping base and key
    ''' lines. Every value is scaled by Pfl, the F_LP factor of the first soil code case.
    ''' </summary>
    Public Sub Calc_RT_Wall_FootingSur(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef FT As Footing, ByRef MyW As WallResults, ByRef Xwall As Double, ByRef Ywall As Double, ByRef ST As Stage, ByRef MyU As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByVal Yplus As Double, ByVal Yminus As Double, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)
        Dim i As Integer, DeltaX As Double

        Dim j As Integer, k As Integer, p As Integer
        Dim Q1 As Double, Q2 As Double
        Dim X1 As Double, X2 As Double
        Dim Y1 As Double, Y2 As Double
        Dim Ptot As Double

        Dim XL1 As Double, XL2 As Double
        Dim Sx As Double, MyBeta As Double = DS.AngleFromY * Math.PI / 180
        Dim YV As Double, Yref As Integer, DeltaY As Double
        Dim Yerr As Double = 0.25
        Dim U1Applied As Boolean
        ' Converts the half-heights into absolute elevations around RES.y; both are recomputed for
        ' each segment below.
        Yminus = MyW.RES.y - Yminus : Yplus = MyW.RES.y + Yplus

        Dim Pfl As Double
        Try
            Pfl = tempUserCode.S(0).F_LP
            ' A footing standing on the wall top within its width Ts adds nothing here.
            If FT.x >= MyW.RES.x And FT.x <= MyW.RES.x + R.Ts And FT.z(MyN) = MyW.RES.Top Then Exit Sub
            If FT.IsActive(MyN) Then
                k = R.RL.GetUpperBound(0)
                ' fif is the footing width across the section for rotation THETA, Bx*sin + By*cos;
                ' THETA = 0 gives By.
                Dim fif As Double = FT.Bx * Math.Sin(FT.THETA * Math.PI / 180) + FT.By * Math.Cos(FT.THETA * Math.PI / 180)
                Dim FXL As Double = FT.x - FT.Bx / 2
                Dim FXR As Double = FT.x + FT.Bx / 2
                Try
                    For i = 0 To k
                        If R.RL(i).xp Is Nothing Then Continue For
                        If R.RL(i).IsAtBot Is Nothing Then Continue For
                        If Not R.RL(i).IsAtBot(MyN) And Not R.RL(i).IsKey(MyN) Then
                            j = R.RL(i).xp.GetUpperBound(0)
                            ' Vertical lines jump straight to the horizontal-pressure block.
                            If R.RL(i).xp(0) = R.RL(i).xp(j) Then GoTo NO_INTERSEZIONE

                            ' For each segment, the footing load inside a band of height |fif + z
                            ' - Y1| centred on RES.y is taken, divided by that height and spread
                            ' along the segment. Ptot = 30 with height 2 and segment length 3
                            ' gives 5 at both nodes.
                            For p = 0 To j - 1
                                Q1 = 0 : Q2 = 0
                                X1 = R.RL(i).xp(p) : Y1 = R.RL(i).yp(p)
                                X2 = R.RL(i).xp(p + 1) : Y2 = R.RL(i).yp(p + 1)
                                XL1 = Y_Surface(MyN, X1, ST, MyWi, P3, False)
                                XL2 = Y_Surface(MyN, X2, ST, MyWi, P3, False)
                                Yminus = MyW.RES.y - (fif + FT.z(MyN) - Y1) * 0.5
                                Yplus = MyW.RES.y + (fif + FT.z(MyN) - Y1) * 0.5
                                DeltaY = Math.Abs((fif + FT.z(MyN) - Y1))
                                Ptot = 0
                                Ptot = Pfl * P_FootingWithinSlice(FT, MyN, Yminus, Yplus, X1, X2, DS, Y1, Y2, P3)

                                If DeltaY > 0 Then Ptot = Ptot / DeltaY
                                If Ptot = 0 Then Continue For
                                Q1 += Ptot / Math.Abs(X1 - X2)
                                Q2 += Ptot / Math.Abs(X1 - X2)

                                ' qy is assigned rather than added: a shared node keeps the later
                                ' segment's value, and a later footing with nonzero load
                                ' overwrites an earlier one.
                                R.RL(i).qy(p, MyN) = Q1
                                R.RL(i).qy(p + 1, MyN) = Q2


                            Next
                        End If
' Horizontal lines, and footings below the wall base y(0), add no lateral pressure. Only nodes at
' or below the ground surface are loaded, and only when the footing lies on the side given by
' xDir: xDir = 1 needs the footing left of the node (DeltaX = 1), any other value needs it right
' of the node (DeltaX = -1).
NO_INTERSEZIONE:        If Not R.RL(i).IsAtBot(MyN) And Not R.RL(i).IsKey(MyN) Then
                            j = R.RL(i).xp.GetUpperBound(0)
                            If R.RL(i).yp(0) = R.RL(i).yp(j) Then Continue For
                            If FT.z(MyN) < R.y(0) Then Continue For
                            For p = 0 To j
                                X1 = R.RL(i).xp(p) : Y1 = R.RL(i).yp(p)
                                YV = Y_Surface(MyN, X1, ST, MyWi, R, P3)
                                If Y1 > YV Then Continue For

                                If R.RL(i).xDir(p) = 1 Then
                                    If FT.x >= X1 Then Continue For
                                    DeltaX = 1
                                Else
                                    If FT.x <= X1 Then Continue For
                                    DeltaX = -1
                                End If

                                ' The results index found at elevation Y1 selects MyW.nPoissonI,
                                ' which is passed to Footing_Sx as Yerr. Sx is added to qx, so
                                ' several footings accumulate.
                                Yref = Find_iAtEL(MyW, Y1)

                                Yerr = MyW.nPoissonI(Yref)

                                Footing_Sx(FT, MyN, ST, X1, MyW.RES.y, Y1, Sx, DeltaX, MyWi, Yerr, MyBeta, Pfl, U1Applied, DS, P3, MyW)
                                R.RL(i).qx(p, MyN) += Sx
                            Next
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Half the excavation depth Hexc, but at least 1, sets the band size; Hexc = 1.2 gives 1.
    ''' UseFavorableFactor is passed through unchanged.
    ''' </summary>
    Public Sub Calc_RT_LineFootingsSur(ByRef MyN As Integer, ByRef R As RT_Line, ByRef FT As List(Of Footing), ByRef MyW As WallResults, ByRef Xwall As Double, ByRef Ywall As Double, ByRef ST As Stage, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep, ByRef Hexc As Double, ByVal UseFavorableFactor As Boolean)
        If FT.Count = 0 Then Exit Sub
        Dim i As Integer
        Dim THp_Max As Double = Hexc * 0.5
        THp_Max = Math.Max(THp_Max, 1)
        Dim THm_Max As Double = THp_Max
        Try
            For i = 0 To FT.Count - 1
                If FT(i).IsActive(MyN) Then Calc_RT_Line_FootingSur(MyN, R, FT(i), MyW, Xwall, MyW.RES.y, ST, MyU, DS, tempUserCode, THp_Max, THm_Max, MyWi, P3, UseFavorableFactor)
            Next
        Catch ex As Exception
        End Try
    End Sub



#End Region
End Module
End Namespace
