' Computes the soil and water quantities stored on the lines of an RT_Wall for one stage MyN. It
' fills pore pressures up, total and effective vertical stresses svt, sve and sveb, the stress sy
' at downward-pointing points, and surcharge and line-load contributions qy and QLy. Stress work
' depends on water work: Calc_SV_RT_Wal and Calc_RT_sy subtract the up already held on each line
' point, so Calc_RT_Wpres has to run first for the stage. Each routine walks R.RL line by line and
' point by point, skipping lines with no coordinate arrays. Load routines add into qy and QLy
' rather than assigning, so totals build up across surcharges and loads.
Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    ''' <summary>
    ''' Returns the left-side or right-side value of wall result set nST at elevation yt,
    ''' interpolated between element end values. If no node pair brackets yt, or an exception is
    ''' caught, the function returns whatever p0 last held, which is 0 when nothing was assigned.
    ''' </summary>
    Public Function Set_RT_pressX_FromWall(ByRef IsLeft As Boolean, ByRef yt As Double, ByRef W As MOD_WallResults.WallResults, ByVal nST As Integer, FindInode As Boolean) As Double
        Dim I As Integer
        Dim p0 As Double
        Try

            For I = 0 To W.Nd() - 1
                ' Elevations fall with I, so the bracket test is EL(I) >= yt >= EL(I+1). The first
                ' matching interval wins because of the Exit For.
                If yt <= W.RES.EL(I) And yt >= W.RES.EL(I + 1) Then
                    If IsLeft Then
                        p0 = Find_VALinBetweenX(yt, W.RES.EL(I), W.SpLJ(I).R(nST), W.RES.EL(I + 1), W.SpLI(I + 1).R(nST))
                        ' At an exact node elevation the element above and the element below can
                        ' disagree, so FindInode chooses which end is reported instead of the
                        ' interpolated value.
                        If yt = W.RES.EL(I) Then
                            If FindInode Then p0 = W.SpLI(I).R(nST) Else p0 = W.SpLJ(I).R(nST)
                        End If
                        If yt = W.RES.EL(I + 1) Then
                            If FindInode Then p0 = W.SpLI(I + 1).R(nST) Else p0 = W.SpLJ(I + 1).R(nST)
                        End If
                        Exit For
                    Else
                        p0 = Find_VALinBetweenX(yt, W.RES.EL(I), W.SpRJ(I).R(nST), W.RES.EL(I + 1), W.SpRI(I + 1).R(nST))
                        If yt = W.RES.EL(I) Then
                            If FindInode Then p0 = W.SpRI(I).R(nST) Else p0 = W.SpRJ(I).R(nST)
                        End If
                        If yt = W.RES.EL(I + 1) Then
                            If FindInode Then p0 = W.SpRI(I + 1).R(nST) Else p0 = W.SpRJ(I + 1).R(nST)
                        End If
                        Exit For

                    End If
                End If
            Next
        Catch ex As Exception
            I = I
        End Try
        ' yt above the top node or below the last bracket leaves p0 unset, giving 0.
        Return p0
    End Function
    ''' <summary>
    ''' Fills sy for each line point of stage MyN as total vertical stress minus the pore pressure
    ''' already stored in up. The result is zero wherever the point is at the bottom, points upward
    ''' or sideways, is at or above the ground surface, or the line lies outside the wall-top test.
    ''' </summary>
    Public Sub Calc_RT_sy(ByRef MyN As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef W As MOD_WallTemplate.WallInstance, ByRef ST As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring, ByRef GWT As MODwater.GroundWaterStageData, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim I, J, NP As Integer
        Dim el As Double
        Dim el_tmp, W1, W_eff, sv_base, Ysurf As Double

        Dim dum As Double
        NP = R.RL.GetUpperBound(0)
        ' The For end value is evaluated once, so reassigning NP inside the loop to a line's point
        ' count does not change how many lines are visited.
        For J = 0 To NP

            If R.RL(J).xp Is Nothing Then Continue For
            If R.RL(J).IsAtBot Is Nothing Then Continue For
            R.RL(J).np = R.RL(J).xp.GetUpperBound(0)
            NP = R.RL(J).np

            If J = 149 Then J = J
            For I = 0 To NP
                ' The line must start at or below the wall top, and its lower end must be strictly
                ' below it. A line lying flat exactly at the top therefore gets sy = 0 everywhere.
                If R.RL(J).yp(0) <= W.Top And Math.Min(R.RL(J).yp(NP), R.RL(J).yp(0)) < W.Top Then
                    If R.RL(J).IsAtBot(I) = False Then
                        If R.RL(J).yDir(I) < 0 Then

                            el_tmp = Water_EL(MyN, GWT, R.RL(J).xp(I), W.X, DS.Staging(0).S(MyN))
                            ' el holds the pore pressure up for this point, not an elevation, and
                            ' it is what gets subtracted below.
                            el = R.RL(J).up(I, MyN)
                            sv_base = SVE(P3.Slabs, MyN, R.RL(J).xp(I), R.RL(J).yp(I), el_tmp, 0.0, ST, MyB, W, True, MyU, MySoils, DS, R, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
                            ' Example: svt 150 and up 40 give sy = 110. svt has to be set by
                            ' Calc_SV_RT_Wal before this runs.
                            R.RL(J).sy(I, MyN) = R.RL(J).svt(I, MyN) - el
                            Ysurf = Y_Surface(MyN, R.RL(J).xp(I), ST, W, R, P3)

                            ' Points at or above the stage surface carry no overburden, so sy is
                            ' forced to 0 even if svt minus up is nonzero.
                            If R.RL(J).yp(I) >= Ysurf Then
                                R.RL(J).sy(I, MyN) = 0.0
                            End If

                        Else

                            R.RL(J).sy(I, MyN) = 0.0

                        End If
                    Else
                        R.RL(J).sy(I, MyN) = 0.0
                    End If
                Else
                    R.RL(J).sy(I, MyN) = 0.0
                End If
            Next

        Next


    End Sub

    ''' <summary>
    ''' Sets pore pressure up at every line point for stage MyN from the groundwater model. In mode
    ''' 3 nothing is written here, so up keeps whatever values it already held.
    ''' </summary>
    Public Sub Calc_RT_Wpres(ByRef MyN As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef W As MOD_WallTemplate.WallInstance, ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Wres As MOD_WallResults.WallResults)

        Dim I, J, NP As Integer
        NP = R.RL.GetUpperBound(0)
        ' Modes 1 and 2 evaluate Water_UatXYZ point by point. Mode 1 additionally rewrites base
        ' pressures hydrostatically afterwards.
        Select Case GWT.Mode
            Case 1, 2  'seepage analysis

                For J = 0 To NP
                    If R.RL(J).yp IsNot Nothing Then
                        ' Reassigning NP here does not alter the outer loop's end value, which VB
                        ' fixed when the loop began.
                        NP = R.RL(J).yp.GetUpperBound(0)
                        For I = 0 To NP
                            ' A line lying flat along the wall top has no water above it, so its
                            ' pressures are set to 0 without calling the water routine.
                            If R.RL(J).yp(0) = W.Top And R.RL(J).yp(NP) = R.RL(J).yp(0) Then
                                R.RL(J).up(I, MyN) = 0.0
                            Else
                                R.RL(J).up(I, MyN) = Water_UatXYZ(MyN, GWT, W, ST, ST, R.RL(J).xp(I), R.RL(J).yp(I), 0.0, MyU, MyI, DS, Wres, R)
                            End If

                        Next
                    End If


                Next
            Case 3 'use custom stage input to set water pressures

        End Select

        ' This runs after the point-by-point values, so the hydrostatic base pressures override
        ' those computed above for mode 1.
        If GWT.Mode = 1 Then Calc_RT_wall_PlaceBasePressureHydrostatic(MyN, R, ST, DS)

    End Sub
    ''' <summary>
    ''' Computes total vertical stress svt, effective stress sve and a second effective value sveb
    ''' at each top point of every line for stage MyN. svt comes from SVE_RT sampled just beside the
    ''' point, minus structure weight. sveb comes from SVE_RT at the point itself. up must already
    ''' be filled by Calc_RT_Wpres, because both effective values subtract it.
    ''' </summary>
    Public Sub Calc_SV_RT_Wal(ByRef MyN As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef Xwall As Double, ByRef Ywall As Double, ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData, ByRef MyB As MOD_BoringClass.Boring, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim I, J, NP, nl As Integer
        Dim el_tmp As Double
        Dim yt, tmp, Xg As Double
        Dim svb As Double
        NP = R.RL.GetUpperBound(0)
        Dim Xmin As Double
        Dim Xmax As Double
        Dim XminOLD As Double
        Dim XmaxOLD As Double
        Dim dum As Double
        J = 0

        For J = 0 To NP
            If R.RL(J).xp Is Nothing Then Continue For
            nl = R.RL(J).xp.GetUpperBound(0)
            If J = 10 Then J = J
            For I = 0 To nl
                ' Processing of a line stops at its first bottom point, so only the leading run of
                ' top points gets stresses, and later points keep their earlier values.
                If R.RL(J).IsAtBot Is Nothing Then Exit For
                If R.RL(J).IsAtBot(I) Then Exit For
                If R.RL(J).xp(0) = Xwall And R.RL(J).xp(nl) > Xwall And R.RL(J).yp(0) = Ywall Then
                    R.RL(J).svt(I, MyN) = 0.0
                    R.RL(J).sve(I, MyN) = 0.0
                End If

                If R.RL(J).IsAtBot(I) = False Then 'want to use values at the top only
                    ' Points at or left of the wall use the retained-side water level Z, and
                    ' points to the right use the excavation-side level Zexc. A custom surface
                    ' overrides both.
                    If R.RL(J).xp(I) <= Xwall Then
                        el_tmp = GWT.Z
                    Else
                        el_tmp = GWT.Zexc

                    End If
                    If GWT.UseCustomSurface = True Then
                        el_tmp = GWT.CustomSurface.Y_Surface(R.RL(J).xp(I))
                    End If

                    ' Xmin and Xmax are the RT section's horizontal limits at this point's
                    ' elevation, used to detect points on the section's side faces.
                    Find_RT_Xlimits_AtEL(R, R.RL(J).yp(I), Xmin, Xmax)
                    Xg = R.RL(J).xp(I)

                    ' A flat line below the wall top is checked against the limits 0.01 higher. A
                    ' point at or beyond either face is moved 0.01 outward, and xDir records which
                    ' way the face points: 1 for the left face, -1 for the right.
                    If Math.Round(R.RL(J).yp(0), 5) = Math.Round(R.RL(J).yp(nl), 5) Then 'entire line is at a constant elevation exit

                        If Math.Round(R.RL(J).yp(0), 5) < Math.Round(Ywall, 5) Then
                            XminOLD = Xmin
                            XmaxOLD = Xmax
                            Find_RT_Xlimits_AtEL(R, R.RL(J).yp(I) + 0.01, Xmin, Xmax)
                            If Xg <= Xmin Then
                                Xg = Xg - 0.01
                                R.RL(J).xDir(I) = 1
                            End If
                            If Xg >= Xmax Then
                                Xg = Xg + 0.01
                                R.RL(J).xDir(I) = -1
                            End If
                        End If

                    Else


                        ' For type 14 sloping lines below the wall top, the limits are re-read
                        ' 0.001 higher before the face test.
                        If R.Type = 14 Then
                            If Math.Round(R.RL(J).yp(0), 5) < Math.Round(Ywall, 5) Then
                                Find_RT_Xlimits_AtEL(R, R.RL(J).yp(I) + 0.001, Xmin, Xmax)

                            End If
                        End If

                        ' A point on the left limit is sampled 0.01 to its left. Every other point
                        ' is sampled 0.01 to its right, so SVE_RT never samples exactly on the
                        ' face.
                        If Math.Round(Xg, 3) = Math.Round(Xmin, 3) Then
                            Xg = Xg - 0.01

                        Else 'If we have already reached the May
                            Xg = Xg + 0.01
                        End If

                    End If


                    tmp = SVE_RT(MyN, Xg, R.RL(J).yp(I), el_tmp, 0.0, ST, MyB, MyW, True, MyU, MySoils, DS, R, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, True, P3, R.RL(J).xDir(I))

                    R.RL(J).svt(I, MyN) = tmp


                    'need a vertical line on the left that includes verible ditch pressures

                    'calc vertical pressures past tip of wall)
                    Xg = R.RL(J).xp(I)

                    ' svb is sampled at the unshifted x and later gives sveb. Unlike svt, it is
                    ' not reduced by the structure weight.
                    svb = SVE_RT(MyN, Xg, R.RL(J).yp(I), el_tmp, 0.0, ST, MyB, MyW, True, MyU, MySoils, DS, R, DS.UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, False, P3, R.RL(J).xDir(I))

                    dum = RT_WeightAtXY(Xg, R.RL(J).yp(I), el_tmp, ST, R, MyW, MyN, MyB, MySoils, DS, P3.Concrete, P3) 'handles structural weight from wall and congine material total area

                    ' Structure weight is subtracted from svt and floored at zero. Example: tmp
                    ' 120 and dum 30 give svt 90, and with up 40 that gives sve 50.
                    If dum > 0 Then
                        'reduce vertical resulting from soils, but not by the water ( which has already been enterd as lateral force
                        tmp = Math.Max(tmp - dum, 0.0)
                        R.RL(J).svt(I, MyN) = tmp
                    End If

                    If tmp > 1.8 Then tmp = tmp

                    R.RL(J).sve(I, MyN) = R.RL(J).svt(I, MyN) - R.RL(J).up(I, MyN) 'EffStress = TotStress less Pore Pressure
                    R.RL(J).sveb(I, MyN) = svb - R.RL(J).up(I, MyN)
                End If

            Next
        Next

        ' For type 14 sections, points at or right of the right-side block face and at or above
        ' the first right surface point are treated as carrying water only. svt is set to up and
        ' both effective values to 0.
        If R.Type = 14 Then
            Dim XfaceMin, Yinternal As Double

            XfaceMin = R.Return_RightSideXminBlocks()
            Yinternal = ST.SurfaceR(0).Y

            For J = 0 To NP
                If R.RL(J).xp IsNot Nothing Then
                    nl = R.RL(J).xp.GetUpperBound(0)
                    For I = 0 To nl
                        If R.RL(J).xp(I) >= XfaceMin Then
                            If R.RL(J).yp(I) >= Yinternal Then
                                R.RL(J).svt(I, MyN) = R.RL(J).up(I, MyN)
                                R.RL(J).sve(I, MyN) = 0.0
                                R.RL(J).sveb(I, MyN) = 0.0
                            End If
                        End If
                    Next
                End If
            Next
        End If
        I = I

    End Sub


    ''' <summary>
    ''' Returns the net section weight from RT_Wall_SectionW_NET at (X, Y), using the concrete unit
    ''' weight of R.ConcMatIndex. X outside the horizontal extent of R.x returns 0.
    ''' </summary>
    Function RT_WeightAtXY(ByRef X As Double, ByRef Y As Double, ByRef ELW As Double, ByRef MyST As MOD_StageClass.Stage, ByRef R As MOD_RT_WALL.RT_Wall, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef MyN As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Concrete() As MOD_Materials.StructuralMaterial, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim DX, Xmin, Xmax As Double
        Dim A As Double

        Xmax = Array_FindMax(R.x)
        Xmin = Array_FindMin(R.x)

        If X >= Xmin And X <= Xmax Then
            A = RT_Wall_SectionW_NET(R, Concrete(R.ConcMatIndex).g, X, True, MyN, Y, ELW, 0.0, MyST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, P3)
        End If

        Return A
    End Function
    ''' <summary>
    ''' Adds strip-surcharge vertical stresses into qy for every active surcharge on the stage.
    ''' Values accumulate over surcharges and over calls. An error while processing one surcharge
    ''' abandons the remaining lines for that surcharge only.
    ''' </summary>
    Sub Calc_RT_Wall_Sur(ByRef MyN As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef Xwall As Double, ByRef Ywall As Double, ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData, ByRef MyB As MOD_BoringClass.Boring, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional OptFactorQZ As Boolean = False)

        If DS.Surcharges.Count = 0 Then Exit Sub ' nothing to do
        Try
            Const q As Double = 1.0
            Dim I, J, K, NP, NSur, NSv As Integer
            Dim dum, Y0, Y1 As Double
            Dim Xi, Xj, Yi, Yj, qYi, qYj As Double
            Dim QP, QZ, PHI, tmp As Double

            Dim FS1, FS2, PhiR As Double
            Dim F_LV, FactorField As Double


            NSur = DS.Surcharges.Count - 1
            F_LV = tempUserCode.S(0).F_LV

            FactorField = 1.0
            For J = 0 To NSur
                If DS.Surcharges(J).IsActive(MyN) Then
                    NP = R.RL.GetUpperBound(0)

                    ' The load factor is recomputed for each active surcharge, replacing the
                    ' default read from the soil code. It scales qy only when OptFactorQZ is set,
                    ' through FactorField.
                    F_LV = MOD_LoadCombinations.LoadFactor_StripSurcharge(MyN, DS.Surcharges(J), J, DS, ST, tempUserCode, 0, "", ST.DR_Side, False, 1.0, vbTab, False, Nothing)
                    FactorField = 1.0
                    If OptFactorQZ Then FactorField = F_LV

                    Try
                        For I = 0 To NP
                            If R.RL(I).xp Is Nothing Then Continue For
                            If R.RL(I).IsAtBot Is Nothing Then Continue For

                            ' Only the second point's flags are tested, so a line with fewer than
                            ' two points is skipped.
                            If R.RL(I).xp.GetUpperBound(0) < 1 Then Continue For
                            If R.RL(I).IsAtBot(1) = False And R.RL(I).IsKey(1) = False Then

                                NSv = R.RL(I).xp.GetUpperBound(0)
                                ' Vertical lines, whose first and last x are equal, are skipped
                                ' because the strip-load calculation works on segments across x.
                                If R.RL(I).xp(0) = R.RL(I).xp(NSv) Then Continue For 'not in the xz plane
                                ' Each segment adds its start value to its start point. Only the
                                ' last segment also adds its end value. Example with 3 points:
                                ' qy(0) += qYi of segment 0, qy(1) += qYi of segment 1, and qy(2)
                                ' += qYj of segment 1.
                                For K = 0 To NSv - 1
                                    qYi = 0
                                    qYj = 0

                                    Xi = R.RL(I).xp(K)
                                    Yi = R.RL(I).yp(K)
                                    Xj = R.RL(I).xp(K + 1)
                                    Yj = R.RL(I).yp(K + 1)
                                    Y0 = Y_Surface(MyN, Xi, ST, MyW, P3, False)
                                    Y1 = Y_Surface(MyN, Xj, ST, MyW, P3, False)

                                    tmp = Qy_StripLoad(MyN, DS.Surcharges(J), Xi, Yi, Xj, Yj, Y0, Y1, ST, MyW, qYi, qYj, F_LV, P3)
                                    ' Negative contributions are dropped after factoring, so a
                                    ' surcharge can only raise qy.
                                    qYi = Math.Max(qYi * FactorField, 0)
                                    qYj = Math.Max(qYj * FactorField, 0)
                                    R.RL(I).qy(K, MyN) += qYi
                                    If K + 1 = NSv Then R.RL(I).qy(K + 1, MyN) += qYj
                                Next
                            End If
                        Next
                    Catch ex As Exception

                    End Try


                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds vertical strip-surcharge stresses into qy of one line, using the same segment scheme as
    ''' Calc_RT_Wall_Sur. Here each contribution is factored inside Qy_StripLoad through the
    ''' vertical-direction load factor and is not scaled again afterwards.
    ''' </summary>
    Sub RT_Line_PlaceQy_Surcharges(ByRef RL As MOD_RT_WALL.RT_Line, ByRef SUR As List(Of MOD_StripSurcharges.Surcharge), ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UnfavorableIsDown As Boolean, UseStandardFactorB As Boolean, StandardFactor As Double, OptIncludeField As Boolean)

        If SUR.Count = 0 Then Exit Sub
        Dim np As Integer = RL.xp.GetUpperBound(0)
        Dim name As String = "" ' no name neede
        If RL.xp(0) = RL.xp(np) Then Exit Sub ' not on wall
        Dim I As Integer
        Dim ileft As Integer = -1
        Dim Xi, Yi, Xj, Yj, qYi, qYj, Y0, Y1 As Double
        Dim WallRangeMin As Double = Math.Min(RL.xp(0), RL.xp(np))
        Dim WallRangeMax As Double = Math.Max(RL.xp(0), RL.xp(np))
        For Each SR As MOD_StripSurcharges.Surcharge In SUR
            ' ileft is incremented before the skip tests, so it always equals the surcharge's
            ' position in SUR, which the load-factor call receives.
            ileft += 1
            If SR.IsActive(MyN) = False Then Continue For
            If OptIncludeField = False Then
                If SR.IsFieldSurcharge = True And SR.IsOnWall = False Then Continue For
            End If

            'check that the surcharge is directly infront of or across the wall
            Dim Dif1 As Double = Math.Max(WallRangeMax, SR.x(1)) - Math.Min(WallRangeMin, SR.x(0))
            Dim Dif2 As Double = SR.x(1) - SR.x(0) + (WallRangeMax - WallRangeMin)
            If Dif1 <= Dif2 And Dif1 > 0 Then

                Dim F_LV As Double = MOD_LoadCombinations.LoadFactor_StripSurchargeVerticalDirection(MyN, SR, ileft, DS, ST, tempUserCode, SoilCase1, name, UnfavorableIsDown, UseStandardFactorB, StandardFactor, vbTab, False, Nothing)
                Dim NSv As Integer = RL.xp.GetUpperBound(0)

                For J = 0 To NSv - 1
                    qYi = 0
                    qYj = 0

                    Xi = RL.xp(J)
                    Yi = RL.yp(J)
                    Xj = RL.xp(J + 1)
                    Yj = RL.yp(J + 1)
                    Y0 = Y_Surface(MyN, Xi, ST, MyW, P3, False)
                    Y1 = Y_Surface(MyN, Xj, ST, MyW, P3, False)
                    Dim tmp As Double = Qy_StripLoad(MyN, SR, Xi, Yi, Xj, Yj, Y0, Y1, ST, MyW, qYi, qYj, F_LV, P3)
                    ' Negative values are discarded so the surcharge only adds downward stress.
                    qYi = Math.Max(qYi, 0)
                    qYj = Math.Max(qYj, 0)
                    RL.qy(J, MyN) += qYi
                    If J + 1 = NSv Then RL.qy(J + 1, MyN) += qYj
                Next

            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies every active line load of the stage to the RT lines using the soil code's default
    ''' factor F_LV. Each load has its own Try, so a failure on one still lets the rest be applied.
    ''' </summary>
    Sub Calc_RT_Wall_QyLineLoads(ByRef MyN As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef L As List(Of MOD_LineLoads.LineLoad), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        If L.Count = 0 Then Exit Sub
        Try
            Dim I As Integer
            Dim F_LV As Double = tempUserCode.S(0).F_LV
            For I = 0 To L.Count - 1
                Try
                    If L(I).IsActive(MyN) = True Then
                        Calc_RT_Wall_QyLineLoad(MyN, R, ST, MyW, L(I), F_LV, P3)

                    End If
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Adds one line load's vertical force Pz times LF to QLy of a single segment of a single RT
    ''' line. The target is chosen by matching the load's elevation, or for loads on the wall the
    ''' outline elevation beneath it, to a line's interpolated elevation at L.X.
    ''' </summary>
    Sub Calc_RT_Wall_QyLineLoad(ByRef MyN As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef L As MOD_LineLoads.LineLoad, ByRef LF As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' push out line loads in y using a slpoe stability equations( during applied and remove loads along the top)
        Try


            Dim I, J As Integer
            Dim np, nl As Integer
            Dim dum, slope As Double

            ' The bounding box of the section outline R.x, R.y is built next. Loads left or right
            ' of it, or below its lowest point, are ignored.
            Dim Xmin As Double = R.x(0)
            Dim Xmax As Double = R.x(0)
            Dim Ymin As Double = R.y(0)
            Dim Ymax As Double = R.y(1)


            If L.IsActive(MyN) = False Then Exit Sub
            If L.Pz(MyN) = 0.0 Then Exit Sub

            For J = 0 To R.x.GetUpperBound(0)
                Xmin = Math.Min(R.x(J), Xmin)
                Xmax = Math.Max(R.x(J), Xmax)
                Ymin = Math.Min(R.y(J), Ymin)
                Ymax = Math.Max(R.y(J), Ymax)
            Next
            If L.X < Xmin Then Exit Sub
            If L.X > Xmax Then Exit Sub
            If L.Z(MyN) < Ymin Then Exit Sub

            Dim Y_Surf As Double = Y_Surface(MyN, L.X, ST, MyW, R, P3)
            ' ileft from Detect_RT_Wall_POS decides the branch: positive searches lines at the
            ' load's own elevation, zero searches at the outline elevation under the load, and
            ' negative joins the zero case only when the load is at or below the ground surface.
            Dim ileft As Integer = Detect_RT_Wall_POS(R, L.X, L.Z(MyN))


            If ileft <> 0 Then
                'line load is to the left or the right of the wall just imagine a surcharge up above
                If ileft > 0 Then

                    For nl = 0 To R.RL.GetUpperBound(0)
                        If R.RL(nl).xp Is Nothing Then Continue For
                        np = R.RL(nl).xp.GetUpperBound(0)
                        If R.RL(nl).xp(0) <> R.RL(nl).xp(np) Then
                            Xmax = Math.Max(R.RL(nl).xp(0), R.RL(nl).xp(np))
                            Xmin = Math.Min(R.RL(nl).xp(0), R.RL(nl).xp(np))

                            If L.X >= Xmin And L.X <= Xmax Then
                                ' A line's elevation at L.X is taken by straight interpolation
                                ' between its first and last points. Example: (0, 10) to (4, 8) at
                                ' L.X = 1 gives 9.5.
                                slope = (R.RL(nl).yp(np) - R.RL(nl).yp(0)) / (R.RL(nl).xp(np) - R.RL(nl).xp(0))
                                dum = R.RL(nl).yp(0) + (L.X - R.RL(nl).xp(0)) * slope
                                ' The match uses three decimals, so rounding differences smaller
                                ' than that still pick the line.
                                If Math.Round(dum, 3) = Math.Round(L.Z(MyN), 3) Then
                                    For I = 0 To np - 1
                                        If R.RL(nl).xp(I) <= L.X And R.RL(nl).xp(I + 1) >= L.X Then
                                            ' The load adds to QLy. Exit Try
                                            ' ends the search, so only the first matching segment
                                            ' of the first matching line receives it.
                                            R.RL(nl).QLy(I, MyN) += L.Pz(MyN) * LF
                                            Exit Try
                                        End If
                                    Next
                                End If 'not the sister line instance
                            End If 'out of xrange
                        End If ' a point

                    Next

                Else

                    ' Negative-position loads above the surface fall through without being
                    ' applied.
                    If ileft < 0 And L.Z(MyN) <= Y_Surf Then GoTo uoe

                End If
            Else 'load is on the wall
' Loads on the wall, and negative-position loads at or below the surface, take the outline
' elevation beneath them as the target level.
uoe:
                'find the wall lowline the load lies in
                'first find the vertices the x and y are between


                Dim IPointsXY() As Double
                Dim elev As Double

                ' The closed outline's intersection elevations at L.X are scanned in returned
                ' order, and the first one at or below the load elevation becomes elev. If none
                ' qualifies, elev stays R.y(0).
                If Inter_ClosedPath_MultiYatX(R.x, R.y, IPointsXY, L.X, True) Then

                    elev = R.y(0)
                    For I = 0 To IPointsXY.GetUpperBound(0)
                        If IPointsXY(I) <= L.Z(MyN) Then
                            elev = IPointsXY(I)
                            Exit For
                        End If
                    Next
                    'now have the elevation of the layer just need to find the line on the z-axis that covers the elevation
                    For nl = 0 To R.RL.GetUpperBound(0)
                        If R.RL(nl).xp Is Nothing Then Continue For
                        np = R.RL(nl).xp.GetUpperBound(0)
                        If R.RL(nl).xp(0) <> R.RL(nl).xp(np) Then
                            Xmin = Math.Min(R.RL(nl).xp(0), R.RL(nl).xp(np))
                            Xmax = Math.Max(R.RL(nl).xp(0), R.RL(nl).xp(np))

                            If L.X >= Xmin And L.X <= Xmax Then
                                slope = (R.RL(nl).yp(np) - R.RL(nl).yp(0)) / (R.RL(nl).xp(np) - R.RL(nl).xp(0))
                                dum = R.RL(nl).yp(0) + (L.X - R.RL(nl).xp(0)) * slope
                                ' As in the positive branch, Exit Try below applies the load to
                                ' the first matching segment of the first matching line only.
                                If Math.Round(dum, 3) = Math.Round(elev, 3) Then
                                    For I = 0 To np - 1
                                        If R.RL(nl).xp(I) <= L.X And R.RL(nl).xp(I + 1) >= L.X Then
                                            R.RL(nl).QLy(I, MyN) += L.Pz(MyN) * LF
                                            Exit Try
                                        End If
                                    Next
                                End If 'not the sister line instance
                            End If 'out of xrange
                        End If ' a point

                    Next

                End If

            End If
        Catch ex As Exception

        End Try


        'find the wall line the load desires

    End Sub

End Module
End Namespace
