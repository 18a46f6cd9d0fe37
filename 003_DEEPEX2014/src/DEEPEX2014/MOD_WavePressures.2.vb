' Computes wave quantities for a wall design: the height ho, the pressures at the still-water
' surface and the bottom, Sainflou, Goda and Takahashi pressure terms, and the wave length. Each
' function takes its inputs by reference, returns a Double and never assigns to its arguments.
' When a MyXML_Result is passed, the function also appends its formula and rounded result to that
' report; passing Nothing skips the reporting and leaves the value the same. Several functions
' take others' results as inputs: ho feeds Return_hp, SainFlou_p1, SainFlou_p1_Alt and
' SainFlou_p3, po feeds SainFlou_p1_Alt and SailFlou_p2bot_seaward, and the Takahashi d11/d22
' values lead through d1/d2 into the alpha_i1 factor. The Method integers select a formula, and
' each function numbers its methods in its own way.
Imports DEEPEX2014.MOD_WavePressures
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014

Partial Module MOD_WavePressures

    Partial Public Class WaveAnalysisSettings

        'Waveforce
#Region "ho method dependent"
        ''' <summary>
        ''' Method codes here differ from those in Return_po and Return_hp. 1 is full Sainflou, 2 to
        ''' 4 give half of that, 5 is Miche, and any other value uses the coth form on d_water_front.
        ''' Example with Hinc = 4.4, Lwave = 40, d_water = 12: coth(1.885) ≈ 1.047, so ho ≈ 1.592 for 1.
        ''' </summary>
        Public Function Return_ho(ByRef Method As Integer, ByRef Hinc As Double, ByRef d_water As Double, ByRef Hwave As Double, ByRef Lwave As Double, ByRef myxml As MyXML_Result, ByRef d_water_front As Double, ByRef MyI As ProjectInformation) As Double

            Dim ho As Double = 0.0

            ' Only Method 1 keeps the full amplitude; 2, 3 and 4 share the halved formula, so
            ' switching a caller among them changes only the report text, not the value.
            Select Case Method

                Case Is = 1
                    'Sainflou
                    ho = Math.PI * (Hinc ^ 2) / Lwave * coth(2 * Math.PI * d_water / Lwave)
                    ' Each branch writes to the report only when a result object was passed; the
                    ' returned ho does not depend on it.
                    If Not myxml Is Nothing Then
                        With myxml
                            .Add_ThreeParameterMerge("h", "o", "(" & GREEK_PI & " H", "inc", "2", "/", "", "L", "wave", "", ") coth(", "2" & GREEK_PI & "dwater/L", "wave", "", ")", Math.Round(ho, 3), MyI.UnitL & " per Sainflou")
                        End With
                    End If

                Case 2, 3, 4
                    'LK,Cem or simple Sainflou
                    ho = 0.5 * (Math.PI * (Hinc ^ 2) / Lwave) * coth(2 * Math.PI * d_water / Lwave)

                    If Not myxml Is Nothing Then
                        With myxml
                            .Add_SimpleText("Leidraad-Kustwerken 2023, CEM 2002, and Sainflou Simplified methods:")
                            .Add_ThreeParameterMerge("h", "o", "0.5 (" & GREEK_PI & " H", "inc", "2", "/", "", "L", "wave", "", ") coth(", "2" & GREEK_PI & "dwater/L", "wave", "", ")", Math.Round(ho, 3), MyI.UnitL)
                        End With
                    End If

                ' Case 5 uses Hwave rather than Hinc, so the Miche value does not follow the
                ' incident height.
                Case Is = 5
                    'Miche case.
                    Dim v1 As Double = Math.PI * (Hwave ^ 2) / (4 * Lwave)
                    ' v2 adds to 1 a term built from the hyperbolic sine and cosine of the same
                    ' 2πd/L argument used for v3; with d_water = 12 and Lwave = 40 that argument
                    ' is 1.885.
                    Dim v2 As Double = 1 + 3 / (4 * sinh(2 * Math.PI * d_water / Lwave) ^ 2 - 1 / (4 * Math.Cosh(2 * Math.PI * d_water / Lwave) ^ 2))
                    Dim v3 As Double = coth(2 * Math.PI * d_water / Lwave)
                    ho = v1 * v2 * v3

                    If Not myxml Is Nothing Then
                        With myxml
                            .Add_SimpleText("Miche method:")
                            .Add_FractionTwoByOneExtended("v", "1", GREEK_PI, "", "", "H", "wave", "2", "4 L", "wave", "", Math.Round(v1, 3) & MyI.UnitL, "", Math.Round(Math.PI, 4), 1, 2, Math.Round(Hwave, 3), 1, Math.Round(4 * Lwave, 3))
                            .Add_SimpleEqual("v", "2", "1 + 3/(4 (sinh(2 PI dwater/Lwave))^2 - 1/(4(Cosh(2 PI dwater/Lwave))^2))= " & Math.Round(v2, 3), " ")
                            .Add_SimpleEqual("v", "3", "coth(2 " & GREEK_PI & " dwater/Lwave )=" & Math.Round(v3, 3), "")
                            .Add_ThreeParameterMultiply("h", "o", "v", "1", "v", "2", "v", "3", Math.Round(ho, 3), MyI.UnitL)
                        End With
                    End If

                ' Unlike cases 1 to 4, the coth depth here is d_water_front and d_water is
                ' ignored; with Hinc = 4.4, Lwave = 40 and d_water_front = 12 the result equals
                ' case 1's ho of about 1.592.
                Case Else
                    ' Code om de algemene formule te oplossen bij een door gebruiker opgegegen wave height object
                    Dim v1 As Double = ((Math.PI * (Hinc ^ 2)) / (Lwave))
                    ho = v1 * coth(2 * Math.PI * d_water_front / Lwave)
                    If Not myxml Is Nothing Then
                        With myxml
                            .Add_SimpleEqual("d", "water.front", Math.Round(d_water_front, 3), MyI.UnitL)
                            .Add_ThreeParameterMerge("h", "o", "(" & GREEK_PI & " H", "inc", "2", "/", "", "L", "wave", "", ") coth(", "2" & GREEK_PI & "dwater.front/L", "wave", "", ")", Math.Round(ho, 3), MyI.UnitL & " per Sainflou")
                        End With
                    End If
            End Select
            Return ho
        End Function

        ''' <summary>
        ''' Repeats the Case Else formula of Return_ho on the front depth with no method choice;
        ''' only the report label o.low.wave and the Sainflou-McConnell note differ.
        ''' </summary>
        Public Function Return_ho_Sainflou_McConnell(ByRef Hinc As Double, ByRef Lwave As Double, ByRef d_water_Front As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim myMath = Math.PI * (Hinc ^ 2) / Lwave
            Dim ho = myMath * coth(2 * Math.PI * d_water_Front / Lwave)
            If Not myxml Is Nothing Then
                With myxml
                    .Add_ThreeParameterMerge("h", "o.low.wave", "(" & GREEK_PI & " H", "inc", "2", "/", "", "L", "wave", "", ") coth(", "2" & GREEK_PI & "dwater.front/L", "wave", "", ")", Math.Round(ho, 3), MyI.UnitL & " per Sainflou-McConnell")
                End With
            End If
            Return ho

        End Function


#End Region

#Region "Parameter values at free water surface"
        ''' <summary>
        ''' Adds the incident height once for Method 2 and twice for every other code, including 1,
        ''' 3 and 4, and writes no report line. With ho = 1.592 and Hinc = 4.4, Method 2 gives 5.992
        ''' and the others give 10.392.
        ''' </summary>
        Public Function Return_hp(ByRef Method As Integer, ByRef Hinc As Double, ByRef ho As Double) As Double
            Select Case Method
                Case Is = 2
                    Return ho + Hinc
                Case Else
                    Return ho + 2 * Hinc
            End Select
        End Function

        Public Function Return_po(ByRef Method As Integer, ByRef pg_water As Double, ByRef Hlocal As Double, ByRef Hinc As Double, ByRef d_water As Double, ByRef Hwave As Double, ByRef Lwave As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            Dim po As Double

            ' Any Method outside 1 to 4 leaves po at its default of 0 and returns 0, with no
            ' report line.
            Select Case Method
                Case Is = 1
                    ' Sainflou. Not to be used in Seaward Cells!
                    po = pg_water * 2 * Hlocal / Math.Cosh(Math.PI * d_water / Lwave)
                    If Not MyXML Is Nothing Then
                        ' Report values are rounded to RoundF + 1 decimals; the returned po is
                        ' unrounded.
                        MyXML.Add_FractionTwoByTwo("p", "o", " 2 pg", "water", "", "H", "local", "", "cosh(" & GREEK_PI & " d", "water", "", "/Lwave)", "", "", Math.Round(po, MyI.RoundF + 1), MyI.UnitS & " Sainflou")
                    End If


                ' Example with pg_water = 10, Hinc = 4.4, d_water = 12, Lwave = 40: cosh(1.885) ≈
                ' 3.369, so po ≈ 13.06; method 3 doubles this to about 26.12.
                Case Is = 2
                    'LK2003
                    po = pg_water * Hinc / Math.Cosh(2 * Math.PI * d_water / Lwave)

                    If Not MyXML Is Nothing Then
                        MyXML.Add_FractionTwoByTwo("p", "o", " pg", "water", "", "H", "inc", "", "cosh(2" & GREEK_PI & " d", "water", "", "/Lwave)", "", "", Math.Round(po, MyI.RoundF + 1), MyI.UnitS & " Leidraad Kustwerken 2003")
                    End If

                Case Is = 3
                    ' LK2023 or CEM 2002. try NOT to be used in SEAWARD cells!
                    po = pg_water * 2 * Hinc / Math.Cosh(2 * Math.PI * d_water / Lwave)

                    If Not MyXML Is Nothing Then
                        MyXML.Add_FractionTwoByTwo("p", "o", "2 pg", "water", "", "H", "inc", "", "cosh(2" & GREEK_PI & " d", "water", "", "/Lwave)", "", "", Math.Round(po, MyI.RoundF + 1), MyI.UnitS & " CEM 2002")
                    End If

                ' Method 4 uses Hwave, not Hinc, with the single-height factor of method 2.
                Case Is = 4
                    ' CEM 2002. try to be used in SEAWARD cells!
                    po = pg_water * Hwave / Math.Cosh(2 * Math.PI * d_water / Lwave)


                    If Not MyXML Is Nothing Then
                        MyXML.Add_FractionTwoByTwo("p", "o", "pg", "water", "", "H", "wave", "", "cosh(2" & GREEK_PI & " d", "water", "", "/Lwave)", "", "", Math.Round(po, MyI.RoundF + 1), MyI.UnitS & " CEM 2002")
                    End If

            End Select

            Return po

        End Function

#End Region

#Region "Pressures. Sainflou"

        ''' <summary>
        ''' Returns pg_water times (alpha_loc + ho) and writes nothing to the report.
        ''' </summary>
        Public Function SainFlou_p1(ByRef pg_water As Double, ByRef alpha_loc As Double, ByRef ho As Double) As Double
            Dim myP As Double = pg_water * (alpha_loc + ho)

            Return myP
        End Function

        Public Function SainFlou_p1_Alt(ByRef pg_water As Double, ByRef Hd As Double, ByRef ho As Double, ByRef d_water As Double, ByRef po As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            ' The bottom total po + pg_water·d_water is scaled by (Hd + ho) over (d_water + Hd +
            ' ho). Example with po = 13.06, pg_water = 10, d_water = 12, Hd = 4.4, ho = 1.592:
            ' 133.06 × 5.992 / 17.992 ≈ 44.31.
            Dim p1 = (po + pg_water * d_water) * (Hd + ho) / (d_water + Hd + ho)
            If Not MyXML Is Nothing Then
                MyXML.Add_OneParameterMergeTwoParameterFraction("p", "1", "(po + pg.water * d.water)", "", "", "Hd + ho", "", "d.water + Hd + Ho", "", Math.Round(p1, 3), MyI.UnitL & " Sainflou Alternative method")
            End If
            Return p1
        End Function

        Public Function SainFlou_p3(ByRef pg_water As Double, ByRef ho As Double, ByRef Hinc As Double, ByRef Method As Integer, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, ByRef subscriptHo As String) As Double

            Dim myreturn As Double

            ' Method 1 applies a 1.27 factor and any other code applies 1. The result is negative
            ' when ho exceeds Hinc, and nothing clamps it. Example with pg_water = 10, Hinc = 4.4,
            ' ho = 1.592: 28.08 for other codes, 35.66 for method 1.
            Select Case Method
                Case Is = 1
                    ' Leidraad-Kustwerken 2003
                    myreturn = 1.27 * pg_water * (Hinc - ho)
                    If Not MyXML Is Nothing Then
                        ' subscriptHo changes only the subscript shown on h in the report, not the
                        ' value.
                        MyXML.Add_ThreeParameterMerge("p", "3.low", "1.27 pg", "water", "", "", "(", "H", "inc", "", "-", "h", subscriptHo, "", ")", Math.Round(myreturn, MyI.RoundF + 1), MyI.UnitS & " Seaward SainFlou-McConnell")
                    End If

                Case Else
                    'LK2023, CEM2002
                    myreturn = pg_water * (Hinc - ho)
                    If Not MyXML Is Nothing Then
                        MyXML.Add_ThreeParameterMerge("p", "3.low", "pg", "water", "", "", "(", "H", "inc", "", "-", "h", subscriptHo, "", ")", Math.Round(myreturn, MyI.RoundF + 1), MyI.UnitS & " seaward basic equation")
                    End If
            End Select

            Return myreturn
        End Function


        Public Function SailFlou_p2bot_seaward(ByRef pg_water As Double, ByRef po As Double, ByRef Hinc As Double, ByRef d_water As Double, ByRef Lwave As Double, ByRef Method As Integer, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, ByRef subscriptHinc As String) As Double

            ' Method 1 recomputes the pressure from Hinc with the 1.27 factor and ignores po;
            ' every other code returns the caller's po unchanged, so the po method decides the
            ' result. With the inputs of the 13.06 example, method 1 gives about 16.59.
            Select Case Method
                Case Is = 1
                    Dim myreturn As Double = 1.27 * pg_water * Hinc / Math.Cosh(2 * Math.PI * d_water / Lwave)
                    If Not MyXML Is Nothing Then
                        MyXML.Add_FractionTwoByTwo("p", "2.bot.seaward", "1.27 pg", "water", "", "H", subscriptHinc, "", "cosh(2" & GREEK_PI & " d", "water", "", "/Lwave)", "", "", Math.Round(myreturn, MyI.RoundF + 1), MyI.UnitS & " Seaward SainFlou-McConnell")
                    End If
                    Return myreturn


                Case Else
                    If Not MyXML Is Nothing Then
                        MyXML.Add_SimpleEqual("p", "2.bot.seaward", Math.Round(po, MyI.RoundF + 1), MyI.UnitF & " set to po")
                    End If
                    Return po


            End Select

        End Function

#End Region

#Region "Pressures. Goda"
        Public Function Goda_nStar(ByRef Brad As Double, ByRef Lamda1 As Double, ByRef Hd As Double, ByRef MyXML As MyXML_Result) As Double
            ' Brad goes straight into Math.Cos, so it must be in radians. At Brad = 0 the factor
            ' is 1.5, giving 1.5 × Lamda1 × Hd; at a right angle it drops to 0.75 × Lamda1 × Hd.
            Dim nStar As Double = 0.75 * (1 + Math.Cos(Brad)) * Lamda1 * Hd
            If Not MyXML Is Nothing Then
                MyXML.Add_ThreeParameterMerge("n", "*", "0.75(1+cos(" & GREEK_BETA & "))", "", "", "", "", GREEK_Lamda, "1", "", "", "H", "d", "", "", Math.Round(nStar, 3), " ")
            End If
            Return nStar
        End Function

        Public Function Goda_a1(ByRef h_front As Double, ByRef Ld As Double, ByRef MyXML As MyXML_Result) As Double
            Dim v1 As Double = 0.6
            Dim v2 As Double = 0.5
            Dim v3 As Double = (4 * Math.PI * h_front) / Ld
            ' x/sinh(x) falls from 1 toward 0 as x = 4πh/Ld grows, so a1 lies between 0.6 and 1.1;
            ' h_front = 0 gives 0/0 and NaN. Example with h_front = 12 and Ld = 40: x ≈ 3.770,
            ' sinh ≈ 21.68, ratio ≈ 0.174, a1 ≈ 0.615.
            Dim a1 As Double = v1 + v2 * (v3 / sinh(4 * Math.PI * h_front / Ld)) ^ 2

            If Not MyXML Is Nothing Then
                MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_ALPHA, "1", "0.6", "", " +0.5", "[4 " & GREEK_PI & " h.front/L", "d", "sinh(4 " & GREEK_PI & " h.front/Ld)", "", Math.Round(a1, 3), " Goda parameter", 2)
            End If

            Return a1
        End Function

        Public Function Goda_a2(ByRef hb As Double, ByRef Hd As Double, ByRef d_front As Double, ByRef MyXML As MyXML_Result) As Double
            Dim v1 As Double = ((hb - d_front) / (3 * hb)) * (Hd / d_front) ^ 2
            Dim v2 As Double = 2 * d_front / Hd

            ' The smaller of the two is kept. v1 turns negative when hb is below d_front and then
            ' wins the Min; hb, d_front and Hd must be nonzero. Example with hb = 15, d_front =
            ' 10, Hd = 4: v1 = (5/45)(0.4)² ≈ 0.0178 and v2 = 5, so a2 ≈ 0.0178.
            Dim a2 As Double = Math.Min(v1, v2)
            If Not MyXML Is Nothing Then
                MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent("v", "1", "(hb -d.front)/(3 hb)", "", "", "H", "d", "d", "front", Math.Round(v1, 3), "", 2)
                MyXML.Add_FractionSimple("v", "2", "", "d", "front", "", "", "H", "d", "", "", Math.Round(v2, 3), "")
                MyXML.Add_TwoParameterMinComma(GREEK_ALPHA, "2", "v", "1", "v", "2", Math.Round(a2, 3), " according to Goda")
            End If
            Return a2
        End Function

        Public Function Goda_a3(ByRef h_front As Double, ByRef h_prime As Double, ByRef Ld As Double, ByRef MyXML As MyXML_Result) As Double
            ' 1 − 1/cosh lies in [0, 1), so for h_prime between 0 and h_front, a3 stays between 0
            ' and 1; h_prime = 0 gives exactly 1.
            Dim a3 As Double = 1 - (h_prime / h_front) * (1.0 - 1 / (Math.Cosh(2 * Math.PI * h_front / Ld)))

            If Not MyXML Is Nothing Then
                With MyXML
                    .Add_SimpleEqual(GREEK_ALPHA, "3", "1 -(h.prime/h.front)(1 - 1/(Cosh(2 " & GREEK_PI & " h.front/Ld))) = " & Math.Round(a3, 3), " according to Goda")

                End With
            End If

            Return a3

        End Function

        Public Function Goda_a4(ByRef nStar As Double, ByRef hc As Double, ByRef MyXML As MyXML_Result) As Double
            Dim a4 As Double
            ' nStar at or below hc gives 0; above it, with hc ≥ 0, the result lies in (0, 1].
            ' Example: nStar = 6 and hc = 3 give 0.5.
            If nStar > hc Then
                a4 = 1 - hc / nStar
                If Not MyXML Is Nothing Then
                    MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_ALPHA, "4", "1", "", "-", "h", "c", "n", "*", Math.Round(a4, 3), " because n* is greater than hc")
                End If
                Return a4
            Else
                If Not MyXML Is Nothing Then
                    MyXML.Add_SimpleEqual(GREEK_ALPHA, "4", 0, " because nStar smaller equal to hc")
                End If
                Return 0
            End If


        End Function

        Public Function Goda_p1(ByRef BETArad As Double, ByRef LAMDA1 As Double, ByRef a1 As Double, ByRef LAMDA2 As Double, ByRef a_star As Double, ByRef Hd As Double, ByRef pg_water As Double) As Double

            ' Uses the same radian angle as Goda_nStar and writes no report line. At BETArad = 0
            ' it reduces to (LAMDA1·a1 + LAMDA2·a_star)·pg_water·Hd.
            Dim p1 = 0.5 * (1 + Math.Cos(BETArad)) * (LAMDA1 * a1 + LAMDA2 * a_star * (Math.Cos(BETArad) ^ 2)) * pg_water * Hd

            Return p1

        End Function

#End Region


        Public Function Takahashi_alpha_i0(ByRef Hwave As Double, ByRef d_front As Double) As Double
            ' Returns H/d capped at 2. Both branches give 2 at Hwave = 2·d_front, so the cap has
            ' no jump. Examples: Hwave = 3, d_front = 2 gives 1.5; Hwave = 5, d_front = 2 gives 2.
            If Hwave <= 2 * d_front Then
                Return Hwave / d_front
            Else
                Return 2
            End If

        End Function

        Public Function Takahash_alpha_i1(ByRef d2 As Double, ByRef d1 As Double) As Double
            ' At d2 = 0 both branches give 1/cosh(d1), so the switch is continuous. d1 and d2 have
            ' the form that Takahashi_d1 and Takahashi_d2 return.
            If d2 <= 0.0 Then
                Return Math.Cos(d2) / Math.Cosh(d1)
            Else
                Return 1 / (Math.Cosh(d1) * (Math.Cosh(d2) ^ 0.5))
            End If
        End Function

        Public Function Takahashi_d1(ByRef d11 As Double) As Double
            ' The slope is 20 for non-positive d11 and 15 for positive d11; both branches give 0
            ' at 0.
            If (d11 <= 0.0) Then
                Return 20 * d11
            Else
                Return 15 * d11
            End If
        End Function

        Public Function Takahashi_d2(ByRef d22 As Double) As Double
            ' The slope is 3 above zero and 4.9 at or below it; both give 0 at 0.
            If d22 > 0.0 Then
                Return 3 * d22
            Else
                Return 4.9 * d22
            End If
        End Function

        Public Function Takahashi_d11(ByRef Bm As Double, ByRef Lwave As Double, ByRef h_far As Double, ByRef d_front As Double) As Double
            ' Both terms vanish at Bm/Lwave = 0.12 and (h_far − d_front)/h_far = 0.6, and h_far
            ' must be nonzero. Example with Bm/Lwave = 0.2 and a ratio of 0.5: 0.93 × 0.08 + 0.36
            ' × (−0.1) = 0.0384.
            Dim d11 As Double = 0.93 * (Bm / Lwave - 0.12) + 0.36 * ((h_far - d_front) / h_far - 0.6)
            Return d11

        End Function

        Public Function Takahashi_d22(ByRef Bm As Double, ByRef Lwave As Double, ByRef h_far As Double, ByRef d_front As Double) As Double
            ' Uses the same two offsets as Takahashi_d11 with the weights swapped and the first
            ' one negated. With the same example: −0.36 × 0.08 + 0.93 × (−0.1) = −0.1218.
            Dim d22 As Double = -0.36 * (Bm / Lwave - 0.12) + 0.93 * ((h_far - d_front) / h_far - 0.6)
            Return d22
        End Function

#Region "Lwave"
        Public Function ReturnWaveLength(ByRef MyType As Integer, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim Twave As Double

            Dim g As Double = 9.81
            ' g is scaled by a fixed factor when UnitSystem is 1, so the result is in that
            ' system's length unit.
            If MyI.UnitSystem = 1 Then
                g = g * 3.280839895013123
            End If

            ' MyType 0 returns L unchanged and skips the formula; 1, 2 and 3 pick Tp, T1_3 or
            ' Tavg. Any other code leaves Twave at 0, so the function returns 0.
            Select Case MyType
                Case Is = 0
                    If Not MyXML Is Nothing Then
                        MyXML.Add_SimpleEqual("L", "wave", Math.Round(L, 3), MyI.UnitL & " user defined wave length.")
                    End If
                    Return L
                Case Is = 2
                    Twave = T1_3
                    If Not MyXML Is Nothing Then
                        MyXML.Add_TwoParameterMultiply("T", "wave", " ", "", "T", "1_3", Math.Round(Twave, 3), "sec")
                    End If

                Case Is = 3
                    Twave = Tavg
                    If Not MyXML Is Nothing Then
                        MyXML.Add_TwoParameterMultiply("T", "wave", " ", "", "T", "average", Math.Round(Twave, 3), "sec")
                    End If

                Case Is = 1
                    Twave = Tp
                    If Not MyXML Is Nothing Then
                        MyXML.Add_TwoParameterMultiply("T", "wave", " ", "", "T", "peak", Math.Round(Twave, 3), "sec")
                    End If

            End Select

            ' Wave length is g·T²/2π, with no depth term. Example with T = 8 s and g = 9.81: 9.81
            ' × 64 / 6.283 ≈ 99.92.
            Dim myreturn As Double = g * (Twave ^ 2) / (2 * Math.PI)

            If Not MyXML Is Nothing Then
                MyXML.Add_SimpleEqual("g", "", Math.Round(g, 2), MyI.UnitL & "/sec2")
                MyXML.Add_FractionTwoByOne("L", "wave", "g", "", "", "T", "wave", "2", "2" & GREEK_PI, "", "", Math.Round(myreturn, 3), MyI.UnitL)
            End If

            Return myreturn
        End Function
#End Region

    End Class

End Module
End Namespace
