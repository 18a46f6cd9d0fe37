' Converts rock strength data on a Soil into shear strength and equivalent friction and cohesion
' with the Hoek–Brown criterion, the variant chosen by RockStrengthModel. Model 1 uses a closed
' form in the stored m and s. Models 2 and 3 derive mb, s and the exponent a from GSI, mi and, for
' model 3, disturbance; they then iterate for the minor principal stress at a given normal stress
' and turn it into shear strength. A NaN from the iteration falls back to the closed form. Other
' routines map a minor stress to Mohr–Coulomb parameters, reducing them for negative minor stress.
Namespace DEEPEX2014
Module MOD_HoekBrown
    Public Class HoekBrownConverter


        ''' <summary>
        ''' Passes the soil's stored strength parameters straight to ReturnShearStrengthBase, where
        ''' all selection by model happens.
        ''' </summary>
        Public Shared Function ReturnShearStrength(ByRef MySL As MODsoils.Soil, ByRef sigmaNeff As Double) As Double

            Return ReturnShearStrengthBase(MySL.RockQu, MySL.m_HB, MySL.s_HB, sigmaNeff, MySL.GSI,
                                           MySL.RockStrengthModel, MySL.mi, MySL.Dhb)

        End Function
        ''' <summary>
        ''' Model 1 uses the given m and s directly. Models 2 and 3 ignore m and s and rebuild mb, s
        ''' and a from GSI, mi and d_hb, so any m and s may be passed for them. Any other model
        ''' number returns 0.
        ''' </summary>
        Public Shared Function ReturnShearStrengthBase(ByRef qu As Double, ByRef m As Double, ByRef s As Double,
                                                       ByRef sigmaNeff As Double, ByRef GSI As Double,
                                                       ByRef EQ_TYPE As Integer, ByRef mi As Double, ByRef d_hb As Double) As Double
            Select Case EQ_TYPE
                Case 1 'Hoek and Brown (1980) with ATAN(1/SQRT(h^3-1))

                    Return ReturnShearStrengthBase_17(qu, m, s, sigmaNeff)

                Case 2 'Hoek and Brown (2002)
                    Const TOL_HbRock As Double = 0.03

                    ' Above GSI 25 the exponent stays 0.5, so the NaN fallback needs no power
                    ' correction. Example, GSI 60: s = exp(-40/9) ≈ 0.0117 and mb = mi·exp(-40/28)
                    ' ≈ 0.240·mi.
                    If GSI > 25 Then
                        Dim s_hoekBrown As Double = Math.Exp((GSI - 100) / 9)
                        Dim mb_hoekBrown As Double = mi * Math.Exp((GSI - 100) / 28)
                        Dim tempResult As Double = ReturnShearStrengthIteration(qu, sigmaNeff, 0.5, mb_hoekBrown, s_hoekBrown, TOL_HbRock)

                        ' NaN can arise when a negative base is raised to a fractional power
                        ' inside the iteration; the closed form then stands in.
                        If Double.IsNaN(tempResult) Then
                            tempResult = ReturnShearStrengthBase_17(qu, mb_hoekBrown, s_hoekBrown, sigmaNeff)
                        End If
                        Return tempResult

                    Else
                        ' At GSI 25 or below, s is 0 and a grows as GSI falls; for example, GSI 20
                        ' gives a = 0.55.
                        Dim s_hoekBrown As Double = 0
                        Dim mb_hoekBrown As Double = mi * Math.Exp((GSI - 100) / 28)
                        Dim a_hoekBrown As Double = 0.65 - GSI / 200

                        Dim tempResult As Double = ReturnShearStrengthIteration(qu, sigmaNeff,
                                                                               a_hoekBrown,
                                                                               mb_hoekBrown,
                                                                               s_hoekBrown, TOL_HbRock)
                        If Double.IsNaN(tempResult) Then
                            tempResult = ReturnShearStrengthBase_17(qu, mb_hoekBrown, s_hoekBrown, sigmaNeff)
                            ' The closed form works with a = 0.5, so its result is raised to
                            ' a/0.5. For a = 0.55 the power is 1.1.
                            tempResult = tempResult ^ (a_hoekBrown / 0.5)
                        End If

                        Return tempResult
                    End If

                Case 3 'Hoek and Brown (2002) extended with disturbance
                    Const TOL_HbRock As Double = 0.03

                    ' With d_hb = 0, mb and s equal model 2's formulas for GSI above 25, while a
                    ' always comes from a_HB_2002.
                    Dim mb_hoekBrown As Double = mb_HB_2002(GSI, d_hb, mi)
                    Dim s_hoekBrown As Double = s_HB_2002(GSI, d_hb)
                    Dim a_hoekBrown As Double = a_HB_2002(GSI)

                    Dim tempResult As Double = ReturnShearStrengthIteration(qu, sigmaNeff, a_hoekBrown, mb_hoekBrown, s_hoekBrown, TOL_HbRock)

                    If Double.IsNaN(tempResult) Then
                        tempResult = ReturnShearStrengthBase_17(qu, mb_hoekBrown, s_hoekBrown, sigmaNeff)
                        tempResult = tempResult ^ (a_hoekBrown / 0.5)
                    End If

                    Return tempResult
                Case Else
                    Return 0
            End Select
        End Function


        ''' <summary>
        ''' Closed-form shear strength for exponent 0.5. Negative normal stress is treated as 0. H
        ''' comes from factorH, the angle TH1 from H, and PHIi_EQ17 gives the instantaneous friction
        ''' angle φ. Strength is (cot φ − cos φ)·m·qu/8, floored at 0. Example, m 10, s 1, qu 100, σ
        ''' 0: H ≈ 1.053, TH1 ≈ 0.917, φ ≈ 0.928 rad, strength ≈ 18.6.
        ''' </summary>
        Public Shared Function ReturnShearStrengthBase_17(ByRef qu As Double, ByRef m As Double, ByRef s As Double, ByRef sigmaNeff As Double) As Double
            Dim sigmaNeffPos As Double = Math.Max(sigmaNeff, 0.0)
            Dim H = factorH(sigmaNeffPos, m, s, qu)
            Dim TH1 = (Math.PI / 2 + Math.Atan(1 / Math.Sqrt(H ^ 3 - 1))) / 3
            Dim G = PHIi_EQ17(H, TH1)
            Dim t = (1 / Math.Tan(G) - Math.Cos(G)) * m * qu / 8
            t = Math.Max(t, 0)
            ReturnShearStrengthBase_17 = t
        End Function
        ''' <summary>
        ''' Same steps as ReturnShearStrengthBase_17, but returns the angle φ in radians instead of
        ''' the strength, so the two agree for the same inputs.
        ''' </summary>
        Public Shared Function ReturnInstantFriction(ByRef qu As Double, ByRef m As Double, ByRef s As Double, ByRef sigmaNeff As Double) As Double
            Dim sigmaNeffPos As Double = Math.Max(sigmaNeff, 0.0)
            Dim H = factorH(sigmaNeffPos, m, s, qu)
            Dim TH1 = (Math.PI / 2 + Math.Atan(1 / Math.Sqrt(H ^ 3 - 1))) / 3
            Dim G = PHIi_EQ17(H, TH1)
            ReturnInstantFriction = G
        End Function
        ''' <summary>
        ''' H exceeds 1 whenever m·σ + s·qu is positive, which keeps H³ − 1 positive under the
        ''' callers' square roots. With s and σ both 0, H is exactly 1; the division by a zero root
        ''' then gives an infinite Atan argument, not an error.
        ''' </summary>
        Public Shared Function factorH(ByRef sigmaNeff As Double, ByRef m As Double, ByRef s As Double, ByRef qu As Double) As Double
            factorH = 1 + (16 * (m * sigmaNeff + s * qu) / (3 * m * m * qu))
        End Function
        ''' <summary>
        ''' h must be at least 1 so that h^-1.5 stays within Asin's domain; otherwise the result is
        ''' NaN.
        ''' </summary>
        Public Shared Function PHIi(ByRef h As Double) As Double
            Dim value As Double
            Dim TH2 = 30 + 0.33 * Math.Asin(h ^ (-1.5))
            value = Math.Sqrt((4 * h * (Math.Cos(RAD(TH2)) ^ 2)) - 1)
            value = Math.Atan(value)
            PHIi = value
        End Function
        ''' <summary>
        ''' When the root is 0, the division gives infinity and the angle becomes π/2.
        ''' </summary>
        Public Shared Function PHIi_EQ17(ByRef h As Double, ByRef TH1 As Double) As Double
            Dim value As Double

            value = Math.Atan(1 / Math.Sqrt(4 * h * ((Math.Cos(TH1)) ^ 2) - 1))
            PHIi_EQ17 = value
        End Function
        '*****************************************************************************************
        '*****************************************************************************************
        Public Shared Sub SetFrictionAndCohesion(ByRef sl As MODsoils.Soil,
                                                     ByRef svEFF As Double,
                                                     ByRef LF_SU As Double, ByRef tempFR As Double, ByRef tempC As Double)

            ' Outputs are written only for models 1 to 3; for any other value, tempFR and tempC
            ' keep what the caller passed. Each case divides the rock strength by LF_SU, takes φ
            ' from the closed-form angle and the full strength τ from ReturnShearStrengthBase.
            ' Cohesion is then set to the intercept τ − tanφ·σ, floored at 0. Example, τ 5, φ 0.5
            ' rad, σ 4: c ≈ 5 − 0.546·4 ≈ 2.82.
            Select Case sl.RockStrengthModel
                Case 1 ' Hoek and Brown (1980)
                    Dim qu As Double = sl.RockQu / LF_SU

                    tempFR = ReturnInstantFriction(qu, sl.m_HB, sl.s_HB, svEFF)

                    tempC = ReturnShearStrengthBase(qu, sl.m_HB, sl.s_HB, svEFF, sl.GSI,
                                                sl.RockStrengthModel, sl.mi, sl.Dhb)
                    tempC = Math.Max(tempC - Math.Tan(tempFR) * svEFF, 0)

                Case 2 'Hoek Brown 2002
                    Dim qu As Double = sl.RockQu / LF_SU

                    Dim s_hoekBrown As Double
                    Dim mb_hoekBrown As Double
                    Dim a_hoekBrown As Double
                    If sl.GSI > 25 Then
                        s_hoekBrown = Math.Exp((sl.GSI - 100) / 9)
                        mb_hoekBrown = sl.mi * Math.Exp((sl.GSI - 100) / 28)

                    Else
                        s_hoekBrown = 0
                        mb_hoekBrown = sl.mi * Math.Exp((sl.GSI - 100) / 28)
                        a_hoekBrown = 0.65 - sl.GSI / 200

                    End If

                    tempFR = ReturnInstantFriction(qu, mb_hoekBrown, s_hoekBrown, svEFF)
                    ' Passing sl.m_HB and sl.s_HB has no effect here, because
                    ' ReturnShearStrengthBase rebuilds mb and s from GSI for models 2 and 3.
                    tempC = ReturnShearStrengthBase(qu, sl.m_HB, sl.s_HB, svEFF, sl.GSI,
                    sl.RockStrengthModel, sl.mi, sl.Dhb)
                    tempC = Math.Max(tempC - Math.Tan(tempFR) * svEFF, 0)

                Case 3
                    Dim qu As Double = sl.RockQu / LF_SU

                    Dim s_hoekBrown As Double
                    Dim mb_hoekBrown As Double
                    Dim a_hoekBrown As Double
                    mb_hoekBrown = mb_HB_2002(sl.GSI, sl.Dhb, sl.mi)
                    s_hoekBrown = s_HB_2002(sl.GSI, sl.Dhb)
                    a_hoekBrown = a_HB_2002(sl.GSI)

                    ' The angle uses the disturbance-aware mb and s in the closed form with its
                    ' fixed exponent 0.5. The strength below comes from the iterative solution
                    ' with a.
                    tempFR = ReturnInstantFriction(qu, mb_hoekBrown, s_hoekBrown, svEFF)
                    tempC = ReturnShearStrengthBase(qu, sl.m_HB, sl.s_HB, svEFF, sl.GSI,
                                                    sl.RockStrengthModel, sl.mi, sl.Dhb)
                    tempC = Math.Max(tempC - Math.Tan(tempFR) * svEFF, 0)

            End Select

        End Sub


        ''' <summary>
        ''' Example, GSI 60, D 0.5, mi 10: the exponent is −40/21 ≈ −1.905, so mb ≈ 1.49. D 0 gives
        ''' the divisor 28 used by model 2.
        ''' </summary>
        Public Shared Function mb_HB_2002(ByRef GSI As Double, ByRef D As Double, ByRef mi As Double) As Double

            mb_HB_2002 = mi * Math.Exp((GSI - 100) / (28 - 14 * D))

        End Function

        ''' <summary>
        ''' Example, GSI 60, D 0.5: the exponent is −40/7.5 ≈ −5.33, so s ≈ 0.0048.
        ''' </summary>
        Public Shared Function s_HB_2002(ByRef GSI As Double, ByRef D As Double) As Double

            s_HB_2002 = Math.Exp((GSI - 100) / (9 - 3 * D))

        End Function

        ''' <summary>
        ''' Falls from about 0.667 at GSI 0 to exactly 0.5 at GSI 100. GSI 50 gives ≈ 0.506.
        ''' </summary>
        Public Shared Function a_HB_2002(ByRef GSI As Double) As Double

            a_HB_2002 = 0.5 + (1 / 6) * (Math.Exp(-GSI / 15) - Math.Exp(-20 / 3))

        End Function

        ''' <summary>
        ''' Solves for the minor principal stress at normal stress sneff, then evaluates shear
        ''' strength at that stress. NaN from either step is passed back to the caller.
        ''' </summary>
        Public Shared Function ReturnShearStrengthIteration(ByRef sci As Double,
                                                            ByRef sneff As Double,
                                                            ByRef a As Double,
                                                            ByRef mb As Double,
                                                            ByRef s As Double, ByRef TOL As Double) As Double
            Dim s3 As Double

            s3 = return_s3(sci, sneff, a, mb, s, TOL)
            ReturnShearStrengthIteration = return_tFromS3(sci, a, mb, s, s3)

        End Function

        ''' <summary>
        ''' Fixed-point iteration starting from half the normal stress. Each pass evaluates the
        ''' normalized expression at the current guess and rescales it by sci. It stops when
        ''' VAL_IsWithinTolerance accepts the new value against the guess with margin |guess|·TOL;
        ''' otherwise the guess moves halfway toward the new value. If the tolerance is never met in
        ''' 101 passes, the last value is returned. With sn = 0, both the first guess and the margin
        ''' are 0.
        ''' </summary>
        Public Shared Function return_s3(ByRef sci As Double, ByRef sn As Double, ByRef a As Double,
                                         ByRef mb As Double, ByRef s As Double, ByRef TOL As Double) As Double

            Dim s3_n As Double
            Dim s3 As Double
            Dim s3_on As Double
            Dim count As Integer
            s3_on = 0.5 * sn

            For count = 0 To 100

                s3_n = return_s3bySciBase(sci, sn, a, mb, s, s3_on)
                s3 = s3_n * sci

                If VAL_IsWithinTolerance(s3, s3_on, Math.Abs(s3_on * TOL)) Then
                    ' domanda (s3 - s3_on) / s3_on < TOL
                    Exit For
                Else
                    s3_on = 0.5 * (s3_on + s3)
                End If

            Next

            return_s3 = s3

        End Function

        ''' <summary>
        ''' Returns the next minor stress divided by sci. A negative mb·s3/sci + s with a
        ''' non-integer a makes the powers NaN.
        ''' </summary>
        Public Shared Function return_s3bySciBase(ByRef sci As Double, ByRef sn As Double, ByRef a As Double, ByRef mb As Double, ByRef s As Double, ByRef s3 As Double) As Double

            return_s3bySciBase = sn / sci - a * mb * ((mb * s3 / sci + s) ^ a) / (2 + a * mb * ((mb * s3 / sci + s) ^ (a - 1)))

        End Function

        ''' <summary>
        ''' Shear strength on the envelope at minor stress s3. It uses the same base as
        ''' return_s3bySciBase, so the same inputs give NaN here too.
        ''' </summary>
        Public Shared Function return_tFromS3(ByRef sci As Double, ByRef a As Double, ByRef mb As Double, ByRef s As Double, ByRef s3 As Double) As Double

            return_tFromS3 = sci * ((mb * s3 / sci + s) ^ a) * Math.Sqrt(1 + a * mb * ((mb * s3 / sci + s) ^ (a - 1))) / (2 + a * mb * ((mb * s3 / sci + s) ^ (a - 1)))

        End Function

        Public Shared Sub SetMohrCoulombFromS3(ByRef FR As Double, ByRef c As Double, ByRef sn As Double, ByRef MySL As MODsoils.Soil)

            Dim a As Double = 0.5
            Dim sci As Double = MySL.mi
            Dim mb As Double = MySL.s_HB
            Dim mi As Double = MySL.m_HB
            ' Case 1 keeps the defaults set above; cases 2 and 3 overwrite them from GSI.
            Select Case MySL.RockStrengthModel
                Case 1   ' hoek and brown (1980)

                Case 2   ' hoek and brown (2002) pig
                    If MySL.GSI > 25 Then
                        mb = Math.Exp((MySL.GSI - 100) / 9)
                        mi = MySL.mi * Math.Exp((MySL.GSI - 100) / 28)
                    Else
                        mb = 0
                        mi = sci * Math.Exp((MySL.GSI - 100) / 28)
                        a = 0.65 - MySL.GSI / 200
                    End If

                Case 3
                    mi = mb_HB_2002(MySL.GSI, MySL.Dhb, sci)

                    mb = s_HB_2002(MySL.GSI, MySL.Dhb)

                    a = a_HB_2002(MySL.GSI)
            End Select

            ' Arguments are positional: a, then local mi as the overload's mb, local mb as its s,
            ' followed by MySL.sci, sn and MySL.mi.
            SetMohrCoulombFromS3(FR, c, a, mi, mb, MySL.sci, sn, MySL.mi)


        End Sub

        ''' <summary>
        ''' Finds the minor stress for normal stress sn and converts it to friction and cohesion at
        ''' s3/sci. A negative s3 takes the else branch, and so does NaN, because it fails the ≥ 0
        ''' test.
        ''' </summary>
        Public Shared Sub SetMohrCoulombFromS3(ByRef FR As Double, ByRef c As Double, ByRef a As Double, ByRef mb As Double, ByRef s As Double, ByRef sci As Double, ByRef sn As Double, ByRef mi As Double)
            Const TOL_HbRock As Double = 0.03
            Dim s3 As Double

            s3 = return_s3(sci, sn, a, mb, s, TOL_HbRock)

            If s3 >= 0 Then
                SetMohrCoulomb(FR, c, a, mb, s, sci, Math.Max(s3 / sci, 0))
            Else


                SetMohrCoulomb(FR, c, a, mb, s, sci, 0)

                ' The ratio below falls linearly from 1 at s3 = 0 to 0 at s3 = −cr1, and is 0
                ' beyond that or for NaN. Both c and tan FR are multiplied by its square; for
                ' example, s3 = −cr1/2 gives a factor of 0.25.
                Dim cr1 As Double = sci / (0.81 * mi + 7) * mb / mi

                Dim ratio As Double = If(Double.IsNaN(s3), 0, Math.Max(cr1 + s3, 0) / cr1)
                c = c * ratio ^ 2
                FR = Math.Atan(Math.Tan(FR) * ratio ^ 2)

            End If

        End Sub

        ''' <summary>
        ''' Works like SetMohrCoulombFromS3, but takes s3 from ReturnS3_BishopSlopes for gammaH, and
        ''' reduces with the reference stress sk = sci/(0.81·mi + 7).
        ''' </summary>
        Public Shared Sub SetMohrCoulombForSlopeBishop(ByRef FR As Double,
                                                               ByRef c As Double,
                                                               ByRef a As Double,
                                                               ByRef mb As Double,
                                                               ByRef s As Double,
                                                               ByRef sci As Double,
                                                               ByRef gammaH As Double, ByRef mi As Double)


            Dim s3 As Double
            Dim sk = sci / (0.81 * mi + 7)

            s3 = ReturnS3_BishopSlopes(sci, mb, a, s, sk, gammaH)

            If s3 >= 0 Then
                SetMohrCoulomb(FR, c, a, mb, s, sci, Math.Max(s3 / sci, 0))

            Else

                ' I valori che si ottengono da MohrCoulomb sono sballati, ma, poiche', 
                ' essi hanno una particolare andatura con s3,  vado ad applicare 
                ' delle correzioni sia su FR che su c
                ' per adesso prendo il valore a scorrimento nullo come normale (s3n=0)
                ' e definisco i valori relativi a 
                ' un s3n dove FR nn diverge
                SetMohrCoulomb(FR, c, a, mb, s, sci, 0)

                ' The ratio is 1 at s3 = 0 and 0 at s3 ≤ −sk; c and tan FR scale with its square.
                Dim ratio As Double = Math.Max(sk + s3, 0) / sk

                c = c * ratio ^ 2
                FR = Math.Atan(Math.Tan(FR) * ratio ^ 2)

            End If

        End Sub

        ''' <summary>
        ''' Equivalent friction angle (radians) and cohesion for the curved envelope at normalized
        ''' minor stress s3n. Example, a 0.5, mb 1, s 1, s3n 0: sinφ = 3/10.5 ≈ 0.286, φ ≈ 0.290
        ''' rad, c ≈ 0.398·sci. With s and s3n both 0 and a &lt; 1, the power of 0 is infinite and
        ''' sinphi becomes NaN.
        ''' </summary>
        Public Shared Sub SetMohrCoulomb(ByRef FR As Double, ByRef c As Double, ByRef a As Double,
                                         ByRef mb As Double, ByRef s As Double,
                                         ByRef sci As Double, ByRef s3n As Double)

            Dim sinphi As Double = 6 * a * mb * (s + mb * s3n) ^ (a - 1) /
                               (2 * (1 + a) * (2 + a) + 6 * a * mb * (s + mb * s3n) ^ (a - 1))
            FR = (Math.Asin(sinphi))
            c = sci * ((1 + 2 * a) * s + (1 - a) * mb * s3n) * (s + mb * s3n) ^ (a - 1) /
                ((1 + a) * (2 + a) * Math.Sqrt(1 + 6 * a * mb * (s + mb * s3n) ^ (a - 1) / ((1 + a) * (2 + a))))

        End Sub

        ''' <summary>
        ''' Exponent a for each model, following the same rules as ReturnShearStrengthBase. Models 3
        ''' and 4 share a_HB_2002, and any other value gives 0.5.
        ''' </summary>
        Public Shared Function Return_ahb(ByRef EQ_TYPE As Integer, ByRef GSI As Double) As Double

            Dim a_hoekBrown As Double = 0.5

            Select Case EQ_TYPE
                Case 1 'Hoek and Brown (1980) with ATAN(1/SQRT(h^3-1))

                    Return_ahb = 0.5
                Case 2 'Hoek and Brown (2002)
                    If GSI > 25 Then
                        Return_ahb = 0.5

                    Else

                        Return_ahb = 0.65 - GSI / 200

                    End If

                Case 3 'Hoek and Brown (2002)
                    Return_ahb = a_HB_2002(GSI)

                Case 4 'Hoek and Brown (2002)
                    Return_ahb = a_HB_2002(GSI)

                Case Else
                    Return a_hoekBrown
            End Select
        End Function

        ''' <summary>
        ''' Since sci/sk = 0.81·mi + 7, y1 = √(0.81·mi + 8) regardless of sci; mi 10 gives y1 ≈
        ''' 4.01. k4 is s3 plus the envelope stress at s3, or 0 when that power is NaN. If y2·s3 +
        ''' k4 is not positive, the result is half of s3 − k4. Otherwise it is half of Kca11 − s3,
        ''' where Kca11 is the larger root of a quadratic built from s3, k3, sk and sinphi2.
        ''' </summary>
        Public Shared Function setTensileResistance(ByRef mi As Double, ByRef sci As Double, ByRef s3 As Double, ByRef s As Double, ByRef a_hb As Double) As Double

            Dim sk As Double = sci / (0.81 * mi + 7)
            Dim y1 As Double = Math.Sqrt(sci / sk + 1)
            Dim k3 As Double = 2 * (y1 - 1) ^ 2
            Dim sinphi2 As Double = (0.5 * y1 - 0.5) ^ 2 - 1
            Dim k4 As Double = s3 + sci * (mi * s3 / sci + s) ^ a_hb
            Dim y2 As Double = (y1 * (y1 - 2) * s3)
            If Double.IsNaN(k4) Then
                k4 = 0
            End If
            Dim AA6r As Double
            If (((y2 * s3) + k4) <= 0) Then
                AA6r = 0.5 * (s3 - k4)
            Else
                Dim Kca11 As Double = s3 - 0.5 * k3 * sk + 0.5 *
                         Math.Sqrt((((k3 * sk) - (2 * s3)) ^ 2) - (4 * ((s3 ^ 2) + (k3 * sk * s3) + (2 * k3 * sinphi2 * (sk ^ 2)))))
                AA6r = 0.5 * (Kca11 - s3)
            End If

            setTensileResistance = AA6r
        End Function

        ''' <summary>
        ''' Returns 0 for gammaH = 0; otherwise 0.72·Rc·(Rc/gammaH)^−0.91, which equals
        ''' 0.72·Rc^0.09·gammaH^0.91. Example, Rc 10, gammaH 1: ≈ 0.886. Positive Rc and gammaH give
        ''' a positive value, so the caller's negative branch is not reached in that case.
        ''' </summary>
        Public Shared Function ReturnS3_BishopSlopes(ByRef sci As Double,
                                                     ByRef mb As Double,
                                                     ByRef a As Double,
                                                     ByRef s As Double,
                                                     ByRef st As Double, ByRef gammaH As Double) As Double

            If gammaH = 0 Then
                Return 0
            Else
                Dim Rc As Double = returnSigmacm(sci, mb, a, s, st)

                ReturnS3_BishopSlopes = Rc * 0.72 * ((Rc / gammaH) ^ (-0.91))
            End If

        End Function

        ''' <summary>
        ''' Example, a 0.5, mb 1, s 1: 1.25^−0.5 ≈ 0.894, so the numerator is 5 + 3.5·0.894 ≈ 8.13;
        ''' dividing by 7.5 gives ≈ 1.084·sci.
        ''' </summary>
        Public Shared Function returnSigmacm(ByRef sci As Double, ByRef mb As Double, ByRef a As Double, ByRef s As Double, ByRef st As Double) As Double


            returnSigmacm = sci * (mb + 4 * s - a * (mb - 8 * s) * (mb / 4 + s) ^ (a - 1)) / (2 * (1 + a) * (2 + a))
        End Function

    End Class
End Module
End Namespace
