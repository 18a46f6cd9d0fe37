' Computes dimensionless coastal wave quantities: wave steepness from wave height and period, the
' breaker parameter from slope angle and steepness, conversions between two wave periods,
' transmission and reflection coefficients, and a linear run-up ratio. The steepness results feed
' the breaker parameter functions, and a breaker parameter can then feed the run-up ratio. Several
' functions can also write the formula and a rounded result into a MyXML_Result report, but only
' when one is passed; otherwise they just calculate. All functions are shared and keep no state,
' so they can be called in any order.
Imports DEEPEX2014.MOD_Test_QuayWalls
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_WavePressures

    Partial Class WaveAnalysisSettings

        Public Shared Function WaveSteepness_So(ByRef Hwave As Double,
                                          ByRef T As Double,
                                          ByRef g As Double,
                                          Optional ByRef MyXML As MyXML_Result = Nothing,
                                          Optional subS As String = "o",
                                          Optional subT As String = "p",
                                          Optional subHwave As String = "wave") As Double

            ' Steepness is S = 2πH / (gT²); the ^ is applied before the multiplication, so only T
            ' is squared. Example: H = 2, T = 8, g = 9.81 gives 12.566 / 627.84 ≈ 0.020. With T =
            ' 0 and H > 0, Double division gives Infinity instead of an exception.
            Dim S As Double = 2 * Math.PI * Hwave / (g * T ^ 2)

            If MyXML IsNot Nothing Then
                ' Only the report shows the value rounded to 3 decimals; the caller gets the
                ' full-precision S. The sub* arguments change only the subscripts shown in the
                ' report.
                MyXML.Add_FractionOneByTwo("S", subS, "2 " & GREEK_PI & " H", subHwave, "", "g", "", "",
                                           "T", subT, "2", Math.Round(S, 3), " wave steepness Eq. 5.1 Rock manual")

            End If

            Return S

        End Function

        Public Shared Function WaveSteepness_Som(ByRef Hwave As Double,
                                          ByRef Tm As Double,
                                          ByRef g As Double,
                                          Optional ByRef MyXML As MyXML_Result = Nothing,
                                          Optional subS As String = "om",
                                          Optional subT As String = "avg",
                                          Optional subHwave As String = "wave") As Double

            ' Uses the same formula as WaveSteepness_So; only the period passed in and the default
            ' report labels differ.
            Dim S As Double = 2 * Math.PI * Hwave / (g * Tm ^ 2)

            If MyXML IsNot Nothing Then
                MyXML.Add_FractionOneByTwo("S", subS, "2 " & GREEK_PI & " H", subHwave, "", "g", "", "",
                                           "T", subT, "2", Math.Round(S, 3), " wave steepness Eq. 5.1 Rock manual")

            End If

            Return S

        End Function

        Public Shared Function WaveSteepness_Som1_0(ByRef Hwave As Double,
                                          ByRef Tm1_0 As Double,
                                          ByRef g As Double,
                                          Optional ByRef MyXML As MyXML_Result = Nothing,
                                          Optional subS As String = "om1_0",
                                          Optional subT As String = "m1_0",
                                          Optional subHwave As String = "m0") As Double

            ' Uses the same formula again, labelled with the m1_0 period and the m0 wave height.
            Dim S As Double = 2 * Math.PI * Hwave / (g * Tm1_0 ^ 2)

            If MyXML IsNot Nothing Then
                MyXML.Add_FractionOneByTwo("S", subS, "2 " & GREEK_PI & " H", subHwave, "", "g", "", "",
                                           "T", subT, "2", Math.Round(S, 3), " wave steepness Eq. 5.1 Rock manual")

            End If

            Return S

        End Function


        Public Shared Function WaveSteepness_Sp(ByRef Hwave As Double,
                                          ByRef Tp As Double,
                                          ByRef g As Double) As Double

            ' Computes the same steepness without any report output.
            Dim S As Double = 2 * Math.PI * Hwave / (g * Tp ^ 2)

            Return S

        End Function

        Public Shared Function WaveSteepness_Sp1_0(ByRef Hwave As Double,
                                          ByRef Tp1_0 As Double,
                                          ByRef g As Double) As Double

            Dim S As Double = 2 * Math.PI * Hwave / (g * Tp1_0 ^ 2)

            Return S

        End Function

        Public Shared Function BreakerParameter(ByRef alpha_rad As Double, ByRef So As Double, Optional ByRef MyXML As MyXML_Result = Nothing, Optional ByRef subS As String = "o") As Double

            ' The breaker parameter is ξ = tan(α) / √S, and α must be in radians. Example: a 1:3
            ' slope has tan α = 0.333, and S = 0.02 gives √S = 0.1414, so ξ ≈ 2.36. S = 0 gives
            ' Infinity, and a negative S gives NaN.
            Dim breakerParam As Double = Math.Tan(alpha_rad) / Math.Sqrt(So)

            If MyXML IsNot Nothing Then
                MyXML.Add_FractionSimple(GREEK_Xi, subS, "tan(" & GREEK_ALPHA & ")", "",
                                         "S" & subS & "^0.5", "", Math.Round(breakerParam, 5), " breaker parameter Eq. 5.2 Rock manual")
            End If

            Return breakerParam

        End Function

        Public Shared Function BreakerParameter_m(ByRef alpha_rad As Double, ByRef Som As Double, Optional ByRef MyXML As MyXML_Result = Nothing, Optional ByRef subS As String = "m") As Double

            Dim breakerParameter As Double = Math.Tan(alpha_rad) / Math.Sqrt(Som)

            If MyXML IsNot Nothing Then
                ' The ξ subscript is fixed to "m" here, so subS changes only the steepness label
                ' in the denominator.
                MyXML.Add_FractionSimple(GREEK_Xi, "m", "tan(" & GREEK_ALPHA & ")", "",
                                         "S" & subS & "^0.5", "", Math.Round(breakerParameter, 5), " breaker parameter Eq. 5.2 Rock manual")
            End If

            Return breakerParameter

        End Function


        Public Shared Function BreakerParameter_m1_0(ByRef alpha_rad As Double, ByRef Som1_0 As Double, Optional ByRef MyXML As MyXML_Result = Nothing, Optional ByRef subS As String = "m1_0") As Double

            Dim breakerParameter As Double = Math.Tan(alpha_rad) / Math.Sqrt(Som1_0)

            If MyXML IsNot Nothing Then
                ' The ξ subscript is fixed to "m1_0"; as above, subS affects only the denominator
                ' label.
                MyXML.Add_FractionSimple(GREEK_Xi, "m1_0", "tan(" & GREEK_ALPHA & ")", "",
                                         "S" & subS & "^0.5", "", Math.Round(breakerParameter, 5), " breaker parameter Eq. 5.2 Rock manual")
            End If

            Return breakerParameter

        End Function

        Public Shared Function BreakerParameter_p1_0(ByRef alpha_rad As Double, ByRef Sop1_0 As Double) As Double

            ' Computes the same ξ without any report output.
            Dim breakerParameter As Double = Math.Tan(alpha_rad) / Math.Sqrt(Sop1_0)

            Return breakerParameter

        End Function

        Public Shared Function WaveRunUp_Tm1_0(ByRef Tp As Double) As Double

            ' Converts a Tp period into Tm1_0 with a fixed factor of 1.1. Example: Tp = 11 gives
            ' 10. WaveRunUp_Tp applies the inverse.
            Return Tp / 1.1

        End Function

        Public Shared Function WaveRunUp_Tp(ByRef Tm1_0 As Double) As Double

            ' Multiplies by the same 1.1 factor, so a round trip through both conversions returns
            ' the starting value.
            Return Tm1_0 * 1.1

        End Function

        Public Shared Function WaveTransmition_Ct(ByRef Ht As Double, ByRef Hi As Double) As Double

            ' Divides transmitted height by incident height. Hi = 0 gives Infinity, or NaN when Ht
            ' is also 0.
            Return Ht / Hi

        End Function
        Public Shared Function WaveReflection_Cr(ByRef Hr As Double, ByRef Hi As Double) As Double

            ' Divides reflected height by incident height, with the same zero-Hi behaviour as the
            ' transmission coefficient.
            Return Hr / Hi

        End Function

        Public Shared Function WaveRunUp_ratio_Linear(ByRef alpha_val As Double, ByRef breakerParameterVal As Double, ByRef betaVAL As Double,
                                               Optional MyXML As MyXML_Result = Nothing, Optional RuNote As String = "u2%",
                                               Optional xiNOTE As String = "p") As Double

            ' The run-up ratio is linear in the breaker parameter: A·ξ + B. Example: A = 0.5, ξ =
            ' 2, B = 0.3 gives 1.3. Unlike the other reporting functions, MyXML is taken ByVal
            ' here.
            Dim Ru_ratio As Double = alpha_val * breakerParameterVal + betaVAL

            If MyXML IsNot Nothing Then

                ' The report receives A, ξ, B and the result, each rounded to 3 decimals, while
                ' the returned value stays unrounded.
                MyXML.Add_ThreeParameterMerge("ruRAT", RuNote,
                                              "A", "", "", "", "", GREEK_Xi, xiNOTE, "", "+", "B", "", "", "",
                                              Math.Round(alpha_val, 3), Math.Round(breakerParameterVal, 3), Math.Round(betaVAL, 3),
                                              Math.Round(Ru_ratio, 3), " wave run up ratio, Equation 5.6 Rock Manual")

            End If

            Return Ru_ratio

        End Function

    End Class

End Module
End Namespace
