' Computes a steel beam's factored moment resistance about its y axis, choosing the formula from
' the section's shape type and its class number, and writes each step as a formatted line into the
' calculation result MyCalc. The plastic moment Zyy·Fy and the elastic moment Syy·Fy are built
' first in the project's units. A shape case and a class case then choose which one is multiplied
' by 0.9. Only the copies written to the output are rounded; the returned value is not.
Imports System.Math
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        Public Function CSA_S16_19_Mry(ByRef MyS As SteelBeam,
                            ByRef MyB As MOD_SteelBeams.Beam_Check,
                            ByRef IsClass As Integer,
                            ByRef MyI As ProjectInformation,
                            ByRef MyCalc As MyXML_Result) As Double

            Dim lambda As Double = (MyB.Ly * MyB.Ky * MyI.ConvLD) / MyS.rY
            ' Plastic moment from Zyy. ConvFY and ConvDX scale the stress and the section modulus
            ' into the project's moment unit, so mp and Myearly share units with the result.
            Dim mp As Double = MyS.Zyy * MyS.Fy * MyI.ConvFY * MyI.ConvDX
            Dim Myearly As Double = MyS.Syy * MyS.Fy * MyI.ConvFY * MyI.ConvDX
            Dim Lambda_y As Double = MyB.Ly * MyB.Ky * MyI.ConvLD
            Dim FcrIn As Double = 0.0
            ' Each logged value is rounded to the project's precision settings, while the
            ' unrounded values feed the calculation.
            MyCalc.Add_TwoParameterMultiply("M", "py", "Z", "yy", "f", "y", Math.Round(mp, MyI.RoundM), MyI.UnitM)
            MyCalc.Add_TwoParameterMultiply("M", "yy", "S", "yy", "f", "y", Math.Round(Myearly, MyI.RoundM), MyI.UnitM)
            MyCalc.Add_TwoParameterMultiply("L", "y", "k", "y", "L", "y", Math.Round(Lambda_y, MyI.RoundDX), MyI.UnitD)
            Dim E_y As Double = (MyS.E / 2.6) * MyI.ConvFY
            Dim E As Double = MyS.E * MyI.ConvFY
            ' Reports E divided by 2.6 under the label G, rounded to the stress precision.
            MyCalc.Add_SimpleEqual("G", "s", Math.Round((MyS.E / 2.6), MyI.RoundF), MyI.UnitFy)

            ' A shape with no matching case, or an IsClass value outside 1 to 4 in an inner
            ' select, leaves the function's return variable at its default of 0.
            Select Case MyS.Type
                Case SteelBeam.ShapeType.Channel, SteelBeam.ShapeType.WWF

                    Select Case IsClass

                        ' Class 1 and 2 reach the plastic moment, while class 3 and 4 channels and
                        ' WWF shapes are limited to the first-yield moment Syy·Fy.
                        Case 1, 2
                            MyCalc.Add_SimpleText("Class 1-2 section")
                            CSA_S16_19_Mry = 0.9 * mp
                            MyCalc.Add_TwoParameterMultiply("M", "ry", "0.9", "", "M", "py", Math.Round(CSA_S16_19_Mry, MyI.RoundM), MyI.UnitM)
                        Case 3
                            MyCalc.Add_SimpleText("Class 3 section")
                            CSA_S16_19_Mry = 0.9 * Myearly
                            MyCalc.Add_TwoParameterMultiply("M", "ry", "0.9", "", "M", "yy", Math.Round(CSA_S16_19_Mry, MyI.RoundM), MyI.UnitM)
                        Case 4
                            MyCalc.Add_SimpleText("Class 4 section")
                            CSA_S16_19_Mry = 0.9 * Myearly
                            MyCalc.Add_TwoParameterMultiply("M", "ry", "0.9", "", "M", "yy", Math.Round(CSA_S16_19_Mry, MyI.RoundM), MyI.UnitM)
                    End Select

                Case SteelBeam.ShapeType.I_BuiltUpSymmetric
                    Select Case IsClass

                        Case 1, 2
                            MyCalc.Add_SimpleText("Class 1-2 section")
                            CSA_S16_19_Mry = 0.9 * mp
                            MyCalc.Add_TwoParameterMultiply("M", "ry", "0.9", "", "M", "py", Math.Round(CSA_S16_19_Mry, MyI.RoundM), MyI.UnitM)
                        Case 3
                            MyCalc.Add_SimpleText("Class 3 section")
                            CSA_S16_19_Mry = 0.9 * Myearly
                            MyCalc.Add_TwoParameterMultiply("M", "ry", "0.9", "", "M", "yy", Math.Round(CSA_S16_19_Mry, MyI.RoundM), MyI.UnitM)
                        Case 4
                            MyCalc.Add_SimpleText("Class 4 section")
                            ' Class 4 built-up sections replace Fy with the stress 66000·tP/D,
                            ' computed in MPa. For example, tP = 10 and D = 500 give 1320.
                            FcrIn = (66000 * MyS.tP) / MyS.D
                            MyCalc.Add_TwoParameterFraction("f", "ye", "66000 t", "p", "D", "", Math.Round(FcrIn, 3), "MPa")
                            ' UnitConvert index 1 is the entry used for UnitSystem 2, so for that
                            ' system the ratio would be 1 and the step is skipped. Other systems
                            ' rescale the MPa value by the ratio of their fc factors.
                            If Not MyI.UnitSystem = 2 Then
                                FcrIn = FcrIn * (UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc)
                                MyCalc.Add_SimpleEqual("f", "ye", Math.Round(FcrIn, MyI.RoundF), MyI.UnitFy)
                            End If
                            ' ConvFY is still applied to FcrIn here, just as it is applied to Fy
                            ' in mp and Myearly.
                            CSA_S16_19_Mry = 0.9 * MyS.Syy * FcrIn * MyI.ConvFY * MyI.ConvDX
                            MyCalc.Add_TwoParameterMultiply("M", "ry", "0.9 S", "yy", "f", "ye", Math.Round(CSA_S16_19_Mry, MyI.RoundM), MyI.UnitM)
                    End Select

                Case SteelBeam.ShapeType.I_WideFlange_doubleSymmetric
                    Select Case IsClass

                        Case 1, 2
                            MyCalc.Add_SimpleText("Class 1-2 section")
                            CSA_S16_19_Mry = 0.9 * mp
                            MyCalc.Add_TwoParameterMultiply("M", "ry", "0.9", "", "M", "py", Math.Round(CSA_S16_19_Mry, MyI.RoundM), MyI.UnitM)
                        Case 3
                            MyCalc.Add_SimpleText("Class 3 section")
                            CSA_S16_19_Mry = 0.9 * Myearly
                            MyCalc.Add_TwoParameterMultiply("M", "ry", "0.9", "", "M", "yy", Math.Round(CSA_S16_19_Mry, MyI.RoundM), MyI.UnitM)
                        Case 4
                            MyCalc.Add_SimpleText("Class 4 section")
                            ' For wide-flange shapes the divisor is the flange width bf rather
                            ' than D. The recorded formula text is the same as in the built-up
                            ' case.
                            FcrIn = (66000 * MyS.tP) / MyS.bf
                            MyCalc.Add_TwoParameterFraction("f", "ye", "66000 t", "p", "D", "", Math.Round(FcrIn, 3), "MPa")
                            If Not MyI.UnitSystem = 2 Then
                                FcrIn = FcrIn * (UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc)
                                MyCalc.Add_SimpleEqual("f", "ye", Math.Round(FcrIn, MyI.RoundF), MyI.UnitFy)
                            End If
                            CSA_S16_19_Mry = 0.9 * MyS.Syy * FcrIn * MyI.ConvFY * MyI.ConvDX
                            MyCalc.Add_TwoParameterMultiply("M", "ry", "0.9 S", "yy", "f", "ye", Math.Round(CSA_S16_19_Mry, MyI.RoundM), MyI.UnitM)
                    End Select

                ' Angle shapes take 0.9·mp whatever their class, and nothing is written to MyCalc
                ' for them.
                Case SteelBeam.ShapeType.L_AngleLeg, SteelBeam.ShapeType.L_unequalAngle
                    CSA_S16_19_Mry = 0.9 * mp
            End Select

            Return (CSA_S16_19_Mry)

        End Function
    End Class
End Module
End Namespace
