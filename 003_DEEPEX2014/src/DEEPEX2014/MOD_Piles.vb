' Computes pile behaviour for a retaining-wall model. It covers lateral load sharing and
' deflection of a pile row from chart-fitted coefficients, a depth-averaged subgrade modulus,
' structural checks and allowable moments for pile supports, and axial capacity of inclined
' supports and of the wall itself. DM7_LateralPileAnalysis drives the lateral path through
' DM7_SetReductionFactors, DM7_LatPile_RelativeStiffness and the fd/fM blends. Wall axial capacity
' runs per wall and stage from WallAxial_CalcGeoAxial: skin resistance is written onto spring
' records, end bearing is found, both are integrated over node elevations, then ratios are formed.
' PileStressCheck_STR reads element 0 of the shared PileSettings array.
Namespace DEEPEX2014
    Module MOD_Piles
        Public EnablePiles As Boolean = True
        ''' <summary>
        ''' Shared settings array. Reset_PileSettings makes it a single element, and
        ''' PileStressCheck_STR reads only element 0 (its FSallow), so the array must hold at least
        ''' one element before a concrete-filled pipe is checked.
        ''' </summary>
        Public PileSettings() As PileSetting

        ''' <summary>
        ''' Rebuilds PileSettings as a one-element array (upper bound 0) holding constructor
        ''' defaults for unit system MyU. The loop therefore runs once, and any exception from the
        ''' constructor is caught and ignored.
        ''' </summary>
        Public Sub Reset_PileSettings(ByVal MyU As Integer)
            ReDim PileSettings(0)
            Try
                Dim i As Integer
                For i = 0 To PileSettings.GetUpperBound(0)
                    PileSettings(i) = New PileSetting(MyU)
                Next
            Catch Myex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Relative stiffness T = (E·I / (f·R))^0.2, the fifth root of flexural rigidity over the
        ''' subgrade term. Example: E·I = 1000, f = 4, R = 1 gives 250^0.2 ≈ 3.02. Double division
        ''' by zero yields Infinity rather than throwing, so the Catch only covers other failures;
        ''' when it does catch, the function returns 0.
        ''' </summary>
        Public Function DM7_LatPile_RelativeStiffness(ByRef E As Double, ByRef I As Double, ByRef f As Double, ByRef R As Double) As Double
            Try
                DM7_LatPile_RelativeStiffness = (E * I / (f * R)) ^ 0.2
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Deflection coefficient for the fixed-head case as a function of Lpile/T: a constant 0.94
        ''' once the ratio reaches 5, otherwise a straight line. Example: Lpile = 20 and T = 10 give
        ''' ratio 2 and -0.13 + 1.2283 = 1.0983. With positive Lpile, T = 0 gives an infinite ratio
        ''' (no exception for Double) and selects 0.94.
        ''' </summary>
        Public Function DM7_LatPile_Fd_Fixed(ByRef Lpile As Double, ByRef T As Double) As Double
            Dim Ratio As Double
            Try
                Ratio = Lpile / T
                If Ratio >= 5.0 Then
                    DM7_LatPile_Fd_Fixed = 0.94
                Else
                    DM7_LatPile_Fd_Fixed = -0.065 * Ratio + 1.2283
                End If
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Moment coefficient for the fixed-head case: 0.94 from ratio 4 upward, otherwise 1.0981
        ''' minus 0.1461 times the logarithm of the ratio in base 2.714. Example: ratio 1 gives log
        ''' 0 and 1.0981; ratio 2 gives log ≈ 0.694 and a result of about 0.997.
        ''' </summary>
        Public Function DM7_LatPile_Fm_Fixed(ByRef Lpile As Double, ByRef T As Double) As Double
            Dim Ratio As Double
            Try
                Ratio = Lpile / T
                If Ratio >= 4.0 Then
                    DM7_LatPile_Fm_Fixed = 0.94
                Else
                    DM7_LatPile_Fm_Fixed = 1.0 - 0.1461 * Math.Log(Ratio, 2.714) + 0.0981
                End If
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Head deflection from coefficient Fd, lateral load P and relative stiffness T:
        ''' Fd·P·T³/(E·I). Example: Fd = 1, P = 10, T = 2 and E·I = 80 give 10·8/80 = 1.
        ''' DM7_LateralPileAnalysis uses the inverse of this relation, E·I/(Fd·T³), as each pile's
        ''' lateral stiffness.
        ''' </summary>
        Public Function DM7_LatPile_dx(ByRef Fd As Double, ByRef P As Double, ByRef T As Double, ByRef E As Double, ByRef I As Double) As Double
            Try
                DM7_LatPile_dx = Fd * (P * T ^ 3 / (E * I))
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Head moment Fm·P·T. With Fm = 0.94, P = 10 and T = 2 the result is 18.8.
        ''' </summary>
        Public Function DM7_LatPile_M(ByRef Fm As Double, ByRef P As Double, ByRef T As Double) As Double
            Try
                DM7_LatPile_M = Fm * P * T
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Deflection coefficient for the free-head case: a cubic in r = Lpile/T below 5, and 2.25
        ''' at or above 5. Example: r = 2 gives -1.6 + 10.1 - 21.15 + 17.05 = 4.4; r = 4 gives -12.8
        ''' + 40.4 - 42.3 + 17.05 = 2.35.
        ''' </summary>
        Public Function DM7_LatPile_Fd_Free(ByRef Lpile As Double, ByRef T As Double) As Double
            Dim Ratio As Double
            Try
                Ratio = Lpile / T
                If Ratio >= 5.0 Then
                    DM7_LatPile_Fd_Free = 2.25
                Else
                    DM7_LatPile_Fd_Free = -0.2 * Ratio ^ 3 + 2.525 * Ratio ^ 2 - 10.575 * Ratio + 17.05
                End If
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Moment coefficient for the free-head case: 0.7r² - 5r + 10.4 below r = 4, and 1.6 from 4
        ''' upward. The quadratic also gives 1.6 at r = 4 (11.2 - 20 + 10.4), so the two branches
        ''' meet there; at r = 2 it gives 3.2.
        ''' </summary>
        Public Function DM7_LatPile_Fm_Free(ByRef Lpile As Double, ByRef T As Double) As Double
            Dim Ratio As Double
            Try
                Ratio = Lpile / T
                If Ratio >= 4.0 Then
                    DM7_LatPile_Fm_Free = 1.6
                Else
                    DM7_LatPile_Fm_Free = 0.7 * Ratio ^ 2 - 5.0 * Ratio + 10.4
                End If
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Blends the free-head and fixed-head deflection coefficients by Dpile/Dembed. At or below
        ''' 1 it takes the free value, at or above 2.5 the fixed value, and across the 1.5-wide band
        ''' between a straight-line blend. Example: ratio 1.75 with free 4.4 and fixed 1.0983 gives
        ''' 4.4 + (1.0983 - 4.4)·0.5 ≈ 2.749. There is no Try here, so exceptions reach the caller,
        ''' which catches them per pile.
        ''' </summary>
        Public Function DM7_LatPile_fd(ByRef Dpile As Double, ByRef Dembed As Double, ByRef Lpile As Double, ByRef T As Double) As Double
            Dim FdFree As Double
            Dim FdFixed As Double
            Dim Ratio As Double = Dpile / Dembed
            If Ratio <= 1.0 Then
                DM7_LatPile_fd = DM7_LatPile_Fd_Free(Lpile, T)
            ElseIf Ratio >= 2.5 Then
                DM7_LatPile_fd = DM7_LatPile_Fd_Fixed(Lpile, T)
            Else
                FdFree = DM7_LatPile_Fd_Free(Lpile, T)
                FdFixed = DM7_LatPile_Fd_Fixed(Lpile, T)
                DM7_LatPile_fd = FdFree + (FdFixed - FdFree) * (Ratio - 1.0) / 1.5
            End If
        End Function

        ''' <summary>
        ''' Same three-band blend on Dpile/Dembed as DM7_LatPile_fd, applied to the moment
        ''' coefficients. Example: ratio 1.75 with free 3.2 and fixed 0.94 gives 3.2 - 2.26·0.5 =
        ''' 2.07.
        ''' </summary>
        Public Function DM7_LatPile_fM(ByRef Dpile As Double, ByRef Dembed As Double, ByRef Lpile As Double, ByRef T As Double) As Double
            Dim FmFree As Double
            Dim FmFixed As Double
            Dim Ratio As Double = Dpile / Dembed
            If Ratio <= 1.0 Then
                DM7_LatPile_fM = DM7_LatPile_Fm_Free(Lpile, T)
            ElseIf Ratio >= 2.5 Then
                DM7_LatPile_fM = DM7_LatPile_Fm_Fixed(Lpile, T)
            Else
                FmFree = DM7_LatPile_Fm_Free(Lpile, T)
                FmFixed = DM7_LatPile_Fm_Fixed(Lpile, T)
                DM7_LatPile_fM = FmFree + (FmFixed - FmFree) * (Ratio - 1.0) / 1.5
            End If
        End Function

        ''' <summary>
        ''' Computes a lateral reduction factor per pile and writes it into Rfactor at each pile's
        ''' original index. The factor is the product of an in-row group factor and an out-of-row
        ''' spacing factor. Piles are sorted by X on private copies, so the caller's arrays keep
        ''' their order. Each gap between neighbours is divided by the pile's DX, and each pile's
        ''' own S by its DY, before RspaceOneDir turns the ratio into a factor in [0, 1]. Exceptions
        ''' are swallowed. The end-pile steps read Spacing(0), which exists only with at least two
        ''' piles.
        ''' </summary>
        Public Sub DM7_SetReductionFactors(ByRef Xpiles() As Double, ByRef Spiles() As Double, ByRef Rfactor() As Double, ByRef DR_Side As Integer, ByRef DX() As Double, ByRef DY() As Double)
            Try
                Dim i, j As Integer
                Dim nU As Integer = Xpiles.GetUpperBound(0)
                Dim Spacing(nU - 1) As Double
                Dim Xsort(nU) As Double
                Dim Ssort(nU) As Double
                Dim Rgroup(), Rspacing(), Rtotal() As Double
                Dim DXsort(nU) As Double
                Dim DYsort(nU) As Double
                ReDim Rgroup(nU)
                ReDim Rspacing(nU)
                ReDim Rtotal(nU)
                Dim iOrder(nU) As Double
                Dim R1, R2 As Double

                ' Working copies. iOrder records each entry's original index, kept as Double and
                ' converted with CInt at the end, so results can be scattered back after sorting.
                For i = 0 To nU
                    Xsort(i) = Xpiles(i)
                    Ssort(i) = Spiles(i)
                    DXsort(i) = DX(i)
                    DYsort(i) = DY(i)
                    iOrder(i) = i
                Next

                ' Exchange sort ascending on X, O(n²). Every parallel array is swapped together,
                ' so S, DX, DY and the original index stay attached to their pile.
                For i = 0 To nU - 1
                    For j = i + 1 To nU
                        If Xsort(i) > Xsort(j) Then
                            SwapValues(Xsort(i), Xsort(j))
                            SwapValues(Ssort(i), Ssort(j))
                            SwapValues(DXsort(i), DXsort(j))
                            SwapValues(DYsort(i), DYsort(j))
                            SwapValues(iOrder(i), iOrder(j))
                        End If
                    Next
                Next

                ' There are nU gaps for nU + 1 piles: Spacing(i) is the distance from sorted pile
                ' i to pile i + 1, and it is non-negative after the sort.
                For i = 0 To nU - 1
                    Spacing(i) = Xsort(i + 1) - Xsort(i)
                Next

                ' Out-of-row factor from each pile's own spacing over its DY. Example: S/DY = 3
                ' gives 0.5092·ln 3 - 0.0668 ≈ 0.493.
                For i = 0 To nU
                    Rspacing(i) = DM7_LatPile_RspaceOneDir(Ssort(i) / DYsort(i))
                Next

                ' Interior piles average the factors from the gap on each side, both normalised by
                ' this pile's DX. Example: gaps 6 and 3 with DX = 1 give about 0.846 and 0.493, so
                ' Rgroup ≈ 0.669. With exactly two piles this loop does not run, and both piles
                ' are handled by the end steps below.
                If nU > 1 Then
                    For i = 1 To nU - 1
                        R1 = DM7_LatPile_RspaceOneDir(Spacing(i - 1) / DXsort(i))
                        R2 = DM7_LatPile_RspaceOneDir(Spacing(i) / DXsort(i))
                        Rgroup(i) = 0.5 * (R1 + R2)
                    Next
                End If

                ' The first sorted pile has no left neighbour, so that side counts as 1.0 (no
                ' reduction) before averaging with its single gap.
                i = 0
                R1 = 1.0
                R2 = DM7_LatPile_RspaceOneDir(Spacing(i) / DXsort(i))
                Rgroup(i) = 0.5 * (R1 + R2)

                ' Mirror of the first-pile step: the last pile's missing right neighbour counts as
                ' 1.0.
                i = nU
                R1 = DM7_LatPile_RspaceOneDir(Spacing(i - 1) / DXsort(i))
                R2 = 1.0
                Rgroup(i) = 0.5 * (R1 + R2)

                ' Applies an extra 0.9 multiplier to the end pile picked by DR_Side: the
                ' smallest-X pile when DR_Side ≤ 0, otherwise the largest-X pile. The ≤ 1.0 test
                ' holds for every value built above, since each averaged term is clamped to at
                ' most 1.
                If DR_Side <= 0 Then
                    If Rgroup(0) <= 1.0 Then Rgroup(0) *= 0.9
                Else
                    If Rgroup(nU) <= 1.0 Then Rgroup(nU) *= 0.9
                End If

                ' Combined factor per sorted pile. For example, Rgroup 0.669 times Rspacing 0.493
                ' gives about 0.33.
                For i = 0 To nU
                    Rtotal(i) = Rgroup(i) * Rspacing(i)
                Next

                ' Undoes the sort: the factor for sorted slot i goes to the caller's index
                ' iOrder(i), so Rfactor lines up with Xpiles.
                For i = 0 To nU
                    Rfactor(CInt(iOrder(i))) = Rtotal(i)
                Next

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Maps a spacing-to-size ratio to a reduction factor 0.5092·ln(ratio) - 0.0668, clamped to
        ''' [0, 1]. The clamp at 1 is reached near ratio 8.13 and the clamp at 0 near ratio 1.14;
        ''' ratio 3 gives about 0.493. Math.Log returns -Infinity for 0 without throwing, and the
        ''' final Max turns that into 0. The Max after End Try also applies when the Catch sets 0.
        ''' </summary>
        Public Function DM7_LatPile_RspaceOneDir(ByRef Rspace As Double) As Double
            Try
                DM7_LatPile_RspaceOneDir = 0.5092 * Math.Log(Rspace, Math.Exp(1.0)) - 0.0668
                DM7_LatPile_RspaceOneDir = Math.Min(DM7_LatPile_RspaceOneDir, 1.0)
            Catch ex As Exception
                DM7_LatPile_RspaceOneDir = 0.0
            End Try
            DM7_LatPile_RspaceOneDir = Math.Max(DM7_LatPile_RspaceOneDir, 0.0)
        End Function

        ''' <summary>
        ''' Shares a group lateral load FXgroup among piles and returns each pile's shear and moment
        ''' plus the group deflection. Subgrade values Fpile are reduced by the spacing factors, a
        ''' relative stiffness T is found per pile, and head coefficients are blended by
        ''' DXpile/Dembed. Each pile's stiffness E·I/(Fd·T³) then sets its share of the load.
        ''' Outputs are written only in the final loop, so an exception earlier leaves FXreaction,
        ''' Mreaction and DX as the caller passed them.
        ''' </summary>
        Public Sub DM7_LateralPileAnalysis(ByRef DR_Side As Integer, ByRef Xpile() As Double, ByRef Lpile() As Double, ByRef Spile() As Double, ByRef Fpile() As Double, ByRef FXgroup As Double, ByRef Dembed() As Double, ByRef DXpile() As Double, ByRef DYpile() As Double, ByRef Ipile() As Double, ByRef Epile() As Double, ByRef MyU As Integer, ByRef FXreaction() As Double, ByRef Mreaction() As Double, ByRef DX As Double)
            Dim i, nU As Integer
            Dim Rfactor(), Fred(), Tpile(), FdPile(), FmPile(), Kpile() As Double
            Dim SumK As Double
            Try
                nU = Xpile.GetUpperBound(0)
                ReDim Rfactor(nU)
                ' Rfactor must be sized before the call, because DM7_SetReductionFactors writes
                ' into it by original pile index.
                DM7_SetReductionFactors(Xpile, Spile, Rfactor, DR_Side, DXpile, DYpile)

                ReDim Fred(nU)
                Dim Dgroup As Double
                Dim FXpile(), Mpile() As Double
                For i = 0 To nU
                    ' Subgrade value reduced for group and spacing effects. Example: Fpile 40 with
                    ' Rfactor 0.33 gives 13.2.
                    Fred(i) = Fpile(i) * Rfactor(i)
                Next

                ReDim Tpile(nU)
                For i = 0 To nU
                    ' R is fixed at 1.0, so T = (E·I/Fred)^0.2. For E·I = 1000 and Fred = 13.2, T
                    ' ≈ 2.38.
                    Tpile(i) = DM7_LatPile_RelativeStiffness(Epile(i), Ipile(i), Fred(i), 1.0)
                Next

                ReDim FdPile(nU)
                ReDim FmPile(nU)
                ' Each coefficient has its own Try, so a failure for one pile sets just that
                ' pile's Fd or Fm to 0 and the loop continues. DXpile is passed as the pile size
                ' in the Dpile/Dembed ratio.
                For i = 0 To nU
                    Try
                        FdPile(i) = DM7_LatPile_fd(DXpile(i), Dembed(i), Lpile(i), Tpile(i))
                    Catch ex As Exception
                        FdPile(i) = 0.0
                    End Try
                    Try
                        FmPile(i) = DM7_LatPile_fM(DXpile(i), Dembed(i), Lpile(i), Tpile(i))
                    Catch ex As Exception
                        FmPile(i) = 0.0
                    End Try
                Next

                ' Lateral stiffness is the load per unit deflection from DM7_LatPile_dx,
                ' E·I/(Fd·T³). It is then divided by the pile spacing S to give stiffness per unit
                ' length of wall.
                ReDim Kpile(nU)
                For i = 0 To nU
                    Kpile(i) = Epile(i) * Ipile(i) / (FdPile(i) * Tpile(i) ^ 3)
                    Kpile(i) = Kpile(i) / Spile(i)
                Next

                For i = 0 To nU
                    SumK += Kpile(i)
                Next

                ' Group deflection is the total load over the total per-length stiffness. Example:
                ' Kpile values 100 and 300 with FXgroup 40 give SumK 400 and Dgroup 0.1.
                Dgroup = FXgroup / SumK

                ReDim FXpile(nU)
                For i = 0 To nU
                    ' Multiplying back by Spile makes each share proportional to the pile's own
                    ' E·I/(Fd·T³). Continuing the example with S = 1, the piles carry 100·40/400 =
                    ' 10 and 300·40/400 = 30.
                    FXpile(i) = Kpile(i) * Spile(i) * FXgroup / SumK
                Next

                ReDim Mpile(nU)
                For i = 0 To nU
                    ' Moment per pile is its shear times its blended moment coefficient. For
                    ' example, a shear of 30 with Fm 2.07 gives 62.1.
                    Mpile(i) = FXpile(i) * FmPile(i)
                Next

                ' Results are copied out only after every step above has succeeded.
                For i = 0 To nU
                    FXreaction(i) = FXpile(i)
                    Mreaction(i) = Mpile(i)
                Next

                DX = Dgroup

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Averages a subgrade reaction value over nDIV + 1 equally spaced points from Z1 down to
        ''' Z2 along the vertical line at X. Each point starts with the soil's f·rKur. Model 0 soils
        ''' replace it with rEur·E over the depth below Z1, and Model 1 soils first scale E by
        ''' (σ'v/Pref)^m. The replacement happens only when the soil's unit weight term is positive.
        ''' When UseCustomLine is set, an equivalent boring is regenerated at X first, so the soil
        ''' lookups see the custom layer lines.
        ''' </summary>
        Public Function Find_SubgradeModulusAlongVerticalLine(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MySoils As List(Of Soil), ByVal MyB As Boring, ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef X As Double, ByRef Z1 As Double, ByRef Z2 As Double, ByRef MyW As WallInstance, ByRef tempUserCode As General_SoilCode, ByVal nDIV As Double, ByRef BPILE As Double, ByVal MyU As Integer, ByRef UseCustomLine As Boolean, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep) As Double
            If UseCustomLine Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB, MySoils, P3)

            ' Step between samples; Z1 is the top and Z2 the bottom. Example: Z1 = 0, Z2 = -8 and
            ' nDIV = 4 give dZ = 2 and samples at 0, -2, -4, -6 and -8.
            Dim dZ As Double = Z1 - Z2
            dZ /= nDIV

            Dim Z As Double
            Dim SumK As Double
            Dim MySoil As Soil
            Dim Ks(CInt(nDIV)) As Double
            Dim i As Integer
            Dim gammaT As Double
            ' Unit-weight factor: 0.001 for MyU below 2, otherwise the project's ConvG. gammaT is
            ' only tested for being positive below.
            Dim ConvG As Double = 0.001
            If MyU >= 2 Then ConvG = DS.ProjectInfo.ConvG

            Dim SVeff, U, YW As Double

            For i = 0 To CInt(nDIV)
                Z = Z1 - dZ * i

                MySoil = ModMain.SoilAt_XYZ(MyN, X, Z, ST, MyB, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0.0)
                Ks(i) = MySoil.f * MySoil.rKur

                Select Case MySoil.Model
                    Case 0
                        gammaT = MySoil.gt * ConvG
                        ' Flooring the depth below Z1 at 1 keeps the top sample (depth 0) from
                        ' dividing by zero. Example: rEur = 3 and E = 1000 at the third sample
                        ' (depth 4) give 750.
                        If gammaT > 0.0 Then Ks(i) = MySoil.rEur * MySoil.E / Math.Max(1.0, dZ * i)
                    Case 1
                        gammaT = MySoil.gt * ConvG
                        U = Water_UatXYZ(MyN, GWT, MyW, ST, ST, X, Z, 0.0, MyU, DS.ProjectInfo, DS, Wres, P3)
                        ' The water level depends on the side of the wall: at or left of MyW.X it
                        ' is the stage level GWT.Z, otherwise GWT.Zexc. A custom water surface
                        ' overrides both at this X.
                        If X <= MyW.X Then
                            YW = GWT.Z
                        Else
                            YW = GWT.Zexc
                        End If
                        If GWT.UseCustomSurface Then YW = GWT.CustomSurface.Y_Surface(X)

                        SVeff = SVE(P3.Slabs, MyN, X, Z, YW, U, ST, MyB, MyW, True, MyU, MySoils, DS, True, False, tempUserCode, True, P3)
                        ' Negative effective stress is clamped to 0, which makes the stress term 0
                        ' whenever m > 0.
                        SVeff = Math.Max(SVeff, 0.0)

                        ' Example: rEur = 3, E = 1000, σ'v = 50, Pref = 100 and m = 0.5 give
                        ' 3000·0.7071 ≈ 2121 at the top sample, or about 1061 at depth 2.
                        If gammaT > 0.0 Then Ks(i) = MySoil.rEur * MySoil.E * (SVeff / MySoil.Pref) ^ MySoil.m / Math.Max(1.0, dZ * i)
                End Select

                SumK += Ks(i)
            Next

            ' Plain average of the nDIV + 1 samples, each weighted equally.
            Find_SubgradeModulusAlongVerticalLine = SumK / (nDIV + 1.0)
        End Function

        ''' <summary>
        ''' Structural check of a pile support under axial load P and moment M, returning an
        ''' interaction ratio where 1.0 marks the limit. The moment is split into two axes by the
        ''' strut's rotation. Concrete-filled pipe struts (BM.Type 1 with FillWithConcrete) use a
        ''' circular composite interaction with allowable load Pult / PileSettings(0).FSallow. All
        ''' other struts go through Check_Steel_Strut with the support steel code. Results are
        ''' stored on SP for stage MyN, and the return value is BC.StressCheck even after an
        ''' exception is caught.
        ''' </summary>
        Public Function PileStressCheck_STR(ByRef MyN As Integer, ByRef SP As Support, ByRef M As Double, ByRef P As Double, ByRef DS As DesignSection, ByVal MyU As Integer, ByRef PassStressChecksToPileB As Boolean, ByRef iSP As Integer, ByRef P3 As Project3D_Deep) As Double
            Dim BC As Beam_Check
            Dim BL As BeamLoad
            BC.IncludeWeight = False
            BC.AnA = SP.Angle
            Dim MyMSG As String
            Dim [iS] As Integer
            Dim MySlab As Slab
            Dim Mult As Double
            Dim Pult As Double

            Try
                [iS] = SP.Index
                BL.P = P

                ' Length, effective-length and moment-gradient factors take unit defaults; only
                ' the custom unbraced option below replaces the lengths.
                BC.AnA = 0.0
                BC.AnB = 0.0
                BC.Cb = 1.0
                BC.CmX = 1.0
                BC.CmY = 1.0
                BC.Kx = 1.0
                BC.Ky = 1.0
                BC.Lb = 1.0
                BC.Lx = 1.0
                BC.Ly = 1.0
                BC.UseAngleA = True
                BC.AnB = P3.Struts([iS]).BM.Rotation
                BC.IncludeWeight = False

                ' With custom unbraced lengths, rotation 0 puts LuV on the x axis and all moment
                ' on Mx, and rotation 90 swaps the axes and moves the moment to Myy. Any other
                ' rotation keeps the rotation-0 lengths while splitting |M| by cosine and sine.
                ' Example: rotation 30 and M = 100 give Mx ≈ 86.6 and Myy = 50. Lb is the shorter
                ' of the two lengths in every case.
                If SP.UseCustomUnbraced Then
                    If P3.Struts([iS]).BM.Rotation = 0.0 Then
                        BC.Lx = SP.LuV
                        BC.Ly = SP.LuH
                        BC.Lb = Math.Min(SP.LuV, SP.LuH)
                        BL.Mx = M
                        BL.Myy = 0.0
                    ElseIf P3.Struts([iS]).BM.Rotation = 90.0 Then
                        BC.Lx = SP.LuH
                        BC.Ly = SP.LuV
                        BC.Lb = Math.Min(SP.LuV, SP.LuH)
                        BL.Mx = 0.0
                        BL.Myy = M
                    Else
                        BC.Lx = SP.LuV
                        BC.Ly = SP.LuH
                        BC.Lb = Math.Min(SP.LuV, SP.LuH)
                        BL.Mx = Math.Abs(M * Math.Cos(P3.Struts([iS]).BM.Rotation * Math.PI / 180.0))
                        BL.Myy = Math.Abs(M * Math.Sin(P3.Struts([iS]).BM.Rotation * Math.PI / 180.0))
                    End If
                Else
                    ' Without custom unbraced lengths, the lengths stay 1.0 and only the moment
                    ' split by rotation is applied.
                    If P3.Struts([iS]).BM.Rotation = 0.0 Then
                        BL.Mx = M
                        BL.Myy = 0.0
                    ElseIf P3.Struts([iS]).BM.Rotation = 90.0 Then
                        BL.Mx = 0.0
                        BL.Myy = M
                    Else
                        BL.Mx = Math.Abs(M * Math.Cos(P3.Struts([iS]).BM.Rotation * Math.PI / 180.0))
                        BL.Myy = Math.Abs(M * Math.Sin(P3.Struts([iS]).BM.Rotation * Math.PI / 180.0))
                    End If
                End If

                ' Concrete-filled pipe path: a section built from the strut's core diameter,
                ' concrete strength and steel yield is passed to Pipe_CIRCOL_Mult. That call
                ' returns the moment capacity, and Pult, read on the next lines, comes back
                ' through its argument list.
                If P3.Struts(SP.Index).BM.Type = 1 And P3.Struts(SP.Index).FillWithConcrete Then
                    [iS] = SP.Index
                    MySlab.D = P3.Struts([iS]).BM.D - P3.Struts([iS]).BM.tP
                    MySlab.Fc = P3.Struts([iS]).FcConc
                    MySlab.Fy = P3.Struts([iS]).BM.Fy

                    Mult = Pipe_CIRCOL_Mult(MySlab, MyU, P3.Struts([iS]).BM.tP, P3.Struts([iS]).BM.D, BL.P, False, P3.Struts([iS]).BM.Fy, 0.0, Pult, DS.ProjectInfo)
                    SP.Pult(MyN) = Pult
                    SP.PultSTR(MyN) = Pult
                    ' Allowable axial load divides by the shared FSallow. For Pult = 300 and
                    ' FSallow 3 it is 100.
                    BC.Pa = Pult / PileSettings(0).FSallow
                    SP.PallSTR(MyN) = Pult / PileSettings(0).FSallow
                    ' Circular interaction √((P/Pult)² + (M/Mult)²). P/Pult = 0.6 and M/Mult = 0.8
                    ' give exactly 1.0. The full M is used here, not the split components.
                    BC.StressCheck = Math.Sqrt((BL.P / Pult) ^ 2 + (M / Mult) ^ 2)
                    SP.StressCheck(MyN) = Math.Round(BC.StressCheck, 3)
                Else
                    ' Steel path, checked against the ultimate steel code. The lines below read
                    ' BC.Pa as the capacity this check leaves in BC.
                    Check_Steel_Strut(MyN, BC, BL, SP, P3.Struts(SP.Index), SteelCodes(DS.MySupportSteelCodeULT), False, False, MyMSG, MyU, iSP, DS.ProjectInfo, False, DS, SP.MyXML(MyN), False, 1.0)

                    ' PileStressCheck_FindMallow passes False, so its trial moments do not set
                    ' ResultsExist or the capacity fields in this branch.
                    If PassStressChecksToPileB Then
                        SP.ResultsExist(MyN) = True
                        SP.Pult(MyN) = BC.Pa
                        SP.PultSTR(MyN) = BC.Pa
                    End If

                    ' A second check with the allowable-stress steel code runs only when that code
                    ' differs from the ultimate one. Otherwise the allowable structural capacity
                    ' is taken equal to the ultimate one.
                    If DS.MySupportSteelCodeULT <> DS.MySupportSteelCodeALL Then
                        Check_Steel_Strut(MyN, BC, BL, SP, P3.Struts(SP.Index), SteelCodes(DS.MySupportSteelCodeALL), False, False, MyMSG, MyU, iSP, DS.ProjectInfo, True, DS, SP.MyXML(MyN), False, 1.0)
                    Else
                        SP.PallSTR(MyN) = SP.PultSTR(MyN)
                    End If
                End If

                ' Final values come from BC as the last check above left it, and they overwrite
                ' PallSTR and StressCheck set earlier in either branch.
                If PassStressChecksToPileB Then
                    SP.ResultsExist(MyN) = True
                    SP.Pall(MyN) = BC.Pa
                    SP.PallSTR(MyN) = BC.Pa
                    SP.StressCheck(MyN) = Math.Round(BC.StressCheck, 3)
                End If

            Catch ex As Exception

            End Try

            PileStressCheck_STR = BC.StressCheck
        End Function

        ''' <summary>
        ''' Finds the largest moment a type-2 support can take with axial load P before
        ''' PileStressCheck_STR reaches 1.0. The search runs 30 equal steps from 0 up to a bending
        ''' limit Mmax, built from the largest of the section's Zxx, Zyy, Sxx and Syy times Fy. The
        ''' crossing is taken between the last two trials. If the check at M = 0 already reaches 1.0
        ''' the result is 0, and other support types return 0.
        ''' </summary>
        Public Function PileStressCheck_FindMallow(ByRef MyN As Integer, ByRef SP As Support, ByRef STR() As Strut, ByRef M As Double, ByRef P As Double, ByRef DS As DesignSection, ByVal MyU As Integer, ByRef iSP As Integer, ByRef P3 As Project3D_Deep) As Double
            Dim Mallow As Double
            Dim Mmax As Double
            Dim ConvLD As Double = 12.0
            Dim ConvF As Double = 144.0
            Dim nSteps As Double = 30.0
            ' Conversion factors default to 12 and 144 for MyU below 2. Other unit systems take
            ' ConvLD and ConvE/ConvAE from the project.
            If MyU >= 2 Then
                ConvLD = DS.ProjectInfo.ConvLD
                ConvF = DS.ProjectInfo.ConvE / DS.ProjectInfo.ConvAE
            End If

            Dim M1, M2, SC1, SC2, Zmax As Double
            Dim k As Integer
            Dim [iS] As Integer = SP.Index

            If SP.Type = 2 Then
                Zmax = Math.Max(STR([iS]).BM.Zxx, STR([iS]).BM.Zyy)
                Zmax = Math.Max(STR([iS]).BM.Sxx, Zmax)
                Zmax = Math.Max(STR([iS]).BM.Syy, Zmax)
                ' The modulus is scaled by ConvLD³. Example with the defaults: Zmax 48 becomes
                ' 48/1728 ≈ 0.0278, and with Fy = 50 the moment limit is 0.0278·50·144 = 200, so
                ' each step is about 6.67.
                Zmax *= 1.0 / ConvLD ^ 3

                Mmax = Zmax * (STR([iS]).BM.Fy * ConvF)
                M1 = 0.0

                Dim dM As Double
                SC1 = PileStressCheck_STR(MyN, SP, M1, P, DS, MyU, False, iSP, P3)
                ' A ratio of 1.0 or more with no moment means the axial load alone uses the
                ' capacity, so the allowable moment is 0.
                If SC1 >= 1.0 Then
                    Mallow = 0.0
                Else
                    dM = Mmax / nSteps
                    For k = 1 To CInt(nSteps)
                        M2 = dM * k
                        ' The first trial at or over 1.0 brackets the crossing with the previous
                        ' trial. Find_VALinBetweenX takes the moment at ratio 1.0 from the pair
                        ' (SC1, M1), (SC2, M2), and the loop stops.
                        SC2 = PileStressCheck_STR(MyN, SP, M2, P, DS, MyU, False, iSP, P3)
                        If SC2 >= 1.0 Then
                            Mallow = Find_VALinBetweenX(1.0, SC1, M1, SC2, M2)
                            Exit For
                        End If
                        ' Slides the bracket down one step.
                        M1 = M2
                        SC1 = SC2
                    Next
                End If
            End If

            PileStressCheck_FindMallow = Mallow
        End Function

        ''' <summary>
        ''' Ultimate axial capacity of an inclined support: skin friction summed along nF segments
        ''' from the point where the support line reaches BaseEl, plus optional pressure and tip
        ''' bearing. At each node, effective vertical stress comes from SVE and horizontal stress is
        ''' Ko·σ'v. Unit resistance is DFRmult·σh·tan(DFRP·φ) plus adhesion aAdh·Cmult·c/ConvC.
        ''' Segments use the trapezoid rule on resistance times perimeter. Skin perimeter and tip
        ''' area come only from type-2 supports with strut beam type 0 or 1.
        ''' </summary>
        Public Function PILE_FindAxialCapacity(ByRef MyN As Integer, ByRef MySP As Support, ByRef BaseEl As Double, ByVal MyB As Boring, ByRef MyW As WallInstance, ByRef MyST As Stage, ByRef GWT As GroundWaterStageData, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef nF As Integer, ByRef DS As DesignSection, ByVal LimitSkinB As Boolean, ByVal mSkin As Double, ByRef IncludeEndBearingB As Boolean, ByRef MyU As Integer, ByRef R As RT_Wall, ByRef MyPS As PileSetting, ByRef UseCustomLineMode As Boolean, ByRef Wres As WallResults, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep) As Double
            Dim i, [iS] As Integer
            Dim Xp(nF) As Double
            Dim Zp(nF) As Double
            Dim Perim(nF) As Double
            Dim tfFr(nF) As Double
            Dim SVp(nF) As Double
            Dim SHp(nF) As Double
            Dim SNp(nF) As Double
            Dim Cadh(nF) As Double
            Dim YW, U, Qult, dL As Double
            Dim MySoil, TopSoil As Soil
            Dim TB As Tieback
            Dim Pskin As Double
            ' Fraction of the soil friction angle used at the interface; the default 66 gives
            ' 0.66.
            Dim DFRP As Double = MyPS.DFRPsteel / 100.0

            ' P3.Tiebacks(0) is used as a carrier for the pile settings, so TB_Adhesion and the
            ' multiplier choices below read the pile's adhesion limits and factors. UserGeoCap is
            ' turned off.
            TB = P3.Tiebacks(0)
            TB.UseAdhesionFactors = MyPS.UseAdhesionFactors
            TB.UseDFR_mult = MyPS.UseDFR_mult
            TB.UseC_mult = MyPS.UseC_mult
            TB.UserGeoCap = False
            TB.Clim1 = MyPS.Clim1
            TB.Clim2 = MyPS.Clim2
            TB.aC1 = MyPS.aC1
            TB.aC2 = MyPS.aC2
            TB.Cmult = MyPS.Cmult
            TB.DFRmult = MyPS.DFRmult

            ' Unit factors start from the project and are replaced for MyU 1 and 2. ConvPress
            ' stays 0 for any other MyU, so the pressure term below then adds nothing.
            Dim ConvC As Double = 1000.0
            ConvC = DS.ProjectInfo.ConvC
            Dim ConvPress, ConvLD As Double
            Dim ConvG As Double = DS.ProjectInfo.ConvG
            ConvLD = DS.ProjectInfo.ConvLD

            Select Case MyU
                Case 1
                    ConvLD = 12.0
                    ConvC = 1000.0
                    ConvPress = 0.012
                    ConvG = 0.001
                Case 2
                    ConvLD = 100.0
                    ConvC = 1.0
                    ConvPress = 0.01
                    ConvG = 1.0
                    ConvPress = DS.ProjectInfo.ConvC
                    If MyU = 5 Then ConvPress *= 10000.0
            End Select

            Dim iLay, iLay0 As Integer
            Dim Ang As Double = MySP.Angle * Math.PI / 180.0

            ' Skin perimeter is 2·(D + bf)/ConvLD for strut beam type 0 and π·D/ConvLD for type 1.
            ' Other support or beam types leave Pskin at 0, so every skin increment below is 0.
            If MySP.Type = 2 Then
                [iS] = MySP.Index
                If P3.Struts(MySP.Index).BM.Type = 0 Then Pskin = 2.0 * (P3.Struts([iS]).BM.D + P3.Struts([iS]).BM.bf) / ConvLD
                If P3.Struts(MySP.Index).BM.Type = 1 Then Pskin = P3.Struts([iS]).BM.D * Math.PI / ConvLD
            End If

            ' The start point is where the support line reaches BaseEl, stepping back from the
            ' head along the support angle. Example: head Z = 10, BaseEl = 4 and angle 60° give
            ' Zp(0) = 4 and Xp(0) = X - 6·tan 30° ≈ X - 3.46. A head at or below BaseEl starts at
            ' the head itself.
            Xp(0) = MySP.X - Math.Max(MySP.Z - BaseEl, 0.0) * Math.Tan(Math.PI / 2.0 - Ang)
            Zp(0) = MySP.Z - Math.Max(MySP.Z - BaseEl, 0.0)

            Dim SurfEL, ZlimSkin, CmultUse, DFRmultUse, aAdh, tfLim, SNlim, SVlim, SHlim, tfLimFr, tfLimC, dQ, Deq, gTip, qTip, Atip, QtipF As Double
            Dim TipXML As MyXML_Result

            YW = Water_EL(MyN, GWT, Xp(0), MyW.X, DS.Staging(0).S(MyN))
            U = Water_UatXYZ(MyN, GWT, MyW, MyST, MyST, Xp(0), Zp(0), 0.0, MyU, DS.ProjectInfo, DS, Wres, P3)
            SVp(0) = SVE(P3.Slabs, MyN, Xp(0), Zp(0), YW, U, MyST, MyB, MyW, True, MyU, MySoils, DS, R, UseCustomLineMode, tempUserCode, True, P3)
            Perim(0) = Pskin

            ' The divided length spans Lfix + Lfree unless the carrier tieback is pressured, in
            ' which case only Lfree is divided. For example, a length of 30 over nF = 10 gives dL
            ' = 3.
            If Not TB.IsPressured Then
                dL = (MySP.Lfix + MySP.Lfree) / nF
            Else
                dL = MySP.Lfree / nF
            End If

            SurfEL = Y_Surface(MyN, MySP.X, MyST, MyW, P3, False)
            ' Depth limit for skin friction: the lower of the start point and the ground surface,
            ' minus mSkin equivalent diameters (Pskin/π) along the incline. Example: Pskin = π
            ' (diameter 1), mSkin = 20 and a vertical support give a limit 20 below. ZlimSkin
            ' stays 0 when LimitSkinB is False.
            If LimitSkinB Then ZlimSkin = Math.Min(Zp(0), SurfEL) - mSkin * Pskin * Math.Sin(Ang) / Math.PI

            If UseCustomLineMode Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, Xp(0), DS, MyB, MySoils, P3)
            TopSoil = ModMain.SoilAt_XYZ(MyN, Xp(0), Zp(0), MyST, MyB, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0.0)
            iLay0 = ModMain.LayerAt_XYZ(MyN, Xp(0), Zp(0), MyST, MyB, MyW, DS, False, P3.Soils, P3)
            If iLay0 >= 0 Then
                SHp(0) = SVp(0) * MyB.MyLayers(iLay0).Ko
            Else
                SHp(0) = 0.0
            End If

            SNp(0) = (Math.Abs(SVp(0) * Math.Cos(Ang)) + Math.Abs(SHp(0) * Math.Sin(Ang)) + Math.Abs(SHp(0) * Math.Sin(Ang))) / 2.0
            tfFr(0) = SNp(0) * Math.Tan(DFRP * TopSoil.FR * Math.PI / 180.0) + TopSoil.c / ConvC

            ' Multipliers apply only when switched on; otherwise 1.0 leaves friction and adhesion
            ' unchanged.
            If TB.UseC_mult Then
                CmultUse = TB.Cmult
            Else
                CmultUse = 1.0
            End If
            If TB.UseDFR_mult Then
                DFRmultUse = TB.DFRmult
            Else
                DFRmultUse = 1.0
            End If

            ' Unit resistance at the depth limit, tfLim, caps every segment below so resistance
            ' stops growing past mSkin diameters. It is evaluated at Xp(0), not at a point on the
            ' inclined line. SVlim stays 0 when LimitSkinB is False.
            If LimitSkinB Then
                i = 0
                YW = Water_EL(MyN, GWT, Xp(i), MyW.X, DS.Staging(0).S(MyN))
                U = Water_UatXYZ(MyN, GWT, MyW, MyST, MyST, Xp(i), ZlimSkin, 0.0, MyU, DS.ProjectInfo, DS, Wres, P3)
                If UseCustomLineMode Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, Xp(i), DS, MyB, MySoils, P3)
                SVlim = SVE(P3.Slabs, MyN, Xp(i), ZlimSkin, YW, U, MyST, MyB, MyW, True, MyU, MySoils, DS, R, False, tempUserCode, True, P3)
                Perim(i) = Perim(0)

                MySoil = ModMain.SoilAt_XYZ(MyN, Xp(i), ZlimSkin, MyST, MyB, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0.0)
                iLay = ModMain.LayerAt_XYZ(MyN, Xp(i), ZlimSkin, MyST, MyB, MyW, DS, False, P3.Soils, P3)
                If iLay >= 0 Then
                    SHlim = SVlim * MyB.MyLayers(iLay).Ko
                Else
                    SHlim = 0.0
                End If

                aAdh = 1.0
                ' The adhesion factor comes from TB_Adhesion only for cohesive soil with adhesion
                ' factors enabled; otherwise the full c is used (factor 1).
                If MySoil.c > 0.0 Then
                    If TB.UseAdhesionFactors Then aAdh = TB_Adhesion(TB, MySoil.c / ConvC)
                End If

                SNlim = SHlim
                tfLimFr = DFRmultUse * SNlim * Math.Tan(DFRP * MySoil.FR * Math.PI / 180.0)
                tfLimC = aAdh * CmultUse * MySoil.c / ConvC
                tfLim = tfLimFr + tfLimC
            End If

            ' Node 0 is recomputed with the same rules as the loop (normal stress equal to
            ' Ko·σ'v), so the first trapezoid uses consistent end values. This overwrites SNp(0)
            ' and tfFr(0) set above.
            i = 0
            YW = Water_EL(MyN, GWT, Xp(i), MyW.X, DS.Staging(0).S(MyN))
            U = Water_UatXYZ(MyN, GWT, MyW, MyST, MyST, Xp(i), Zp(i), 0.0, MyU, DS.ProjectInfo, DS, Wres, P3)
            If UseCustomLineMode Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, Xp(i), DS, MyB, MySoils, P3)
            SVp(i) = SVE(P3.Slabs, MyN, Xp(i), Zp(i), YW, U, MyST, MyB, MyW, True, MyU, MySoils, DS, R, False, tempUserCode, True, P3)
            Perim(i) = Perim(0)

            MySoil = ModMain.SoilAt_XYZ(MyN, Xp(i), Zp(i), MyST, MyB, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0.0)
            iLay = ModMain.LayerAt_XYZ(MyN, Xp(i), Zp(i), MyST, MyB, MyW, DS, False, P3.Soils, P3)
            If iLay >= 0 Then
                SHp(i) = SVp(i) * MyB.MyLayers(iLay).Ko
            Else
                SHp(i) = 0.0
            End If

            aAdh = 1.0
            If MySoil.c > 0.0 Then
                If TB.UseAdhesionFactors Then aAdh = TB_Adhesion(TB, MySoil.c / ConvC)
            End If

            SNp(i) = SHp(i)
            tfFr(i) = DFRmultUse * SNp(i) * Math.Tan(DFRP * MySoil.FR * Math.PI / 180.0)
            Cadh(i) = aAdh * CmultUse * MySoil.c / ConvC

            ' Node i lies i·dL along the support direction: X shifts by dL·cos(angle) and Z drops
            ' by dL·sin(angle). A vertical support (90°) keeps X and lowers Z by dL each step.
            For i = 1 To nF
                Xp(i) = Xp(0) - dL * Math.Cos(Ang) * i
                Zp(i) = Zp(0) - dL * Math.Sin(Ang) * i

                YW = Water_EL(MyN, GWT, Xp(i), MyW.X, DS.Staging(0).S(MyN))
                U = Water_UatXYZ(MyN, GWT, MyW, MyST, MyST, Xp(i), Zp(i), 0.0, MyU, DS.ProjectInfo, DS, Wres, P3)
                If UseCustomLineMode Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, Xp(i), DS, MyB, MySoils, P3)
                SVp(i) = SVE(P3.Slabs, MyN, Xp(i), Zp(i), YW, U, MyST, MyB, MyW, True, MyU, MySoils, DS, True, False, tempUserCode, True, P3)
                Perim(i) = Perim(0)

                MySoil = ModMain.SoilAt_XYZ(MyN, Xp(i), Zp(i), MyST, MyB, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0.0)
                iLay = ModMain.LayerAt_XYZ(MyN, Xp(i), Zp(i), MyST, MyB, MyW, DS, False, P3.Soils, P3)
                If iLay >= 0 Then
                    SHp(i) = SVp(i) * MyB.MyLayers(iLay).Ko
                Else
                    SHp(i) = 0.0
                End If

                aAdh = 1.0
                If MySoil.c > 0.0 Then
                    If TB.UseAdhesionFactors Then aAdh = TB_Adhesion(TB, MySoil.c / ConvC)
                End If

                SNp(i) = SHp(i)
                tfFr(i) = DFRmultUse * SNp(i) * Math.Tan(DFRP * MySoil.FR * Math.PI / 180.0)
                Cadh(i) = aAdh * CmultUse * MySoil.c / ConvC

                ' Trapezoid rule on (friction + adhesion)·perimeter at both ends. Example: end
                ' values 2 and 4 with perimeter π and dL = 3 give 3·(6.28 + 12.57)/2 ≈ 28.3.
                dQ = dL * ((tfFr(i - 1) + Cadh(i - 1)) * Perim(i - 1) + (tfFr(i) + Cadh(i)) * Perim(i)) / 2.0
                ' With the limit on, a segment carries no more than dL·Pskin·tfLim, the resistance
                ' it would have at the depth limit.
                If LimitSkinB Then dQ = Math.Min(dQ, dL * Pskin * tfLim)
                Qult += dQ
            Next

            ' A pressured carrier adds perimeter × pressure × fixed length, scaled by ConvPress.
            If TB.IsPressured Then Qult += Pskin * TB.Pressure * MySP.Lfix * ConvPress

            ' Equivalent diameter of a circle with the skin perimeter, used as both footing
            ' dimensions for tip bearing.
            Deq = Pskin / Math.PI
            TipXML = New MyXML_Result

            If IncludeEndBearingB Then
                [iS] = Cadh.GetUpperBound(0)
                ' MySoil now holds the soil at the last node. The tip therefore uses its unit
                ' weight and friction angle, the adhesion Cadh at the tip node, and overburden
                ' min(SVlim, σ'v at tip).
                gTip = MySoil.gt * ConvG

                Dim FTG As New Footing(False)
                qTip = FTG.BearingCapacityEquation_qU(MyScratch, Deq, Deq, False, True, BaseEl - ZlimSkin, 0.0, gTip, Cadh([iS]), MySoil.FR, Math.Min(SVlim, SVp([iS])), 0.0, 0.0, 0.0, 1.0, MyST.Bearing_Capacity_Equation, TipXML)

                If MySP.Type = 2 Then
                    [iS] = MySP.Index
                    ' Tip area is the section area for beam type 0. For pipes it is the full
                    ' circle when plugged, or else the steel annulus. Example: D = 12, tP = 0.5
                    ' and ConvLD = 12 give 144π/576 ≈ 0.785 plugged and (144 - 121)π/576 ≈ 0.125
                    ' open.
                    If P3.Struts(MySP.Index).BM.Type = 0 Then Atip = P3.Struts([iS]).BM.A / ConvLD ^ 2
                    If P3.Struts(MySP.Index).BM.Type = 1 Then
                        If MyPS.PlugInPipes Then
                            Atip = P3.Struts([iS]).BM.D ^ 2 * Math.PI / (4.0 * ConvLD ^ 2)
                        Else
                            Atip = (P3.Struts([iS]).BM.D ^ 2 - (P3.Struts([iS]).BM.D - P3.Struts([iS]).BM.tP * 2.0) ^ 2) * Math.PI / (4.0 * ConvLD ^ 2)
                        End If
                    End If
                    ' Tip resistance is added only for support type 2. For other types QtipF stays
                    ' 0.
                    QtipF = Atip * qTip
                End If

                Qult += QtipF
            End If

            PILE_FindAxialCapacity = Qult
        End Function

        ''' <summary>
        ''' Bearing factor Nq = tan²(45° + φ/2)·e^(π·tan φ) for EQ = -1. φ = 30° gives 3 × 6.13 ≈
        ''' 18.4.
        ''' </summary>
        Public Function PILE_Nq(ByRef FR As Double, ByRef EQ As Integer) As Double
            Dim FRrad As Double = FR * Math.PI / 180.0
            Select Case EQ
                Case -1
                    PILE_Nq = Math.Tan(Math.PI / 4.0 + FRrad / 2.0) ^ 2 * Math.Exp(Math.PI * Math.Tan(FRrad))
                Case 0

                Case 1

            End Select
        End Function

        ''' <summary>
        ''' Cohesion factor: 5.14 when φ = 0, otherwise (Nq - 1)·cot φ for EQ = -1, with Nq from
        ''' Footing.FOOT_Nq. Example: φ = 30° with Nq 18.4 gives 17.4 × 1.732 ≈ 30.1. The φ = 0
        ''' value is set before the Select, and the EQ = -1 branch skips itself for φ = 0, so that
        ''' value is kept.
        ''' </summary>
        Public Function PILE_Nc(ByRef FR As Double, ByRef EQ As Integer) As Double
            Dim FRrad As Double = FR * Math.PI / 180.0
            If FR = 0.0 Then PILE_Nc = 5.14
            Dim Nq As Double
            Select Case EQ
                Case -1
                    If FR <> 0.0 Then
                        Dim FTG As New Footing(False)
                        Nq = FTG.FOOT_Nq(FR)
                        PILE_Nc = (Nq - 1.0) * Math.Cos(FRrad) / Math.Sin(FRrad)
                    End If
                Case 0

            End Select
        End Function

        ''' <summary>
        ''' Fills the stage's design compression and tension axial load per wall node for stage MyN.
        ''' When the wall-axial option on wall 0's stage is on, two fresh arrays (zero-initialised
        ''' by ReDim) are accumulated by calc_total_pile_axial, once in compression mode and once in
        ''' uplift mode, then copied. Otherwise both results are cleared to 0.
        ''' </summary>
        Public Sub Calc_Pile_Axial_CompressionAndTension(ByRef DS As DesignSection, ByRef tempC As General_SoilCode, ByRef MyN As Integer, ByRef Windex As Integer, ByRef check_uplift As Boolean, ByRef P3 As Project3D_Deep)
            Dim Pcomp(), Ptension() As Double
            Dim i As Integer
            Dim nU As Integer = DS.Staging(Windex).Wres.Nd()
            ReDim Pcomp(nU)
            ReDim Ptension(nU)

            If DS.Staging(0).S(MyN).UseWallAxial Then
                calc_total_pile_axial(DS, Pcomp, tempC, MyN, Windex, False, P3)
                calc_total_pile_axial(DS, Ptension, tempC, MyN, Windex, True, P3)

                For i = 0 To DS.Staging(Windex).Wres.Nd()
                    DS.Staging(Windex).Wres.PdesignComp(i, MyN) = Pcomp(i)
                    DS.Staging(Windex).Wres.PdesignTension(i, MyN) = Ptension(i)
                Next
            Else
                For i = 0 To DS.Staging(Windex).Wres.Nd()
                    DS.Staging(Windex).Wres.PdesignComp(i, MyN) = 0.0
                    DS.Staging(Windex).Wres.PdesignTension(i, MyN) = 0.0
                Next
            End If
        End Sub

        ''' <summary>
        ''' Adds the three vertical load sources into P in a fixed order: support reactions, wall
        ''' surcharges, then line loads. P is added to, not reset, so it must start at zero. Each
        ''' source has its own Try, so a failure in one still lets the others add their part.
        ''' </summary>
        Public Sub calc_total_pile_axial(ByRef DS As DesignSection, ByRef P() As Double, ByRef tempC As General_SoilCode, ByRef MyN As Integer, ByRef Windex As Integer, ByRef check_uplift As Boolean, ByRef P3 As Project3D_Deep)
            Try
                Calc_PileAxialSupports(MyN, DS.Staging(Windex).Wres, P, DS.Supports, Windex, tempC, check_uplift, P3)
            Catch ex As Exception

            End Try

            Try
                Calc_Pile_PAXIAL_VerticalSurcharge(DS.Surcharges, P, MyN, DS.Staging(Windex).Wres, Windex, tempC, check_uplift)
            Catch ex As Exception

            End Try

            Try
                Calc_Pile_PAXIAL_VerticalLineLoads(DS.LineLoads, P, DS.Staging(Windex).Wres, Windex, MyN, tempC, check_uplift)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Accumulates vertical components of support forces on the wall. Each active support
        ''' attached at either end to this wall adds to every node at or below its elevation. Types
        ''' 0, 2 and 5 use Fx·sin(angle), type 3 uses the slab's vertical reaction, and types 1 and
        ''' 4 add nothing. Values are scaled by wall spacing over support spacing. Example: Fx = 100
        ''' at 30° gives Pv = 50; with wall spacing 2 and support spacing 8, each node below gets
        ''' 12.5.
        ''' </summary>
        Public Sub Calc_PileAxialSupports(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef P() As Double, ByRef MySP As List(Of Support), ByRef Windex As Integer, ByRef tempC As General_SoilCode, ByRef check_uplift As Boolean, ByRef P3 As Project3D_Deep)
            Dim i As Integer
            Dim j As Integer
            Dim nU As Integer = MySP.Count - 1
            Dim Pv As Double
            Dim AngRad As Double
            Dim SlabR1 As Double
            Dim SlabR2 As Double
            ' FS_drive reduces only one sign of force. F_Water (the uplift or resisting water
            ' factor) is used only by slab supports.
            Dim FS_drive As Double = tempC.S(0).F_DriveEarth
            Dim F_Water As Double
            If check_uplift Then
                F_Water = tempC.S(0).F_WaterDR
            Else
                F_Water = tempC.S(0).F_WaterRES
            End If

            For j = 0 To nU
                If MySP(j).IsActive(MyN) Then
                    If Windex = MySP(j).WallIndex Or Windex = MySP(j).WallIndexEnd Then
                        For i = 0 To MyW.Nd()
                        If MyW.RES.EL(i) <= MySP(j).Z Then
                            Select Case MySP(j).Type
                                Case 0
                                    ' In compression mode an upward (negative) component is
                                    ' divided by FS_drive so it offsets less; in uplift mode the
                                    ' downward (positive) component is reduced instead. With
                                    ' FS_drive 1.5, a -30 becomes -20 in compression mode.
                                    If Not check_uplift Then
                                        AngRad = MySP(j).Angle * Math.PI / 180.0
                                        Pv = MySP(j).Fx(MyN) * Math.Sin(AngRad)
                                        If Pv < 0.0 Then Pv /= FS_drive
                                        P(i) = P(i) + Pv * MyW.S / MySP(j).S
                                    Else
                                        AngRad = MySP(j).Angle * Math.PI / 180.0
                                        Pv = MySP(j).Fx(MyN) * Math.Sin(AngRad)
                                        If Pv > 0.0 Then Pv /= FS_drive
                                        P(i) = P(i) + Pv * MyW.S / MySP(j).S
                                    End If
                                Case 1

                                Case 2
                                    If Not check_uplift Then
                                        AngRad = MySP(j).Angle * Math.PI / 180.0
                                        Pv = MySP(j).Fx(MyN) * Math.Sin(AngRad)
                                        If Pv < 0.0 Then Pv /= FS_drive
                                        P(i) = P(i) + Pv * MyW.S / MySP(j).S
                                    Else
                                        AngRad = MySP(j).Angle * Math.PI / 180.0
                                        Pv = MySP(j).Fx(MyN) * Math.Sin(AngRad)
                                        If Pv > 0.0 Then Pv /= FS_drive
                                        P(i) = P(i) + Pv * MyW.S / MySP(j).S
                                    End If
                                Case 3
                                    Pv = SlabSupportVerticalReaction(MySP(j), MyN, SlabR1, SlabR2, P3.DesignSections(0).ProjectInfo, F_Water, P3)
                                    P(i) = P(i) + Pv * MyW.S / MySP(j).S
                                Case 4

                                Case 5
                                    If Not check_uplift Then
                                        AngRad = MySP(j).Angle * Math.PI / 180.0
                                        Pv = MySP(j).Fx(MyN) * Math.Sin(AngRad)
                                        If Pv < 0.0 Then Pv /= FS_drive
                                        P(i) = P(i) + Pv * MyW.S / MySP(j).S
                                    Else
                                        AngRad = MySP(j).Angle * Math.PI / 180.0
                                        Pv = MySP(j).Fx(MyN) * Math.Sin(AngRad)
                                        If Pv > 0.0 Then Pv /= FS_drive
                                        P(i) = P(i) + Pv * MyW.S / MySP(j).S
                                    End If
                            End Select
                        End If
                        Next
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Adds factored vertical wall surcharges to each node below their top. Ends are ordered so
        ''' Q1 is the load at the higher end Ztop and Q2 at Zbot, both times the wall spacing, and
        ''' the load varies linearly between them. Nodes inside the band receive the integral of the
        ''' load from Ztop down to the node, and nodes below Zbot receive Q2·LF. Node 0 is skipped.
        ''' </summary>
        Public Sub Calc_Pile_PAXIAL_VerticalSurcharge(ByRef S As List(Of Surcharge), ByRef P() As Double, ByRef MyN As Integer, ByRef MyW As WallResults, ByRef nWINDEX As Integer, ByRef tempC As General_SoilCode, ByRef check_uplift As Boolean)
            If S.Count = 0 Then Exit Sub
            Dim i As Integer
            Dim j As Integer
            Dim Slope As Double
            Dim Qavg As Double
            Dim Ztop As Double
            Dim Zbot As Double
            Dim Q1 As Double
            Dim Q2 As Double
            Dim LF As Double
            Dim nU As Integer
            Dim LF1 As Double
            Dim LF2 As Double
            Try
                nU = S.Count - 1
                For j = 0 To nU
                    If S(j).WallIndex = nWINDEX And S(j).IsOnWall And S(j).IsActive(MyN) Then
                        Ztop = Math.Max(S(j).z(0, MyN), S(j).z(1, MyN))
                        Zbot = Math.Min(S(j).z(0, MyN), S(j).z(1, MyN))

                        ' The two branches order the ends by elevation; Slope is the load change
                        ' per unit rise. Example: Ztop 10 with Q1 2 and Zbot 0 with Q2 4 give
                        ' Slope (4 - 2)/(0 - 10) = -0.2.
                        If S(j).z(0, MyN) > S(j).z(1, MyN) Then
                            Q1 = S(j).Qz(0, MyN) * MyW.S
                            Q2 = S(j).Qz(1, MyN) * MyW.S
                            Slope = (Q2 - Q1) / (Zbot - Ztop)
                        ElseIf S(j).z(0, MyN) < S(j).z(1, MyN) Then
                            Q1 = S(j).Qz(1, MyN) * MyW.S
                            Q2 = S(j).Qz(0, MyN) * MyW.S
                            Slope = (Q2 - Q1) / (Zbot - Ztop)
                        End If

                        Qavg = (Q1 + Q2) / 2.0

                        ' LF1 and LF2 come from the soil-case factors for this surcharge type. In
                        ' uplift mode a negative average load takes LF1 and a non-negative one
                        ' LF2; in compression mode the choice is reversed.
                        SetSoilCaseLoadFactors(S(j).Type, tempC.S(0), LF1, LF2, False, False)

                        If check_uplift Then
                            If Qavg < 0.0 Then
                                LF = LF1
                            Else
                                LF = LF2
                            End If
                        Else
                            If Qavg < 0.0 Then
                                LF = LF2
                            Else
                                LF = LF1
                            End If
                        End If

                        ' Equal end elevations give a zero-height band, which is skipped entirely.
                        If Zbot <> Ztop Then
                            For i = 1 To MyW.Nd()
                                If MyW.RES.EL(i) < Ztop And MyW.RES.EL(i) >= Zbot Then
                                    ' Integral of the linear load from Ztop down to the node.
                                    ' Continuing the example, a node at 5 gets (10 - 5)·(2·2 +
                                    ' (-0.2)(5 - 10))/2 = 5·5/2 = 12.5, the area under a load
                                    ' rising from 2 to 3.
                                    P(i) = P(i) + LF * (Ztop - MyW.RES.EL(i)) * (2.0 * Q1 + Slope * (MyW.RES.EL(i) - Ztop)) / 2.0
                                ElseIf MyW.RES.EL(i) < Zbot Then
                                    P(i) = P(i) + Q2 * LF
                                End If
                            Next
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Adds factored vertical line loads on this wall to every node at or below each load's
        ''' elevation. The load factor follows the same sign rule as for surcharges: in uplift mode
        ''' a negative Pz takes LF1, otherwise LF2, reversed in compression mode. Example: Pz = 5,
        ''' wall spacing 2 and LF 1.2 add 12 at each node below.
        ''' </summary>
        Public Sub Calc_Pile_PAXIAL_VerticalLineLoads(ByRef L As List(Of LineLoad), ByRef P() As Double, ByRef MyW As WallResults, ByRef nWINDEX As Integer, ByRef MyN As Integer, ByRef tempC As General_SoilCode, ByRef check_uplift As Boolean)
            If L.Count = 0 Then Exit Sub
            Dim i, j As Integer
            Dim LF, Pz As Double
            Dim nU As Integer
            Dim LF1 As Double
            Dim LF2 As Double
            Try
                nU = L.Count - 1
                For j = 0 To nU
                    If L(j).WallIndex = nWINDEX And L(j).IsOnWall And L(j).IsActive(MyN) Then
                        SetSoilCaseLoadFactors(L(j).Type, tempC.S(0), LF1, LF2, False, False)

                        Pz = L(j).Pz(MyN)
                        If check_uplift Then
                            If Pz < 0.0 Then
                                LF = LF1
                            Else
                                LF = LF2
                            End If
                        Else
                            If Pz < 0.0 Then
                                LF = LF2
                            Else
                                LF = LF1
                            End If
                        End If

                        For i = 0 To MyW.Nd()
                            If MyW.RES.EL(i) <= L(j).Z(MyN) Then
                                P(i) = P(i) + L(j).Pz(MyN) * MyW.S * LF
                            End If
                        Next
                    End If
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Pile and wall-axial settings plus the routines that use them. Friction fractions,
        ''' adhesion limits, multipliers and safety factors are read from a PileSetting passed as
        ''' MyPS. WallAxialGeotechCapacityCalcs_Integral and the skin routines read
        ''' IgnoreResistanceAboveEXC_TYPE, DepthIgnoreRES and UseBonds from the instance they are
        ''' called on, so both should refer to the same settings. Text readers and writers keep
        ''' fields in a fixed order; XML ones match them by name.
        ''' </summary>
        Public Class PileSetting
            ''' <summary>
            ''' Interface friction as a percentage of the soil friction angle, for steel and
            ''' concrete walls; every user divides it by 100.
            ''' </summary>
            Public DFRPsteel As Double
            Public DFRPconc As Double
            Public LimitSkinFriction As Boolean
            Public mSkin As Double
            ''' <summary>
            ''' Tension skin resistance as a fraction of compression skin resistance. It also
            ''' divides FSallow, so the defaults 3 and 0.5 give a tension factor of 6.
            ''' </summary>
            Public TensionRP As Double

            Public UseDFR_mult As Boolean
            Public DFRmult As Double

            Public UseC_mult As Boolean
            Public Cmult As Double


            ''' <summary>
            ''' Adhesion curve for AdhesionFactor: factor aC1 up to Clim1, aC2 from Clim2, linear
            ''' between. Clim1 must be below Clim2 for the interpolation.
            ''' </summary>
            Public UseAdhesionFactors As Boolean
            Public Clim1 As Double
            Public aC1 As Double
            Public Clim2 As Double
            Public aC2 As Double

            Public IncludeEndBearing As Boolean
            Public PlugInPipes As Boolean
            Public UseFullTip As Boolean

            Public FSallow As Double
            Public FSeq As Double
            Public FSbear As Double
            Public UseBonds As Boolean


            ''' <summary>
            ''' One of the IgnoreResistance constants below; it selects how
            ''' WallAxialGeotechCapacityCalcs_Integral drops skin resistance near the excavation.
            ''' </summary>
            Public IgnoreResistanceAboveEXC_TYPE As Integer
            Public AddLoadAboveEXC As Boolean
            ''' <summary>
            ''' Depth below the excavation surface used by IgnoreResistance_ToDepthBelowEXC.
            ''' </summary>
            Public DepthIgnoreRES As Double
            Public Const IgnoreResistance_FALSE As Integer = 0
            Public Const IgnoreResistance_AboveEXC As Integer = 1
            Public Const IgnoreResistance_CIRIA As Integer = 2
            Public Const IgnoreResistance_ToDepthBelowEXC As Integer = 3
            Public Const IgnoreResistance_ALL As Integer = 4

            ''' <summary>
            ''' Adhesion limits depend on MyU: 1000/2000 for 1, 80/160 for 2 and above. MyU 0 or
            ''' below leaves adhesion limits and factors at 0. UseBonds and DepthIgnoreRES keep
            ''' their zero defaults, and the ignore mode starts at IgnoreResistance_AboveEXC.
            ''' </summary>
            Public Sub New(ByVal MyU As Integer)
                'Set defaults 


                Me.DFRPsteel = 66.0
                Me.DFRPconc = 80.0
                Me.LimitSkinFriction = True
                Me.mSkin = 20.0
                Me.TensionRP = 0.5

                Me.UseC_mult = False
                Me.UseDFR_mult = False
                Me.Cmult = 1.0
                Me.DFRmult = 1.0


                Me.FSallow = 3.0
                Me.FSeq = 2.0
                Me.FSbear = 3.0
                Me.UseAdhesionFactors = True
                Select Case MyU
                    Case 1
                        Me.aC1 = 0.8
                        Me.aC2 = 0.5
                        Me.Clim1 = 1000.0
                        Me.Clim2 = 2000.0
                    Case Is >= 2
                        Me.aC1 = 0.8
                        Me.aC2 = 0.5
                        Me.Clim1 = 80.0
                        Me.Clim2 = 160.0
                End Select
                Me.UseAdhesionFactors = True
                Me.IncludeEndBearing = True
                Me.LimitSkinFriction = True
                Me.PlugInPipes = True
                Me.UseFullTip = False


                Me.IgnoreResistanceAboveEXC_TYPE = 1
                Me.AddLoadAboveEXC = False

            End Sub


            ''' <summary>
            ''' Serialises to text in the exact order StringToPileSetting reads it: DIVS separates
            ''' fields and vbCrLf ends each line. Four lines are always written. FSbear, UseBonds,
            ''' the ignore flag with AddLoadAboveEXC, and the ignore type with depth are added at
            ''' increasing MyVER thresholds. Numbers go out through &amp; and come back through
            ''' CDbl, both of which use the current culture.
            ''' </summary>
            Public Function PileSettingToString(ByRef DIVS As String,
                                                ByVal MyVER As Double) As String

                ' The first line holds seven fields: the adhesion switch, aC1, aC2, Clim1, Clim2,
                ' the c multiplier switch and Cmult.
                PileSettingToString = PileSettingToString & Me.UseAdhesionFactors & DIVS & Me.aC1 & DIVS & Me.aC2 & DIVS & Me.Clim1 & DIVS & Me.Clim2 & DIVS
                PileSettingToString = PileSettingToString & Me.UseC_mult & DIVS & Me.Cmult & vbCrLf
                PileSettingToString = PileSettingToString & Me.UseDFR_mult & DIVS & Me.DFRmult & DIVS & Me.DFRPconc & DIVS & Me.DFRPsteel & vbCrLf

                PileSettingToString = PileSettingToString & Me.FSallow & DIVS & Me.FSeq & vbCrLf

                PileSettingToString = PileSettingToString & Me.IncludeEndBearing & DIVS & Me.LimitSkinFriction & DIVS & Me.mSkin & DIVS & Me.TensionRP & DIVS & Me.UseFullTip & DIVS & Me.PlugInPipes & vbCrLf


                If MyVER >= 9.056 Then PileSettingToString = PileSettingToString & Me.FSbear & vbCrLf
                If MyVER >= 10.008 Then
                    PileSettingToString = PileSettingToString & Me.UseBonds & vbCrLf
                End If
                If MyVER >= 12.63 Then

                    ' Readers see only a yes/no flag on this line. Any type of 1 or more is
                    ' written as True, so types 2 to 4 appear here as the above-excavation option;
                    ' the exact type follows on the 17.05 line.
                    Dim Option_1_FalseB As Boolean

                    If Me.IgnoreResistanceAboveEXC_TYPE >= 1 Then Option_1_FalseB = True

                    PileSettingToString = PileSettingToString & Option_1_FalseB & DIVS & Me.AddLoadAboveEXC & vbCrLf


                End If
                If MyVER >= 17.05 Then
                    PileSettingToString = PileSettingToString & Me.IgnoreResistanceAboveEXC_TYPE & DIVS & Me.DepthIgnoreRES & vbCrLf
                End If


            End Function

            ''' <summary>
            ''' Parses the text from PileSettingToString starting at index n, filling P and
            ''' advancing n past each field. After a DIVS field n moves by length + 1, which assumes
            ''' DIVS is one character; after a line end it moves by 2 for vbCrLf. A missing
            ''' delimiter makes IndexOf return -1, and Substring then throws. Fields added at later
            ''' versions get defaults when MyVER is below their threshold.
            ''' </summary>
            Public Sub StringToPileSetting(ByRef e As String,
                                  ByRef n As Integer,
                                  ByRef P As PileSetting,
                                  ByRef DIVS As String,
                                  ByRef MyVER As Double)

                Dim DIV2 As Integer = e.IndexOf(DIVS, n)
                Dim aString As String = e.Substring(n, DIV2 - n)
                P.UseAdhesionFactors = CBool(aString)
                n = n + aString.Length + 1


                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.aC1 = CDbl(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.aC2 = CDbl(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.Clim1 = CDbl(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.Clim2 = CDbl(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.UseC_mult = CBool(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(vbCrLf, n)
                aString = e.Substring(n, DIV2 - n)
                P.Cmult = CDbl(aString)
                n = n + aString.Length + 2


                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.UseDFR_mult = CBool(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.DFRmult = CDbl(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.DFRPconc = CDbl(aString)
                n = n + aString.Length + 1
                ' Files at or below version 9.051 have their concrete friction percentage reset to
                ' 80.
                If MyVER <= 9.051 Then
                    P.DFRPconc = 80.0
                End If

                DIV2 = e.IndexOf(vbCrLf, n)
                aString = e.Substring(n, DIV2 - n)
                P.DFRPsteel = CDbl(aString)
                n = n + aString.Length + 2


                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.FSallow = CDbl(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(vbCrLf, n)
                aString = e.Substring(n, DIV2 - n)
                P.FSeq = CDbl(aString)
                n = n + aString.Length + 2

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.IncludeEndBearing = CBool(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.LimitSkinFriction = CBool(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.mSkin = CDbl(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.TensionRP = CDbl(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(DIVS, n)
                aString = e.Substring(n, DIV2 - n)
                P.UseFullTip = CBool(aString)
                n = n + aString.Length + 1

                DIV2 = e.IndexOf(vbCrLf, n)
                aString = e.Substring(n, DIV2 - n)
                P.PlugInPipes = CBool(aString)
                n = n + aString.Length + 2

                ' Before 9.056 no bearing factor was stored, so FSbear follows FSallow.
                If MyVER >= 9.056 Then
                    DIV2 = e.IndexOf(vbCrLf, n)
                    aString = e.Substring(n, DIV2 - n)
                    P.FSbear = CDbl(aString)
                    n = n + aString.Length + 2
                Else
                    P.FSbear = P.FSallow
                End If

                ' Files before 10.008 default to bonds on, unlike the constructor, which leaves
                ' UseBonds False.
                If MyVER >= 10.008 Then
                    P.UseBonds = CBool(ModMain.GetTextToCharNew(e, n, vbCr))
                Else
                    P.UseBonds = True
                End If


                ' The yes/no ignore flag maps to type 1 (True) or 0 (False). Files before 12.63
                ' get True, and from 17.05 the explicit type read next replaces it.
                Dim Option_1_FalseB As Boolean
                If MyVER >= 12.63 Then

                    'this sets exlude skin friction ABOVE excavation


                    Option_1_FalseB = CBool(ModMain.GetTextToCharNew(e, n, DIVS))
                    P.AddLoadAboveEXC = CBool(ModMain.GetTextToCharNew(e, n, vbCr))
                Else
                    Option_1_FalseB = True
                    P.AddLoadAboveEXC = False
                End If

                If Option_1_FalseB = True Then
                    P.IgnoreResistanceAboveEXC_TYPE = 1
                Else
                    P.IgnoreResistanceAboveEXC_TYPE = 0
                End If

                If MyVER >= 17.05 Then
                    P.IgnoreResistanceAboveEXC_TYPE = CInt(ModMain.GetTextToCharNew(e, n, DIVS))
                    P.DepthIgnoreRES = CDbl(ModMain.GetTextToCharNew(e, n, vbCr))
                End If

            End Sub
            ''' <summary>
            ''' Writes an element GENNAME with ID "array", a Number child holding the upper bound
            ''' (-1 for Nothing), then one PileSetting element per entry with its index as ID.
            ''' </summary>
            Public Shared Sub WriteXMLarray(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef L() As PileSetting)


                w.WriteStartElement(GENNAME)
                w.WriteAttributeString("ID", "array")
                Dim iU As Integer = -1
                If L Is Nothing = False Then iU = L.GetUpperBound(0)
                w.WriteElementString("Number", CStr(iU))

                If iU >= 0 Then


                    Dim i As Integer
                    For i = 0 To iU
                        L(i).WriteTomXL(w, "PileSetting", i)
                    Next i

                End If
                w.WriteEndElement()


            End Sub
            ''' <summary>
            ''' Rebuilds L from the children written by WriteXMLarray. Number must come before the
            ''' PileSetting items, since it sizes the array. Each item starts from MyU = 1 defaults,
            ''' and ReadXML overrides whatever elements are present. A Number of -1 leaves L as
            ''' Nothing.
            ''' </summary>
            Public Shared Sub ReadXMLarray(ByRef wn As Xml.XmlNodeList, ByRef L() As PileSetting)


                Erase L
                Dim n As Integer = -1
                Dim i As Integer = -1

                For Each elm As Xml.XmlNode In wn

                    Select Case elm.LocalName
                        Case "Number"
                            n = CInt(elm.InnerText)
                            If n >= 0 Then
                                ReDim L(n)
                            End If

                        Case "PileSetting"
                            i += 1

                            L(i) = New PileSetting(1)
                            L(i).ReadXML(elm.ChildNodes)
                    End Select
                    If L Is Nothing = False Then n = L.GetUpperBound(0)


                Next

            End Sub

            ''' <summary>
            ''' Writes one element per field, named after the field. Doubles and Booleans are
            ''' converted to text implicitly, so ReadXML's CDbl and CBool must see the same culture.
            ''' </summary>
            Public Sub WriteTomXL(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
                w.WriteStartElement(GENNAME)
                w.WriteAttributeString("ID", ID)

                w.WriteElementString("DFRPsteel", Me.DFRPsteel)
                w.WriteElementString("DFRPconc", Me.DFRPconc)

                w.WriteElementString("LimitSkinFriction", Me.LimitSkinFriction)
                w.WriteElementString("mSkin", Me.mSkin)
                w.WriteElementString("TensionRP", Me.TensionRP)

                w.WriteElementString("UseDFR_mult", Me.UseDFR_mult)
                w.WriteElementString("DFRmult", Me.DFRmult)
                w.WriteElementString("UseC_mult", Me.UseC_mult)
                w.WriteElementString("Cmult", Me.Cmult)

                w.WriteElementString("UseAdhesionFactors", Me.UseAdhesionFactors)
                w.WriteElementString("Clim1", Me.Clim1)
                w.WriteElementString("aC1", Me.aC1)

                w.WriteElementString("Clim2", Me.Clim2)
                w.WriteElementString("aC2", Me.aC2)

                w.WriteElementString("IncludeEndBearing", Me.IncludeEndBearing)

                w.WriteElementString("PlugInPipes", Me.PlugInPipes)
                w.WriteElementString("UseFullTip", Me.UseFullTip)

                w.WriteElementString("FSallow", Me.FSallow)
                w.WriteElementString("FSeq", Me.FSeq)
                w.WriteElementString("FSbear", Me.FSbear)
                w.WriteElementString("UseBonds", Me.UseBonds)


                w.WriteElementString("IgnoreResistanceAboveEXC_TYPE", Me.IgnoreResistanceAboveEXC_TYPE)
                w.WriteElementString("AddLoadAboveEXC", Me.AddLoadAboveEXC)
                w.WriteElementString("DepthIgnoreRES", Me.DepthIgnoreRES)
                w.WriteEndElement()

            End Sub

            ''' <summary>
            ''' Matches children by name. Unknown names are ignored, and missing ones keep their
            ''' current values, which for ReadXMLarray are the constructor defaults.
            ''' </summary>
            Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

                For Each elm As Xml.XmlNode In wn
                    Select Case elm.LocalName
                        Case "DFRPsteel"
                            Me.DFRPsteel = CDbl(elm.InnerText)
                        Case "DFRPconc"
                            Me.DFRPconc = CDbl(elm.InnerText)
                        Case "LimitSkinFriction"
                            Me.LimitSkinFriction = CBool(elm.InnerText)
                        Case "mSkin"
                            Me.mSkin = CDbl(elm.InnerText)
                        Case "TensionRP"
                            Me.TensionRP = CDbl(elm.InnerText)

                        Case "UseDFR_mult"
                            Me.UseDFR_mult = CBool(elm.InnerText)
                        Case "DFRmult"
                            Me.DFRmult = CDbl(elm.InnerText)
                        Case "UseC_mult"
                            Me.UseC_mult = CBool(elm.InnerText)
                        Case "Cmult"
                            Me.Cmult = CDbl(elm.InnerText)

                        Case "UseAdhesionFactors"
                            Me.UseAdhesionFactors = CBool(elm.InnerText)
                        Case "Clim1"
                            Me.Clim1 = CDbl(elm.InnerText)
                        Case "aC1"
                            Me.aC1 = CDbl(elm.InnerText)
                        Case "Clim2"
                            Me.Clim2 = CDbl(elm.InnerText)
                        Case "aC2"
                            Me.aC2 = CDbl(elm.InnerText)
                        Case "IncludeEndBearing"
                            Me.IncludeEndBearing = CBool(elm.InnerText)

                        Case "PlugInPipes"
                            Me.PlugInPipes = CBool(elm.InnerText)
                        Case "UseFullTip"
                            Me.UseFullTip = CBool(elm.InnerText)
                        Case "FSallow"
                            Me.FSallow = CDbl(elm.InnerText)
                        Case "FSeq"
                            Me.FSeq = CDbl(elm.InnerText)
                        Case "FSbear"
                            Me.FSbear = CDbl(elm.InnerText)
                        Case "UseBonds"
                            Me.UseBonds = CBool(elm.InnerText)

                        Case "IgnoreResistanceAboveEXC_TYPE"
                            Me.IgnoreResistanceAboveEXC_TYPE = CInt(elm.InnerText)

                        Case "AddLoadAboveEXC"
                            Me.AddLoadAboveEXC = CBool(elm.InnerText)
                        Case "DepthIgnoreRES"
                            Me.DepthIgnoreRES = CDbl(elm.InnerText)
                    End Select
                Next
            End Sub

            ''' <summary>
            ''' Converts the adhesion limits, the only stress-valued fields here, by the factor U.S,
            ''' and optionally rounds them to U.rS digits. Works on S, not on Me.
            ''' </summary>
            Public Sub ModifyUnits(ByRef S As PileSetting,
                                   ByVal U As UnitConversion,
                                   ByVal DoRound As Boolean)


                S.Clim1 *= U.S
                S.Clim2 *= U.S

                If DoRound Then
                    S.Clim1 = Math.Round(S.Clim1, U.rS)
                    S.Clim2 = Math.Round(S.Clim2, U.rS)
                End If
            End Sub

            ''' <summary>
            ''' Piecewise-linear adhesion factor from cohesion c, using the settings in TB rather
            ''' than Me. Example with the MyU ≥ 2 defaults: c = 120 lies between 80 and 160 and
            ''' gives 0.8 + 40·(0.5 - 0.8)/80 = 0.65; c = 50 gives 0.8 and c = 200 gives 0.5. With
            ''' adhesion factors off the factor is 1.
            ''' </summary>
            Public Function AdhesionFactor(ByRef TB As PileSetting,
                                           ByVal c As Double) As Double
                If TB.UseAdhesionFactors Then
                    If c <= TB.Clim1 Then AdhesionFactor = TB.aC1
                    If c > TB.Clim1 And c < TB.Clim2 Then AdhesionFactor = TB.aC1 + (c - TB.Clim1) * (TB.aC2 - TB.aC1) / (TB.Clim2 - TB.Clim1)
                    If c >= TB.Clim2 Then AdhesionFactor = TB.aC2
                Else
                    AdhesionFactor = 1.0
                End If
            End Function

            ''' <summary>
            ''' Runs wall axial capacity for every wall index from 0 to GetNumberOfWalls inclusive,
            ''' using tBoring, which is filled from MyB by CopyTo.
            ''' </summary>
            Public Sub WallAxial_CalcGeoAxial(ByRef DS As DesignSection,
                                                     ByRef MyPS As PileSetting,
                                                     ByRef MySoils As List(Of Soil),
                                                     ByRef MyB1 As Boring,
                                                     ByRef UseBondsB As Boolean,
                                                     ByRef MyScratch As ScratchWriter,
                                                      ByRef P3 As Project3D_Deep)

                Dim tBoring As New Boring(False, False)
                MyB1.CopyTo(tBoring, False, False)

                For i As Integer = 0 To DS.GetNumberOfWalls()
                    Me.WallAxial_CalcGeoAxial(DS, MyPS, i, MySoils, tBoring, UseBondsB, MyScratch, P3)
                Next
            End Sub
            ''' <summary>
            ''' For one wall, clears each stage's calculated flag and copies its Calculate_AxialGEO
            ''' choice from wall 0's stage. It then runs the capacity calculation for every stage
            ''' that is selected and already has results. Wall type 7 stops after the reset. When
            ''' the slope model includes wall pull-out resistance, every stage is selected.
            ''' </summary>
            Public Sub WallAxial_CalcGeoAxial(ByRef DS As DesignSection,
                                              ByRef MyPS As PileSetting,
                                              ByRef Windex As Integer,
                                              ByRef MySoils As List(Of Soil),
                                              ByRef MyB As Boring,
                                              ByRef UseBondsB As Boolean,
                                              ByRef MyScratch As ScratchWriter,
                                              ByRef P3 As Project3D_Deep)
                Try
                    Dim i As Integer


                    For i = 0 To DS.GetNumberOfStages
                        DS.Staging(Windex).S(i).AxialGeoIsCalculated = False
                        DS.Staging(Windex).S(i).Calculate_AxialGEO = DS.Staging(0).S(i).Calculate_AxialGEO
                    Next

                    If DS.Staging(Windex).MyWall.WallType = 7 Then Exit Sub
                    For i = 0 To DS.GetNumberOfStages
                        If DS.SlopeSR(0).IncludeWallPulloutResistance Then DS.Staging(Windex).S(i).Calculate_AxialGEO = True
                        If DS.Staging(Windex).S(i).Calculate_AxialGEO Then
                            If DS.Staging(Windex).S(i).IsCalculated Then
                                WallAxialGeotechCapacityCalcs(i, DS, Windex, DS.Staging(Windex).S(i).DR_Side, MyPS, MyB, MySoils, UseBondsB, MyScratch, P3)
                            End If
                        End If
                    Next

                Catch ex As Exception

                End Try


            End Sub

            ''' <summary>
            ''' Per-stage pipeline, in the order the steps depend on: skin resistance written onto
            ''' the springs, end bearing, integration over depth (which adds bearing at the end),
            ''' then capacity ratios. UseKoStressesB is fixed False here, so both skin routines take
            ''' their spring-reaction branch. AxialGeoIsCalculated becomes True only after
            ''' integration, and an exception leaves it False.
            ''' </summary>
            Public Sub WallAxialGeotechCapacityCalcs(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef DRside As Integer, ByRef MyPS As PileSetting, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef UseBondsB As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

                Dim tempUserCode As General_SoilCode
                ' Loads the stage's soil code into tempUserCode, which the safety-factor lookups
                ' read.
                Dim CodeIndex As Integer = DS.Return_CurrentUserSoilCode()
                Reset_SoilCode(tempUserCode)
                DS.Return_TempUserCode(MyN, CodeIndex, tempUserCode)

                Dim UseKoStressesB As Boolean = False

                Try

                    If UseBondsB = False Then


                        DS.Staging(Windex).S(MyN).AxialGeoIsCalculated = False
                        Call WallAxialGeotechCapacityCalcs_PlaceSkinFriction(DS.Staging(Windex).Wres,
                                                                             DS.Staging(Windex).S(MyN),
                                                                             MyN,
                                                                             MyPS,
                                                                             UseKoStressesB,
                                                                             DS,
                                                                             Windex,
                                                                             tempUserCode,
                                                                             DS.GetWallSection(Windex, P3))

                    Else

                        DS.Staging(Windex).S(MyN).AxialGeoIsCalculated = False


                        Call WallAxialGeotechCapacityCalcs_PlaceSkinFrictionFromBonds(DS.Staging(Windex).Wres,
                                                                                      DS.Staging(0).S(MyN),
                                                                                      MyN,
                                                                                      MyPS,
                                                                                      UseKoStressesB,
                                                                                      DS,
                                                                                      Windex,
                                                                                      tempUserCode,
                                                                                      MySoils,
                                                                                      DS.GetWallSection(Windex, P3))

                    End If

                    Call WallAxial_CalculateBearing(MyN, DS.Staging(Windex).Wres, MyB, DS, Windex, MySoils, tempUserCode, MyPS, DS.GetWallSection(Windex, P3), MyScratch, P3)

                    Dim DR_Side As Integer = DS.Staging(Windex).S(MyN).DR_Side
                    Call WallAxialGeotechCapacityCalcs_Integral(MyN, DS, Windex, DR_Side, P3)

                    DS.Staging(Windex).S(MyN).AxialGeoIsCalculated = True

                    Call WallAxial_CalculatePileSafetyFactors(MyN, DS.Staging(Windex).Wres)

                Catch ex As Exception

                End Try

            End Sub

            ''' <summary>
            ''' Integrates unit skin resistance over node elevations into cumulative axial capacity:
            ''' compression from node 0 (starting at 0) toward the last node, tension from the last
            ''' node back to node 0. Each side contributes resistance times an effective perimeter
            ''' from WallEffective_Perimeter. Below the surface DRside picks the driving or
            ''' resisting width; at or above it the above-excavation width applies.
            ''' IgnoreResistanceAboveEXC_TYPE decides which segments lose resistance, and bearing is
            ''' added last by WallAxial_PlaceBearing. Nothing runs when no wall is active.
            ''' </summary>
            Public Sub WallAxialGeotechCapacityCalcs_Integral(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef DRside As Integer, ByRef P3 As Project3D_Deep)
                Dim myres As New WallResults
                myres = DS.Staging(Windex).Wres

                If Not DS.Staging(Windex).S(MyN).AnyWallIsActive Then Exit Sub

                Dim LRawInstance() As Double
                Dim RRawInstance() As Double
                Dim WI() As Double
                Dim WJ() As Double
                Dim SVR() As Double
                Dim SVRO() As Double

                Dim Drive As Double
                Dim Resist As Double
                Dim belEXC As Double

                ' The reference surface is the lower of the left ground's last point and the right
                ' ground's first point.
                Dim SURF As Double = Math.Min(DS.Staging(Windex).S(MyN).SurfaceL(DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(Windex).S(MyN).SurfaceR(0).Y)


                Dim LastU As Integer = myres.RES.EL.GetUpperBound(0)
                ReDim LRawInstance(LastU)
                ReDim RRawInstance(LastU)
                ReDim WI(LastU)
                ReDim WJ(LastU)
                ReDim SVR(LastU)
                ReDim SVRO(LastU)



                Dim EL As Double
                Dim i As Integer

                For i = 0 To LastU
                    EL = myres.RES.EL(i)

                    ' Finds the wall section on the span above the node (I) and below it (J). An
                    ' index of -1 means no section is there and leaves that node's widths at 0.
                    WallAxial_FindActiveWallSectionAtNode(i, MyN, Windex, DS, LRawInstance(i), RRawInstance(i))

                    If LRawInstance(i) >= 0 Then
                        WallEffective_Perimeter(P3.WallSections(CInt(LRawInstance(i))),
                                                Drive, Resist, belEXC, DS.ProjectInfo)

                        ' At or above the surface both widths are the above-excavation width.
                        ' Below it, DRside ≤ 0 gives WI the driving width and WJ the resisting
                        ' width, DRside = 1 the reverse, and other DRside values leave 0.
                        If EL >= SURF Then
                            WI(i) = belEXC
                            WJ(i) = belEXC
                        Else
                            Select Case DRside
                                Case Is <= 0
                                    WI(i) = Drive
                                    WJ(i) = Resist
                                Case Is = 1
                                    WI(i) = Resist
                                    WJ(i) = Drive
                            End Select
                        End If

                    End If

                    ' Same width choice for the section below the node, filling SVR and SVRO. Here
                    ' a node exactly at the surface takes the driving and resisting widths.
                    If RRawInstance(i) >= 0 Then
                        WallEffective_Perimeter(P3.WallSections(CInt(RRawInstance(i))),
                                        Drive, Resist, belEXC, DS.ProjectInfo)
                        If EL > SURF Then

                            SVR(i) = belEXC
                            SVRO(i) = belEXC
                        Else
                            Select Case DRside
                                Case Is <= 0
                                    SVR(i) = Drive
                                    SVRO(i) = Resist
                                Case Is = 1
                                    SVR(i) = Resist
                                    SVRO(i) = Drive
                            End Select
                        End If

                    End If

                Next

                'FOR CIRIA Method

                myres.PaxialCapCompressionGEO(0, MyN) = 0.0
                myres.PaxialCapCompressionGEO_DES(0, MyN) = 0.0


                Dim dX As Double
                Dim Area As Double
                Dim Xtip As Double
                Dim LU As Integer

                'Ignore skin resistance BELOW EXC
                Dim SetEH_tf_to_Zero As Boolean = False

                Dim EXC_XTIP As Integer
                Dim UseVirtualBase As Boolean
                Dim WIrow() As Double
                Dim WJrow() As Double
                Xtip = SURF


                ' Mode switch. FALSE integrates every segment, and AboveEXC zeroes segments whose
                ' upper node is at or above the surface. CIRIA and ToDepthBelowEXC set a cut
                ' elevation Xtip and fall through to the one-sided loops below. ALL skips straight
                ' to bearing.
                Select Case IgnoreResistanceAboveEXC_TYPE
                    Case IgnoreResistance_FALSE

                        For i = 1 To LastU
                            LU = i - 1


                            dX = myres.RES.EL(LU) - myres.RES.EL(i)

                            Area = 0.5 * (myres.SpLJ(LU).tf(MyN) * SVR(LU) + myres.SpLI(i).tf(MyN) * WI(i)) * dX

                            Area += 0.5 * (myres.SpRJ(LU).tf(MyN) * SVRO(LU) + myres.SpRI(i).tf(MyN) * WJ(i)) * dX

                            myres.PaxialCapCompressionGEO(i, MyN) = myres.PaxialCapCompressionGEO(LU, MyN) + Area

                            Area = 0.5 * (myres.SpLJ(LU).tfDES(MyN) * SVR(LU) + myres.SpLI(i).tfDES(MyN) * WI(i)) * dX
                            Area += 0.5 * (myres.SpRJ(LU).tfDES(MyN) * SVRO(LU) + myres.SpRI(i).tfDES(MyN) * WJ(i)) * dX

                            myres.PaxialCapCompressionGEO_DES(i, MyN) = myres.PaxialCapCompressionGEO_DES(LU, MyN) + Area

                        Next i

                    Case IgnoreResistance_AboveEXC

                        For i = 1 To LastU
                            LU = i - 1
                            dX = myres.RES.EL(LU) - myres.RES.EL(i)

                            Area = 0.5 * (myres.SpLJ(LU).tf(MyN) * SVR(LU) + myres.SpLI(i).tf(MyN) * WI(i)) * dX

                            Area += 0.5 * (myres.SpRJ(LU).tf(MyN) * SVRO(LU) + myres.SpRI(i).tf(MyN) * WJ(i)) * dX
                            ' A segment whose upper node is at or above the surface contributes
                            ' nothing, in both the ultimate and design columns.
                            If myres.RES.EL(LU) >= SURF Then
                                Area = 0.0
                            End If
                            myres.PaxialCapCompressionGEO(i, MyN) = myres.PaxialCapCompressionGEO(LU, MyN) + Area

                            Area = 0.5 * (myres.SpLJ(LU).tfDES(MyN) * SVR(LU) + myres.SpLI(i).tfDES(MyN) * WI(i)) * dX
                            Area += 0.5 * (myres.SpRJ(LU).tfDES(MyN) * SVRO(LU) + myres.SpRI(i).tfDES(MyN) * WJ(i)) * dX
                            If myres.RES.EL(LU) >= SURF Then
                                Area = 0.0
                            End If
                            myres.PaxialCapCompressionGEO_DES(i, MyN) = myres.PaxialCapCompressionGEO_DES(LU, MyN) + Area

                        Next i

                    ' CIRIA cut: Find_VirtualBaseBelowExcavation picks a node. If it reports no
                    ' virtual base, the cut is that node's elevation; otherwise it is the active
                    ' wall bottom of wall 0 or 1. Other Windex values keep Xtip = SURF.
                    Case IgnoreResistance_CIRIA
                        'approximate CIRIA approach
                        SetEH_tf_to_Zero = True

                        Array_TransferDoubleRowToSingle(myres.WI, WIrow, MyN)
                        Array_TransferDoubleRowToSingle(myres.WJ, WJrow, MyN)
                        Dim tempXML As New MyXML_Result
                        EXC_XTIP = Find_VirtualBaseBelowExcavation(myres, MyN, DRside, LastU, WIrow, WJrow, tempXML, False, UseVirtualBase, DS.ProjectInfo)
                        If UseVirtualBase = False Then
                            Xtip = myres.RES.EL(EXC_XTIP)
                        Else
                            Select Case Windex
                                Case 0
                                    Xtip = DS.Staging(0).S(MyN).WallBottomActive
                                Case 1
                                    Xtip = DS.Staging(1).S(MyN).WallBottomActive
                            End Select
                        End If

                    Case IgnoreResistance_ToDepthBelowEXC
                        SetEH_tf_to_Zero = True
                        ' Cuts a fixed depth below the surface: SURF 0 with DepthIgnoreRES 3 gives
                        ' Xtip = -3.
                        Xtip = SURF - DepthIgnoreRES

                    Case IgnoreResistance_ALL
                        'Leave cap_comp = 0
                        GoTo PlaceBearing

                End Select

                ' One side loses resistance above Xtip. With DRside ≤ 0 the left-spring pair
                ' counts only where the upper node is at or below Xtip, and the right pair always
                ' counts. Otherwise the right pair is cut instead.
                If SetEH_tf_to_Zero Then
                    If DRside <= 0 Then
                        'R positive
                        For i = 1 To LastU
                            LU = i - 1
                            dX = myres.RES.EL(LU) - myres.RES.EL(i)
                            Area = 0.0
                            If myres.RES.EL(LU) <= Xtip Then
                                Area += 0.5 * (myres.SpLJ(LU).tf(MyN) * SVR(LU) + myres.SpLI(i).tf(MyN) * WI(i)) * dX
                            End If

                            Area += 0.5 * (myres.SpRJ(LU).tf(MyN) * SVRO(LU) + myres.SpRI(i).tf(MyN) * WJ(i)) * dX
                            myres.PaxialCapCompressionGEO(i, MyN) = myres.PaxialCapCompressionGEO(LU, MyN) + Area

                            Area = 0.0
                            If myres.RES.EL(LU) <= Xtip Then
                                Area = 0.5 * (myres.SpLJ(LU).tfDES(MyN) * SVR(LU) + myres.SpLI(i).tfDES(MyN) * WI(i)) * dX
                            End If
                            Area += 0.5 * (myres.SpRJ(LU).tfDES(MyN) * SVRO(LU) + myres.SpRI(i).tfDES(MyN) * WJ(i)) * dX
                            myres.PaxialCapCompressionGEO_DES(i, MyN) = myres.PaxialCapCompressionGEO_DES(LU, MyN) + Area

                        Next i
                    Else
                        'L positive

                        For i = 1 To LastU
                            LU = i - 1
                            dX = myres.RES.EL(LU) - myres.RES.EL(i)
                            Area = 0.5 * (myres.SpLJ(LU).tf(MyN) * SVR(LU) + myres.SpLI(i).tf(MyN) * WI(i)) * dX
                            If myres.RES.EL(LU) <= Xtip Then
                                Area += 0.5 * (myres.SpRJ(LU).tf(MyN) * SVRO(LU) + myres.SpRI(i).tf(MyN) * WJ(i)) * dX
                            End If
                            myres.PaxialCapCompressionGEO(i, MyN) = myres.PaxialCapCompressionGEO(LU, MyN) + Area

                            Area = 0.5 * (myres.SpLJ(LU).tfDES(MyN) * SVR(LU) + myres.SpLI(i).tfDES(MyN) * WI(i)) * dX
                            If myres.RES.EL(LU) <= Xtip Then
                                Area += 0.5 * (myres.SpRJ(LU).tfDES(MyN) * SVRO(LU) + myres.SpRI(i).tfDES(MyN) * WJ(i)) * dX
                            End If
                            myres.PaxialCapCompressionGEO_DES(i, MyN) = myres.PaxialCapCompressionGEO_DES(LU, MyN) + Area

                        Next i
                    End If
                End If

                'Next calculate cap_tension
                myres.PaxialCapTensionGEO(LastU, MyN) = 0.0
                myres.PaxialCapTensionGEO_DES(LastU, MyN) = 0.0

                Dim I2 As Integer


                ' Tension capacity accumulates from the last node (set to 0 above) back to node 0
                ' with the same trapezoids on tfTension values. It covers every segment whatever
                ' the ignore mode; only IgnoreResistance_ALL skips it.
                For i = LastU - 1 To 0 Step -1
                    I2 = i + 1

                    dX = myres.RES.EL(i) - myres.RES.EL(I2)
                    Area = 0.5 * (myres.SpLJ(i).tfTension(MyN) * SVR(i) + myres.SpLI(I2).tfTension(MyN) * WI(I2)) * dX
                    Area += 0.5 * (myres.SpRJ(i).tfTension(MyN) * SVRO(i) + myres.SpRI(I2).tfTension(MyN) * WJ(I2)) * dX
                    myres.PaxialCapTensionGEO(i, MyN) = myres.PaxialCapTensionGEO(I2, MyN) + Area

                    Area = 0.5 * (myres.SpLJ(i).tfTensionDES(MyN) * SVR(i) + myres.SpLI(I2).tfTensionDES(MyN) * WI(I2)) * dX
                    Area += 0.5 * (myres.SpRJ(i).tfTensionDES(MyN) * SVRO(i) + myres.SpRI(I2).tfTensionDES(MyN) * WJ(I2)) * dX
                    myres.PaxialCapTensionGEO_DES(i, MyN) = myres.PaxialCapTensionGEO_DES(I2, MyN) + Area
                Next i

PlaceBearing:
                ' Every mode reaches here. For IgnoreResistance_ALL, the compression and tension
                ' columns keep what they held before, apart from row 0 of compression set above,
                ' and bearing is added to them.
                WallAxial_PlaceBearing(MyN, myres, DS.Staging(Windex).S(MyN))

            End Sub

            Public Sub WallAxial_FindActiveWallSectionAtNode(ByRef i As Integer, ByRef MyN As Integer, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef MyValI As Integer, ByRef MyValJ As Integer)


                Dim EL As Double = DS.Staging(Windex).Wres.RES.EL(i)
                Dim TOP As Double = DS.Staging(Windex).S(MyN).WallTopActive
                Dim BOT As Double = DS.Staging(Windex).S(MyN).WallBottomActive

                If EL < BOT Or EL > TOP Then
                    MyValI = -1 'NOT ACTIVE
                    MyValJ = -1

                Else

                    If DS.WallElements.Count = 0 Then

                        If Math.Round(EL, 5) >= Math.Round(TOP, 5) Then
                            MyValI = -1
                        Else
                            MyValI = DS.MyWallIndex(Windex)

                        End If
                        If Math.Round(EL, 5) = Math.Round(TOP, 5) Then
                            MyValJ = DS.MyWallIndex(Windex)
                        Else
                            If Math.Round(EL, 5) <= Math.Round(BOT, 5) Then
                                MyValJ = -1
                            Else
                                MyValJ = DS.MyWallIndex(Windex)
                            End If
                        End If



                        Exit Sub
                    End If

                    MyValI = -1
                    MyValJ = -1

                    ' The base wall is checked first, over its span from Top - L to Top. Only if
                    ' it does not cover the node are this wall's active elements searched, and the
                    ' first match wins. An element with PositionOption set ends the search and
                    ' leaves -1.
                    If DS.BaseWallIsActive(Windex, MyN) Then

                        If Math.Round(EL, 5) < Math.Round(DS.Staging(Windex).MyWall.Top, 5) And Math.Round(EL, 5) >= Math.Round(DS.Staging(Windex).MyWall.Top - DS.Staging(Windex).MyWall.L, 5) Then
                            'this is the location of the stage top
                            MyValI = DS.MyWallIndex(Windex)
                            GoTo DoneI
                        End If
                    End If

                    For i1 As Integer = 0 To DS.WallElements.Count - 1
                        If DS.WallElements(i1).IsActive(MyN) Then
                            If DS.WallElements(i1).WallIndex = Windex Then
                                If Math.Round(EL, 5) < Math.Round(DS.WallElements(i1).Top, 5) And Math.Round(EL, 5) >= Math.Round(DS.WallElements(i1).Bottom, 5) Then

                                    If DS.WallElements(i1).PositionOption Then GoTo DoneI
                                    MyValI = DS.WallElements(i1).WallProperty(MyN)
                                    GoTo DoneI
                                End If
                            End If

                        End If
                    Next
DoneI:

                    If DS.BaseWallIsActive(Windex, MyN) Then

                        If Math.Round(EL, 5) <= Math.Round(DS.Staging(Windex).MyWall.Top, 5) And Math.Round(EL, 5) > Math.Round(DS.Staging(Windex).MyWall.Top - DS.Staging(Windex).MyWall.L, 5) Then
                            'this is the location of the stage top
                            MyValJ = DS.MyWallIndex(Windex)
                            GoTo DoneJ
                        End If
                    End If

                    For j1 As Integer = 0 To DS.WallElements.Count - 1
                        If DS.WallElements(j1).IsActive(MyN) Then
                            If DS.WallElements(j1).WallIndex = Windex Then
                                If Math.Round(EL, 5) <= Math.Round(DS.WallElements(j1).Top, 5) And Math.Round(EL, 5) > Math.Round(DS.WallElements(j1).Bottom, 5) Then

                                    If DS.WallElements(j1).PositionOption Then GoTo DoneJ
                                    MyValJ = DS.WallElements(j1).WallProperty(MyN)
                                    GoTo DoneJ
                                End If
                            End If


                        End If
                    Next
DoneJ:

                End If

            End Sub

            ''' <summary>
            ''' Writes unit skin resistance onto each active spring (LI, LJ, RI, RJ) for stage MyN
            ''' as σ·tan(Fr·DFRP) + c·adhesion. σ is Ko·SvL in the Ko branch and the spring reaction
            ''' R otherwise. Math.Tan takes radians, so Fr must be in radians as stored. Design,
            ''' tension and tension-design values follow from tf. Inactive springs keep their
            ''' previous values.
            ''' </summary>
            Public Sub WallAxialGeotechCapacityCalcs_PlaceSkinFriction(ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef MyPS As PileSetting, ByRef UseKoStressesB As Boolean, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef tempSCode As General_SoilCode, ByRef Wsec As Wall)

                Dim DFRP As Double

                Dim AdhLI As Double
                Dim AdhLJ As Double
                Dim AdhRI As Double
                Dim AdhRJ As Double
                Dim cALI As Double
                Dim cALJ As Double
                Dim cARI As Double
                Dim cARJ As Double
                Dim j As Integer

                Dim SKINT_RL() As Double = New Double(MyW.SpLI.GetUpperBound(0)) {}
                Dim SKINT_RR() As Double = New Double(MyW.SpLI.GetUpperBound(0)) {}

                Dim FSsoil As Double
                Dim FSpiletension As Double


                Dim TensionRP As Double = MyPS.TensionRP
                FSsoil = MyPS.FSallow


                ' Default tension factor is FSallow/TensionRP, e.g. 3/0.5 = 6.
                FSpiletension = MyPS.FSallow / MyPS.TensionRP


                Dim WTYPE As Integer
                WTYPE = WallAxial_Type(Wsec, DS.ProjectInfo)

                'get fs from user defined soil code
                FSsoil = WallAxial_GetSafetyFactorsFromSoilCode(MyN, DS, tempSCode, MyPS, WTYPE)
                ' When a soil code applies, these calls replace the factors. The tension call also
                ' sets TensionRP to 1.0 through its ByRef argument, so tension resistance is then
                ' tf itself, divided by the code's tension factor.
                FSpiletension = WallAxial_GetSafetyFactorsFromSoilCodeTension(MyN, DS, tempSCode, MyPS, WTYPE, TensionRP)


                Dim UseBondB As Boolean = UseBonds
                ' Friction fraction by wall type: steel types (unreinforced 0, 1, 8 and 9) use
                ' DFRPsteel, while reinforced type 0 and types 2 to 6 use DFRPconc. Any other type
                ' leaves DFRP at 0, so only adhesion remains.
                Select Case Wsec.WallType
                    Case 0

                        If Wsec.UseReinforcement = False Then
                            DFRP = MyPS.DFRPsteel / 100.0
                        Else
                            DFRP = MyPS.DFRPconc / 100.0
                        End If


                    Case 1, 8, 9
                        DFRP = MyPS.DFRPsteel / 100.0


                    Case 2, 3

                        DFRP = MyPS.DFRPconc / 100.0

                    Case 4, 5, 6

                        DFRP = MyPS.DFRPconc / 100.0

                End Select

                If UseKoStressesB Then

                    For j = 0 To MyW.SpLI.GetUpperBound(0)

                        cALI = MyW.SpLI(j).Ko(MyN)
                        If MyW.SpLI(j).IsActive(MyN) Then
                            If MyW.SpLI(j).c(MyN) > 0.0 Then
                                AdhLI = MyPS.AdhesionFactor(MyPS, MyW.SpLI(j).c(MyN))
                            Else
                                AdhLI = 0.0
                            End If

                            ' Example: Ko 0.5, SvL 100, Fr 0.5236 (30°), DFRP 0.66 and c 0 give
                            ' 50·tan(0.3456) ≈ 18.0. With FSsoil 3, TensionRP 0.5 and tension
                            ' factor 6, the design, tension and tension-design values are 6, 9 and
                            ' 3.
                            MyW.SpLI(j).tf(MyN) = (cALI * MyW.SvL(j, MyN)) * Math.Tan(MyW.SpLI(j).Fr(MyN) * DFRP) + MyW.SpLI(j).c(MyN) * AdhLI
                            MyW.SpLI(j).tfDES(MyN) = MyW.SpLI(j).tf(MyN) / FSsoil
                            MyW.SpLI(j).tfTension(MyN) = MyW.SpLI(j).tf(MyN) * TensionRP
                            MyW.SpLI(j).tfTensionDES(MyN) = MyW.SpLI(j).tf(MyN) / (FSpiletension)

                        End If
                        cALJ = MyW.SpLJ(j).Ko(MyN)
                        If MyW.SpLJ(j).IsActive(MyN) Then
                            If MyW.SpLJ(j).c(MyN) > 0.0 Then
                                AdhLJ = MyPS.AdhesionFactor(MyPS, MyW.SpLJ(j).c(MyN))
                            Else
                                AdhLJ = 0.0
                            End If

                            MyW.SpLJ(j).tf(MyN) = (cALJ * MyW.SvL(j, MyN)) * Math.Tan(MyW.SpLJ(j).Fr(MyN) * DFRP) + MyW.SpLJ(j).c(MyN) * AdhLJ
                            MyW.SpLJ(j).tfDES(MyN) = MyW.SpLJ(j).tf(MyN) / FSsoil
                            MyW.SpLJ(j).tfTension(MyN) = MyW.SpLJ(j).tf(MyN) * TensionRP
                            MyW.SpLJ(j).tfTensionDES(MyN) = MyW.SpLJ(j).tf(MyN) / (FSpiletension)
                        End If
                        cARI = MyW.SpRI(j).Ko(MyN)
                        If MyW.SpRI(j).IsActive(MyN) Then
                            If MyW.SpRI(j).c(MyN) > 0.0 Then
                                AdhRI = MyPS.AdhesionFactor(MyPS, MyW.SpRI(j).c(MyN))
                            Else
                                AdhRI = 0.0
                            End If
                            MyW.SpRI(j).tf(MyN) = (cARI * MyW.SvL(j, MyN)) * Math.Tan(MyW.SpRI(j).Fr(MyN) * DFRP) + MyW.SpRI(j).c(MyN) * AdhRI
                            MyW.SpRI(j).tfDES(MyN) = MyW.SpRI(j).tf(MyN) / FSsoil
                            MyW.SpRI(j).tfTension(MyN) = MyW.SpRI(j).tf(MyN) * TensionRP
                            MyW.SpRI(j).tfTensionDES(MyN) = MyW.SpRI(j).tf(MyN) / (FSpiletension)
                        End If
                        cARJ = MyW.SpRJ(j).Ko(MyN)
                        If MyW.SpRJ(j).IsActive(MyN) Then
                            If MyW.SpRJ(j).c(MyN) > 0.0 Then
                                AdhRJ = MyPS.AdhesionFactor(MyPS, MyW.SpRJ(j).c(MyN))
                            Else
                                AdhRJ = 0.0
                            End If
                            MyW.SpRJ(j).tf(MyN) = (cARJ * MyW.SvL(j, MyN)) * Math.Tan(MyW.SpRJ(j).Fr(MyN) * DFRP) + MyW.SpRJ(j).c(MyN) * AdhRJ
                            MyW.SpRJ(j).tfDES(MyN) = MyW.SpRJ(j).tf(MyN) / FSsoil
                            MyW.SpRJ(j).tfTension(MyN) = MyW.SpRJ(j).tf(MyN) * TensionRP
                            MyW.SpRJ(j).tfTensionDES(MyN) = MyW.SpRJ(j).tf(MyN) / (FSpiletension)

                        End If
                    Next

                Else
                    j = 0
                    For j = 0 To MyW.SpLI.GetUpperBound(0)
                        If MyW.SpLI(j).IsActive(MyN) Then
                            If MyW.SpLI(j).c(MyN) > 0.0 Then
                                AdhLI = MyPS.AdhesionFactor(MyPS, MyW.SpLI(j).c(MyN))
                            Else
                                AdhLI = 0.0
                            End If
                            ' Reaction branch: the normal stress is the spring reaction R at this
                            ' stage.
                            MyW.SpLI(j).tf(MyN) = MyW.SpLI(j).R(MyN) * Math.Tan(MyW.SpLI(j).Fr(MyN) * DFRP) + MyW.SpLI(j).c(MyN) * AdhLI
                            MyW.SpLI(j).tfDES(MyN) = MyW.SpLI(j).tf(MyN) / FSsoil

                            MyW.SpLI(j).tfTension(MyN) = MyW.SpLI(j).tf(MyN) * TensionRP
                            MyW.SpLI(j).tfTensionDES(MyN) = MyW.SpLI(j).tf(MyN) / (FSpiletension)

                        End If

                        If MyW.SpLJ(j).IsActive(MyN) Then
                            If MyW.SpLJ(j).c(MyN) > 0.0 Then
                                AdhLJ = MyPS.AdhesionFactor(MyPS, MyW.SpLJ(j).c(MyN))
                            Else
                                AdhLJ = 0.0
                            End If
                            MyW.SpLJ(j).tf(MyN) = MyW.SpLJ(j).R(MyN) * Math.Tan(MyW.SpLJ(j).Fr(MyN) * DFRP) + MyW.SpLJ(j).c(MyN) * AdhLJ
                            MyW.SpLJ(j).tfDES(MyN) = MyW.SpLJ(j).tf(MyN) / FSsoil
                            MyW.SpLJ(j).tfTension(MyN) = MyW.SpLJ(j).tf(MyN) * TensionRP
                            MyW.SpLJ(j).tfTensionDES(MyN) = MyW.SpLJ(j).tf(MyN) / (FSpiletension)

                        End If
                        If MyW.SpRI(j).IsActive(MyN) Then
                            If MyW.SpRI(j).c(MyN) > 0.0 Then
                                AdhRI = MyPS.AdhesionFactor(MyPS, MyW.SpRI(j).c(MyN))
                            Else
                                AdhRI = 0.0
                            End If
                            MyW.SpRI(j).tf(MyN) = MyW.SpRI(j).R(MyN) * Math.Tan(MyW.SpRI(j).Fr(MyN) * DFRP) + MyW.SpRI(j).c(MyN) * AdhRI
                            MyW.SpRI(j).tfDES(MyN) = MyW.SpRI(j).tf(MyN) / FSsoil
                            MyW.SpRI(j).tfTension(MyN) = MyW.SpRI(j).tf(MyN) * TensionRP
                            MyW.SpRI(j).tfTensionDES(MyN) = MyW.SpRI(j).tf(MyN) / (FSpiletension)

                        End If
                        If MyW.SpRJ(j).IsActive(MyN) Then
                            If MyW.SpRJ(j).c(MyN) > 0.0 Then
                                AdhRJ = MyPS.AdhesionFactor(MyPS, MyW.SpRJ(j).c(MyN))
                            Else
                                AdhRJ = 0.0
                            End If
                            MyW.SpRJ(j).tf(MyN) = MyW.SpRJ(j).R(MyN) * Math.Tan(MyW.SpRJ(j).Fr(MyN) * DFRP) + MyW.SpRJ(j).c(MyN) * AdhRJ
                            MyW.SpRJ(j).tfDES(MyN) = MyW.SpRJ(j).tf(MyN) / FSsoil
                            MyW.SpRJ(j).tfTension(MyN) = MyW.SpRJ(j).tf(MyN) * TensionRP
                            MyW.SpRJ(j).tfTensionDES(MyN) = MyW.SpRJ(j).tf(MyN) / (FSpiletension)
                        End If

                        SKINT_RL(j) = MyW.SpRI(j).tf(MyN) + MyW.SpLI(j).tf(MyN)
                        SKINT_RR(j) = MyW.SpRJ(j).tf(MyN) + MyW.SpLJ(j).tf(MyN)

                    Next j


                End If

            End Sub

            ''' <summary>
            ''' Same as WallAxialGeotechCapacityCalcs_PlaceSkinFriction, except that when bonds are
            ''' used tf is the spring's Bond value times Conv_C instead of the friction formula. The
            ''' design and tension values follow tf in the same way.
            ''' </summary>
            Public Sub WallAxialGeotechCapacityCalcs_PlaceSkinFrictionFromBonds(ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef MyPS As PileSetting, ByRef UseKoStressesB As Boolean, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef tempSCode As General_SoilCode, ByRef MySoils As List(Of Soil), ByRef MyWsec As Wall)


                Dim DFRP As Double

                Dim AdhLI As Double
                Dim AdhLJ As Double
                Dim AdhRI As Double
                Dim AdhRJ As Double
                Dim cALI As Double
                Dim cALJ As Double
                Dim cARI As Double
                Dim cARJ As Double
                Dim j As Integer

                Dim SKINT_RL() As Double = New Double(MyW.SpLI.GetUpperBound(0)) {}
                Dim SKINT_RR() As Double = New Double(MyW.SpLI.GetUpperBound(0)) {}

                Dim FSsoil As Double
                Dim FSpiletension As Double
                Dim TensionRP As Double = MyPS.TensionRP
                ' Bond-to-resistance factor: 0.144 for unit system 1, otherwise the project's
                ' ConvC, multiplied by 10000 for unit system 5.
                Dim Conv_C As Double = 1.0
                If DS.ProjectInfo.UnitSystem = 1 Then
                    Conv_C = 0.144
                Else
                    Conv_C = DS.ProjectInfo.ConvC
                    If DS.ProjectInfo.UnitSystem = 5 Then Conv_C *= 10000.0
                End If

                FSsoil = MyPS.FSallow

                FSpiletension = MyPS.FSallow / MyPS.TensionRP


                Dim WTYPE As Integer
                WTYPE = WallAxial_Type(MyWsec, DS.ProjectInfo)

                'get fs from user defined soil code
                FSsoil = WallAxial_GetSafetyFactorsFromSoilCode(MyN, DS, tempSCode, MyPS, WTYPE)
                FSpiletension = WallAxial_GetSafetyFactorsFromSoilCodeTension(MyN, DS, tempSCode, MyPS, WTYPE, TensionRP)

                Dim UseBondB As Boolean = UseBonds

                ' Besides choosing DFRP, wall types override the bond switch. Unreinforced type 0
                ' turns bonds on when the beam depth is smaller than W (rounded to 3 decimals),
                ' and types 1, 8 and 9 turn them off.
                Select Case MyWsec.WallType
                    Case 0

                        If MyWsec.UseReinforcement = False Then
                            DFRP = MyPS.DFRPsteel / 100.0
                            If Math.Round(MyWsec.Beam.D, 3) < Math.Round(MyWsec.W, 3) Then UseBondB = True
                        Else
                            DFRP = MyPS.DFRPconc / 100.0
                        End If


                    Case 1, 8, 9

                        DFRP = MyPS.DFRPsteel / 100.0
                        UseBondB = False 'make false for double sheetpile wall
                    Case 2, 3

                        DFRP = MyPS.DFRPconc / 100.0

                    Case 4, 5, 6

                        DFRP = MyPS.DFRPconc / 100.0

                End Select

                If UseKoStressesB Then
                    For j = 0 To MyW.SpLI.GetUpperBound(0)

                        cALI = MyW.SpLI(j).Ko(MyN)
                        If MyW.SpLI(j).IsActive(MyN) Then
                            If MyW.SpLI(j).c(MyN) > 0.0 Then
                                AdhLI = MyPS.AdhesionFactor(MyPS, MyW.SpLI(j).c(MyN))
                            Else
                                AdhLI = 0.0
                            End If
                            If UseBondB Then
                                MyW.SpLI(j).tf(MyN) = MyW.SpLI(j).Bond(MyN) * Conv_C
                            Else
                                MyW.SpLI(j).tf(MyN) = (cALI * MyW.SvL(j, MyN)) * Math.Tan(MyW.SpLI(j).Fr(MyN) * DFRP) + MyW.SpLI(j).c(MyN) * AdhLI
                            End If
                            MyW.SpLI(j).tfDES(MyN) = MyW.SpLI(j).tf(MyN) / FSsoil

                            MyW.SpLI(j).tfTension(MyN) = MyW.SpLI(j).tf(MyN) * TensionRP
                            MyW.SpLI(j).tfTensionDES(MyN) = MyW.SpLI(j).tf(MyN) / (FSpiletension)

                        End If

                        cALJ = MyW.SpLJ(j).Ko(MyN)
                        If MyW.SpLJ(j).IsActive(MyN) Then
                            If MyW.SpLJ(j).c(MyN) > 0.0 Then
                                AdhLJ = MyPS.AdhesionFactor(MyPS, MyW.SpLJ(j).c(MyN))
                            Else
                                AdhLJ = 0.0
                            End If
                            If UseBondB Then
                                MyW.SpLJ(j).tf(MyN) = MyW.SpLJ(j).Bond(MyN) * Conv_C
                            Else
                                MyW.SpLJ(j).tf(MyN) = (cALJ * MyW.SvL(j, MyN)) * Math.Tan(MyW.SpLJ(j).Fr(MyN) * DFRP) + MyW.SpLJ(j).c(MyN) * AdhLJ
                            End If

                            MyW.SpLJ(j).tfDES(MyN) = MyW.SpLJ(j).tf(MyN) / FSsoil
                            MyW.SpLJ(j).tfTension(MyN) = MyW.SpLJ(j).tf(MyN) * TensionRP
                            MyW.SpLJ(j).tfTensionDES(MyN) = MyW.SpLJ(j).tf(MyN) / (FSpiletension)

                        End If

                        cARI = MyW.SpRI(j).Ko(MyN)
                        If MyW.SpRI(j).IsActive(MyN) Then
                            If MyW.SpRI(j).c(MyN) > 0.0 Then
                                AdhRI = MyPS.AdhesionFactor(MyPS, MyW.SpRI(j).c(MyN))
                            Else
                                AdhRI = 0.0
                            End If
                            If UseBondB Then
                                MyW.SpRI(j).tf(MyN) = MyW.SpRI(j).Bond(MyN) * Conv_C
                            Else
                                MyW.SpRI(j).tf(MyN) = (cARI * MyW.SvL(j, MyN)) * Math.Tan(MyW.SpRI(j).Fr(MyN) * DFRP) + MyW.SpRI(j).c(MyN) * AdhRI
                            End If

                            MyW.SpRI(j).tfDES(MyN) = MyW.SpRI(j).tf(MyN) / FSsoil
                            MyW.SpRI(j).tfTension(MyN) = MyW.SpRI(j).tf(MyN) * TensionRP
                            MyW.SpRI(j).tfTensionDES(MyN) = MyW.SpRI(j).tf(MyN) / (FSpiletension)

                        End If
                        cARJ = MyW.SpRJ(j).Ko(MyN)
                        If MyW.SpRJ(j).IsActive(MyN) Then
                            If MyW.SpRJ(j).c(MyN) > 0.0 Then
                                AdhRJ = MyPS.AdhesionFactor(MyPS, MyW.SpRJ(j).c(MyN))
                            Else
                                AdhRJ = 0.0
                            End If
                            If UseBondB Then
                                MyW.SpRJ(j).tf(MyN) = MyW.SpRJ(j).Bond(MyN) * Conv_C
                            Else
                                MyW.SpRJ(j).tf(MyN) = (cARJ * MyW.SvL(j, MyN)) * Math.Tan(MyW.SpRJ(j).Fr(MyN) * DFRP) + MyW.SpRJ(j).c(MyN) * AdhRJ
                            End If
                            MyW.SpRJ(j).tfDES(MyN) = MyW.SpRJ(j).tf(MyN) / FSsoil
                            MyW.SpRJ(j).tfTension(MyN) = MyW.SpRJ(j).tf(MyN) * TensionRP
                            MyW.SpRJ(j).tfTensionDES(MyN) = MyW.SpRJ(j).tf(MyN) / (FSpiletension)
                        End If

                    Next

                Else
                    j = 0
                    For j = 0 To MyW.SpLI.GetUpperBound(0)
                        If MyW.SpLI(j).IsActive(MyN) Then

                            If MyW.SpLI(j).c(MyN) > 0.0 Then
                                AdhLI = MyPS.AdhesionFactor(MyPS, MyW.SpLI(j).c(MyN))
                            Else
                                AdhLI = 0.0
                            End If
                            If UseBondB Then
                                MyW.SpLI(j).tf(MyN) = MyW.SpLI(j).Bond(MyN) * Conv_C
                            Else
                                MyW.SpLI(j).tf(MyN) = MyW.SpLI(j).R(MyN) * Math.Tan(MyW.SpLI(j).Fr(MyN) * DFRP) + MyW.SpLI(j).c(MyN) * AdhLI
                            End If

                            MyW.SpLI(j).tfDES(MyN) = MyW.SpLI(j).tf(MyN) / FSsoil

                            MyW.SpLI(j).tfTension(MyN) = MyW.SpLI(j).tf(MyN) * TensionRP
                            MyW.SpLI(j).tfTensionDES(MyN) = MyW.SpLI(j).tf(MyN) / (FSpiletension)

                        End If

                        If MyW.SpLJ(j).IsActive(MyN) Then
                            If MyW.SpLJ(j).c(MyN) > 0.0 Then
                                AdhLJ = MyPS.AdhesionFactor(MyPS, MyW.SpLJ(j).c(MyN))
                            Else
                                AdhLJ = 0.0
                            End If
                            If UseBondB Then
                                MyW.SpLJ(j).tf(MyN) = MyW.SpLJ(j).Bond(MyN) * Conv_C
                            Else
                                MyW.SpLJ(j).tf(MyN) = MyW.SpLJ(j).R(MyN) * Math.Tan(MyW.SpLJ(j).Fr(MyN) * DFRP) + MyW.SpLJ(j).c(MyN) * AdhLJ
                            End If

                            MyW.SpLJ(j).tfDES(MyN) = MyW.SpLJ(j).tf(MyN) / FSsoil
                            MyW.SpLJ(j).tfTension(MyN) = MyW.SpLJ(j).tf(MyN) * TensionRP
                            MyW.SpLJ(j).tfTensionDES(MyN) = MyW.SpLJ(j).tf(MyN) / (FSpiletension)

                        End If
                        If MyW.SpRI(j).IsActive(MyN) Then
                            If MyW.SpRI(j).c(MyN) > 0.0 Then
                                AdhRI = MyPS.AdhesionFactor(MyPS, MyW.SpRI(j).c(MyN))
                            Else
                                AdhRI = 0.0
                            End If
                            If UseBondB Then
                                MyW.SpRI(j).tf(MyN) = MyW.SpRI(j).Bond(MyN) * Conv_C
                            Else
                                MyW.SpRI(j).tf(MyN) = MyW.SpRI(j).R(MyN) * Math.Tan(MyW.SpRI(j).Fr(MyN) * DFRP) + MyW.SpRI(j).c(MyN) * AdhRI
                            End If

                            MyW.SpRI(j).tfDES(MyN) = MyW.SpRI(j).tf(MyN) / FSsoil
                            MyW.SpRI(j).tfTension(MyN) = MyW.SpRI(j).tf(MyN) * TensionRP
                            MyW.SpRI(j).tfTensionDES(MyN) = MyW.SpRI(j).tf(MyN) / (FSpiletension)

                        End If
                        If MyW.SpRJ(j).IsActive(MyN) Then
                            If MyW.SpRJ(j).c(MyN) > 0.0 Then
                                AdhRJ = MyPS.AdhesionFactor(MyPS, MyW.SpRJ(j).c(MyN))
                            Else
                                AdhRJ = 0.0
                            End If
                            If UseBondB Then
                                MyW.SpRJ(j).tf(MyN) = MyW.SpRJ(j).Bond(MyN) * Conv_C
                            Else
                                MyW.SpRJ(j).tf(MyN) = MyW.SpRJ(j).R(MyN) * Math.Tan(MyW.SpRJ(j).Fr(MyN) * DFRP) + MyW.SpRJ(j).c(MyN) * AdhRJ
                            End If

                            MyW.SpRJ(j).tfDES(MyN) = MyW.SpRJ(j).tf(MyN) / FSsoil
                            MyW.SpRJ(j).tfTension(MyN) = MyW.SpRJ(j).tf(MyN) * TensionRP
                            MyW.SpRJ(j).tfTensionDES(MyN) = MyW.SpRJ(j).tf(MyN) / (FSpiletension)
                        End If

                        SKINT_RL(j) = MyW.SpRI(j).tf(MyN) + MyW.SpLI(j).tf(MyN)
                        SKINT_RR(j) = MyW.SpRJ(j).tf(MyN) + MyW.SpLJ(j).tf(MyN)
                    Next j


                End If

            End Sub

            ''' <summary>
            ''' Effective friction widths for one wall section (driving side, resisting side and
            ''' above the excavation), each capped at the spacing S. Narrow or concrete soldier
            ''' piles use half a circle of diameter W (πW/2), and wide steel beams use half the beam
            ''' perimeter per side. Sheet and diaphragm types, and type 2 with 2W ≤ S, use
            ''' min(Swater, S). Type 2 with wider W uses πW/2 capped at S/2, and type 3 uses πW/2
            ''' capped at S.
            ''' </summary>
            Public Sub WallEffective_Perimeter(ByRef W As Wall,
                                               ByRef PER_Drive As Double,
                                               ByRef PER_Resist As Double,
                                               ByRef PER_AboveExc As Double,
                                               ByRef MyI As ProjectInformation)

                Dim Clear_Width_Drive As Double
                Dim Clear_Width_Resist As Double
                Dim Above_EXC_MAX As Double


                Dim width_Drive_LessThanClear As Boolean
                Dim width_Resist_LessThanClear As Boolean

                If W.WallType = 0 Then 'STEEL BEAM
                    Above_EXC_MAX = W.S


                    If W.UseReinforcement = False Then
                        Dim w_beam As Double = W.Beam.D * MyI.ConvDX


                        If Math.Round(w_beam, 3) <= Math.Round(W.W, 3) Then
                            width_Drive_LessThanClear = True
                            GoTo Check_Steel_Beam_zero_clear_spacing
                        Else
                            ' Example: a wide-flange beam with bf 6 and D 12 has perimeter
                            ' 36·ConvDX, so each side gets 18·ConvDX.
                            Clear_Width_Drive = WallEffective_PerimeterSteelBeam(W, MyI) / 2.0
                            Clear_Width_Resist = Clear_Width_Drive
                        End If
                    Else
                        'Concrete
                        width_Drive_LessThanClear = True
                        GoTo Check_Steel_Beam_zero_clear_spacing
                    End If


                End If

                If W.WallType = 1 Or
                W.WallType = 4 Or
                W.WallType = 5 Or
                W.WallType = 6 Then
                    width_Resist_LessThanClear = True
                    GoTo Check_Resist_clear_spacing
                End If

                If W.WallType = 2 Then
                    If W.W * 2 <= W.S Then
                        width_Resist_LessThanClear = True
                        GoTo Check_Resist_clear_spacing
                    Else
                        Clear_Width_Drive = Math.PI * W.W / 2.0
                        Clear_Width_Drive = Math.Min(Clear_Width_Drive, W.S / 2.0)
                        Clear_Width_Resist = Clear_Width_Drive
                        GoTo Check_Steel_Beam_done
                    End If
                End If

                If W.WallType = 3 Then
                    Clear_Width_Drive = Math.PI * W.W / 2.0
                    ' Example: W = 2 and S = 3 give π·2/2 ≈ 3.14, capped to 3.
                    Clear_Width_Drive = Math.Min(Clear_Width_Drive, W.S)
                    Clear_Width_Resist = Clear_Width_Drive
                    GoTo Check_Steel_Beam_done
                End If
Check_Steel_Beam_zero_clear_spacing:
                'NO CLEAR SPACING BETWEEN PIPES

                If width_Drive_LessThanClear Then
                    Clear_Width_Drive = Math.PI * W.W / 2.0
                    Clear_Width_Resist = Math.PI * W.W / 2.0
                    GoTo Check_Steel_Beam_done
                End If

Check_Resist_clear_spacing:
                If width_Resist_LessThanClear Then

                    Clear_Width_Drive = Math.Min(W.Swater, W.S)
                    Clear_Width_Resist = Clear_Width_Drive
                    Above_EXC_MAX = W.S
                End If

Check_Steel_Beam_done:

                ' Final cap to the spacing for both sides; wall types not matched above reach here
                ' with both widths 0.
                Clear_Width_Drive = Math.Min(Clear_Width_Drive, W.S)
                Clear_Width_Resist = Math.Min(Clear_Width_Resist, W.S)

                PER_Drive = Clear_Width_Drive
                PER_Resist = Clear_Width_Resist
                PER_AboveExc = Above_EXC_MAX

            End Sub

            ''' <summary>
            ''' Steel beam perimeter, converted by ConvDX: π·D for pipes (Type 1), 2·(2bf + D) for
            ''' double channels, and 2bf + 2D for a single channel or any other shape.
            ''' </summary>
            Public Function WallEffective_PerimeterSteelBeam(ByRef W As Wall,
                                                             ByRef MyI As ProjectInformation) As Double
                If W.Beam.Type = 1 Then
                    WallEffective_PerimeterSteelBeam = W.Beam.D * Math.PI
                Else

                    If W.Beam.Type = 3 Then 'Steel channel
                        If W.UseDoubleChannel Then
                            WallEffective_PerimeterSteelBeam = 2 * (W.Beam.bf * 2 + W.Beam.D)
                        Else
                            WallEffective_PerimeterSteelBeam = W.Beam.bf * 2 + W.Beam.D * 2
                        End If
                    Else
                        'wide flange pile
                        WallEffective_PerimeterSteelBeam = W.Beam.bf * 2 + W.Beam.D * 2
                    End If


                End If

                WallEffective_PerimeterSteelBeam *= MyI.ConvDX
            End Function


            ''' <summary>
            ''' Index into the soil code's pile resistance tables. It is 0 for sheet piles and for
            ''' unreinforced steel beams whose W does not exceed the flange width, and 1 for
            ''' reinforced beams and types 2 to 6. Unlisted types return 0.
            ''' </summary>
            Public Function WallAxial_Type(ByRef MyW As Wall,
                                           ByRef MyI As ProjectInformation) As Integer

                Select Case MyW.WallType

                    Case 0 'STEEL BEAM
                        If MyW.UseReinforcement = False Then
                            'FILLED NO REINFORCEMENT
                            WallAxial_Type = 0
                            If Math.Round(MyW.W, 4) > Math.Round(MyW.Beam.bf * MyI.ConvDX, 4) Then WallAxial_Type = 1
                        Else
                            'FILLED WITH CONCRETE
                            WallAxial_Type = 1
                        End If
                    Case 1

                        WallAxial_Type = 0

                    Case 2, 3

                        WallAxial_Type = 1

                    Case 4, 5, 6

                        WallAxial_Type = 1

                End Select

            End Function


            ''' <summary>
            ''' Compression skin factor: FSallow, unless the stage uses a soil code or multiple
            ''' codes, in which case GammaS for the pile combination (combination 0 with multiple
            ''' codes). The soil-code switch is read from wall 0's stage MyN and the multiple-code
            ''' switch from stage 0.
            ''' </summary>
            Public Function WallAxial_GetSafetyFactorsFromSoilCode(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempSCODE As General_SoilCode, ByRef MyPS As PileSetting, ByRef WTYPE As Integer) As Double
                WallAxial_GetSafetyFactorsFromSoilCode = MyPS.FSallow
                Dim MyCombo As Integer = 0
                If DS.Staging(0).S(MyN).SoilCode_Use Or DS.Staging(0).S(0).UseMultipleCodes Then

                    MyCombo = tempSCODE.S(0).RcombPiles
                    If DS.Staging(0).S(0).UseMultipleCodes Then MyCombo = 0

                    WallAxial_GetSafetyFactorsFromSoilCode = tempSCODE.PileR(WTYPE).GammaS(MyCombo)

                End If

            End Function
            ''' <summary>
            ''' Same lookup for end bearing, returning GammaB.
            ''' </summary>
            Public Function WallAxial_GetSafetyFactorsFromSoilCodeBearing(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempSCODE As General_SoilCode, ByRef MyPS As PileSetting, ByRef WTYPE As Integer) As Double
                WallAxial_GetSafetyFactorsFromSoilCodeBearing = MyPS.FSallow
                Dim MyCombo As Integer = 0
                If DS.Staging(0).S(MyN).SoilCode_Use Or DS.Staging(0).S(0).UseMultipleCodes Then

                    MyCombo = tempSCODE.S(0).RcombPiles
                    If DS.Staging(0).S(0).UseMultipleCodes Then MyCombo = 0

                    WallAxial_GetSafetyFactorsFromSoilCodeBearing = tempSCODE.PileR(WTYPE).GammaB(MyCombo)

                End If

            End Function
            ''' <summary>
            ''' Tension variant. Without a code it returns FSallow/TensionRP with aTension =
            ''' TensionRP; with a code it returns GammaST with aTension = 1.0, so the code factor
            ''' alone governs.
            ''' </summary>
            Public Function WallAxial_GetSafetyFactorsFromSoilCodeTension(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempSCODE As General_SoilCode, ByRef MyPS As PileSetting, ByRef WTYPE As Integer, ByRef aTension As Double) As Double
                WallAxial_GetSafetyFactorsFromSoilCodeTension = MyPS.FSallow / MyPS.TensionRP
                aTension = MyPS.TensionRP
                Dim MyCombo As Integer = 0
                If DS.Staging(0).S(MyN).SoilCode_Use Or DS.Staging(0).S(0).UseMultipleCodes Then

                    MyCombo = tempSCODE.S(0).RcombPiles
                    If DS.Staging(0).S(0).UseMultipleCodes Then MyCombo = 0

                    WallAxial_GetSafetyFactorsFromSoilCodeTension = tempSCODE.PileR(WTYPE).GammaST(MyCombo)

                    aTension = 1.0

                End If

            End Function
            ''' <summary>
            ''' Capacity ratios for stage MyN. Compression capacity is the design value at the last
            ''' node and tension capacity the design value at node 0. Ratios are demand over
            ''' capacity (PmaxST and |PminST|), and a zero capacity gives the value 100. Example:
            ''' demand 50 over capacity 200 gives 0.25.
            ''' </summary>
            Public Sub WallAxial_CalculatePileSafetyFactors(ByRef MyN As Integer, ByRef MyW As WallResults)

                Try

                    Dim LastU As Integer = MyW.RES.EL.GetUpperBound(0)

                    MyW.PileCap_Comp(MyN) = MyW.PaxialCapCompressionGEO_DES(LastU, MyN)
                    MyW.PileCap_Tension(MyN) = MyW.PaxialCapTensionGEO_DES(0, MyN)

                    If MyW.PileCap_Comp(MyN) <> 0 Then
                        MyW.RAT_PileComp(MyN) = MyW.RES.PmaxST(MyN) / MyW.PileCap_Comp(MyN)
                    Else
                        MyW.RAT_PileComp(MyN) = 100.0
                    End If

                    If MyW.PileCap_Tension(MyN) <> 0 Then
                        MyW.RAT_PileTension(MyN) = Math.Abs(MyW.RES.PminST(MyN)) / MyW.PileCap_Tension(MyN)
                    Else
                        MyW.RAT_PileTension(MyN) = 100.0
                    End If


                    MyW.PileCapIsCalculated(MyN) = True

                Catch ex As Exception
                    MyW.PileCapIsCalculated(MyN) = False
                End Try


            End Sub
            ''' <summary>
            ''' Envelope of capacity ratios for each wall's results, walls 0 to GetNumberOfWalls
            ''' inclusive.
            ''' </summary>
            Public Sub WallAxial_SetLocalRatEnvelopes(ByRef DS As DesignSection)

                For i As Integer = 0 To DS.GetNumberOfWalls()
                    WallAxial_SetLocalRatEnvelopes(DS.Staging(i).Wres)
                Next

            End Sub

            ''' <summary>
            ''' Takes the largest compression and tension ratios, starting from 0, over the stages
            ''' whose capacity was calculated.
            ''' </summary>
            Public Sub WallAxial_SetLocalRatEnvelopes(ByRef MyW As WallResults)

                Try

                    Dim i As Integer
                    Dim Nodes As Integer = MyW.RAT_PileComp.GetUpperBound(0) - 1

                    MyW.RAT_PileCompENV = 0.0
                    MyW.RAT_PileTensionENV = 0.0

                    For i = 0 To Nodes
                        If MyW.PileCapIsCalculated(i) Then
                            MyW.RAT_PileCompENV = Math.Max(MyW.RAT_PileCompENV, MyW.RAT_PileComp(i))
                            MyW.RAT_PileTensionENV = Math.Max(MyW.RAT_PileTensionENV, MyW.RAT_PileTension(i))
                        End If
                    Next

                Catch ex As Exception

                End Try

            End Sub


            ''' <summary>
            ''' Design end bearing for stage MyN is zero when end bearing is off. Otherwise it is
            ''' the ultimate bearing divided by FSbear, or by the soil code's bearing factor when
            ''' the wall has no base footing.
            ''' </summary>
            Public Sub WallAxial_CalculateBearing(ByRef MyN As Integer, ByRef MyW As WallResults, ByVal MyB As Boring, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef MyPS As PileSetting, ByRef Wsec As Wall, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

                Try
                    If Not MyPS.IncludeEndBearing Then
                        MyW.PaxialBearingCap(MyN) = 0.0
                        MyW.PaxialBearingCap_DES(MyN) = 0.0
                    Else
                        Dim FS_bearing As Double = MyPS.FSbear
                        If DS.MyWall(Windex).HasBaseFooting = False Then
                            Dim WTYPE As Integer
                            WTYPE = WallAxial_Type(Wsec, DS.ProjectInfo)
                            FS_bearing = WallAxial_GetSafetyFactorsFromSoilCodeBearing(MyN, DS, tempUserCode, MyPS, WTYPE)
                        End If

                        MyW.PaxialBearingCap(MyN) = WallAxial_CalculateBearingULT(MyN, Wsec, MyB, DS, Windex, MySoils, tempUserCode, MyPS, MyW, MyScratch, P3)
                        MyW.PaxialBearingCap_DES(MyN) = MyW.PaxialBearingCap(MyN) / FS_bearing


                    End If

                Catch ex As Exception

                End Try
            End Sub

            ''' <summary>
            ''' Ultimate end-bearing force at the active wall bottom: bearing pressure from
            ''' Footing.BearingCapacityEquation_qU times the bearing area. Soil strength and weight
            ''' are averaged over eleven points spaced down from the wall bottom across max(2·width,
            ''' 1). A base footing lowers the bearing level by its thickness and uses footing width
            ''' times spacing as a continuous area. Cover depth is surface minus bearing level,
            ''' floored at 0. Overburden is the smaller effective vertical stress on either side at
            ''' that node.
            ''' </summary>
            Public Function WallAxial_CalculateBearingULT(ByRef MyN As Integer, ByRef MyW As Wall, ByVal MyB As Boring, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef MyPS As PileSetting, ByRef Wres As WallResults, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep) As Double

                Dim BearingArea As Double
                Dim IsContinuousB As Boolean
                Dim Wdia As Double
                Dim Wbase As Double

                BearingArea = WallEffective_BearingArea(MyW, DS.ProjectInfo, True, IsContinuousB, Wdia)
                Wbase = Wdia

                Dim EL_STEP As Integer
                Dim LAYER As Integer
                Dim SUR As Double = Math.Min(DS.Staging(Windex).S(MyN).SurfaceR(0).Y,
                                             DS.Staging(Windex).S(MyN).SurfaceL(DS.Staging(Windex).S(MyN).SurfaceL.GetUpperBound(0)).Y)
                Dim X As Double = DS.Staging(Windex).S(MyN).SurfaceR(0).X


                Dim WBOT As Double = DS.Staging(Windex).S(MyN).WallBottomActive
                If DS.Staging(Windex).MyWall.HasBaseFooting Then
                    WBOT = WBOT - DS.Staging(Windex).MyWall.BaseFoot.T
                    BearingArea = DS.Staging(Windex).MyWall.BaseFoot.Width * MyW.S
                    IsContinuousB = True
                End If

                ' Soil is sampled midway between the right ground's first point and wall 0's X.
                X = (X + DS.Staging(0).MyWall.X) / 2.0

                Dim YW As Double
                Dim DepthOfInterest As Double
                Dim DZBOT As Double
                Dim dz As Double
                If DS.UseCustomLineMode Then
                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB, MySoils, P3)
                End If

                ' Example: width 0.4 gives max(0.8, 1) = 1, so samples fall every 0.1 from the
                ' bottom to 1 below it.
                DepthOfInterest = Math.Max(2.0 * Wdia, 1.0)
                dz = DepthOfInterest / 10.0


                YW = Water_EL(MyN, X, DS, LAYER, DS.Staging(0).S(MyN))
                DZBOT = WBOT

                Dim SOIL1 As Soil

                Dim SUM_c As Double
                Dim SUM_FR As Double
                Dim SUM_g As Double
                Dim iStep As Integer
                For iStep = 0 To 10


                    SOIL1 = SoilAt_XYZ(MyN, X, DZBOT, DS, MyB, MySoils, tempUserCode, False, False, False, False, P3.Slabs, P3, 0.0)
                    SUM_c = SUM_c + SOIL1.c
                    SUM_FR = SUM_FR + SOIL1.FR

                    DZBOT = DZBOT - dz
                    ' The submerged-or-dry weight choice compares WBOT with the water level, so
                    ' all eleven samples use the same rule.
                    If WBOT <= YW Then
                        SUM_g = SUM_g + (SOIL1.gt - DS.Staging(0).Water.g)
                    Else
                        SUM_g = SUM_g + SOIL1.gd
                    End If

                Next iStep
                ' There are eleven samples (iStep 0 to 10), hence the division by 11.
                SUM_c = SUM_c / 11
                SUM_FR = SUM_FR / 11
                SUM_g = SUM_g / 11

                'convert pcf to f
                SUM_g = SUM_g * DS.ProjectInfo.ConvG
                SUM_c = SUM_c * DS.ProjectInfo.ConvC

                EL_STEP = Find_iAtEL(Wres, WBOT)

                Dim COVdepth As Double
                Dim TIPDEPTH As Double
                TIPDEPTH = Math.Min(Wres.SvL(EL_STEP, MyN), Wres.SvR(EL_STEP, MyN))
                COVdepth = SUR - WBOT
                If COVdepth <= 0.0 Then
                    COVdepth = 0.0
                End If
                Dim FTG As New Footing(False)

                DS.Staging(Windex).S(MyN).MyXML.Add_SimpleText("Examine end bearing for axial wall capacity")


                WallAxial_CalculateBearingULT = FTG.BearingCapacityEquation_qU(
                                                MyScratch,
                                                Wdia,
                                                Wbase,
                                                IsContinuousB,
                                                False,
                                                COVdepth,
                                                0.0,
                                                SUM_g,
                                                SUM_c,
                                                SUM_FR,
                                                TIPDEPTH,
                                                0.0,
                                                0.0,
                                                0.0,
                                                10.0,
                                                DS.Staging(Windex).S(MyN).Bearing_Capacity_Equation, DS.Staging(Windex).S(MyN).MyXML) * BearingArea

            End Function


            ''' <summary>
            ''' Tip area and bearing width for a wall section, and whether it acts as a continuous
            ''' strip; ConvDX² converts areas and ConvDX widths. Steel soldier piles use the
            ''' concrete-filled circle of W when filled. Otherwise they use the pipe annulus or full
            ''' circle depending on IsPlugged, or the beam area when the beam is at least as wide as
            ''' W. Sheet piles use the sheet area and thickness, overlapping secant piles (W &gt;
            ''' S/2) combine two circles with an overlap term, and diaphragm types use their area or
            ''' W·S.
            ''' </summary>
            Public Function WallEffective_BearingArea(ByRef W As Wall,
                                                      ByRef MyI As ProjectInformation,
                                   ByVal IsPlugged As Boolean,
                                   ByRef IsContinuousB As Boolean,
                                   ByRef MyWidth As Double) As Double

                Dim below As Double
                Dim belowWidth As Double

                Dim CircAngle As Double

                Dim Beff2 As Double = MyI.ConvDX ^ 2

                If W.WallType = 0 Then

                    IsContinuousB = False
                    belowWidth = W.W

                    If W.UseReinforcement = False Then
                        If W.Beam.Type = 1 Then
                            If W.FillWConcrete Then
                                'CONTINUOUS WITH CONCRETE FILL IN BOTTOM
                                below = Math.PI * W.W ^ 2 / 4.0
                            Else
                                'NOT CONTINUOUS
                                If Not IsPlugged Then
                                    below = PipeA(W.Beam.D, W.Beam.tP, 10) * Beff2
                                    belowWidth = W.Beam.D * MyI.ConvDX
                                Else
                                    below = Beff2 * Math.PI * W.Beam.D ^ 2 / 4.0
                                End If
                            End If
                        Else
                            'wide flange pile
                            Dim W_beam As Double = W.Beam.D * MyI.ConvDX

                            If Math.Round(W_beam, 3) >= Math.Round(W.W, 3) Then
                                below = W.Beam.A * Beff2
                                belowWidth = W.Beam.D * MyI.ConvDX
                                If W.Beam.Type = 3 Then 'Steel channel
                                    If W.UseDoubleChannel Then
                                        below *= 2
                                    End If

                                End If
                            Else
                                below = Math.PI * (W.W) ^ 2 / 4.0
                            End If
                        End If
                    Else
                        below = Math.PI * (W.W) ^ 2 / 4.0
                    End If
                End If

                If W.WallType = 1 Then


                    below = W.Sheet.A * Beff2
                    belowWidth = W.Sheet.Tw * MyI.ConvDX
                    IsContinuousB = True
                End If

                If W.WallType = 2 Then

                    If W.W > W.S / 2.0 Then
                        belowWidth = W.W * 0.85
                        CircAngle = Math.Acos(W.S * 0.5 / W.W)
                        below = 2.0 * Math.PI * (W.W) ^ 2 / 4.0
                        below -= 2 * (2.0 * CircAngle * (0.5 * W.W) ^ 2 - (1.0 * Math.Cos(CircAngle) * W.W * Math.Sin(CircAngle) * W.W))
                        IsContinuousB = True
                    Else
                        below = Math.PI * (W.W) ^ 2 / 4.0
                        belowWidth = W.W

                    End If
                End If

                If W.WallType = 3 Then
                    below = Math.PI * (W.W) ^ 2 / 4.0
                    belowWidth = W.W
                End If

                If W.WallType = 4 Or W.WallType = 5 Then
                    below = W.Diaphragm(0).A
                    belowWidth = W.W
                    IsContinuousB = True

                End If

                If W.WallType = 6 Then
                    below = W.W * W.S
                    belowWidth = W.W
                    IsContinuousB = True

                End If

                MyWidth = belowWidth
                WallEffective_BearingArea = below

            End Function


            ''' <summary>
            ''' Adds the ultimate and design end-bearing capacity to every node at or below the
            ''' active wall bottom, so the cumulative capacity includes the tip only where the wall
            ''' ends.
            ''' </summary>
            Public Sub WallAxial_PlaceBearing(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage)
                Dim i As Integer
                Dim Wall_Bottom As Double = ST.WallBottomActive
                Try
                    Dim w_lastU As Integer = MyW.RES.EL.GetUpperBound(0)
                    For i = 0 To w_lastU
                        If MyW.RES.EL(i) <= Wall_Bottom Then
                            MyW.PaxialCapCompressionGEO(i, MyN) += MyW.PaxialBearingCap(MyN)
                            MyW.PaxialCapCompressionGEO_DES(i, MyN) += MyW.PaxialBearingCap_DES(MyN)
                        End If
                    Next


                Catch ex As Exception
                End Try
            End Sub

            Public Function API_AdhesionFactor(ByRef [Type] As Integer,
                                               ByRef MySP As SoilSpring,
                                               ByRef MyN As Integer) As Double
            End Function


            ''' <summary>
            ''' Adhesion factor from the ratio r = Su/σv: 0.5·r^-0.5 below 1 and 0.5·r^-0.25 from 1,
            ''' with ratios above 3 flagged through tempWARNINGb. A non-positive σv returns 1.0.
            ''' Examples: r = 0.25 gives 1.0, r = 1 gives 0.5, and r = 2 gives about 0.42.
            ''' </summary>
            Public Function API_Approach_1(ByRef Su As Double,
                                                ByRef SV As Double,
                                                ByRef tempWARNINGb As Boolean) As Double
                Dim RR As Double = 1.0
                tempWARNINGb = False
                If SV > 0 Then
                    Dim MyRatio As Double = Su / SV
                    If MyRatio < 1.0 Then
                        RR = 0.5 * (MyRatio) ^ (-0.5)
                    Else
                        RR = 0.5 * (MyRatio) ^ (-0.25)
                        If MyRatio > 3.0 Then tempWARNINGb = True
                    End If
                End If

                API_Approach_1 = RR

            End Function

            ''' <summary>
            ''' Adhesion factor from cohesion: 1.0 up to c0, 0.5 from c100, and linear between. The
            ''' limits 24 and 74 are scaled by the ratio of UnitConvert stress factors unless MyU is
            ''' 2. Example without scaling: c = 49 gives 1 - 25·0.5/50 = 0.75.
            ''' </summary>
            Public Function API_Approach_2(ByRef c As Double,
                                           ByRef MyU As Integer) As Double
                Dim c0 As Double = 24.0
                Dim c100 As Double = 74.0
                If MyU <> 2 Then
                    c0 *= UnitConvert(1).S / UnitConvert(MyU - 1).S
                    c100 *= UnitConvert(1).S / UnitConvert(MyU - 1).S
                End If
                If c <= c0 Then API_Approach_2 = 1.0
                If c > c0 And c < c100 Then API_Approach_2 = 1.0 - (c - c0) * (0.5) / (c100 - c0)
                If c >= c100 Then API_Approach_2 = 0.5
            End Function

        End Class
    End Module
End Namespace
