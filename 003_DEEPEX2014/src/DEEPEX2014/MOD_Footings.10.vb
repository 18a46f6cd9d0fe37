' Computes the correction factors that scale a footing's bearing-capacity terms: base tilt (b),
' depth (Fcd, Fqd, Fgd) and load inclination (Fci, Fqi, Fgi). Most factors come as two overloads
' with the same arithmetic, where the one taking a MyXML_Result also appends a formatted equation
' line to that report. MyCase selects the formula family; each method starts its result at 1, so a
' case it does not handle leaves the term unreduced. FOOT_Fci reads an Fqi value and Nq from its
' caller, so the Fqi factor must be computed before Fci. None of the ByRef parameters is assigned,
' so callers' variables are left unchanged.
Namespace DEEPEX2014
Partial Module MOD_Footings

    Partial Public Class Footing


        ''' <summary>
        ''' Base-tilt factor for the q term, computed as exp(-2·θ·tanφ), with both angles already in
        ''' radians rather than the degrees used by the depth factors. For example, θ = 0.1 rad and
        ''' φ = 30° (0.5236 rad) give exp(-0.1155) ≈ 0.891. A level base (θ = 0) always gives 1.
        ''' </summary>
        Public Function Foot_bq(ByRef thetaBaseRAD As Double, ByRef FRrad As Double)
            Return Math.Exp(-2 * thetaBaseRAD * Math.Tan(FRrad))
        End Function


        ''' <summary>
        ''' Same form as Foot_bq but with the coefficient 2.7, so it reduces more strongly. With θ =
        ''' 0.1 rad and φ = 30° it gives exp(-0.1559) ≈ 0.856 instead of 0.891.
        ''' </summary>
        Public Function Foot_bg(ByRef thetaBaseRAD As Double, ByRef FRrad As Double)
            Return Math.Exp(-2.7 * thetaBaseRAD * Math.Tan(FRrad))
        End Function

        ''' <summary>
        ''' Same value as the two-argument Foot_bq. The report line shows the result rounded to
        ''' three decimals, but the unrounded value is returned.
        ''' </summary>
        Public Function Foot_bq(ByRef thetaBaseRAD As Double, ByRef FRrad As Double, ByRef MyXML As MyXML_Result)
            Dim DEX_bq As Double = Math.Exp(-2 * thetaBaseRAD * Math.Tan(FRrad))

            MyXML.Add_SimpleEqual("b", "q",
                                  "e^[-2 " + GREEK_THETA + ".base.rad tan(" + GREEK_PHI + ")] = " + CStr(Math.Round(DEX_bq, 3)),
                                  " Hansen 1970, Vesic 1975")


            Foot_bq = DEX_bq
        End Function


        ''' <summary>
        ''' Same value as the two-argument Foot_bg, plus one report line carrying the result rounded
        ''' to three decimals.
        ''' </summary>
        Public Function Foot_bg(ByRef thetaBaseRAD As Double, ByRef FRrad As Double, ByRef MyXML As MyXML_Result)
            Dim DEX_bg As Double = Math.Exp(-2.7 * thetaBaseRAD * Math.Tan(FRrad))


            MyXML.Add_SimpleEqual("b", "q",
                                  "e^[-2.7 " + GREEK_THETA + ".base.rad tan(" + GREEK_PHI + ")] = " + CStr(Math.Round(DEX_bg, 3)),
                                  " Hansen 1970, Vesic 1975")


            Foot_bg = DEX_bg
        End Function


        ''' <summary>
        ''' Depth factor for the cohesion term. A strip footing, or any MyCase outside 0–3, keeps
        ''' the initial 1. Cases 0, 2 and 3 switch from the linear Df/B to atan(Df/B) above a ratio
        ''' of 1, which keeps the factor bounded for deep footings. For example, Df = 1.5 and B = 1
        ''' give 1 + 0.4·atan(1.5) ≈ 1.393. B must be nonzero.
        ''' </summary>
        Public Function FOOT_Fcd(ByVal MyCase As Integer, ByRef B As Double, ByRef Df As Double, ByVal IsStrip As Boolean, ByVal FR As Double, ByRef Nq As Double, ByRef Nc As Double) As Double
            FOOT_Fcd = 1
            If IsStrip Then
            Else
                Select Case MyCase
                    Case 0, 2, 3
                        If (Df / B) <= 1 Then
                            FOOT_Fcd = 1 + 0.4 * Df / B
                        Else
                            FOOT_Fcd = 1 + 0.4 * Math.Atan(Df / B)
                        End If
                    Case 1
                        ' FR is in degrees here. Below 10° the increase is linear in Df/B. From
                        ' 10° upward it is scaled by tan(45° + φ/2): φ = 30° and Df/B = 0.5 give 1
                        ' + 0.2·0.5·tan60° ≈ 1.173.
                        If FR < 10 Then
                            FOOT_Fcd = 1 + 0.2 * Df / B
                        Else
                            Dim Frq As Double = 45 + FR / 2
                            Frq = Frq * Math.PI / 180
                            FOOT_Fcd = 1 + 0.2 * (Df / B) * Math.Tan(Frq)
                        End If

                End Select
            End If
        End Function


        ''' <summary>
        ''' Reporting overload of FOOT_Fcd with identical branches. Each branch logs the rounded
        ''' value after computing it, and an unhandled MyCase logs a plain 1. A strip footing
        ''' returns 1 without writing anything to the report.
        ''' </summary>
        Public Function FOOT_Fcd(ByVal MyCase As Integer, ByRef B As Double, ByRef Df As Double, ByVal IsStrip As Boolean, ByVal FR As Double, ByRef Nq As Double, ByRef Nc As Double, ByRef MyXML As MyXML_Result) As Double
            FOOT_Fcd = 1
            If IsStrip Then
            Else
                Select Case MyCase
                    Case 0, 2, 3
                        If (Df / B) <= 1 Then
                            FOOT_Fcd = 1 + 0.4 * Df / B
                            MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cd", "1", "", "+", "0.4 D", "f", "B", "", Math.Round(FOOT_Fcd, 3),
                                " Hansen 1970, Vesic 1973, EC7 for Df/B 1 or smaller")

                        Else
                            FOOT_Fcd = 1 + 0.4 * Math.Atan(Df / B)
                            MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cd", "1", "", "+0.4 atan", "D", "f", "B", "", Math.Round(FOOT_Fcd, 3),
                                " Hansen 1970, Vesic 1973, EC7 for Df/B greater than 1")

                        End If
                    Case 1
                        If FR < 10 Then
                            FOOT_Fcd = 1 + 0.2 * Df / B
                            MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cd", "1", "", "+", "0.2 D", "f", "B", "", Math.Round(FOOT_Fcd, 3),
                                " Meyerhof 1963 PHI smaller than 10 deg")
                        Else
                            Dim Frq As Double = 45 + FR / 2
                            Frq = Frq * Math.PI / 180
                            FOOT_Fcd = 1 + 0.2 * (Df / B) * Math.Tan(Frq)
                            MyXML.Add_OneParameterMergeTwoParameterFraction("F", "gs", "1", "", "+", " 0.2 Df tan(45/2 +" + GREEK_PHI + ")", "", "B", "", Math.Round(FOOT_Fcd, 3),
                                " Meyerhof 1963 for friction 10 deg+")
                        End If
                    ' Only reached for non-strip footings with MyCase outside 0–3, where the
                    ' result stays 1.
                    Case Else

                        MyXML.Add_SimpleEqual("F", "cd", "1", " ")

                End Select
            End If
        End Function


        ''' <summary>
        ''' Depth factor for the surcharge term; unlike Fcd it has no strip exemption. Cases 0, 2
        ''' and 3 use 2·tanφ·(1−sinφ)² times Df/B, or times atan(Df/B) when the ratio exceeds 1. For
        ''' φ = 30° and Df/B = 0.5 this gives 1 + 2·0.5·0.5774·0.25 ≈ 1.144. Any other MyCase
        ''' returns 1.
        ''' </summary>
        Public Function FOOT_Fqd(ByVal MyCase As Integer, ByRef B As Double, ByRef Df As Double, ByVal FR As Double) As Double
            FOOT_Fqd = 1
            Dim Frq As Double

            Select Case MyCase
                Case 0, 2, 3
                    Frq = FR * Math.PI / 180
                    If (Df / B) <= 1 Then
                        FOOT_Fqd = 1 + 2 * (Df / B) * Math.Tan(Frq) * (1 - Math.Sin(Frq)) ^ 2

                    Else
                        FOOT_Fqd = 1 + 2 * Math.Atan(Df / B) * Math.Tan(Frq) * (1 - Math.Sin(Frq)) ^ 2
                    End If
                Case 1
                    ' Below 10° the expression matches FOOT_Fcd's linear one. From 10° upward the
                    ' coefficient is 0.1 rather than 0.2, so the q term is deepened half as much
                    ' as the c term.
                    If FR < 10 Then
                        FOOT_Fqd = 1 + 0.2 * Df / B
                    Else
                        Frq = 45 + FR / 2
                        Frq = Frq * Math.PI / 180
                        FOOT_Fqd = 1 + 0.1 * (Df / B) * Math.Tan(Frq)
                    End If

            End Select
        End Function

        ''' <summary>
        ''' Reporting overload of FOOT_Fqd. Each branch uses the same arithmetic as the plain
        ''' version and logs the rounded result. An unhandled MyCase is logged as 1.
        ''' </summary>
        Public Function FOOT_Fqd(ByVal MyCase As Integer, ByRef B As Double, ByRef Df As Double, ByVal FR As Double, ByRef MYXML As MyXML_Result) As Double
            FOOT_Fqd = 1
            Dim Frq As Double

            Select Case MyCase
                Case 0, 2, 3
                    Frq = FR * Math.PI / 180
                    If (Df / B) <= 1 Then
                        FOOT_Fqd = 1 + 2 * (Df / B) * Math.Tan(Frq) * (1 - Math.Sin(Frq)) ^ 2
                        MYXML.Add_FourParameterAdd("F", "qd", "1", "", "", "+", "2 (Df/B)", "",
                                                                "", "", "tan(" + GREEK_PHI + ")", "", "", "",
                                                                "(1-sin(" + GREEK_PHI + ")", "", "2", Math.Round(FOOT_Fqd, 3),
                                                                " Hansen 1970, Vesic 1973, EC7 for Df/B 1 or smaller")
                    Else
                        FOOT_Fqd = 1 + 2 * Math.Atan(Df / B) * Math.Tan(Frq) * (1 - Math.Sin(Frq)) ^ 2
                        MYXML.Add_FourParameterAdd("F", "qd", "1", "", "", "+", "2 atan(Df/B)", "",
                                                                "", "", "tan(" + GREEK_PHI + ")", "", "", "",
                                                                "(1-sin(" + GREEK_PHI + ")", "", "2", Math.Round(FOOT_Fqd, 3),
                                                                " Hansen 1970, Vesic 1973, EC7 for Df/B greater than 1")
                    End If
                Case 1
                    If FR < 10 Then
                        FOOT_Fqd = 1 + 0.2 * Df / B
                        MYXML.Add_OneParameterMergeTwoParameterFraction("F", "qd", "1", "", "+", "0.2 D", "f", "B", "", Math.Round(FOOT_Fqd, 3),
                                " Meyerhof 1963 PHI smaller than 10 deg")
                    Else
                        Frq = 45 + FR / 2
                        Frq = Frq * Math.PI / 180
                        FOOT_Fqd = 1 + 0.1 * (Df / B) * Math.Tan(Frq)
                        MYXML.Add_OneParameterMergeTwoParameterFraction("F", "gs", "1", "", "+", " 0.1 Df tan(45/2 +" + GREEK_PHI + ")", "", "B", "", Math.Round(FOOT_Fqd, 3),
                                " Meyerhof 1963 for friction 10 deg+")


                    End If
                Case Else
                    MYXML.Add_SimpleEqual("F", "qd", "1", " ")

            End Select
        End Function

        ''' <summary>
        ''' Depth factor for the unit-weight term. Only MyCase 1 with φ ≥ 10° departs from 1, using
        ''' 1 + 0.1·(Df/B)·tan(45° + φ/2), the same expression as Fqd's case 1. Every other case
        ''' returns 1.
        ''' </summary>
        Public Function FOOT_Fgd(ByVal MyCase As Integer, ByRef B As Double, ByRef Df As Double, ByVal FR As Double) As Double
            FOOT_Fgd = 1
            Dim FRrad As Double = FR * Math.PI / 180
            Select Case MyCase
                Case 0
                    FOOT_Fgd = 1
                Case 1
                    If FR < 10 Then
                        FOOT_Fgd = 1
                    Else
                        Dim Frq As Double = 45 + FR / 2
                        Frq = Frq * Math.PI / 180
                        FOOT_Fgd = 1 + 0.1 * (Df / B) * Math.Tan(Frq)
                    End If

            End Select
        End Function

        ''' <summary>
        ''' Reporting overload of FOOT_Fgd. The result matches the plain version, and every branch
        ''' writes exactly one report line.
        ''' </summary>
        Public Function FOOT_Fgd(ByVal MyCase As Integer, ByRef B As Double, ByRef Df As Double, ByVal FR As Double, ByRef MyXML As MyXML_Result) As Double
            FOOT_Fgd = 1
            Dim FRrad As Double = FR * Math.PI / 180
            Select Case MyCase
                Case 0
                    FOOT_Fgd = 1
                    MyXML.Add_SimpleEqual("F", "qd", "1", " Hansen 1970")
                Case 1
                    If FR < 10 Then
                        FOOT_Fgd = 1
                        MyXML.Add_SimpleEqual("F", "qd", "1", " Meyerhof 1963 for friction smaller than 10 deg")
                    Else
                        Dim Frq As Double = 45 + FR / 2
                        Frq = Frq * Math.PI / 180
                        FOOT_Fgd = 1 + 0.1 * (Df / B) * Math.Tan(Frq)
                        MyXML.Add_OneParameterMergeTwoParameterFraction("F", "gs", "1", "", "+", " 0.1 Df tan(45/2 +" + GREEK_PHI + ")", "", "B", "",
                                                                        Math.Round(FOOT_Fgd, 3), " Meyerhof 1963 for friction 10 deg+")
                    End If

                Case Else
                    MyXML.Add_SimpleEqual("F", "gd", "1", " ")

            End Select
        End Function

        ''' <summary>
        ''' Inclination factor for the cohesion term. Cases 0, 2 and 3 derive it from the already
        ''' computed Fqi as (Fqi·Nq − 1)/(Nq − 1): Fqi = 0.8 and Nq = 18.4 give (14.72 − 1)/17.4 ≈
        ''' 0.789. Case 1 uses (1 − β/90)² with β in degrees. Other cases return 1. Nq equal to 1
        ''' makes the denominator zero.
        ''' </summary>
        Public Function FOOT_Fci(ByVal MyCase As Integer, ByRef Bdeg As Double, ByRef Fqi As Double, ByRef Nq As Double, ByRef PHI As Double, ByRef FXc As Double, ByRef Fx As Double, ByRef B As Double, ByRef L As Double, ByRef Nc As Double) As Double
            FOOT_Fci = 1

            If PHI = 0 Then


                Select Case MyCase
                    Case 0, 2, 3
                        FOOT_Fci = (Fqi * Nq - 1) / (Nq - 1)

                    Case 1

                        FOOT_Fci = (1 - Bdeg / 90) ^ 2
                End Select

            Else
                Select Case MyCase
                    Case 0, 2, 3
                        FOOT_Fci = (Fqi * Nq - 1) / (Nq - 1)

                    Case 1
                        FOOT_Fci = (1 - Bdeg / 90) ^ 2
                End Select
            End If


        End Function

        ''' <summary>
        ''' Reporting overload of FOOT_Fci. Unlike the plain version, it uses separate formulas for
        ''' φ = 0 in cases 0, 2 and 3, and it clamps the result to at least 0 at the end.
        ''' </summary>
        Public Function FOOT_Fci(ByVal MyCase As Integer, ByRef Bdeg As Double, ByRef Fqi As Double, ByRef Nq As Double, ByRef PHI As Double, ByRef FXc As Double, ByRef Fx As Double, ByRef B As Double, ByRef L As Double, ByRef Nc As Double, ByRef MyXML As MyXML_Result) As Double
            FOOT_Fci = 1

            ' With φ = 0 the Fqi-based formula cannot be used in every case, so each case gets its
            ' own expression. The header line is written before the case-specific lines.
            If PHI = 0 Then
                MyXML.Add_SimpleText("For zero friction angle Fci:")

                Select Case MyCase
                    Case 3
                        FOOT_Fci = (Fqi * Nq - 1) / (Nq - 1)
                        MyXML.Add_FractionTwoByTwo("F", "ci", "Fqi N", "q", "", "-1", "", "N", "q", "", "", "-1", "", "",
                                                   Math.Round(FOOT_Fci, 3), "  EC7 1996")

                    Case 2
                        Try
                            FOOT_Fci = 0.5 - Math.Sqrt((1 - Fx / FXc))
                            MyXML.Add_SimpleEqual("F", "ci", "0.5 - (1-Fx/Fxc)^0.5=" + CStr(Math.Round(FOOT_Fci, 3)), " Hansen 1970 factor error")
                        Catch ex As Exception
                            FOOT_Fci = 0
                            MyXML.Add_SimpleEqual("F", "ci", "0", " Hansen 1970 factor error")

                        End Try
                    ' The m exponent depends on the footing's aspect ratio. With B/L = 1, m = 1.5;
                    ' then Fx/FXc = 0.2 and Nc = 5.14 give 1 − 2·1.5·0.2/5.14 ≈ 0.883.
                    Case 0

                        Dim msVesic As Double = (2 + B / L) / (1 + B / L)
                        MyXML.Add_SimpleEqual("m", "", "(2 + B / L) / (1 + B / L)=" + CStr(Math.Round(msVesic, 3)), " Vesic 1973")

                        Try
                            FOOT_Fci = 1 - (2 * msVesic * Fx / (FXc * Nc))
                            MyXML.Add_OneParameterMergeTwoParameterFraction("F", "ci", "1", "", "-2 m", "F", "x", "Fxc N", "c",
                                                                            Math.Round(FOOT_Fci, 3), "  Vesic 1973")
                        Catch ex As Exception
                            FOOT_Fci = 0
                        End Try
                    Case 1

                        FOOT_Fci = (1 - Bdeg / 90) ^ 2
                        MyXML.Add_SimpleEqual("F", "ci", "(1 - " + GREEK_BETA + "/90)^2" + CStr(Math.Round(FOOT_Fci, 3)), " Meyerhof 1963")

                    Case Else
                        MyXML.Add_SimpleEqual("F", "ci", "1", " ")
                End Select

            Else
                Select Case MyCase
                    Case 0, 2, 3
                        FOOT_Fci = (Fqi * Nq - 1) / (Nq - 1)
                        MyXML.Add_FractionTwoByTwo("F", "ci", "-1 + F", "qi", "", "N", "q", "", "N", "q", "", "-1", "", "",
                                                   Math.Round(FOOT_Fci, 3), " Vesic 1973, Hansen 1970, EC7")

                    Case 1

                        FOOT_Fci = (1 - Bdeg / 90) ^ 2
                        MyXML.Add_SimpleEqual("F", "ci", "(1 - " + GREEK_BETA + "/90)^2" + CStr(Math.Round(FOOT_Fci, 3)), " Meyerhof 1963")

                    Case Else
                        MyXML.Add_SimpleEqual("F", "ci", "1", " ")

                End Select
            End If
            ' Clamps the result so that a large horizontal load cannot produce a negative factor,
            ' which would turn the cohesion term into a negative bearing contribution.
            FOOT_Fci = Math.Max(FOOT_Fci, 0)

        End Function

        ''' <summary>
        ''' Inclination factor for the surcharge term, built from the exponent m = (2 + B/L)/(1 +
        ''' B/L). For example, B/L = 0.5 gives m ≈ 1.667. Case 0 raises (1 − tanθ) to m. Case 2 uses
        ''' half of tanθ and clamps m to the range 2 to 5. Case 1 uses (1 − β/90)². Case 3 uses the
        ''' load ratio Fx/(Fy + AcCotPHI).
        ''' </summary>
        Public Function FOOT_Fqi(ByVal MyCase As Integer, ByRef Bdeg As Double, ByRef THrad As Double, ByRef B As Double, ByRef L As Double, ByRef Fx As Double, ByRef Fy As Double, ByRef AcCotPHI As Double) As Double
            FOOT_Fqi = 1
            Dim MS As Double
            Select Case MyCase
                Case 0
                    MS = (2 + B / L) / (1 + B / L)
                    FOOT_Fqi = (1 - Math.Tan(THrad)) ^ MS

                Case 2
                    MS = (2 + B / L) / (1 + B / L)
                    ' For any non-negative B/L the formula gives values from 1 to 2, so this clamp
                    ' yields 2 for every such ratio.
                    MS = Math.Min(Math.Max(MS, 2), 5)
                    FOOT_Fqi = (1 - 0.5 * Math.Tan(THrad)) ^ MS

                Case 1

                    FOOT_Fqi = (1 - Bdeg / 90) ^ 2

                Case 3
                    MS = (2 + B / L) / (1 + B / L)
                    ' The base is clamped at 0 before the power is taken. Without the clamp, a
                    ' negative base raised to the fractional exponent m would give NaN.
                    FOOT_Fqi = (Math.Max((1 - Fx / (Fy + AcCotPHI)), 0)) ^ MS
            End Select

            ' Math.Max returns NaN when its argument is NaN, so the separate IsNaN test is still
            ' needed. Such a NaN arises, for instance, when tanθ exceeds 1 and a negative base
            ' meets a fractional m. Either way, the factor ends up 0 or higher.
            FOOT_Fqi = Math.Max(FOOT_Fqi, 0)
            If Double.IsNaN(FOOT_Fqi) Then FOOT_Fqi = 0
        End Function

        ''' <summary>
        ''' Reporting overload of FOOT_Fqi with identical arithmetic. It logs m, and for case 3 the
        ''' load ratio, before the factor itself, so the report reads in calculation order.
        ''' </summary>
        Public Function FOOT_Fqi(ByVal MyCase As Integer, ByRef Bdeg As Double, ByRef THrad As Double, ByRef B As Double, ByRef L As Double, ByRef Fx As Double, ByRef Fy As Double, ByRef AcCotPHI As Double, ByRef MyXML As MyXML_Result) As Double
            FOOT_Fqi = 1
            Dim MS As Double
            Select Case MyCase
                Case 0
                    MS = (2 + B / L) / (1 + B / L)
                    FOOT_Fqi = (1 - Math.Tan(THrad)) ^ MS
                    MyXML.Add_SimpleEqual("m", "", "(2 + B / L) / (1 + B / L)=" + CStr(Math.Round(MS, 3)), " Vesic 1973")
                    MyXML.Add_SimpleEqual("F", "qi", "(1-tan(" + GREEK_THETA + ")^m =" + CStr(Math.Round(FOOT_Fqi, 3)), " Vesic 1973")


                Case 2
                    MS = (2 + B / L) / (1 + B / L)
                    MS = Math.Min(Math.Max(MS, 2), 5)
                    MyXML.Add_SimpleEqual("m", "", "(2 + B / L) / (1 + B / L)= " + CStr(Math.Round(MS, 3)), " Hansen 1970 (but between 2 and 5)")
                    FOOT_Fqi = (1 - 0.5 * Math.Tan(THrad)) ^ MS
                    MyXML.Add_SimpleEqual("F", "qi", "(1-tan(" + GREEK_THETA + ")^m =" + CStr(Math.Round(FOOT_Fqi, 3)), " Hansen 1970")

                Case 1
                    FOOT_Fqi = (1 - Bdeg / 90) ^ 2
                    MyXML.Add_SimpleEqual("F", "qi", "(1- " + GREEK_BETA + "(deg) /90)^2 =" + CStr(Math.Round(FOOT_Fqi, 3)), " Meyerhof 1963")

                Case 3
                    MS = (2 + B / L) / (1 + B / L)
                    MyXML.Add_SimpleEqual("m", "", "(2 + B / L) / (1 + B / L)=" + CStr(Math.Round(MS, 3)), " EC7")
                    ' The logged value is the raw ratio Fx/(Fy + AcCotPHI), before the clamp
                    ' applied on the next computation.
                    MyXML.Add_FractionOneByTwo("m", "1", "F", "x", "", "F", "y", "", GREEK_ALPHA, "c.cotPHI", "", Math.Round(Fx /
                    (Fy + AcCotPHI), 3), " EC7")

                    FOOT_Fqi = (Math.Max((1 - Fx / (Fy + AcCotPHI)), 0)) ^ MS
                    MyXML.Add_SimpleEqual("F", "qi", "[max(1-m1,0)]^m = " + CStr(Math.Round(FOOT_Fqi, 3)), " EC7")

                Case Else
                    MyXML.Add_SimpleEqual("F", "qi", "1", " ")

            End Select

            FOOT_Fqi = Math.Max(FOOT_Fqi, 0)
            If Double.IsNaN(FOOT_Fqi) Then FOOT_Fqi = 0
        End Function

        ''' <summary>
        ''' Inclination factor for the unit-weight term. It is computed only when FR is positive, so
        ''' a frictionless soil keeps 1. Cases 0, 2 and 3 use the exponent m + 1. For example, B/L =
        ''' 0.5 and tanθ = 0.1 in case 0 give 0.9^2.667 ≈ 0.755. Case 2 scales tanθ by 0.7 and
        ''' clamps m to 2–5. Case 1 divides β by FR.
        ''' </summary>
        Public Function FOOT_Fgi(ByVal MyCase As Integer, ByRef Bdeg As Double, ByVal FR As Double, ByRef B As Double, ByRef L As Double, ByRef THloadRAD As Double, ByRef Fx As Double, ByRef Nres As Double, ByRef acCotPHI As Double) As Double
            FOOT_Fgi = 1
            Dim MSG As Double

            If FR > 0 Then

                Select Case MyCase

                    Case 1
                        FOOT_Fgi = (1 - Bdeg / FR) ^ 2

                    Case 0
                        MSG = (2 + B / L) / (1 + B / L)
                        FOOT_Fgi = (1 - Math.Tan(THloadRAD)) ^ (MSG + 1)

                    Case 2
                        MSG = (2 + B / L) / (1 + B / L)
                        MSG = Math.Min(Math.Max(MSG, 2), 5)
                        FOOT_Fgi = (1 - 0.7 * Math.Tan(THloadRAD)) ^ (MSG + 1)
                    Case 3

                        Try
                            MSG = (2 + B / L) / (1 + B / L)
                            ' Absolute values are used, so the sign of the horizontal force or of
                            ' the resultant does not change the reduction; only their magnitudes
                            ' count.
                            FOOT_Fgi = (1 - Math.Abs(Fx) / (Math.Abs(Nres) + acCotPHI)) ^ (MSG + 1)
                        Catch ex As Exception
                            FOOT_Fgi = 0
                        End Try

                End Select
            End If
        End Function

    End Class

End Module
End Namespace
