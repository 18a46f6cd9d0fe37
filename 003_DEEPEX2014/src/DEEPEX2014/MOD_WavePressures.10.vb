' Computes a wave run-up ratio for a slope by picking one of several empirical methods and scaling
' it by reduction factors for berm, surface roughness and wave angle. WaveRunupRatioCalculate
' builds those factors first: the berm factor only when the berm result reports a berm, and the
' roughness factor by one of three routes. It then dispatches on the run-up method to the
' coefficient functions that follow, and the rough-slope ones read small tables keyed by
' exceedance percentage. Each step writes its working to an optional MyXML_Result report. Every
' report call is skipped when the report is Nothing, so the returned numbers never depend on it.
Imports DEEPEX2014.MOD_XmlResults.MyXML_Result
Namespace DEEPEX2014
Partial Module MOD_WavePressures

    Partial Public Class WaveAnalysisSettings

        ''' <summary>
        ''' Returns the run-up ratio for the chosen WaveRunUpMethod (0 to 4). Any other method
        ''' returns 0, because ratMax keeps its default. So do method 2 when gamma_b times xi_m1_0
        ''' falls outside its range, and method 3 with RoughSurfaceMethod 2, 3 or any other value
        ''' besides 0 and 1. Callers must therefore treat 0 as "not calculated", not as a real
        ''' ratio.
        ''' </summary>
        Public Shared Function WaveRunupRatioCalculate(ByRef berm_dim As BermResult,
                                                       ByRef WaveRunUpMethod As Integer,
                                                       ByRef SurfaceType As Integer,
                                                       ByRef xi_p As Double,
                                                       ByRef xi_m As Double,
                                                       ByRef xi_m1_0 As Double,
                                                       ByRef UseSafetyMargin As Boolean,
                                                       ByRef RoughSurfaceMethod As Integer,
                                                       ByRef n_percent As Double,
                                                       ByRef MyPorosity As Double,
                                                       ByRef RoughnessCoefficientMethod As Integer,
                                                       ByRef wset As WaveAnalysisSettings,
                                                       ByRef ST As Stage,
                                                       ByRef g As Double,
                                                       ByRef MyWaveSide As Integer,
                                                       ByRef tm1_0 As Double, ByRef Ru2PercentInitial As Double,
                                                       ByRef MyXML As MyXML_Result,
                                                       ByRef MyI As ProjectInformation) As Double
            'compare wave run up ratio, be carefule! higher than hs for berms calculatoed differently, due to the run up pulse size

            Dim gamma_b As Double = 1
            Dim gamma_f As Double = 1
            Dim gamma_beta As Double = 1

            ' Never reassigned, so it multiplies methods 0 and 1 by 1 and leaves the product
            ' unchanged.
            Dim gamma_v As Double = 1

            Dim ratMax As Double

            ' Clamps the exceedance percentage to 0..50 before any table lookup, so 75 becomes 50
            ' and -3 becomes 0. Only method 3 uses the clamped value.
            Dim n_percent2 As Double = Math.Max(Math.Min(n_percent, 50), 0)

            Dim MyPor As Double = MyPorosity

            ' The oblique factor comes from the wave angle wset.BETA alone. Methods 0, 1 and 2 use
            ' it, method 3 ignores it, and method 4 applies the angle through its own cosine term
            ' instead.
            gamma_beta = WaveRunUp_ObliqueWavesFactor(wset.BETA, MyXML)

            Dim SERIES(-1) As ModMain.Dpoint
            Dim h_z As Double
            Dim l_berm_z0 As Double

            ' Without a berm, gamma_b stays 1, and the series, water level and berm length below
            ' are not computed.
            If berm_dim.HasBerm Then
                ' A negative MyWaveSide selects the left surface together with Water.Z. Zero or
                ' positive selects the right surface with Water.Zexc, so surface and water level
                ' always come from the same side.
                SERIES = If(MyWaveSide < 0, ST.SurfaceL, ST.SurfaceR)
                h_z = If(MyWaveSide < 0, ST.Water.Z, ST.Water.Zexc)
                ' The berm length is measured on the selected surface at that water level, using
                ' the significant wave height wset.Hmo.
                l_berm_z0 = ComputeLberm_TAW(SERIES, h_z, wset.Hmo, MyWaveSide, MyXML, MyI) 'resultes from L.Ber theory after setting hs to Hmo
                ' The berm factor needs the initial run-up estimate Ru2PercentInitial, so callers
                ' have to supply a first-pass run-up before this ratio can include the berm
                ' effect.
                gamma_b = WaveRunUp_gamma_Berm(berm_dim, l_berm_z0, wset.Hmo, Ru2PercentInitial, MyXML, MyI) '(TAW, pg.49) modifictuion factor for berm
            End If

            'calculate slope roughnes correction
            Select Case RoughnessCoefficientMethod
                Case 1

                    If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Roughness coefficient calculated with TAW 2002a method:")
                    ' Case 1 takes the TAW table values through SlopeRoughnessCorrection, at the
                    ' default midpoint of its range.
                    gamma_f = SlopeRoughnessCorrection(SurfaceType, True, MyXML)

                    ' For large breaker values the roughness reduction fades out. The logged
                    ' formula moves gamma_f linearly from its table value at 1.8 toward 1 at 10.
                    ' For example, gamma_f 0.55 at gamma_b times xi 5.9 gives 0.55 + 4.1 x 0.45 /
                    ' 8.2 = 0.775.
                    If gamma_b * xi_m1_0 >= 1.8 Then
                        gamma_f = Mod_Math.Find_VALinBetweenX(gamma_b * xi_m1_0, 1.8, gamma_f, 10, 1)

                        If MyXML IsNot Nothing Then MyXML.Add_SimpleText(GREEK_GAMMA & ".b x " & GREEK_Xi & ".m1_0 " & Math.Round(gamma_b * xi_m1_0, 3) & " is 1.8 or greater correction needed:")
                        If MyXML IsNot Nothing Then MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_GAMMA, "f", GREEK_GAMMA, "f.uncorrected", "+", "(" & GREEK_GAMMA & ".b x " & GREEK_Xi & ".m1_0 - 1.8) (1 - " & GREEK_GAMMA & "f.uncorrected)", "", "(10 - 1.8)", "", Math.Round(gamma_f, 3), " Table 5.2 Rock manual, note 2")

                    End If

                    ' The cap keeps gamma_f at or below 1, so roughness can only reduce run-up.
                    gamma_f = Math.Min(gamma_f, 1)
                    If MyXML IsNot Nothing Then MyXML.Add_TwoParameterMinComma(GREEK_GAMMA, "f", GREEK_GAMMA, "f", "1", "", Math.Round(gamma_f, 3), " values greater than 1 not permitted")

                Case 2

                    If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Roughness coefficient user defined:")
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual(GREEK_GAMMA, "f", Math.Round(wset.RoughnessUser, 3), " user defined rou")

                    ' The user value is taken as entered, with no upper cap, unlike case 1.
                    gamma_f = wset.RoughnessUser

                Case Else
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Roughness coefficient from surface type typical values:")
                    ' Any RoughnessCoefficientMethod other than 1 or 2 lands here and uses the
                    ' non-TAW typical values.
                    gamma_f = SlopeRoughnessCorrection(SurfaceType, False, MyXML)

            End Select

            Select Case WaveRunUpMethod
                Case 0 'RAT Ahrens 1981
                    ' Methods 0 and 1 multiply the smooth-slope ratio by all four factors, so with
                    ' no berm, smooth concrete, head-on waves and gamma_v 1, the ratio is
                    ' unchanged.
                    ratMax = WaveRunUpRatio_Ahrens1981(xi_p, MyXML) * gamma_b * gamma_f * gamma_beta * gamma_v
                    If MyXML IsNot Nothing Then MyXML.Add_FiveParameterAdd("ruRAT", "final", "ru", "RAT",
                                                                           "", "",
                    GREEK_GAMMA, "b", "", "", GREEK_GAMMA, "f", "", "", GREEK_GAMMA, GREEK_BETA, "", "", GREEK_GAMMA, "h", "", Math.Round(ratMax, 3), "Eq. 5.7 Rock manual")

                Case 1 'RAT Allsop 1981

                    ' Outside its breaker range this call falls back to the Ahrens ratio, and the
                    ' same factor product is applied either way.
                    ratMax = WaveRunUpRatio_Allsop_1985(xi_p, MyXML) * gamma_b * gamma_f * gamma_beta * gamma_v

                    If MyXML IsNot Nothing Then MyXML.Add_FiveParameterAdd("ruRAT", "final", "ru", "RAT",
                                                                           "", "",
                    GREEK_GAMMA, "b", "", "", GREEK_GAMMA, "f", "", "", GREEK_GAMMA, GREEK_BETA, "", "", GREEK_GAMMA, "h", "", Math.Round(ratMax, 3), "Eq. 5.7 Rock manual")

                Case 2 'RAT TEW 2002a

                    Dim gbxim As Double = gamma_b * xi_m1_0

                    ' The method counts as valid only when 0.5 < gamma_b x xi_m1_0 <= 10. For
                    ' example, gamma_b 0.8 with xi_m1_0 0.6 gives 0.48 and leaves ratMax at 0. The
                    ' lower bound also keeps the square root inside the TAW formula positive.
                    If gbxim > 0.5 And gbxim <= 10 Then
                        If MyXML IsNot Nothing Then _
                        MyXML.Add_TwoParameterMultiply("v", "3", GREEK_GAMMA, "b", GREEK_Xi, "m1_0", Math.Round(gbxim, 4), " between 0.5 and 10, TAW 2002a method valid:")

                        ' The factors are passed into the formula rather than multiplied
                        ' afterwards, because they act differently on its two branches.
                        ratMax = WaveRunUpRatio_Taw_2002a(UseSafetyMargin, xi_m1_0, gamma_b, gamma_beta, gamma_f, MyXML)

                    Else
                        If MyXML IsNot Nothing Then _
                        MyXML.Add_TwoParameterMultiply("v", "3", GREEK_GAMMA, "b", GREEK_Xi, "m1_0", Math.Round(gbxim, 4), " between 0.5 and 10, TAW 2002a method not valid:")

                    End If

                Case 3

                    Select Case RoughSurfaceMethod
                        Case 2 'empty
                        Case 3 'emtpy
                        Case 0, 1  'Van Der Meer & Stan 1992
                            ' This branch uses the mean-period breaker parameter xi_m rather than
                            ' xi_m1_0, and gamma_f is not multiplied in. Roughness only decides
                            ' whether the permeable cap below applies.
                            ratMax = WaveRunUpRatioRoughSlopes_VanDerMeerStan1992(xi_m, n_percent2, MyXML)

                            ' For very rough slopes (gamma_f at or below 0.55), run-up is limited
                            ' by the d coefficient for the same exceedance percentage.
                            If gamma_f <= 0.55 Then
                                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Slope roughness is 0.55 or smaller, examine max runup ratio:")
                                Dim ratMax_MAX As Double = WaveRunUpRatioRoughMax_VanDerMeerStan_1992_Permeable(n_percent2)
                                If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("ru", "ratMax", Math.Round(ratMax_MAX, 3), " parameter d from Table 5.3")
                                ' Below 0.4, a further cap of 1.97 applies. In the d table only
                                ' the entries for n below 3 (2.58 and 2.15) exceed 1.97, so the
                                ' cap changes the result only for small percentages.
                                If gamma_f <= 0.4 Then 'for gamma_f smaller than 0.4 assume 1.97 max value from fig(5.5)
                                    ratMax_MAX = Math.Min(ratMax_MAX, 1.97)
                                    If MyXML IsNot Nothing Then _
                                    MyXML.Add_TwoParameterMinComma("ru", "ratMax", "ru", "ratMax", "1.97", "", Math.Round(ratMax_MAX, 3), GREEK_GAMMA & ".f up to 0.4 (pg 495 Fig 5.5)")
                                End If
                                ratMax = Math.Min(ratMax, ratMax_MAX)
                                If MyXML IsNot Nothing Then MyXML.Add_TwoParameterMinComma("ru", "rat", "ru", "ratMax", "ru", "rat", Math.Round(ratMax, 3), "")
                            End If
                            'http://www.iahr.org/library/infor/IAHRBibDocs/Other%20Reports/Vellinga1986_ProhVolume1case3.pdf
                            'http://www.iahr.org/library/infor/IAHRBibDocs/Other%20Reports/vellinga1986_progress_verificationEVK3.pdf
                    End Select

                Case 4 'ship induced waves
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Examine wave run up ratio for ship induced waves according to PIANC 1987:")

                    ' The ship-wave breaker parameter is built from the wave settings and the berm
                    ' result's main slope angle AlphaMain.
                    Dim xi_oSHIP As Double = WaveRunUp_ShipInducedXi(wset, berm_dim.AlphaMain, MyXML)
                    Dim ratMax_SHIP As Double = WaverRunUp_Method_ShipInduced_PIANC_1987_RuRatio(xi_oSHIP, MyXML)


                    ' The interference term is 2 times xi times the square root of the cosine of
                    ' the wave angle in radians. At BETA 0 it is 2 times xi, and it shrinks as the
                    ' angle grows.
                    Dim ratMax_SHIP_2SHIPS As Double = 2 * xi_oSHIP * Math.Sqrt(Math.Cos(Mod_Math.RAD(wset.BETA)))

                    ' The larger of the single-ship and two-ship ratios governs.
                    ratMax = Math.Max(ratMax_SHIP, ratMax_SHIP_2SHIPS)

                    If MyXML IsNot Nothing Then  _
                                MyXML.Add_TwoParameterLastParenthesesPower("ru", "rat.2ships", "2 " & GREEK_Xi, "ship", "(cos(" & GREEK_BETA & "))", "", "0.5", Math.Round(ratMax_SHIP_2SHIPS, 3), "Eq. 5.22 interference waves")

                    If MyXML IsNot Nothing Then _
                                MyXML.Add_TwoParameterMaxComma("ru", "max", "ru", "rat.1ship", "ru", "rat.2ships", Math.Round(ratMax, 3), " for straight smooth surfaces")

                    ' Only roughness and berm factors are applied here. The angle already entered
                    ' through the cosine term, and gamma_beta is not used in this branch.
                    ratMax *= gamma_f * gamma_b

                    If MyXML IsNot Nothing Then MyXML.Add_ThreeParameterMultiply("ru", "rat", "ru", "max", GREEK_GAMMA, "f", GREEK_GAMMA, "b", Math.Round(ratMax, 3), " ")

                Case Else

            End Select


            WaveRunupRatioCalculate = ratMax

        End Function

        ''' <summary>
        ''' Uses one linear coefficient pair for plunging conditions (xi_p below 2.5: 1.6 and 0).
        ''' Xi_p of 2.5 or more uses -0.2 and 4.5. WaveRunUp_ratio_Linear then evaluates the pair
        ''' with xi_p.
        ''' </summary>
        Public Shared Function WaveRunUpRatio_Ahrens1981(ByRef xi_p As Double, ByRef MyXML As MyXML_Result) As Double

            Dim C1 As Double = 1.6 'TAW pg 39
            Dim C2 As Double = 0 'TAW pg 39

            If xi_p >= 2.5 Then
                C1 = -0.2
                C2 = 4.5
            End If

            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleText("Calculate wave run ratio according to Ahrens 1981 method:")

                If xi_p >= 2.5 Then 'from TAW
                    MyXML.Add_SimpleEqual("A", "", Math.Round(C1, 3), " for breaker parameter 2.5 or greater")
                    MyXML.Add_SimpleEqual("B", "", Math.Round(C2, 3), " for breaker parameter 2.5 or greater")
                Else
                    MyXML.Add_SimpleEqual("A", "", Math.Round(C1, 3), " for breaker parameter smaller than 2.5")
                    MyXML.Add_SimpleEqual("B", "", Math.Round(C2, 3), " for breaker parameter smaller than 2.5")
                End If
            End If

            WaveRunUpRatio_Ahrens1981 = WaveRunUp_ratio_Linear(C1, xi_p, C2, MyXML, "u2%", "p")

        End Function


        ''' <summary>
        ''' Valid only for xi_p strictly between 2.8 and 6, and there it uses the same -0.2 and 4.5
        ''' pair that Ahrens uses above 2.5, so its numeric result matches Ahrens in that range.
        ''' Exactly 2.8 or 6, or anything outside, is delegated to WaveRunUpRatio_Ahrens1981, which
        ''' picks its pair by the 2.5 threshold.
        ''' </summary>
        Public Shared Function WaveRunUpRatio_Allsop_1985(ByRef xi_p As Double, ByRef MyXML As MyXML_Result) As Double

            Dim C1, C2 As Double
            If xi_p > 2.8 And xi_p < 6 Then
                C1 = -0.2
                C2 = 4.5
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Calculate wave run ratio according to Allsop 1981 method:")
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Breaker Parameter between 2.8 and 6, method valid")
                WaveRunUpRatio_Allsop_1985 = WaveRunUp_ratio_Linear(C1, xi_p, C2, MyXML, "u2%", "p")
            Else
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Calculate wave run ratio according to Allsop 1981 cannot be calculated:")
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Breaker Parameter outside 2.8 and 6, switch to Ahrens method")
                WaveRunUpRatio_Allsop_1985 = WaveRunUpRatio_Ahrens1981(xi_p, MyXML)
            End If

        End Function

        ''' <summary>
        ''' Returns the smaller of a linear branch m1 and a saturating branch m2. The safety margin
        ''' raises all three constants. Without it, all gammas at 1 and xi_m1_0 of 2 give m1 = 3.3
        ''' and m2 = 4 - 1.5/1.414 = 2.94, so 2.94 is returned. At xi_m1_0 of 1, m1 = 1.65 is below
        ''' m2 = 2.5 and wins.
        ''' </summary>
        Public Shared Function WaveRunUpRatio_Taw_2002a(ByVal UseSafetyMargin As Boolean, ByRef xi_m1_0 As Double, ByRef gamma_b As Double, ByRef gamma_beta As Double, ByRef gamma_f As Double, ByRef MyXML As MyXML_Result) As Double

            Dim c1 As Double = 1.75
            Dim c2 As Double = 4.3
            Dim c3 As Double = 1.6
            If UseSafetyMargin = False Then
                c1 = 1.65
                c2 = 4
                c3 = 1.5
            End If
            Dim m1 As Double = c1 * gamma_b * gamma_f * gamma_beta * xi_m1_0
            ' gamma_b times xi_m1_0 must be positive, or the square root gives NaN or a division
            ' by zero. The only caller here checks that it exceeds 0.5 first.
            Dim m2 As Double = gamma_f * gamma_beta * (c2 - c3 / Math.Sqrt(gamma_b * xi_m1_0))
            WaveRunUpRatio_Taw_2002a = Math.Min(m1, m2)

            Dim SafetyText As String = ""
            If UseSafetyMargin Then SafetyText = " with safety margin"

            If MyXML IsNot Nothing Then _
            MyXML.Add_SimpleText("Wave runup TAW 2002a, Eq. 5.8-5.9 Rock Manual, Errata Fix. pg 9 (eq needs fix in EuroTop):")

            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("a", "", Math.Round(c1, 3), SafetyText)
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("b", "", Math.Round(c2, 3), SafetyText)
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("c", "", Math.Round(c3, 3), SafetyText)

            If MyXML IsNot Nothing Then _
            MyXML.Add_FiveParameterAdd("ruRAT", "", "", "", "", "", GREEK_GAMMA, "b", "", "", GREEK_GAMMA, "f", "", "", GREEK_GAMMA, GREEK_BETA, "", "", GREEK_Xi, "m1_0", "", Math.Round(WaveRunUpRatio_Taw_2002a, 3), "Eq. 5.8 Rock manual")
            If MyXML IsNot Nothing Then _
            MyXML.Add_OneParameterMergeTwoParameterFraction("ruRAT", "max", GREEK_GAMMA & ".f " & GREEK_GAMMA, GREEK_BETA, "(b-", "c", "", "sqrt(" & GREEK_GAMMA & ".b " & GREEK_Xi & ".m1_0)", "", Math.Round(WaveRunUpRatio_Taw_2002a, 3),
                "Eq. 5.9 with Errata fix")

        End Function

        ''' <summary>
        ''' Maps the same SurfaceType codes used by SlopeRoughnessCorrection to report text. 0 and
        ''' any unknown code both give "Not defined".
        ''' </summary>
        Public Shared Function ReturnArmorRoughnessDescription(ByRef SurfaceType As Integer) As String
            Select Case SurfaceType
                Case 1
                    Return "Concrete smooth"
                Case 0
                    Return "Not defined"
                Case 2
                    Return "Placed stone"
                Case 3
                    Return "Rock armor one layer"
                Case 4
                    Return "Rock armor two layers"
                Case 5
                    Return "Rock armor three layers+"
                Case 6
                    Return "Porous slopes"
                Case Else
                    Return "Not defined"
            End Select
        End Function

        ''' <summary>
        ''' Returns a roughness factor placed RangeVal of the way from gamma_f1 to gamma_f2. The
        ''' default 0.5 gives the midpoint, for example 0.8 + 0.5 x 0.1 = 0.85 for type 4 without
        ''' TAW.
        ''' </summary>
        Public Shared Function SlopeRoughnessCorrection(ByRef SurfaceType As Integer, ByVal UseTWAmethod As Boolean, Optional ByVal MyXML As MyXML_Result = Nothing, Optional RangeVal As Double = 0.5) As Double

            SlopeRoughnessCorrection = 1

            Dim gamma_f1 As Double = 1
            Dim gamma_f2 As Double = 1
            Dim st As String = ReturnArmorRoughnessDescription(SurfaceType)
            Select Case SurfaceType
                ' Smooth or undefined surfaces return 1 at once, so RangeVal and the TAW flag have
                ' no effect for them.
                Case 0, 1 'not defined or smooth concrete
                    If MyXML IsNot Nothing Then _
                    MyXML.Add_SimpleText("Roughness defined for " & st)
                    If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual(GREEK_GAMMA, "f", "1", "")
                    Return 1
                Case 2 'placed stone
                    gamma_f1 = 0.9
                    gamma_f2 = 0.95
                    If UseTWAmethod = True Then
                        gamma_f1 = 0.8
                        gamma_f2 = 0.95
                    End If
                Case 3 'rock armor
                    gamma_f1 = 0.8
                    gamma_f2 = 0.9
                    ' With the TAW flag, types 3, 4 and 5 use equal bounds (0.7, 0.55, 0.55), so
                    ' RangeVal no longer changes their result.
                    If UseTWAmethod = True Then
                        gamma_f1 = 0.7
                        gamma_f2 = 0.7
                    End If
                Case 4 'rock armor
                    gamma_f1 = 0.8
                    gamma_f2 = 0.9
                    If UseTWAmethod = True Then
                        gamma_f1 = 0.55
                        gamma_f2 = 0.55
                    End If
                Case 5 'rock armor
                    gamma_f1 = 0.6
                    gamma_f2 = 0.8
                    If UseTWAmethod = True Then
                        gamma_f1 = 0.55
                        gamma_f2 = 0.55
                    End If
                Case 6 'porous slopes
                    ' Porous slopes ignore the TAW flag. A SurfaceType above 6 or below 0 keeps
                    ' both bounds at 1 and returns 1, but is still logged.
                    gamma_f1 = 0.5
                    gamma_f2 = 0.7
            End Select

            Dim DFF As Double = gamma_f2 - gamma_f1
            SlopeRoughnessCorrection = gamma_f1 + RangeVal * DFF
            If MyXML IsNot Nothing Then
                If UseTWAmethod = True Then
                    st &= ", TWA recommendations"
                End If
                MyXML.Add_SimpleText("Roughness defined for " & st)
                MyXML.Add_SimpleText("Typical values from " & Math.Round(gamma_f1, 3) & " and " & Math.Round(gamma_f2, 3))
                MyXML.Add_SimpleEqual(GREEK_GAMMA, "f", Math.Round(SlopeRoughnessCorrection, 3), " at " & Math.Round(RangeVal * 100, 1) & " at % between recommended values")
            End If


        End Function
        ''' <summary>
        ''' Switches formula at xi_m of 1.5: a times xi_m up to 1.5, and b times xi_m to the power c
        ''' above it. For example, at n 10 the table gives a 0.77, so xi_m 1.2 yields 0.924.
        ''' </summary>
        Public Shared Function WaveRunUpRatioRoughSlopes_VanDerMeerStan1992(ByRef xi_m As Double, Optional ByVal n_percent As Double = 50, Optional MyXML As MyXML_Result = Nothing) As Double

            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleText("Examine wave runup for rough slopes Van DerMeer & Stan 1992 method:")
                MyXML.Add_SimpleEqual("Propability exceedence n", "p", Math.Round(n_percent, 2), " %")
            End If

            Dim ratio As Double
            If xi_m <= 1.5 Then
                Dim a As Double = VanDerMeerStan1992_a(n_percent)
                ratio = a * xi_m

                If MyXML IsNot Nothing Then
                    MyXML.Add_SimpleEqual(GREEK_Xi, "m", Math.Round(xi_m, 3), " up to 1.5, Eq. 5.10 applies")
                    MyXML.Add_SimpleEqual("a", "", Math.Round(a, 3), " Table 5.3 Rock manual")
                    MyXML.Add_TwoParameterMultiply("ru", "RAT", "a", "", GREEK_Xi, "m", Math.Round(ratio, 3), "Eq. 5.10")
                End If

            Else
                Dim b As Double = VanDerMeerStan1992_b(n_percent)
                Dim c As Double = VanDerMeerStan1992_c(n_percent)
                ' The power form grows more slowly than the linear one for large xi_m, because
                ' every c in the table is below 1.
                ratio = b * xi_m ^ c
                If MyXML IsNot Nothing Then
                    MyXML.Add_SimpleEqual(GREEK_Xi, "m", Math.Round(xi_m, 3), " above 1.5, Eq. 5.11 applies")
                    MyXML.Add_SimpleEqual("b", "", Math.Round(b, 3), " Table 5.3 Rock manual")
                    MyXML.Add_SimpleEqual("c", "", Math.Round(c, 3), " Table 5.3 Rock manual")
                    MyXML.Add_TwoParameterMultiply("ru", "RAT", "b", "", "(" & GREEK_Xi & ".m)^c", "", Math.Round(ratio, 3), "Eq. 5.11")
                End If
            End If


            WaveRunUpRatioRoughSlopes_VanDerMeerStan1992 = ratio

        End Function
        ''' <summary>
        ''' Gives the upper bound on run-up for permeable rough slopes at the given exceedance
        ''' percentage. WaveRunupRatioCalculate uses it to cap the rough-slope ratio.
        ''' </summary>
        Public Shared Function WaveRunUpRatioRoughMax_VanDerMeerStan_1992_Permeable(Optional ByVal n_percent As Double = 50) As Double
            WaveRunUpRatioRoughMax_VanDerMeerStan_1992_Permeable = VanDerMeerStan1992_d(n_percent)
        End Function

        ''' <summary>
        ''' Each of the four table functions (a, b, c and d) pairs the same exceedance percentages
        ''' 0.1 to 50 with coefficients that fall as the percentage rises. Find_VALatX reads the
        ''' value at n_percent. When it reports no value, the 0.1 percent entry is returned, which
        ''' is the largest and most conservative coefficient.
        ''' </summary>
        Public Shared Function VanDerMeerStan1992_a(ByVal n_percent As Double) As Double

            Dim XN() As Double = {0.1, 1, 3, 5, 10, 50}
            Dim YFN() As Double = {1.12, 1.01, 0.96, 0.86, 0.77, 0.47}


            Dim RetVal As Double
            Dim SearchMode As Integer = 0
            ' Find_VALatX returns its value through RetVal by reference, and its Boolean result
            ' decides whether that value is used.
            If Find_VALatX(XN, YFN, n_percent, RetVal, SearchMode) = True Then
                VanDerMeerStan1992_a = RetVal
                Exit Function
            End If

            ' This fallback applies whenever the lookup reports no value, which can include the
            ' clamped 0 from the main routine, since that lies below the first table point.
            VanDerMeerStan1992_a = YFN(0) 'return first value

        End Function

        Public Shared Function VanDerMeerStan1992_b(ByVal n_percent As Double) As Double
            Dim XN() As Double = {0.1, 1, 3, 5, 10, 50}
            Dim YFN() As Double = {1.34, 1.24, 1.17, 1.05, 0.94, 0.6}
            Dim RetVal As Double
            Dim SearchMode As Integer = 0
            If Find_VALatX(XN, YFN, n_percent, RetVal, SearchMode) = True Then
                VanDerMeerStan1992_b = RetVal
                Exit Function
            End If

            VanDerMeerStan1992_b = YFN(0) 'return first value
        End Function
        Public Shared Function VanDerMeerStan1992_c(ByVal n_percent As Double) As Double

            Dim XN() As Double = {0.1, 1, 3, 5, 10, 50}
            Dim YFN() As Double = {0.55, 0.48, 0.46, 0.44, 0.42, 0.34}

            Dim RetVal As Double
            Dim SearchMode As Integer = 0
            If Find_VALatX(XN, YFN, n_percent, RetVal, SearchMode) = True Then
                VanDerMeerStan1992_c = RetVal
                Exit Function
            End If

            VanDerMeerStan1992_c = YFN(0) 'return first value
        End Function
        Public Shared Function VanDerMeerStan1992_d(ByVal n_percent As Double) As Double

            Dim XN() As Double = {0.1, 1, 3, 5, 10, 50}
            ' These d values are the permeable maximum ratios. The 1.97 entry at 3 percent is the
            ' same value the gamma_f 0.4 cap uses in WaveRunupRatioCalculate.
            Dim YFN() As Double = {2.58, 2.15, 1.97, 1.68, 1.45, 0.82}

            Dim RetVal As Double
            Dim SearchMode As Integer = 0
            If Find_VALatX(XN, YFN, n_percent, RetVal, SearchMode) = True Then
                VanDerMeerStan1992_d = RetVal
                Exit Function
            End If

            VanDerMeerStan1992_d = YFN(0) 'return first value

        End Function
    End Class


End Module
End Namespace
