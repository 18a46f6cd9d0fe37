' Computes earth pressure values for a wall stage in three ways. The first is extra vertical
' stress at each of the wall's result elevations, caused by an irregular ground surface. The
' surface-load routine walks the left or right surface points and projects each one down to the
' wall along a line at angle THETArad. It asks Fhorizontal_VSliceSoil_Rankine for the horizontal
' force on the soil column under each point, then spreads each force increment over wall nodes
' through FH_act_SoilSpringTemp into SVLI and SVLJ. The wedge routines scan candidate plane angles
' for each anisotropic strength layer, price each plane through ActiveSoilPressureWedge and
' CalculateCoulombCoefficient, and keep the largest pressure; the seismic variant can subtract the
' static maximum.
Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive


    Partial Public Class ActivePassivePressureCalculator


        ''' <summary>
        ''' Fills SVLI and SVLJ, one value per wall result elevation, with vertical stresses from
        ''' the ground surface on side MySIDE (-1 left, 1 right). Any other value leaves both arrays
        ''' zeroed at their new size. Each surface point after the start point gets a distance DL, a
        ''' projected wall elevation EL = ys - DL*tan(THETArad), a vertical stress SV and a
        ''' cumulative column force FH. Each band between consecutive projected elevations then
        ''' receives its FH increment. SVLI, SVLJ and THETArad are ByRef, so the caller sees them
        ''' replaced or changed.
        ''' </summary>
        Public Sub AddVerticalStressesIrregularGround_DISTR(ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer,
                                                ByRef MySIDE As Integer, ByRef SVLI() As Double, ByRef SVLJ() As Double,
                                                ByRef THETArad As Double,
                                                ByRef DS As DesignSection,
                                                ByRef MyB As Boring,
                                                ByRef MySoils As List(Of Soil),
                                                ByRef tempUserCode As General_SoilCode,
                                                      ByRef GWT As GroundWaterStageData,
                                                ByVal SoilCase1 As Integer,
                                                ByRef MyWi As WallInstance,
                                                ByRef P3 As Project3D_Deep)



            Dim NA As Integer
            Dim i As Integer
            Dim N_Soil_L_R As Integer
            Dim xs As Double
            Dim ys As Double
            Dim delta As Double
            Dim deltaQ As Double
            Dim Max_ys_PlusDEV As Integer
            Dim Project3D_tag As Integer


            ' NA first holds the last wall node index so the output arrays match MyW.RES.EL; later
            ' it is reused as the top node of the current band.
            NA = MyW.RES.EL.GetUpperBound(0)


            ' ReDim without Preserve discards whatever the caller passed, so both arrays start at
            ' zero and only the += statements below fill them.
            ReDim SVLI(NA)
            ReDim SVLJ(NA)

            ' Non-positive angles fall back to 45 degrees, so tan(THETArad) = 1 and a point 3
            ' units from the wall projects 3 units below ys.
            If THETArad <= 0 Then THETArad = Math.PI / 4

            ' The start point becomes index 0 of the working arrays: for the left side the wall x
            ' with the elevation of the last left surface point, for the right side the first
            ' right surface point itself.
            Select Case MySIDE
                Case -1
                    N_Soil_L_R = ST.SurfaceL.GetUpperBound(0)

                    xs = MyW.RES.x

                    ys = ST.SurfaceL(N_Soil_L_R).Y

                Case 1


                    N_Soil_L_R = ST.SurfaceR.GetUpperBound(0)

                    xs = ST.SurfaceR(0).X
                    ys = ST.SurfaceR(0).Y

            End Select

            ' Index 0 of each array is the start point with zero distance, stress and force;
            ' indices 1..N_Soil_L_R are the remaining surface points in the order they are walked
            ' away from the start point.
            Dim ELs(N_Soil_L_R) As Double
            Dim DLs(N_Soil_L_R) As Double
            Dim FHs(N_Soil_L_R) As Double
            Dim SVs(N_Soil_L_R) As Double
            Dim KAs(N_Soil_L_R) As Double


            Dim VER_Ndiv As Integer
            Dim VER_SLICES As Integer

            Dim i_FIRST_SUPERFIC As Integer

            'Elevation Bottom
            Dim YBottom As Double



            Dim FhActi As Double
            Dim FhActPrev As Double

            Dim YwaterAve As Double






            YBottom = ys

            i = 0
            DLs(i) = 0
            ELs(i) = YBottom
            SVs(i) = 0
            FHs(i) = 0

            ' Minimum slice count for the column integration; columns taller than 2.5 units get
            ' one slice per 0.25 units instead, e.g. a 4-unit column gets 16 slices.
            VER_Ndiv = 10

            Select Case MySIDE
                Case -1

                    ' Walks the left surface points backwards from the one next to the start
                    ' point, so i_FIRST_SUPERFIC counts 1, 2, ... while i falls from N_Soil_L_R-1
                    ' to 0.
                    For i = N_Soil_L_R - 1 To 0 Step -1

                        i_FIRST_SUPERFIC += 1

                        VER_SLICES = CInt(Math.Abs(ST.SurfaceL(i).Y - YBottom) / 0.25)
                        VER_SLICES = Math.Max(VER_SLICES, VER_Ndiv)


                        ' Horizontal distance from the wall x to the surface point; the projected
                        ' elevation drops by DL*tan(THETArad), e.g. DL = 2 at 30 degrees gives EL
                        ' = ys - 1.155.
                        DLs(i_FIRST_SUPERFIC) = xs - ST.SurfaceL(i).X
                        ELs(i_FIRST_SUPERFIC) = YBottom - DLs(i_FIRST_SUPERFIC) * Math.Tan(THETArad)


                        'CALCOLO la Water

                        Dim testWaterLEFT As Double = Water_EL(MyN, ST.SurfaceL(i).X, DS, Project3D_tag, DS.Staging(0).S(MyN))

                        ' Two water inputs for SVE: the water elevation under the surface point
                        ' and the pore pressure at the start elevation below that point.
                        YwaterAve = testWaterLEFT


                        Dim YwaterF As Double

                        YwaterF = Water_UatXYZ(MyN, DS, (ST.SurfaceL(i).X), YBottom, MyW.RES.y, DS.ProjectInfo)




                        ' Only points above the start elevation carry a soil column. SV is the
                        ' vertical stress at YBottom under the point, and FH is the horizontal
                        ' force on the column from YBottom up to the surface, with the column's
                        ' average Ka written into KAs. Points at or below get the negated stress
                        ' at the wall x and the point's elevation, with FH and KAs left at 0.
                        If ST.SurfaceL(i).Y > YBottom Then

                            SVs(i_FIRST_SUPERFIC) = SVE(P3.Slabs, MyN, ST.SurfaceL(i).X,
                                              YBottom, YwaterAve, YwaterF,
                                             MyB, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, tempUserCode, False, P3)

                            'GET Fh_EST for each slice
                            FHs(i_FIRST_SUPERFIC) = Fhorizontal_VSliceSoil_Rankine(P3, ST, MyN, ST.SurfaceL(i).X,
                                                                                        YBottom, ST.SurfaceL(i).Y, VER_SLICES,
                                                                                        GWT, MyB, MyWi, MySoils, tempUserCode,
                                    DS, False, MySIDE, SoilCase1, DS.UseCustomLineMode, deltaQ, delta, MyW, KAs(i_FIRST_SUPERFIC))

                        Else
                            'NEGATIVE
                            SVs(i_FIRST_SUPERFIC) = -SVE(P3.Slabs, MyN, xs,
                                              ST.SurfaceL(i).Y, YwaterAve, YwaterF,
                                             MyB, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, tempUserCode, False, P3)

                        End If


                    Next

                    ' Distribution pass: NA starts at the wall node matching the start elevation,
                    ' clamped so a negative index from Find_iAtEL becomes node 0.
                    i_FIRST_SUPERFIC = 0
                    NA = Find_iAtEL(MyW, ELs(i_FIRST_SUPERFIC))
                    NA = Math.Max(NA, 0)
                    ' The For bound is evaluated once on entry, so reusing N_Soil_L_R below as the
                    ' band's bottom node index does not change the number of passes.
                    For i_FIRST_SUPERFIC = 1 To N_Soil_L_R

                        ' Bands that start at or below the active wall bottom are skipped
                        ' entirely, including the FhActPrev and NA updates.
                        If ELs(i_FIRST_SUPERFIC - 1) > ST.WallBottomActive Then

                            'get index at given EL
                            N_Soil_L_R = Find_iAtEL(MyW, Math.Max(ELs(i_FIRST_SUPERFIC), ST.WallBottomActive))

                            ' Only the force this column adds over the last processed one is
                            ' spread, e.g. FHs of 8 then 12 puts 12 - 8 = 4 on the second band.
                            FhActi = FHs(i_FIRST_SUPERFIC) - FhActPrev

                            If FhActi <> 0 Then

                                'i = NA, Top
                                i = NA
                                ' The top node of a band receives only its J-end value, while
                                ' interior and bottom nodes receive both ends; the bottom node is
                                ' loaded again at its J end as the next band's top.
                                SVLJ(i) += FH_act_SoilSpringTemp(MyW.SpLJ(i), MyN, MyW.RES.EL(i), ELs(i_FIRST_SUPERFIC - 1), ELs(i_FIRST_SUPERFIC), FhActi, SVs(i_FIRST_SUPERFIC), KAs(i_FIRST_SUPERFIC))

                                For i = NA + 1 To N_Soil_L_R - 1
                                    SVLI(i) += FH_act_SoilSpringTemp(MyW.SpLI(i), MyN, MyW.RES.EL(i), ELs(i_FIRST_SUPERFIC - 1), ELs(i_FIRST_SUPERFIC), FhActi, SVs(i_FIRST_SUPERFIC), KAs(i_FIRST_SUPERFIC))
                                    SVLJ(i) += FH_act_SoilSpringTemp(MyW.SpLJ(i), MyN, MyW.RES.EL(i), ELs(i_FIRST_SUPERFIC - 1), ELs(i_FIRST_SUPERFIC), FhActi, SVs(i_FIRST_SUPERFIC), KAs(i_FIRST_SUPERFIC))
                                Next

                                'i = N_Soil_L_R, Bottom
                                i = N_Soil_L_R
                                SVLI(i) += FH_act_SoilSpringTemp(MyW.SpLI(i), MyN, MyW.RES.EL(i), ELs(i_FIRST_SUPERFIC - 1), ELs(i_FIRST_SUPERFIC), FhActi, SVs(i_FIRST_SUPERFIC), KAs(i_FIRST_SUPERFIC))
                                SVLJ(i) += FH_act_SoilSpringTemp(MyW.SpLJ(i), MyN, MyW.RES.EL(i), ELs(i_FIRST_SUPERFIC - 1), ELs(i_FIRST_SUPERFIC), FhActi, SVs(i_FIRST_SUPERFIC), KAs(i_FIRST_SUPERFIC))




                                ' While the band's bottom node is still above the active wall
                                ' bottom, every node below it receives the full step in SV between
                                ' this point and the previous one at both ends.
                                If MyW.RES.EL(N_Soil_L_R) > ST.WallBottomActive Then

                                    If N_Soil_L_R < MyW.RES.EL.GetUpperBound(0) Then
                                        For i = N_Soil_L_R + 1 To MyW.RES.EL.GetUpperBound(0)

                                            SVLI(i) += (SVs(i_FIRST_SUPERFIC) - SVs(i_FIRST_SUPERFIC - 1))
                                            SVLJ(i) += (SVs(i_FIRST_SUPERFIC) - SVs(i_FIRST_SUPERFIC - 1))

                                        Next
                                    End If
                                End If


                            End If

                            'UPDATE

                            NA = N_Soil_L_R
                            ' FhActPrev keeps the cumulative FH of the last band processed, and NA
                            ' moves to this band's bottom node so the next band starts there.
                            FhActPrev = FHs(i_FIRST_SUPERFIC)

                        End If

                    Next

                Case 1

                    ' Right-side slice count, recomputed per point exactly as VER_SLICES is on the
                    ' left.
                    Max_ys_PlusDEV = VER_Ndiv

                    ' Right surface points are walked forward from index 1, so array indices match
                    ' surface indices directly; DL is measured from the first right point and is
                    ' positive when X grows along the list.
                    For i = 1 To N_Soil_L_R

                        DLs(i) = ST.SurfaceR(i).X - xs
                        ELs(i) = YBottom - DLs(i) * Math.Tan(THETArad)

                        'CALCOLO la Water
                        Dim testWaterRIGHT As Double = Water_EL(MyN, ST.SurfaceR(i).X, DS, Project3D_tag, DS.Staging(0).S(MyN))

                        YwaterAve = testWaterRIGHT

                        Dim YwaterF As Double


                        YwaterF = Water_UatXYZ(MyN, DS, (ST.SurfaceR(i).X), YBottom, MyW.RES.y, DS.ProjectInfo)

                        Max_ys_PlusDEV = CInt(Math.Abs(ST.SurfaceR(i).Y - YBottom) / 0.25)
                        Max_ys_PlusDEV = Math.Max(Max_ys_PlusDEV, VER_Ndiv)

                        ' Same column rule as the left side: a force and average Ka only for
                        ' points above the start elevation, a negated stress otherwise.
                        If ST.SurfaceR(i).Y > YBottom Then
                            SVs(i) = SVE(P3.Slabs, MyN, ST.SurfaceR(i).X,
                                              YBottom, YwaterAve, YwaterF,
                                             MyB, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, tempUserCode, False, P3)

                            'GET Fh_EST for each slice
                            FHs(i) = Fhorizontal_VSliceSoil_Rankine(P3, ST, MyN, ST.SurfaceR(i).X,
                                                                       YBottom, ST.SurfaceR(i).Y, Max_ys_PlusDEV, GWT,
                                                                                           MyB, MyWi, MySoils, tempUserCode,
                                                                                                DS, False, MySIDE, SoilCase1, DS.UseCustomLineMode, deltaQ, delta,
                                                                       MyW, KAs(i))

                        Else
                            'NEGATIVE
                            SVs(i) = -SVE(P3.Slabs, MyN, xs,
                                              ST.SurfaceR(i).Y, YwaterAve, YwaterF,
                                             MyB, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, tempUserCode, False, P3)
                        End If


                    Next

                    ' Same band distribution as the left side, but through the right springs SpRI
                    ' and SpRJ.
                    i = 0
                    NA = Find_iAtEL(MyW, ELs(i))
                    NA = Math.Max(NA, 0)
                    For i_FIRST_SUPERFIC = 1 To N_Soil_L_R

                        If ELs(i_FIRST_SUPERFIC - 1) > ST.WallBottomActive Then


                            N_Soil_L_R = Find_iAtEL(MyW, Math.Max(ELs(i_FIRST_SUPERFIC), ST.WallBottomActive))

                            FhActi = FHs(i_FIRST_SUPERFIC) - FhActPrev

                            If FhActi <> 0 Then

                                'i = NA, Top
                                i = NA
                                SVLJ(i) += FH_act_SoilSpringTemp(MyW.SpRJ(i), MyN, MyW.RES.EL(i), ELs(i_FIRST_SUPERFIC - 1), ELs(i_FIRST_SUPERFIC), FhActi, SVs(i_FIRST_SUPERFIC), KAs(i_FIRST_SUPERFIC))

                                For i = NA + 1 To N_Soil_L_R - 1
                                    SVLI(i) += FH_act_SoilSpringTemp(MyW.SpRI(i), MyN, MyW.RES.EL(i), ELs(i_FIRST_SUPERFIC - 1), ELs(i_FIRST_SUPERFIC), FhActi, SVs(i_FIRST_SUPERFIC), KAs(i_FIRST_SUPERFIC))
                                    SVLJ(i) += FH_act_SoilSpringTemp(MyW.SpRJ(i), MyN, MyW.RES.EL(i), ELs(i_FIRST_SUPERFIC - 1), ELs(i_FIRST_SUPERFIC), FhActi, SVs(i_FIRST_SUPERFIC), KAs(i_FIRST_SUPERFIC))
                                Next

                                'i = N_Soil_L_R, Bottom
                                i = N_Soil_L_R
                                SVLI(i) += FH_act_SoilSpringTemp(MyW.SpRI(i), MyN, MyW.RES.EL(i), ELs(i_FIRST_SUPERFIC - 1), ELs(i_FIRST_SUPERFIC), FhActi, SVs(i_FIRST_SUPERFIC), KAs(i_FIRST_SUPERFIC))
                                SVLJ(i) += FH_act_SoilSpringTemp(MyW.SpRJ(i), MyN, MyW.RES.EL(i), ELs(i_FIRST_SUPERFIC - 1), ELs(i_FIRST_SUPERFIC), FhActi, SVs(i_FIRST_SUPERFIC), KAs(i_FIRST_SUPERFIC))


                                If MyW.RES.EL(N_Soil_L_R) > ST.WallBottomActive Then

                                    If N_Soil_L_R < MyW.RES.EL.GetUpperBound(0) Then
                                        For i = N_Soil_L_R + 1 To MyW.RES.EL.GetUpperBound(0)

                                            SVLI(i) += (SVs(i_FIRST_SUPERFIC) - SVs(i_FIRST_SUPERFIC - 1))
                                            SVLJ(i) += (SVs(i_FIRST_SUPERFIC) - SVs(i_FIRST_SUPERFIC - 1))

                                        Next
                                    End If
                                End If


                            End If

                            'UPDATE
                            NA = N_Soil_L_R
                            FhActPrev = FHs(i_FIRST_SUPERFIC)

                        End If

                    Next


            End Select


        End Sub


        ''' <summary>
        ''' Integrates horizontal active pressure over a vertical soil column at x = xs between ys
        ''' (bottom) and yt (top), split into VER_Ndiv slices. At each of the VER_Ndiv+1 slice
        ''' boundaries it reads soil, pore pressure and vertical stress, then builds Ka from
        ''' Coulomb_Ka for a vertical back. It then sums trapezoids of max(Ka*sv - 2c*sqrt(Ka), 0).
        ''' When KaAverage is passed non-negative it is overwritten with the average boundary Ka;
        ''' the -1 default skips that. A positive result needs yt above ys.
        ''' </summary>
        Public Function Fhorizontal_VSliceSoil_Rankine(ByRef P3 As Project3D_Deep, ByRef ST As Stage, ByVal MyN As Integer,
                                  ByRef xs As Double, ByRef ys As Double, ByRef yt As Double,
                                  ByRef VER_Ndiv As Integer, ByRef GWT As GroundWaterStageData,
                                                       ByVal MyB As Boring,
                                         ByRef MyWi As WallInstance, ByRef MySoils As List(Of Soil),
                                                                       ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByVal AddWaterB As Boolean, ByVal DR_Side As Integer,
                                                     ByRef SoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef FwaterX As Double, ByRef ZwaterX As Double, ByRef MyW As WallResults, Optional ByRef KaAverage As Double = -1) As Double


            ' In custom layer-line mode the boring used by the soil lookups below is first rebuilt
            ' at xs from the first layer line.
            If UseCustomLineMode Then

                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, xs, DS, MyB, MySoils, P3)

            End If

            Dim FH_est As Double

            Dim Cus_Angx(VER_Ndiv) As Double
            Dim Cus_VS(VER_Ndiv) As Double
            Dim Cus_coh(VER_Ndiv) As Double 'Array Cu per strato
            Dim sumVS(VER_Ndiv) As Double
            Dim NS As Integer
            Dim ILC As Integer
            Dim DY As Double
            Dim YwaterAve As Double
            Dim DELTAqa As Double
            Dim FhSoil As Double
            Dim KaExtents(VER_Ndiv) As Double
            Dim SPHI(VER_Ndiv) As Double
            Dim sumwat(VER_Ndiv) As Double
            Dim Cus_VelocitaOnde(VER_Ndiv) As Double
            Dim PA As Double
            Dim PR As Double
            Dim Real_part As Double = 0
            Dim TetaA As Double
            Dim UnitConv As Double
            Dim mySOIL As Soil
            Dim U0 As Double
            Dim U As Double
            Dim FhAdd As Double
            Dim tempdouble As Double

            ' Cohesion is divided by UnitConv: by 1000 when UnitSystem is 1 or any value not
            ' matched below, and multiplied by ConvC when UnitSystem is 2 or more.
            UnitConv = 1000

            Select Case DS.ProjectInfo.UnitSystem

                Case 1
                    'SI
                    UnitConv = 1000
                Case Is >= 2
                    'US
                    UnitConv = (1 / DS.ProjectInfo.ConvC)

            End Select


            'SPESSORE DELLE FETTE

            DY = (yt - ys) / VER_Ndiv

            ' Water elevation at xs, shared by every SVE call in the loop; DY above is the slice
            ' thickness, e.g. yt = 10, ys = 6 and 16 slices give 0.25.
            YwaterAve = Water_EL(MyN, GWT, xs, MyWi.X, DS.Staging(0).S(MyN))

            'entra con yt superior, ys inferior
            Cus_Angx(0) = yt
            ' Boundary NS sits at yt - NS*DY, so NS = 0 is the top of the column and NS = VER_Ndiv
            ' is ys.
            For NS = 0 To VER_Ndiv
                Cus_Angx(NS) = yt - NS * (yt - ys) / VER_Ndiv

                mySOIL = SoilAt_XYZ(MyN, xs, Cus_Angx(NS), ST, MyB, MyWi, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)


                ' Friction angle is converted from degrees to radians and cohesion scaled by
                ' UnitConv before they enter Ka and the pressure formula.
                Cus_VS(NS) = mySOIL.FR * Math.PI / 180
                Cus_coh(NS) = mySOIL.c / UnitConv
                Cus_VelocitaOnde(NS) = mySOIL.v

                sumwat(NS) = Water_UatXYZ(MyN, GWT, MyWi, ST, ST, xs, Cus_Angx(NS), 0, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, MyW, P3)
                sumVS(NS) = SVE(P3.Slabs, MyN, xs, Cus_Angx(NS), YwaterAve, sumwat(NS), ST, MyB, MyWi, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, UseCustomLineMode, tempUserCode, False, P3)

                Real_part = 0

                ' Coulomb_Ka below receives Real_part, which is 0 at that point, together with a
                ' vertical back of PI/2 and TetaA = 0.
                Call Return_WallFriction(Cus_VS(NS), MyWi, Math.PI / 2, DELTAqa, ST.UseWallFRA, MyWi.OptUseDifferentActiveDelta)

                SPHI(NS) = Real_part

                TetaA = 0

                KaExtents(NS) = Coulomb_Ka(Cus_VS(NS), Math.PI / 2, TetaA, Real_part, True, True)

            Next

            DELTAqa = 0

            For ILC = 0 To VER_Ndiv - 1

                NS = ILC + 1

                ' Trapezoid for slice ILC..NS: each end is floored at 0 so cohesion never yields
                ' tension. E.g. Ka = 1/3, sv = 30 and 40, c = 0 and DY = 0.5 give PA = 10, PR =
                ' 13.33, adding 5.83.
                PA = Math.Max(KaExtents(ILC) * sumVS(ILC) - 2 * Cus_coh(ILC) * Math.Sqrt(KaExtents(ILC)), 0)
                PR = Math.Max(KaExtents(NS) * sumVS(NS) - 2 * Cus_coh(NS) * Math.Sqrt(KaExtents(NS)), 0)

                ' Pore pressure joins the soil pressure only on request; the surface-load routine
                ' passes False, so its columns carry soil pressure alone.
                If AddWaterB Then
                    PA += sumwat(ILC)
                    PR += sumwat(NS)
                End If

                FhSoil = DY * (PA + PR) / 2
                FhAdd = DY * (U0 + U) / 2
                tempdouble = FhSoil + FhAdd

                PA += U0
                PR += U

                FH_est += tempdouble

                U0 = U

            Next

            ' Any value below zero from the caller skips the average.
            If KaAverage >= 0 Then KaAverage = Array_FindAverage(KaExtents, -1)

            Return FH_est


        End Function

        ''' <summary>
        ''' Converts a column force increment into a vertical stress at wall node elevation EL
        ''' inside the band from EL1 (top) down to EL2 (bottom), with H = EL1 - EL2. The first term
        ''' grows linearly from 0 at EL1 to SV2 at EL2, and the second falls from FHactTOP/(Ka*H) at
        ''' EL1 to 0 at EL2. Ka is the spring's Rankine value at stage MyN unless KaAverage is
        ''' positive. Example: EL1 = 10, EL2 = 6, EL = 8, SV2 = 20, FHactTOP = 12 and Ka = 0.5 give
        ''' 10 + 3 = 13.
        ''' </summary>
        Private Function FH_act_SoilSpringTemp(ByRef S As SoilSpring, ByRef MyN As Integer, ByRef EL As Double, ByRef EL1 As Double, ByRef EL2 As Double, ByRef FHactTOP As Double, ByRef SV2 As Double, Optional ByRef KaAverage As Double = -1) As Double

            Dim FH_act As Double
            Dim ka As Double
            Dim myKaForIntercept As Double

            ka = Rankine_Ka(S.Fr(MyN), True)
            myKaForIntercept = ka
            If KaAverage > 0 Then
                myKaForIntercept = KaAverage
            End If
            Dim diffEl As Double = EL1 - EL2

            ' A band with zero or negative height returns 0, which also keeps the divisions below
            ' away from zero.
            If diffEl > 0 Then
                FH_act = SV2 * (EL1 - EL) / diffEl + FHactTOP * (EL - EL2) / (myKaForIntercept * (diffEl ^ 2))
            End If

            Return FH_act

        End Function

        ''' <summary>
        ''' Takes the largest active pressure over all strength layers. Layers whose angle range
        ''' does not suit the side return -1 and drop out because the running maximum starts at 0,
        ''' which is also the result for an empty list.
        ''' </summary>
        Public Shared Function ActiveSoilPressureWedgeDiscreteStrengthProfs(ByRef L As List(Of StrengthAnisotropyLayer), ByRef DR_SIDE As Integer, ByRef delta As Double, ByRef deltaP As Double, ByRef deltaType As Integer, ByRef aSUR As Double, ByRef svt As Double, ByRef u As Double, ByRef adhFACTOR As Double, ByRef UseUndrained As Boolean, ByRef mc As Double, ByRef mSU As Double, ByRef mtanFR As Double, ByRef MyI As ProjectInformation) As Double

            Dim res As Double = 0

            For Each item In L

                Dim myr As Double = ActiveSoilPressureWedgeDiscreteStrengthProf(item, DR_SIDE, UseUndrained, delta, deltaP, deltaType, aSUR, svt, u, adhFACTOR, mc, mSU, mtanFR, MyI)
                res = Math.Max(myr, res)
            Next

            Return res

        End Function

        ''' <summary>
        ''' Returns the largest inclined-plane active pressure for one anisotropic strength layer.
        ''' It returns -1 when the midpoint of the layer's angle range, given in degrees, lies
        ''' outside the quadrant chosen by DR_SIDE: sin &lt; 0 and cos &gt; 0 for DR_SIDE &lt;= 0,
        ''' sin &lt; 0 and cos &lt; 0 otherwise. Layers flagged AppliesToPlus180 may be turned by
        ''' 180 degrees to reach it. Strengths are reduced by mc, mSU or mtanFR before the planes
        ''' are scanned in 1-degree steps.
        ''' </summary>
        Public Shared Function ActiveSoilPressureWedgeDiscreteStrengthProf(ByRef o As StrengthAnisotropyLayer, ByRef DR_SIDE As Integer, ByRef UseUndrained As Boolean, ByRef deltaDEG As Double, ByRef deltaP As Double, ByRef deltaType As Integer, ByRef aSUR As Double, ByRef svt As Double, ByRef u As Double, ByRef adhFACTOR As Double,
                                      ByRef mc As Double, ByRef mSU As Double, ByRef mtanFR As Double, ByRef MyI As ProjectInformation) As Double

            Dim res As Double = 0

            Dim radMin As Double = RAD(o.AngleMin)
            Dim radMax As Double = RAD(o.AngleMax)

            Dim tryMedium As Double = 0.5 * (radMin + radMax)
            Dim guaranteedPositive As Boolean = False


            ' E.g. a range of 120 to 150 degrees has midpoint 135 with sin > 0 and fails. With
            ' AppliesToPlus180 it becomes 300 to 330, whose midpoint 315 has sin < 0 and cos > 0,
            ' so it is accepted for DR_SIDE <= 0.
            If DR_SIDE <= 0 Then
                If Math.Sin(tryMedium) < 0 And Math.Cos(tryMedium) > 0 Then

                    guaranteedPositive = True

                Else
                    If o.AppliesToPlus180 Then
                        tryMedium += Math.PI
                        If Math.Sin(tryMedium) < 0 And Math.Cos(tryMedium) > 0 Then

                            guaranteedPositive = True
                            radMin += Math.PI
                            radMax += Math.PI

                        End If
                    End If
                End If
            Else
                If Math.Sin(tryMedium) < 0 And Math.Cos(tryMedium) < 0 Then

                    guaranteedPositive = True

                Else
                    If o.AppliesToPlus180 Then
                        tryMedium += Math.PI
                        If Math.Sin(tryMedium) < 0 And Math.Cos(tryMedium) < 0 Then

                            guaranteedPositive = True
                            radMin += Math.PI
                            radMax += Math.PI

                        End If
                    End If
                End If

            End If


            If Not guaranteedPositive Then Return -1

            Dim myphiRad As Double = RAD(o.FR)
            Dim mycoh As Double = o.c * MyI.ConvC


            ' Undrained strength is frictionless with cohesion Su*ConvC/mSU. Drained strength
            ' divides cohesion by mc and tan(phi) by mtanFR when that exceeds 1, e.g. 30 degrees
            ' with mtanFR = 1.25 gives atan(0.577/1.25) = 24.8 degrees.
            If UseUndrained Then
                myphiRad = 0
                mycoh = o.Su * MyI.ConvC / mSU

            Else
                'drained
                mycoh /= mc
                If mtanFR > 1 Then
                    myphiRad = Math.Atan(Math.Tan(myphiRad) / mtanFR)
                End If
            End If

            Dim alpha As Double
            Dim myr As Double


            Dim myDelta As Double = 0


            ' Wall friction is either a fraction deltaP of the reduced phi or deltaDEG in degrees;
            ' any other deltaType leaves it at 0.
            Select Case deltaType
                Case DeltaMode.FractionOfFR
                    myDelta = myphiRad * deltaP
                Case DeltaMode.SpecificValue
                    myDelta = RAD(deltaDEG)
            End Select

            If DR_SIDE <= 0 Then
                ' The loop advances by 1 degree from the smaller bound to the larger one.
                For i = Math.Min(radMin, radMax) To Math.Max(radMin, radMax) Step RAD(1)
                    ' Planes with sin >= -0.05, within about 2.9 degrees of horizontal, are
                    ' skipped. alpha is the plane's inclination below horizontal, between 0 and 90
                    ' degrees, and goes in as the plane angle theta, e.g. i = -60 degrees gives
                    ' alpha = 60 degrees.
                    If Math.Cos(i) > 0 And Math.Sin(i) < -0.05 Then
                        alpha = Math.Atan(Math.Abs(Math.Sin(i) / Math.Cos(i)))
                        myr = ActiveSoilPressureWedge(myphiRad, myDelta, aSUR, alpha, mycoh, svt, u, adhFactor:=adhFACTOR, IsRAD:=True)
                        ' Keeping the maximum over all planes selects the critical wedge; once a
                        ' layer is accepted its result is at least 0.
                        res = Math.Max(myr, res)
                    End If
                Next
            Else
                ' Same scan for the other side, keeping only planes with cos < 0.
                For i = Math.Min(radMin, radMax) To Math.Max(radMin, radMax) Step RAD(1)
                    If Math.Cos(i) < 0 And Math.Sin(i) < -0.05 Then
                        alpha = Math.Atan(Math.Abs(Math.Sin(i) / Math.Cos(i)))
                        myr = ActiveSoilPressureWedge(myphiRad, myDelta, aSUR, alpha, mycoh, svt, u, adhFactor:=adhFACTOR, IsRAD:=True)
                        res = Math.Max(myr, res)
                    End If
                Next
            End If


            Return res

        End Function

        ''' <summary>
        ''' Active pressure on one plane: effective stress svt - u times the coefficient, minus
        ''' 2c*sqrt(k) and the adhesion c*adhFactor, floored at 0, then optionally made horizontal
        ''' by |cos(delta - alpha)|. Example: svt = 100, u = 20, k = 0.3, c = 5 and adhFactor = 0.5
        ''' give 24 - 5.48 - 2.5 = 16.02, or 15.05 with delta = 20 degrees and alpha = 0. Every
        ''' angle goes through ToRadians with IsRAD giving its unit.
        ''' </summary>
        Public Shared Function ActiveSoilPressureWedge(ByVal phi As Double, ByVal delta As Double, ByVal beta As Double, ByVal theta As Double,
                                              ByVal c As Double, ByVal svt As Double, ByVal u As Double, ByRef adhFactor As Double, ByVal IsRAD As Boolean, Optional ByVal alpha As Double = 0.0#, Optional ByVal ToHorizontal As Boolean = True) As Double

            Dim phiRad As Double = ToRadians(phi, IsRAD:=IsRAD)
            Dim deltaRad As Double = ToRadians(delta, IsRAD:=IsRAD)
            Dim betaRad As Double = ToRadians(beta, IsRAD:=IsRAD)
            Dim thetaRad As Double = ToRadians(theta, IsRAD:=IsRAD)
            Dim alphaRad As Double = ToRadians(alpha, IsRAD:=IsRAD)


            Dim sv As Double = svt - u
            ' Negative coefficients from the formula are floored at 0, which also removes the
            ' 2c*sqrt(k) cohesion term.
            Dim k As Double = Math.Max(CalculateCoulombCoefficient(phiRad, deltaRad, betaRad, alphaRad, thetaRad), 0)

            Dim pv As Double = Math.Max((sv * k), 0)
            Dim pc As Double = c * adhFactor
            Dim pcft As Double = 2 * c * Math.Sqrt(k)

            ActiveSoilPressureWedge = Math.Max(pv - pcft - pc, 0)

            Dim rad As Double = deltaRad 'this is a simplified assumption on delta, where delta is between soil and wall at interface. the actual delta between interface and grond is taken as alpha


            If ToHorizontal Then ActiveSoilPressureWedge = ActiveSoilPressureWedge * Math.Abs(Math.Cos(rad - alphaRad))

        End Function
        ''' <summary>
        ''' Returns sin(theta - phi)*sin(theta - delta - alpha) / (sin^2(theta)*sin(theta + beta))
        ''' with all angles in radians. Example: theta = 60, phi = 30 and delta = alpha = beta = 0
        ''' degrees give 0.5*0.866/(0.75*0.866) = 0.667. sin(theta) must not be 0; the
        ''' strength-profile scan keeps theta above about 2.9 degrees.
        ''' </summary>
        Private Shared Function CalculateCoulombCoefficient(ByVal phiRad As Double, ByVal deltaRad As Double, ByVal betaRad As Double,
                                                      ByVal alphaRad As Double, ByVal thetaRad As Double
                         ) As Double

            Dim gamma As Double = 90 / 180 * Math.PI - alphaRad

            Dim part1 As Double = (Math.Sin(thetaRad) * Math.Sin(thetaRad))
            Dim part2 As Double = (Math.Sin(thetaRad - phiRad))
            Dim part3 As Double = (Math.Sin(thetaRad - deltaRad - alphaRad))
            Dim part4 As Double = (Math.Sin(thetaRad + betaRad))

            Dim ka As Double = part2 * part3 / (part1 * part4)

            Return ka
        End Function


        ''' <summary>
        ''' Largest seismic pressure over all layers for accelerations ax and ay, floored at 0. With
        ''' SubtractStatic the static maximum over the same layers and reductions is taken off,
        ''' leaving only the increment: 30 seismic and 22 static give 8, and a static value above
        ''' the seismic one gives 0.
        ''' </summary>
        Public Shared Function SeismicActiveSoilPressureWedgeDiscreteStrengthProfs(ByRef L As List(Of StrengthAnisotropyLayer), ByRef DR_SIDE As Integer, ByRef delta As Double, ByRef deltaP As Double, ByRef deltaType As Integer, ByRef aSUR As Double, ByRef svt As Double, ByRef u As Double, ByRef adhFACTOR As Double, ByRef UseUndrained As Boolean, ByRef mc As Double, ByRef mSU As Double, ByRef mtanFR As Double, ByRef MyI As ProjectInformation, ByRef ax As Double, ByRef ay As Double, ByVal SubtractStatic As Boolean) As Double

            Dim res As Double = 0

            For Each item In L

                Dim myr As Double = SeismicSoilPressureWedgeDiscreteStrengthProf(item, DR_SIDE, UseUndrained, delta, deltaP, deltaType, aSUR, svt, u, adhFACTOR, mc, mSU, mtanFR, MyI, ax, ay)
                res = Math.Max(myr, res)
            Next

            If SubtractStatic Then
                Dim res0 As Double = 0

                For Each item In L

                    Dim myr0 As Double = ActiveSoilPressureWedgeDiscreteStrengthProf(item, DR_SIDE, UseUndrained, delta, deltaP, deltaType, aSUR, svt, u, adhFACTOR, mc, mSU, mtanFR, MyI)
                    res0 = Math.Max(myr0, res0)
                Next

                res = Math.Max(res - res0, 0)
            End If

            Return res

        End Function

    End Class

End Module
End Namespace
