' Classifies the web of a steel section under combined axial force and bending as class 1 to 4. It
' compares the ratio T/tw with limits built from three values: an epsilon factor, a neutral-axis
' parameter alpha and an elastic stress ratio psi. The steps run in a fixed order: ratio, epsilon,
' alpha, edge stresses, class 1 and 2 limits, psi, class 3 limit, then the comparison. Each value
' is rounded and passed to MyCalc as soon as it is computed, so the report follows the same order.
' None of the ByRef arguments is reassigned here.
Imports MathNet.Numerics
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator

        Private Function EC7_Classify_WebClass_CompressionAndBending(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef Ned As Double, ByRef MyI As ProjectInformation, ByRef L As MOD_Loads.BeamLoad, ByRef MyCalc As MOD_XmlResults.MyXML_Result) As Integer


            'eurocode classification for profiled sections(ONLY use )

            Dim Webepsilon As Double = 235 ' With my definition of Epsilon this is required, because I reduce Fy...

            'but in the Eurocde they do not, and instead have a modifying bit with each ration-limit.
            'therefore do the same.

            Dim Eps2 As Double

            ' Starts at 1, and stays 1 only when the ratio falls at or below the class 1 limit.
            Dim [CLASS] As Integer = 1
            Dim ConvFY As Double = 1.0
            Dim ConvLD As Double = 1.0
            Dim FyConverted As Double = Fy

            ' This is the slenderness that every limit below is compared with; a zero tw would
            ' make it infinite and push the result to class 4.
            Dim tw_t As Double = S.T / S.tw

            With MyCalc
                .Add_TwoParameterFractionExtended("T/tw = C/t =", "", "T", "", "", "t", "w", "", Math.Round(tw_t, 3), " ", Math.Round(S.T, MyI.RoundDX), 1.0, 1.0, Math.Round(S.tw, MyI.RoundDX))

            End With

            If MyU = 2 Then
            Else
                ' For MyU = 2 this factor would be UnitConvert(1).fc / UnitConvert(1).fc = 1, so
                ' skipping the branch leaves 235 unchanged, just as it would be after scaling.
                Webepsilon = Webepsilon * (UnitConvert(1).fc / UnitConvert(MyU - 1).fc)
                ConvLD = MyI.ConvLD
                FyConverted = Fy * MyI.ConvFY
            End If

            'CALCULATE OUTPUT LIMITS
            ConvLD = MyI.ConvLD
            ' Uses the unconverted Fy, for example sqrt(235 / 355) = 0.814 when MyU is 2 and Fy is
            ' 355.
            Eps2 = Math.Sqrt(Webepsilon / Fy)

            'bending compression

            With MyCalc
                .Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "235 MPa", "", "", "F", "y", "", Math.Round(Eps2, 3), " ", Math.Round(Webepsilon, 3), 0.0, 0.0, Math.Round(Fy, 3), 1)

            End With
            ' Alpha is the share of T in compression. With Ned = 0 it reduces to (0.5 D − k) / T,
            ' which is 0.5 whenever T equals D − 2k; a compressive Ned raises it.
            Dim Twref As Double = 1 / S.T * (S.D * 0.5 + 0.5 * Ned / (S.tw * Fy * MyI.ConvFY) - S.k)

            With MyCalc
                .Add_TwoParametersFractionTimesParameterMinusFractionMinusParameter(GREEK_ALPHA, "", 0, "1", "", "", "T", "", "", 0, "0.5 D", "", "", "0.5 N", "ed", "", "t", "w", "", "f", "y", "", "-K", "", Math.Round(Twref, 3), " ")

            End With

            ' An out-of-range value such as 1.2 becomes 1.0 and −0.1 becomes 0.0 before any limit
            ' is derived.
            Twref = Math.Max(Math.Min(Twref, 1.0), 0.0)
            With MyCalc
                .Add_SimpleText(GREEK_ALPHA & " between 0 And 1, " & GREEK_ALPHA & " = " & Math.Round(Twref, 3))
            End With


            With MyCalc
                .Add_SimpleText("Calculate elastic stresses at section edges:")

            End With
            ' Stress at each corner is the axial term plus or minus each bending term, so the four
            ' values cover every sign combination of Mx and Myy.
            Dim bottom As Double = Ned / S.A + L.Mx * ConvLD / S.Sxx + L.Myy * ConvLD / S.Syy
            Dim bottomRight As Double = Ned / S.A + L.Mx * ConvLD / S.Sxx - L.Myy * ConvLD / S.Syy
            Dim Top As Double = Ned / S.A - L.Mx * ConvLD / S.Sxx + L.Myy * ConvLD / S.Syy
            Dim TopLeft As Double = Ned / S.A - L.Mx * ConvLD / S.Sxx - L.Myy * ConvLD / S.Syy

            With MyCalc
                .Add_ThreeFractionsAddSubtract(GREEK_Sigma, "bot.right", "+", 0, "N", "ed", "", "A", "st", "", "+", "0", "M", "y", "", "W", "el.y", "", "+", "0", "M", "z", "", "W", "el.z ", "", Math.Round(bottom, 3), MyI.UnitF & "/" & MyI.UnitD & "2")
            End With

            With MyCalc
                .Add_ThreeFractionsAddSubtract(GREEK_Sigma, "bot.left", "+", 0, "N", "ed", "", "A", "st", "", "+", "0", "M", "y", "", "W", "el.y", "", "-", "0", "M", "z", "", "W", "el.z ", "", Math.Round(bottomRight, 3), MyI.UnitF & "/" & MyI.UnitD & "2")
            End With

            With MyCalc
                .Add_ThreeFractionsAddSubtract(GREEK_Sigma, "top.right", "+", 0, "N", "ed", "", "A", "st", "", "-", "0", "M", "y", "", "W", "el.y", "", "+", "0", "M", "z", "", "W", "el.z ", "", Math.Round(Top, 3), MyI.UnitF & "/" & MyI.UnitD & "2")
            End With
            With MyCalc
                .Add_ThreeFractionsAddSubtract(GREEK_Sigma, "top.left", "+", 0, "N", "ed", "", "A", "st", "", "-", "0", "M", "y", "", "W", "el.y", "", "-", "0", "M", "z", "", "W", "el.z ", "", Math.Round(TopLeft, 3), MyI.UnitF & "/" & MyI.UnitD & "2")
            End With
            ' Compression counts as positive here, and the result is floored at zero.
            Dim Max_Elastic_Compression As Double = Math.Max(Math.Max(Math.Max(bottomRight, bottom), Math.Max(TopLeft, Top)), 0.0)
            ' Picks the most negative corner stress, or zero when no corner is in tension, which
            ' then gives psi = 0.
            Dim Max_Elastic_Tension As Double = Math.Min(Math.Min(Math.Min(bottomRight, bottom), Math.Min(TopLeft, Top)), 0.0)
            Dim Class1_MML As Double
            Dim Class2_mml As Double
            ' The first branch divides by 13·alpha − 1 and the second by alpha, so the class 1
            ' and 2 limits depend on the clamped alpha.
            If (Twref > 0.5) Then

                With MyCalc
                    .Add_SimpleText(GREEK_ALPHA & " greater than 0.5 thus classification limits:")
                End With

                ' Example with epsilon 1 and alpha 0.75: 396 / 8.75 = 45.3 for class 1 and 456 /
                ' 8.75 = 52.1 for class 2.
                Class1_MML = (396 * Eps2) / (13 * Twref - 1)
                Class2_mml = (456 * Eps2) / (13 * Twref - 1)

                With MyCalc
                    .Add_FractionOneByTwoExtended("Limit Class 1: LIM", "1", "396 " & GREEK_Epsilon, "", "", "13 " & GREEK_ALPHA, "", "", "-1", "", "", Math.Round(Class1_MML, 3), ", Class 1 webs bending/compression", Math.Round(396 * Eps2, 4), 0.0, 0.0, Math.Round(13 * Twref, 4), 0.0, -1)
                End With
                With MyCalc
                    .Add_FractionOneByTwoExtended("Limit Class 2: LIM", "2", "456 " & GREEK_Epsilon, "", "", "13 " & GREEK_ALPHA, "", "", "-1", "", "", Math.Round(Class2_mml, 3), ", Class 2 webs bending/compression", Math.Round(456 * Eps2, 4), 0.0, 0.0, Math.Round(13 * Twref, 4), 0.0, -1)
                End With
            Else
                With MyCalc
                    .Add_SimpleText(GREEK_ALPHA & " 0.5 or smaller thus classification limits:")
                End With

                ' Example with epsilon 1 and alpha 0.5: 36 / 0.5 = 72 and 41.5 / 0.5 = 83. An
                ' alpha clamped to 0 gives infinite limits, because Double division does not
                ' throw, and then only the class 3 test can move the result.
                Class1_MML = (36 * Eps2) / Twref
                Class2_mml = (41.5 * Eps2) / Twref
                With MyCalc
                    .Add_TwoParameterFractionExtended("Limit Class 1: LIM", "1", "36 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "", "", Math.Round(Class1_MML, 3), ", Class 1 webs bending/compression", Math.Round(36 * Eps2, 4), 0.0, 0.0, Math.Round(Twref, 4))

                End With

                With MyCalc
                    .Add_TwoParameterFractionExtended("Limit Class 2: LIM", "2", "41.5 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "", "", Math.Round(Class2_mml, 3), ", Class 2 webs bending/compression", Math.Round(41.5 * Eps2, 4), 0.0, 0.0, Math.Round(Twref, 4))
                End With
            End If
            ' Psi is never positive: 0 with no tension, −1 when the peak tension equals
            ' FyConverted.
            Dim Idel As Double = Max_Elastic_Tension / FyConverted

            With MyCalc
                .Add_TwoParameterFractionExtended(GREEK_PSI, "", GREEK_Sigma, "max.Tension", "", "f", "y", "", Math.Round(Idel, 3), " ", Math.Round(Max_Elastic_Tension, 3), 0.0, 0.0, Math.Round(FyConverted, 3))
            End With

            Dim Class3_MML As Double
            'not fy!! but grade of steel ... thing.
            If Max_Elastic_Tension > -FyConverted Then

                ' Used for psi above −1. Example: psi = −0.5 gives 42 ε / 0.505 = 83.2 ε, and psi
                ' = 0 gives 62.7 ε.
                Class3_MML = (42 * Eps2) / (0.67 + 0.33 * Idel)

                With MyCalc
                    .Add_TwoParameterFraction("Limit Class 3: LIM", "3", "42 " & GREEK_Epsilon, "", "0.67 + 0.33 " & GREEK_PSI, "", Math.Round(Class3_MML, 3), ", Class 3 webs/bending compression")
                End With
            Else

                ' Used for psi at or below −1. At psi = −1 this gives 62 ε · 2 · 1 = 124 ε, close
                ' to the 123.5 ε the other branch tends to.
                Class3_MML = (62 * Eps2) * (1 - Idel) * Math.Sqrt(Math.Abs(Idel))
                With MyCalc
                    .Add_ParameterMultiplyParenthesesTwoParametersTimesLastParameterPower("Limit Class 3: LIM", "3", "62 " & GREEK_Epsilon, "", "1", "", GREEK_PSI, "", "|" & GREEK_PSI & "|", "", "0.5", Math.Round(Class3_MML, 3), "Class 3 webs/bending compression")
                End With

            End If

            ' Ties go to the lower class. If the class 3 limit is below the class 2 limit, a ratio
            ' above both falls through to class 4.
            If tw_t > Class1_MML And tw_t <= Class2_mml Then
                [CLASS] = 2
                With MyCalc
                    .Add_SimpleText("T/tw between Web class 1 and 2 limits. Web classified as Class 2")
                End With

            ElseIf tw_t > Class2_mml And tw_t <= Class3_MML Then
                [CLASS] = 3
                With MyCalc
                    .Add_SimpleText("T/tw between Web class 2 and 3 limits. Web classified as Class 3")
                End With
            ElseIf tw_t > Class3_MML Then
                [CLASS] = 4
                With MyCalc
                    .Add_SimpleText("T/tw greater than Web class 3 limit. Web classified as Class 4")
                End With

            Else
                With MyCalc
                    .Add_SimpleText("T/tw smaller than Web Class 1 limit. Web classified as Class 1")
                End With

            End If

            ' Returns a value from 1 to 4. The class 3 and class 4 outcomes depend on the class 3
            ' limit from the psi branch above.
            Return [CLASS]
        End Function
    End Class
End Module
End Namespace
