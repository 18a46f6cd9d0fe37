' Classifies the flange of a steel beam as Class 1 to 4 by comparing a width-to-thickness ratio
' against limits scaled by epsilon, and returns that class number. Epsilon is worked out the same
' way in both paths: the 235 MPa reference is scaled when MyU is not 2, and then divided by Fy
' under a square root. The compression-and-bending path also derives alpha and psi from the axial
' force and from the section stresses. Every intermediate value is appended to MyCalc as a
' formatted report line in the order it is computed. The limits are then tested in the order Class
' 2, Class 3, Class 4, with Class 1 as the fallback.
Imports System.Math
Imports Networker
Imports DEEPEX2014.Mod_Math
Imports System.Windows.Forms
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Classifies the flange for combined axial force Ned and biaxial bending from L.Mx and
        ''' L.Myy. Alpha comes from Ned, and the Class 1 and 2 limits come from alpha. The Class 3
        ''' limit comes from psi, which is the largest tension stress at the four flange corners
        ''' divided by MyFy.
        ''' </summary>
        Private Function EC7_Classify_FlangeHSClass_CompressionAndBending(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef Ned As Double, ByRef MyI As ProjectInformation, ByRef L As BeamLoad, ByRef MyCalc As MyXML_Result) As Integer
            Dim e = 235.0#
            Dim Epsilon As Double
            Dim FlangeClass = 1
            Dim Seff_fac As Double
            Dim ConvU = 1.0#
            Dim ConvFc = 1.0#
            Dim MyFy = Fy
            ' The compressed width c is the full flange width minus the larger of 2 tw and 2 k. CT
            ' is c over the flange thickness. For example, bf 200, tw 10 and k 25 give c = 200 −
            ' 50 = 150.
            Dim c As Double = S.bf - Math.Max(2.0# * S.tw, 2.0# * S.k)
            Dim beff As Double = S.bf
            Dim CT As Double = c / S.tf

            'Unity Check of Section
            Dim alfa As Double

            Dim sig1top_r As Double
            Dim sig1bot_r As Double
            Dim sig2top_l As Double
            Dim sig2bot_l As Double

            Dim UnityT_Com_Bot As Double
            Dim UnityT_Com_Top As Double

            Dim EC7_HS_Classify_Flange_Class1_ClassLIM_B As Double
            Dim EC7_HS_Classify_Flange_Class2_ClassLIM_B As Double
            Dim EC7_HS_Classify_Flange_Class3_ClassLIM_B As Double

            MyCalc.Add_TwoParameterFractionExtended("T/tf = C/t =", "", "c", "", "", "t", "f", "", System.Math.Round(CT, 3), " ", Math.Round(c, MyI.RoundDX), 1, 1, Math.Round(S.tf, MyI.RoundDX))

            ' When MyU is 2, e stays at 235 and Fy is used as given. Otherwise e is rescaled by
            ' the ratio of UnitConvert factors, and the length and Fy conversion factors are taken
            ' from MyI.
            If MyU <> 2 Then
                e = e * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
                ConvU = MyI.ConvLD
                MyFy = Fy * MyI.ConvFY
            End If


            ConvU = MyI.ConvLD


            ' Epsilon uses the unconverted Fy, matching e in the same units. For example, Fy 355
            ' with MyU 2 gives sqrt(235/355) ≈ 0.814.
            Epsilon = System.Math.Sqrt(e / Fy)             'EC3-1-1: Eq 5.2

            MyCalc.Add_TwoParameterFractionExtendedWithRoot(Mod_Math.GREEK_Epsilon, "", "235 MPa", "", "", "F", "y", "", System.Math.Round(Epsilon, 3), " ", Math.Round(e, 3), 0, 0, Math.Round(Fy, 3), 1)

            ' The half flange width beyond k is increased by the share of Ned spread over the
            ' flange thickness at yield, then divided by c. For example, Ned 0 with bf 200, k 25
            ' and c 150 gives alpha = (100 − 25)/150 = 0.5.
            alfa = 1 / c * (beff * 0.5 + 0.5 * Ned / (S.tf * Fy * MyI.ConvFY) - S.k) 'EC5.2(4b)

            MyCalc.Add_TwoParametersFractionTimesParameterMinusFractionMinusParameter(GREEK_ALPHA, "", 0, "1", "", "", "T", "", "", Math.Round(0, 3), "0.5 Bf", "", "", "0.5 N", "ed", "", "t", "f", "", "f", "y", "", "-K", "", Math.Round(alfa, 3), " ")

            ' Alpha is clipped into 0 to 1 after the unclipped value has been reported, so the
            ' report shows both values.
            alfa = Math.Max(Math.Min(alfa, 1.0#), 0.0#)

            MyCalc.Add_SimpleText(GREEK_ALPHA & " between 0 And 1, " & GREEK_ALPHA & " = " & System.Math.Round(alfa, 3))


            MyCalc.Add_SimpleText("Calculate elastic stresses at section edges:")

            ' Each corner stress adds the axial stress to plus or minus each bending stress, with
            ' moments scaled by ConvU. The four sign combinations cover all four flange corners.
            sig1top_r = Ned / S.A + L.Mx * ConvU / S.Sxx + L.Myy * ConvU / S.Syy
            MyCalc.Add_ThreeFractionsAddSubtract(GREEK_Sigma, "bot.right", "+", 0, "N", "ed", "", "A", "st", "", "+", "0", "M", "y", "", "W", "el.y", "", "+", "0", "M", "z", "", "W", "el.z ", "", Math.Round(sig1top_r, 3), MyI.UnitF & "/" & MyI.UnitD & "2")

            sig2top_l = Ned / S.A + L.Mx * ConvU / S.Sxx - L.Myy * ConvU / S.Syy
            MyCalc.Add_ThreeFractionsAddSubtract(GREEK_Sigma, "bot.left", "+", 0, "N", "ed", "", "A", "st", "", "+", "0", "M", "y", "", "W", "el.y", "", "-", "0", "M", "z", "", "W", "el.z ", "", Math.Round(sig2top_l, 3), MyI.UnitF & "/" & MyI.UnitD & "2")

            sig1bot_r = Ned / S.A - L.Mx * ConvU / S.Sxx + L.Myy * ConvU / S.Syy
            MyCalc.Add_ThreeFractionsAddSubtract(GREEK_Sigma, "top.right", "+", 0, "N", "ed", "", "A", "st", "", "-", "0", "M", "y", "", "W", "el.y", "", "+", "0", "M", "z", "", "W", "el.z ", "", Math.Round(sig1bot_r, 3), MyI.UnitF & "/" & MyI.UnitD & "2")

            sig2bot_l = Ned / S.A - L.Mx * ConvU / S.Sxx - L.Myy * ConvU / S.Syy
            MyCalc.Add_ThreeFractionsAddSubtract(GREEK_Sigma, "top.left", "+", 0, "N", "ed", "", "A", "st", "", "-", "0", "M", "y", "", "W", "el.y", "", "-", "0", "M", "z", "", "W", "el.z ", "", Math.Round(sig2bot_l, 3), MyI.UnitF & "/" & MyI.UnitD & "2")

            ' UnityT_Com_Top is the largest corner stress, floored at 0. UnityT_Com_Bot is the
            ' most negative corner stress, capped at 0, so it is 0 when no corner goes negative.
            UnityT_Com_Top = Math.Max(Math.Max(Math.Max(sig2top_l, sig1top_r), Math.Max(sig2bot_l, sig1bot_r)), 0)
            UnityT_Com_Bot = Math.Min(Math.Min(Math.Min(sig2top_l, sig1top_r), Math.Min(sig2bot_l, sig1bot_r)), 0)


            ' The limit formula depends on alpha. Above 0.5 the limits use 13 alpha − 1 in the
            ' denominator; otherwise they divide by alpha directly. The earlier example of alpha
            ' 0.5 takes the second branch and gives a Class 1 limit of 36 ε / 0.5 = 72 ε.
            If alfa > 0.5 Then
                MyCalc.Add_SimpleText(GREEK_ALPHA & " greater than 0.5 thus classification limits:")
                'CLASS 1
                EC7_HS_Classify_Flange_Class1_ClassLIM_B = (396.0# * Epsilon / (13.0# * alfa - 1))
                'CLASS 2
                EC7_HS_Classify_Flange_Class2_ClassLIM_B = (456.0# * Epsilon / (13.0# * alfa - 1))
                MyCalc.Add_FractionOneByTwoExtended("Limit Class 1: LIM", "1", "396 " & Mod_Math.GREEK_Epsilon, "", "", "13 " & Mod_Math.GREEK_ALPHA, "", "", "-1", "", "", Math.Round(EC7_HS_Classify_Flange_Class1_ClassLIM_B, 3), ", Class 1 flange bending/compression", Math.Round(396.0# * Epsilon, 4), 0.0#, 0.0#, Math.Round(13.0# * alfa, 4), 0.0#, -1)
                MyCalc.Add_FractionOneByTwoExtended("Limit Class 2: LIM", "2", "456 " & Mod_Math.GREEK_Epsilon, "", "", "13 " & Mod_Math.GREEK_ALPHA, "", "", "-1", "", "", Math.Round(EC7_HS_Classify_Flange_Class2_ClassLIM_B, 3), ", Class 2 flange bending/compression", Math.Round(456.0# * Epsilon, 4), 0.0#, 0.0#, Math.Round(13.0# * alfa, 4), 0.0#, -1)

            Else
                MyCalc.Add_SimpleText(GREEK_ALPHA & " 0.5 or smaller thus classification limits:")

                'CLASS 1
                EC7_HS_Classify_Flange_Class1_ClassLIM_B = (36.0# * Epsilon / alfa)
                'CLASS 2
                EC7_HS_Classify_Flange_Class2_ClassLIM_B = (41.5 * Epsilon / alfa)
                MyCalc.Add_TwoParameterFractionExtended("Limit Class 1: LIM", "1", "36 " & Mod_Math.GREEK_Epsilon, "", "", Mod_Math.GREEK_ALPHA, "", "", Math.Round(EC7_HS_Classify_Flange_Class1_ClassLIM_B, 3), ", Class 1 flange bending/compression", Math.Round(36.0# * Epsilon, 4), 0.0#, 0.0#, Math.Round(alfa, 4))
                MyCalc.Add_TwoParameterFractionExtended("Limit Class 2: LIM", "2", "41.5 " & Mod_Math.GREEK_Epsilon, "", "", Mod_Math.GREEK_ALPHA, "", "", Math.Round(EC7_HS_Classify_Flange_Class2_ClassLIM_B, 3), ", Class 2 flange bending/compression", Math.Round(41.5 * Epsilon, 4), 0.0#, 0.0#, Math.Round(alfa, 4))

            End If

            ' Psi is the tension-side extreme over MyFy, so it is 0 or negative whenever MyFy is
            ' positive. For example, a corner stress of −177.5 with MyFy 355 gives psi −0.5.
            Seff_fac = UnityT_Com_Bot / MyFy
            MyCalc.Add_TwoParameterFractionExtended(GREEK_PSI, "", Mod_Math.GREEK_Sigma, "max.Tension", "", "f", "y", "", System.Math.Round(Seff_fac, 3), " ", Math.Round(UnityT_Com_Bot, 3), 0, 0, Math.Round(MyFy, 3))
            'Class 3
            If Seff_fac > -1.0# Then
                EC7_HS_Classify_Flange_Class3_ClassLIM_B = (42.0# * Epsilon / (0.67 + 0.33 * Seff_fac))
                MyCalc.Add_TwoParameterFraction("Limit Class 3: LIM", "3", "42 " & GREEK_Epsilon, "", "0.67 + 0.33 " & GREEK_PSI, "", Math.Round(EC7_HS_Classify_Flange_Class3_ClassLIM_B, 3), ", Class 3 bending compression")
            Else
                ' Here psi is -1 or smaller, so the tension stress reaches MyFy or more.
                EC7_HS_Classify_Flange_Class3_ClassLIM_B = 62.0# * Epsilon * (1.0# - Seff_fac) * System.Math.Sqrt(System.Math.Abs(Seff_fac))
                MyCalc.Add_ParameterMultiplyParenthesesTwoParametersTimesLastParameterPower("Limit Class 3: LIM", "3", "62 " & GREEK_Epsilon, "", "1", "", Mod_Math.GREEK_PSI, "", "|" & GREEK_PSI & "|", "", "0.5", Math.Round(EC7_HS_Classify_Flange_Class3_ClassLIM_B, 3), "Class 3 bending compression")
            End If

            ' The checks run in order, so the first range that contains CT decides the class. Any
            ' CT at or below the Class 1 limit falls through to the default class of 1.
            If CT > EC7_HS_Classify_Flange_Class1_ClassLIM_B And CT <= EC7_HS_Classify_Flange_Class2_ClassLIM_B Then
                FlangeClass = 2
                MyCalc.Add_SimpleText("T/tf between flange class 1 and 2 limits. Flange classified as Class 2")
            ElseIf CT > EC7_HS_Classify_Flange_Class2_ClassLIM_B And CT <= EC7_HS_Classify_Flange_Class3_ClassLIM_B Then
                FlangeClass = 3
                MyCalc.Add_SimpleText("T/tf between flange class 2 and 3 limits. Flange classified as Class 3")
            ElseIf CT > EC7_HS_Classify_Flange_Class3_ClassLIM_B Then
                FlangeClass = 4
                MyCalc.Add_SimpleText("T/tf greater than flange class 3 limit. Flange classified as Class 4")
            Else
                MyCalc.Add_SimpleText("T/tf smaller than flange Class 1 limit. Flange classified as Class 1")
            End If
            Return FlangeClass
        End Function

        ''' <summary>
        ''' Classifies the flange for pure compression using the fixed limits 9 ε, 10 ε and 14 ε.
        ''' The outstand ratio depends on whether the section is a channel or an H shape.
        ''' </summary>
        Private Function EC7_Classify_FlangeClass_Compression(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result) As Integer
            Dim EC7_HS_Classify_Flange_Class1_ClassLIM_B As Double
            Dim EC7_HS_Classify_Flange_Class2_ClassLIM_B As Double
            Dim EC7_HS_Classify_Flange_Class3_ClassLIM_B As Double
            Dim ccteffective As Double 'Flange outstand for compression
            Dim e = 235.0#
            Dim Epsilon As Double
            Dim FlangeClass = 1

            MyCalc.Add_SimpleText("Classify flange section for compression:")

            ' Applies the same 235 rescaling as the bending path. Here Fy itself is never
            ' converted.
            If MyU <> 2 Then e = e * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            Epsilon = System.Math.Sqrt(e / Fy)             'EC3-1-1: Eq 5.2

            ' For example, with ε ≈ 0.814 the limits are about 7.32, 8.14 and 11.39.
            EC7_HS_Classify_Flange_Class1_ClassLIM_B = 9.0# * Epsilon
            EC7_HS_Classify_Flange_Class2_ClassLIM_B = 10.0# * Epsilon
            EC7_HS_Classify_Flange_Class3_ClassLIM_B = 14.0# * Epsilon
            MyCalc.Add_TwoParameterMultiply("Flange limit class 1 LIM", "1F", "9", "", Mod_Math.GREEK_Epsilon, "", System.Math.Round(EC7_HS_Classify_Flange_Class1_ClassLIM_B, 3), "")
            MyCalc.Add_TwoParameterMultiply("Flange limit class 2 LIM", "2F", "10", "", Mod_Math.GREEK_Epsilon, "", System.Math.Round(EC7_HS_Classify_Flange_Class2_ClassLIM_B, 3), "")
            MyCalc.Add_TwoParameterMultiply("Flange limit class 3 LIM", "3F", "14", "", Mod_Math.GREEK_Epsilon, "", System.Math.Round(EC7_HS_Classify_Flange_Class3_ClassLIM_B, 3), "")

            ' Type 3 is treated as a channel, where one outstand runs the whole width past the
            ' web. Every other type is treated as an H section, which uses half of bf and half of
            ' tw. Both subtract the part of k that lies beyond tf.
            If S.Type = 3 Then 'CHANNEL

                ccteffective = (S.bf - (S.k - S.tf) - S.tw) / S.tf
                MyCalc.Add_SimpleText("Channel flange C/T= (bf - (k-tf) - tw)/tf = " & System.Math.Round(ccteffective, 3))
            Else
                ' For example, bf 200, tw 10, k 25 and tf 15 give (100 − 10 − 5)/15 ≈ 5.67. That
                ' is below 7.32, so the flange is Class 1.
                ccteffective = (0.5 * S.bf - (S.k - S.tf) - 0.5 * S.tw) / S.tf
                MyCalc.Add_SimpleText("H Section flange C/T= (0.5 bf - (k-tf) - 0.5 tw)/tf = " & System.Math.Round(ccteffective, 3))
            End If

            ' As in the bending path, ranges are tested from Class 2 upward, and any ratio at or
            ' below the Class 1 limit keeps the default class of 1.
            If ccteffective > EC7_HS_Classify_Flange_Class1_ClassLIM_B And ccteffective <= EC7_HS_Classify_Flange_Class2_ClassLIM_B Then
                FlangeClass = 2
                MyCalc.Add_SimpleText("Flange C/T between class 1 and 2 limits. Flange classified for compression as Class 2")
            ElseIf ccteffective > EC7_HS_Classify_Flange_Class2_ClassLIM_B And ccteffective <= EC7_HS_Classify_Flange_Class3_ClassLIM_B Then
                FlangeClass = 3
                MyCalc.Add_SimpleText("Flange C/T between class 2 and 3 limits. Flange classified for compression as Class 3")
            ElseIf ccteffective > EC7_HS_Classify_Flange_Class3_ClassLIM_B Then
                FlangeClass = 4
                MyCalc.Add_SimpleText("Flange C/T greater than class 3 limit. Flange classified for compression as Class 4")
            Else

                MyCalc.Add_SimpleText("Flange C/T smaller than class 1 limit. Flange classified for compression as Class 1")
            End If
            Return FlangeClass
        End Function

    End Class
End Module
End Namespace
