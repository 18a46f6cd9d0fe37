' Classifies a steel section's web and flange into classes 1 to 4 by comparing a
' width-to-thickness ratio with limits that scale with Epsilon, the square root of a reference
' strength over Fy. Each of the three functions works alone. It converts the reference strength
' when MyU is not 2, computes its limits and ratio, records each intermediate value on MyCalc as
' it goes, and returns the class as an Integer. The compression and bending case also derives
' alpha from Ned and the section values, and Psi from the lowest edge stress, and these choose
' which limit formulas apply. The functions share only the UnitConvert table and the GREEK_ symbol
' constants.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        ' ----------------------------------------------------------------
        Private Function IS800_Classify_WebClass_Bending(ByRef S As SteelBeam,
                                                         ByRef Fy As Double,
                                                         ByRef MyU As Integer,
                                                         ByRef MyCalc As MOD_XmlResults.MyXML_Result,
                                                         ByRef MyI As ProjectInformation) As Integer
            ' Pure bending of the web: the limits are fixed multiples of Epsilon, so the class
            ' depends only on S.T over S.tw and on Fy. Example with MyU 2 and Fy 355: Epsilon is
            ' sqrt(250/355) = 0.839, giving limits 70.49, 88.12 and 105.74. A ratio of 90 lies
            ' above the second limit and at or below the third, so the web is Class 3.
            Dim WebClassLimit2 As Double                              'Calc
            Dim WebClassLimit3 As Double                              'Calc
            Dim WebClassLimit1 As Double                              'Calc
            Dim Epsilon As Double                              'Calc
            Dim My250 As Double
            Dim C_t As Double                      'Calc
            ' Starts at Class 1, which the final Else keeps, so a ratio at or below the first
            ' limit needs no assignment.
            Dim MyWebClass As Integer = 1

            My250 = 250

            'project units
            If MyU <> 2 Then
                ' The reference 250 is rescaled by the ratio of two UnitConvert entries so it is
                ' in the same units as Fy. With MyU 2 that ratio would be UnitConvert(1).fc over
                ' itself, so skipping it there changes nothing.
                My250 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            'intermediate values
            Epsilon = Math.Sqrt(My250 / Fy)

            'Report
            With MyCalc
                .Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "250 MPa", "", "", "F", "y", "",
                                                      CStr(Math.Round(Epsilon, 3)), " ",
                                                      Math.Round(My250, 3), 0, 0, Math.Round(Fy, 3), 1)
                ' The limits are computed before the report lines that print them. For positive
                ' Epsilon they keep the order limit 1 < limit 2 < limit 3, which the banding below
                ' relies on.
                WebClassLimit1 = 84 * Epsilon
                WebClassLimit2 = 105 * Epsilon
                WebClassLimit3 = 126 * Epsilon
                .Add_TwoParameterMultiply("Web in bending class 1 limit, LIM", "1", "84", "", GREEK_Epsilon, "", CStr(Math.Round(WebClassLimit1, 3)), ", Table 2.")
                .Add_TwoParameterMultiply("Web in bending class 2 limit, LIM", "2", "105", "", GREEK_Epsilon, "", CStr(Math.Round(WebClassLimit2, 3)), ", Table 2.")
                .Add_TwoParameterMultiply("Web in bending class 3 limit, LIM", "3", "126", "", GREEK_Epsilon, "", CStr(Math.Round(WebClassLimit3, 3)), ", Table 2.")
                ' If S.tw is zero and S.T is positive, Double division gives positive infinity and
                ' the chain below returns Class 4. A 0/0 gives NaN, every comparison then fails,
                ' and the Else reports Class 1.
                C_t = S.T / S.tw
                .Add_TwoParameterFractionExtended( _
                    "T/tw = C/t =", "", "T", "", "", "t", "w", "", CStr(Math.Round(C_t, 3)), " ",
                    Math.Round(S.T, MyI.RoundDX), 1, 1, Math.Round(S.tw, MyI.RoundDX))
            End With

            ' Each band is open below and closed above, so a ratio exactly equal to a limit falls
            ' in the lower class. With Epsilon 1, a ratio of 84 is Class 1 and 105 is Class 2.
            If (C_t > WebClassLimit1 And C_t <= WebClassLimit2) Then
                MyWebClass = 2
                MyCalc.Add_SimpleText("T/tw between Web class 1 and 2 limits. Web for bending classified as Class 2")
            ElseIf (C_t > WebClassLimit2 And C_t <= WebClassLimit3) Then
                MyWebClass = 3
                MyCalc.Add_SimpleText("T/tw between Web class 2 and 3 limits. Web for bending classified as Class 3")
            ElseIf C_t > WebClassLimit3 Then
                MyWebClass = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web for bending classified as Class 4")
            Else
                MyCalc.Add_SimpleText("T/tw smaller than Web Class 1 limit. Web for bending classified as Class 1")
            End If

            ' The return is set by assigning to the function name and is one of 1, 2, 3 or 4.
            IS800_Classify_WebClass_Bending = MyWebClass

        End Function

        ' ----------------------------------------------------------------
        Private Function IS800_Classify_WebClass_CompressionAndBending(ByRef S As SteelBeam,
                                                                      ByRef Fy As Double,
                                                                      ByRef MyU As Integer,
                                                                      ByRef Ned As Double,
                                                                      ByRef MyI As ProjectInformation,
                                                                      ByRef L As BeamLoad,
                                                                      ByRef MyCalc As MOD_XmlResults.MyXML_Result) As Integer
            ' Combined axial force and bending: the web limits here vary with alpha, derived from
            ' Ned, and with Psi, the lowest edge stress over FyReduced. The same section can
            ' therefore move between classes as the load changes. The reference strength is 235
            ' rather than 250, while the ratio S.T over S.tw is the same as in pure bending.
            Dim WebClassLimit2 As Double                              'Calc
            Dim WebClassLimit3 As Double                              'Calc
            Dim WebClassLimit1 As Double                              'Calc
            Dim Psy As Double                              'Calc
            Dim Sigma_TR As Double                              'Calc
            Dim Sigma_TL As Double                              'Calc
            Dim Sigma_BR As Double                              'Calc
            Dim Sigma_BL As Double                              'Calc
            Dim Sigma_MAX As Double                              'Calc
            Dim Sigma_MIN As Double                              'Calc
            Dim My235 As Double
            Dim Epsilon As Double                              'Calc
            Dim C_t As Double                      'Calc
            Dim MyWebClass As Integer
            Dim FyReduced As Double
            Dim k1 As Double
            Dim k2 As Double
            Dim NormalZ As Double
            'default values
            My235 = 235
            ' These defaults hold for MyU 2: Class 1, unit moment scaling, and FyReduced equal to
            ' Fy.
            MyWebClass = 1
            k1 = 1
            k2 = 1
            FyReduced = Fy

            'Report
            MyCalc.Add_SimpleText("IS does not directly offer limits for compression and bending. Use EC3 classification as codes are similar.")
            ' The ratio is reported first, and the limits it is compared with come only after
            ' alpha and Psi are known.
            C_t = S.T / S.tw
            MyCalc.Add_TwoParameterFractionExtended( _
                "T/tw = C/t =", "", "T", "", "", "t", "w", "", CStr(Math.Round(C_t, 3)), " ",
                Math.Round(S.T, MyI.RoundDX), 1, 1, Math.Round(S.tw, MyI.RoundDX))

            'project units
            If MyU <> 2 Then
                ' In other units both the reference strength and FyReduced are converted.
                ' FyReduced later divides Sigma_MIN to give Psi, and it is also the bound that
                ' chooses the Class 3 formula.
                My235 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
                k1 = MyI.ConvLD
                FyReduced *= MyI.ConvFY
            End If
            ' Because this assignment follows the If, k1 ends as MyI.ConvLD for every MyU, and it
            ' scales both moment terms in the four edge stresses.
            k1 = MyI.ConvLD

            'intermediate values
            Epsilon = Math.Sqrt(My235 / Fy)
            'Report
            With MyCalc
                .Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "235 MPa", "", "", "F", "y", "",
                                                      CStr(Math.Round(Epsilon, 3)), " ",
                                                      Math.Round(My235, 3), 0, 0, Math.Round(Fy, 3), 1)
            End With

            'Classification diagram NOMINAL+CLASSLIMIT VALUE
            NormalZ = 1 / S.T * (0.5 * S.D + 0.5 * Ned / (S.tw * Fy * MyI.ConvFY) - S.k)

            ' NormalZ, reported as alpha, comes from the line above. Worked example with 200 for
            ' S.T, 250 for S.D, 25 for S.k and Ned 0: (0.5 x 250 - 25) / 200 = 0.5. A positive Ned
            ' raises alpha through its 0.5 Ned / (S.tw Fy ConvFY) term.
            With MyCalc
                .Add_TwoParametersFractionTimesParameterMinusFractionMinusParameter(GREEK_ALPHA, "", 0, "1", "", "", "T", "", "", 0, "0.5 D",
                                                                                    "", "", "0.5 N", "ed", "", "t", "w", "", "f", "y", "", "-K", "",
                                                                                    CStr(Math.Round(NormalZ, 3)), " ")
                ' The unclamped alpha is reported first and the clamped value on the next line,
                ' and only the clamped value, between 0 and 1, feeds the limits. A clamped alpha
                ' of 0 makes both limits in the lower branch positive infinity in Double
                ' arithmetic.
                NormalZ = Math.Max(Math.Min(NormalZ, 1), 0)
                .Add_SimpleText(GREEK_ALPHA & " between 0 and 1, " & GREEK_ALPHA & "= " & CStr(Math.Round(NormalZ, 3)))
            End With

            ' The four edge stresses combine Ned over S.A with each sign pairing of two moment
            ' terms: L.Mx times k1 over S.Sxx, and L.Myy times k1 over S.Syy. Taking the extremes
            ' of the four therefore covers every corner of the section.
            MyCalc.Add_SimpleText("Calculate elastic stresses at section edges:")

            'Axial stress
            Sigma_TR = Ned / S.A + L.Mx * k1 / S.Sxx + L.Myy * k1 / S.Syy
            MyCalc.Add_ThreeFractionsAddSubtract(GREEK_Sigma, "bot.right", "+", 0, "N", "ed", "", "A", "st", "", "+", "0", "M", "y", "", "W", "el.y",
                                                 "", "+", "0", "M", "z", "", "W", "el.z ", "", CStr(Math.Round(Sigma_TR, 3)), MyI.UnitF & "/" & MyI.UnitD & "2")

            'Axial stress
            Sigma_TL = Ned / S.A + L.Mx * k1 / S.Sxx - L.Myy * k1 / S.Syy
            MyCalc.Add_ThreeFractionsAddSubtract(GREEK_Sigma, "bot.left", "+", 0, "N", "ed", "", "A", "st", "", "+", "0", "M", "y", "", "W", "el.y",
                                                 "", "-", "0", "M", "z", "", "W", "el.z ", "", CStr(Math.Round(Sigma_TL, 3)), MyI.UnitF & "/" & MyI.UnitD & "2")

            'Axial stress
            Sigma_BR = Ned / S.A - L.Mx * k1 / S.Sxx + L.Myy * k1 / S.Syy
            MyCalc.Add_ThreeFractionsAddSubtract(GREEK_Sigma, "top.right", "+", 0, "N", "ed", "", "A", "st", "", "-", "0", "M", "y", "", "W", "el.y",
                                                 "", "+", "0", "M", "z", "", "W", "el.z ", "", CStr(Math.Round(Sigma_BR, 3)), MyI.UnitF & "/" & MyI.UnitD & "2")


            'Axial stress
            Sigma_BL = Ned / S.A - L.Mx * k1 / S.Sxx - L.Myy * k1 / S.Syy
            MyCalc.Add_ThreeFractionsAddSubtract(GREEK_Sigma, "top.left", "+", 0, "N", "ed", "", "A", "st", "", "-", "0", "M", "y", "", "W", "el.y",
                                                 "", "-", "0", "M", "z", "", "W", "el.z ", "", CStr(Math.Round(Sigma_BL, 3)), MyI.UnitF & "/" & MyI.UnitD & "2")

            ' Clamping with 0 keeps Sigma_MAX at zero or above and Sigma_MIN at zero or below.
            ' When all four edge stresses are positive, Sigma_MIN is 0 and so Psi is 0.
            Sigma_MAX = Math.Max(Math.Max(Math.Max(Sigma_TL, Sigma_TR), Math.Max(Sigma_BL, Sigma_BR)), 0)
            Sigma_MIN = Math.Min(Math.Min(Math.Min(Sigma_TL, Sigma_TR), Math.Min(Sigma_BL, Sigma_BR)), 0)

            ' The 0.5 switch picks which pair of formulas gives the Class 1 and 2 limits. The
            ' first pair divides by (13 alpha - 1) and the second by alpha.
            If NormalZ > 0.5 Then
                MyCalc.Add_SimpleText(GREEK_ALPHA & " greater than 0.5 thus classification limits:")
                ' With alpha 0.75 the divisor is 13 x 0.75 - 1 = 8.75, giving 45.26 and 52.11
                ' times Epsilon. Just above 0.5 the limits are about 72 and 82.9 times Epsilon,
                ' close to the values the other branch gives at exactly 0.5.
                WebClassLimit1 = 396 * Epsilon / (13 * NormalZ - 1)                          ' NonLinear webs
                WebClassLimit2 = 456 * Epsilon / (13 * NormalZ - 1)                          ' NonLinear webs
                MyCalc.Add_FractionOneByTwoExtended(
                    "Limit Class 1: LIM", "1", "396 " & GREEK_Epsilon, "", "", "13 " & GREEK_ALPHA, "", "", "-1", "", "",
                    CStr(Math.Round(WebClassLimit1, 3)),
                    ", Class 1 webs bending/compression",
                    Math.Round(396 * Epsilon, 4), 0, 0, Math.Round(13 * NormalZ, 4), 0, -1)
                MyCalc.Add_FractionOneByTwoExtended(
                    "Limit Class 2: LIM", "2", "456 " & GREEK_Epsilon, "", "", "13 " & GREEK_ALPHA, "", "", "-1", "", "",
                    CStr(Math.Round(WebClassLimit2, 3)),
                    ", Class 2 webs bending/compression",
                    Math.Round(456 * Epsilon, 4), 0, 0, Math.Round(13 * NormalZ, 4), 0, -1)
            Else
                MyCalc.Add_SimpleText(GREEK_ALPHA & " 0.5 or smaller thus classification limits:")
                ' At alpha 0.5 this gives 36/0.5 = 72 and 41.5/0.5 = 83 times Epsilon, and a
                ' smaller alpha raises both limits.
                WebClassLimit1 = 36 * Epsilon / NormalZ                  ' NonLinear webs
                WebClassLimit2 = 41.5 * Epsilon / NormalZ
                MyCalc.Add_TwoParameterFractionExtended("Limit Class 1: LIM", "1", "36 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "", "", CStr(Math.Round(WebClassLimit1, 3)),
                                                    ", Class 1 webs bending/compression",
                                                    Math.Round(36 * Epsilon, 4), 0, 0, Math.Round(NormalZ, 4))
                MyCalc.Add_TwoParameterFractionExtended("Limit Class 2: LIM", "2", "41.5 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "", "", CStr(Math.Round(WebClassLimit2, 3)),
                                                    ", Class 2 webs bending/compression", Math.Round(41.5 * Epsilon, 4), 0, 0, Math.Round(NormalZ, 4))
            End If
            ' Because Sigma_MIN is at most zero, Psi is zero or negative whenever FyReduced is
            ' positive.
            Psy = Sigma_MIN / FyReduced
            With MyCalc
                .Add_TwoParameterFractionExtended(GREEK_PSI, "", GREEK_Sigma, "max.Tension", "", "f", "y", "",
                                                  CStr(Math.Round(Psy, 3)), " ",
                                                  Math.Round(Sigma_MIN, 3), 0, 0, Math.Round(FyReduced, 3))

                ' This test chooses between the two Class 3 formulas: Psi above -1 takes the first,
                ' -1 or below the second. Example with Psi -0.4: the first gives 42ε/0.538, about
                ' 78.1ε.
                If Sigma_MIN > -FyReduced Then
                    ' As Psi runs from 0 down to just above -1, the divisor runs from 0.67 to
                    ' 0.34, so this limit grows from about 62.7 to about 123.5 times Epsilon.
                    WebClassLimit3 = 42 * Epsilon / (0.67 + 0.33 * Psy)
                    .Add_TwoParameterFraction("Limit Class 3: LIM", "3", "42 " & GREEK_Epsilon, "", "0.67 + 0.33 " & GREEK_PSI, "",
                                              CStr(Math.Round(WebClassLimit3, 3)),
                                              ", Class 3 webs/bending compression")
                Else
                    ' Abs keeps the root defined, since Psi is -1 or below here.
                    WebClassLimit3 = 62 * Epsilon * (1 - Psy) * Math.Sqrt(Math.Abs(Psy))
                    ' At Psi = -1 the formula gives 62 x 2 x 1 = 124 times Epsilon, next to the
                    ' value the first formula approaches, and the limit keeps rising as Psi falls
                    ' further.
                    .Add_ParameterMultiplyParenthesesTwoParametersTimesLastParameterPower(
                        "Limit Class 3: LIM", "3", "62 " & GREEK_Epsilon, "", "1", "", GREEK_PSI, "", "|" & GREEK_PSI & "|", "",
                        "0.5", CStr(Math.Round(WebClassLimit3, 3)),
                        "Class 3 webs/bending compression")
                End If
            End With

            ' The banding is the same as in pure bending: a ratio equal to a limit stays in the
            ' lower class, and Class 4 is returned only above the Class 3 limit.
            If C_t > WebClassLimit1 And C_t <= WebClassLimit2 Then
                MyWebClass = 2
                MyCalc.Add_SimpleText("T/tw between Web class 1 and 2 limits. Web classified as Class 2")
            ElseIf C_t > WebClassLimit2 And C_t <= WebClassLimit3 Then
                MyWebClass = 3
                MyCalc.Add_SimpleText("T/tw between Web class 2 and 3 limits. Web classified as Class 3")
            ElseIf C_t > WebClassLimit3 Then
                MyWebClass = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web classified as Class 4")
            Else
                MyCalc.Add_SimpleText("T/tw smaller than Web Class 1 limit. Web classified as Class 1")
            End If

            IS800_Classify_WebClass_CompressionAndBending = MyWebClass

        End Function

        ' ----------------------------------------------------------------
        Private Function IS800_Classify_FlangeClass_Compression(ByRef S As SteelBeam,
                                                                ByRef Fy As Double,
                                                                ByRef MyU As Integer,
                                                                ByRef MyCalc As MOD_XmlResults.MyXML_Result) As Integer
            ' Flange in compression: the limits depend only on Epsilon and on S.IsWelded, and the
            ' ratio formula depends on the S.Type test. Example for a rolled section with MyU 2
            ' and Fy 250 (Epsilon 1), using 200 for S.bf, 30 for S.k, 15 for S.tf and 10 for S.tw:
            ' (100 - 15 - 5) / 15 = 5.333. That is below 9.4, so the flange is Class 1.
            Dim FlangeClassLimit2 As Double                              'Calc
            Dim FlangeClassLimit3 As Double                              'Calc
            Dim FlangeClassLimit1 As Double                              'Calc
            Dim Epsilon As Double                              'Calc
            Dim My250 As Double
            Dim C_t As Double                      'Calc
            Dim MyFlangeClass As Integer
            'default values
            My250 = 250
            ' Class 1 stays when the ratio is at or below the first limit, because the final Else
            ' does not assign.
            MyFlangeClass = 1

            'Report
            MyCalc.Add_SimpleText("Classify flange section for compression:")

            'project units
            If MyU <> 2 Then
                ' The 250 is rescaled in the same way as in the bending case, and MyU 2 is again
                ' left unscaled.
                My250 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            'intermediate values
            Epsilon = Math.Sqrt(My250 / Fy)
            'Classification diagram NOMINAL+CLASSLIMIT VALUE
            If S.IsWelded Then  'WELDED
                ' Welded sections take the lower set of limits, 8.4, 9.4 and 13.6 times Epsilon,
                ' against 9.4, 10.5 and 15.7 for the other branch. With Epsilon 1, a ratio of 9.0
                ' is Class 2 when welded but Class 1 otherwise.
                FlangeClassLimit1 = 8.4 * Epsilon
                FlangeClassLimit2 = 9.4 * Epsilon
                FlangeClassLimit3 = 13.6 * Epsilon

                With MyCalc                    'COMPRESSION WELDED BEAM
                    .Add_TwoParameterMultiply("Flange limit class 1 LIM", "1F", "8.4", "", GREEK_Epsilon, "", CStr(Math.Round(FlangeClassLimit1, 3)), "")
                    .Add_TwoParameterMultiply("Flange limit class 2 LIM", "2F", "9.4", "", GREEK_Epsilon, "", CStr(Math.Round(FlangeClassLimit2, 3)), "")
                    .Add_TwoParameterMultiply("Flange limit class 3 LIM", "3F", "13.6", "", GREEK_Epsilon, "", CStr(Math.Round(FlangeClassLimit3, 3)), "")
                End With
            Else            'IS ROLLED
                FlangeClassLimit1 = 9.4 * Epsilon
                FlangeClassLimit2 = 10.5 * Epsilon
                FlangeClassLimit3 = 15.7 * Epsilon

                With MyCalc
                    .Add_TwoParameterMultiply("Flange limit class 1 LIM", "1F", "9.4", "", GREEK_Epsilon, "",
                                          CStr(Math.Round(FlangeClassLimit1, 3)), "")
                    .Add_TwoParameterMultiply("Flange limit class 2 LIM", "2F", "10.5", "", GREEK_Epsilon, "",
                                          CStr(Math.Round(FlangeClassLimit2, 3)), "")
                    .Add_TwoParameterMultiply("Flange limit class 3 LIM", "3F", "15.7", "", GREEK_Epsilon, "",
                                          CStr(Math.Round(FlangeClassLimit3, 3)), "")
                End With
            End If

            'Section dimentions
            If S.Type = 3 Then  ' CHANNELS
                ' S.Type 3 uses the whole of S.bf and S.tw, while every other type halves both.
                ' Example for type 3 with 100 for S.bf, 20 for S.k, 10 for S.tf and 6 for S.tw:
                ' (100 - 10 - 6) / 10 = 8.4.
                C_t = (S.bf - (S.k - S.tf) - S.tw) / S.tf
                MyCalc.Add_SimpleText("Channel flange C/T= (bf - (k-tf) - tw)/tf = " & CStr(Math.Round(C_t, 3)))
            Else
                C_t = (0.5 * S.bf - (S.k - S.tf) - 0.5 * S.tw) / S.tf
                MyCalc.Add_SimpleText("H Section flange C/T= (0.5 bf - (k-tf) - 0.5 tw)/tf = " & CStr(Math.Round(C_t, 3)))
            End If


            ' As for the web, a ratio equal to a limit stays in the lower class. The 8.4 from the
            ' type 3 example is therefore Class 1 with Epsilon 1, under both the welded and the
            ' other limits.
            If C_t > FlangeClassLimit1 And C_t <= FlangeClassLimit2 Then
                MyFlangeClass = 2
                MyCalc.Add_SimpleText("Flange C/T between class 1 and 2 limits. Flange classified for compression as Class 2")
            ElseIf C_t > FlangeClassLimit2 And C_t <= FlangeClassLimit3 Then
                MyFlangeClass = 3
                MyCalc.Add_SimpleText("Flange C/T between class 2 and 3 limits. Flange classified for compression as Class 3")
            ElseIf C_t > FlangeClassLimit3 Then
                MyFlangeClass = 4
                MyCalc.Add_SimpleText("Flange C/T greater than class 3 limit. Flange classified for compression as Class 4")
            Else
                MyCalc.Add_SimpleText("Flange C/T smaller than class 1 limit. Flange classified for compression as Class 1")
            End If

            ' The class, one of 1 to 4, is returned by assigning to the function name.
            IS800_Classify_FlangeClass_Compression = MyFlangeClass


        End Function

    End Class ' SteelBeamCalculator
End Module
End Namespace
