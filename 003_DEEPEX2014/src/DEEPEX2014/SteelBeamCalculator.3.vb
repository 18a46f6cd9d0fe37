' Computes the weak-axis design bending capacity Mdy of a steel beam section and writes each
' intermediate step to a calculation report. For section types 0, 2, 3 and 4 it compares a
' width-to-thickness ratio with 67ε to decide whether the web is dropped from the section
' properties. If the web is kept, it applies a βb factor with a 1.2 elastic cap, choosing between
' MyFy and MyFyM by the shear ratio Vu/Vd. All other types use the full plastic or elastic modulus
' directly. Report entries are appended in the same order as the arithmetic, so reordering steps
' reorders the printed calculation.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' Returns Mdy in the project's moment units as a section modulus times a yield stress
        ''' times MyConv, divided by GammaM0. MySectionClass 1 or 2 selects plastic behaviour, 3
        ''' non-compact, and higher values slender.
        ''' </summary>
        Private Function IS800_Moment_Mdy(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef MyFyM As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MySectionClass As Integer, ByRef MyFlangeClass As Integer, ByRef GammaM0 As Double, ByRef MyCalc As MyXML_Result, ByRef Naxial As Double, ByRef Vd As Double, ByRef Vu As Double, ByRef MyB As Beam_Check) As Double
            '*** return variable
            IS800_Moment_Mdy = -1
            Dim MyLimit As Double
            ' MyConv combines the stress and length conversion factors so that modulus times
            ' stress comes out in moment units; it multiplies every capacity below.
            Dim MyConv As Double = MyI.ConvFY * MyI.ConvDX
            '*** web elastic moment for comparison
            Dim MyMw As Double = S.A * MyFy * MyI.ConvFY / GammaM0
            '*** web limiting ratio formula
            Dim MyE250 As Double = 250
            '*** change units if not in M-KN
            If MyI.UnitSystem <> 2 Then
                ' The 250 in ε = sqrt(250/fy) is in MPa, so when the project is not in unit system
                ' 2 it is rescaled by the ratio of UnitConvert stress factors to match the units
                ' of MyFy.
                MyE250 *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
            End If
            ' Example: with fy = 250 in unit system 2, ε = 1 and the slenderness limit below is
            ' 67; fy = 355 gives ε ≈ 0.839 and a limit ≈ 56.2.
            Dim MyEpsilon As Double = Math.Sqrt(MyE250 / MyFy)
            '*** add calculation step reporting
            Call MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "250 MPa", "", "", "f", "y", "", Math.Round(MyEpsilon, 3), " ", Math.Round(MyE250, 3), 0, 0, Math.Round(MyFy, 3), 1)
            Call MyCalc.Add_SimpleText("Determine Mdy for weak axis:")
            Select Case S.Type
                Case 0, 2, 3, 4
                    '*** local variables for determining web properties and section dimeinsions
                    Dim MyD As Double = S.T / S.tw
                    Dim MyLimitDT As Double
                    If S.Type = 2 Then
                        MyD = S.bf / S.tf
                        Call MyCalc.Add_FractionSimple("m", "1", "", "B", "f", "", "", "t", "f", "", "", Math.Round(MyD, 3), " Section 8.2.1")
                    Else
                        Call MyCalc.Add_FractionSimple("m", "1", "", "d", "", "", "", "t", "w", "", "", Math.Round(MyD, 3), " Section 8.2.1")
                    End If
                    ' Example: a ratio of 70 with ε = 1 exceeds 67, so the web is removed from the
                    ' section properties; a ratio of 60 keeps the full section.
                    MyLimitDT = 67 * MyEpsilon
                    Call MyCalc.Add_TwoParameterMultiply("Limit", "v", "67", "", GREEK_Epsilon, "", Math.Round(MyLimitDT, 3), " limit for webs buckling under shear")
                    If MyD > MyLimitDT Then
                        Call MyCalc.Add_SimpleText("Web is succeptible to web buckling under shear before buckling, Section 8.2.1.1:")
                        Call MyCalc.Add_SimpleText("Adjust properties by ignoring web for bending per 8.2.1.1 a")
                        ' Properties of the web taken as a rectangle of depth S.T and thickness
                        ' S.tw, later subtracted from the full-section values. Box sections also
                        ' use these web dimensions here, not the flange ratio used in the
                        ' slenderness test.
                        Dim As5 As Double = RectZxx(S.T, S.tw)
                        Dim As6 As Double = RectSxx(S.T, S.tw)
                        Dim As9 As Double = RectIxx(S.T, S.tw)
                        Call MyCalc.Add_SimpleEqual("Web Z", "pyw", Math.Round(As5, MyI.RoundDX), MyI.UnitSxx)
                        Call MyCalc.Add_SimpleEqual("Web Z", "eyw", Math.Round(As6, MyI.RoundDX), MyI.UnitSxx)
                        Call MyCalc.Add_SimpleEqual("Web I", "xyw", Math.Round(As9, MyI.RoundIX), MyI.UnitI)
                        ' A box section has two webs, so the web plastic modulus and inertia are
                        ' doubled; As6 is only reported and does not enter the reduced values.
                        If S.Type = 2 Then
                            As5 *= 2
                            As9 *= 2
                            Call MyCalc.Add_SimpleText("Times 2 for two webs for box section:")
                            Call MyCalc.Add_SimpleEqual("Web Z", "pyw", Math.Round(As5, MyI.RoundDX), MyI.UnitSxx)
                            Call MyCalc.Add_SimpleEqual("Web I", "yw", Math.Round(As9, MyI.RoundIX), MyI.UnitI)
                        End If
                        ' The reduced plastic modulus is a direct subtraction, while the reduced
                        ' elastic modulus is rebuilt from the reduced inertia divided by half the
                        ' flange width, the extreme-fibre distance about the weak axis.
                        Dim MyReduceZ As Double = S.Zyy - As5
                        Dim MyReduceE As Double = (S.Iyy - As9) / (0.5 * S.bf)
                        Call MyCalc.Add_TwoParameterSubtract("Z", "py.r", "Z", "yy", "Z", "pyw", Math.Round(MyReduceZ, MyI.RoundDX), MyI.UnitSxx)
                        Call MyCalc.Add_FractionTwoByOne("Z", "ey.r", "I", "yy", "", "- I", "yw", "", "0.5 D", "", "", Math.Round(MyReduceE, MyI.RoundDX), MyI.UnitSxx)
                        ' Both reduced-section results use MyFyM rather than MyFy, and no 1.2
                        ' elastic cap is applied on this path.
                        If MySectionClass <= 2 Then
                            '*** plastic or compact sections == 3
                            IS800_Moment_Mdy = MyReduceZ * MyFyM * MyConv / GammaM0
                            ' Only the reported figures are rounded with the MyI rounding
                            ' settings; the value returned keeps full precision.
                            Call MyCalc.Add_FractionTwoByOneExtended("M", "dy", "Z", "py.r", "", "f", "yM", "", GREEK_GAMMA, "M0", "", Math.Round(IS800_Moment_Mdy, MyI.RoundM), MyI.UnitM & " ", Math.Round(MyReduceZ, MyI.RoundSX), 1, 1, Math.Round(MyFyM, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                        Else
                            '*** non-compact and slender sections
                            IS800_Moment_Mdy = MyReduceE * MyFyM * MyConv / GammaM0
                            Call MyCalc.Add_FractionTwoByOneExtended("M", "dy", "Z", "ey.r", "", "f", "yM", "", GREEK_GAMMA, "M0", "", Math.Round(IS800_Moment_Mdy, MyI.RoundM), MyI.UnitM & " ", Math.Round(MyReduceE, MyI.RoundSX), 1, 1, Math.Round(MyFyM, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                        End If
                    Else
                        Call MyCalc.Add_SimpleText("Web is not succeptible to web buckling under shear before buckling.")
                        ' Low shear uses the full yield stress MyFy; the Else branch below repeats
                        ' the same steps with MyFyM replacing MyFy in both the capacity and its
                        ' cap.
                        If Vu <= (0.6 * Vd) Then
                            Call MyCalc.Add_SimpleText("Section 8.2.1.2 Vu does not exceed 0.6 Vd")
                            '*** determine b
                            Dim MyFlangeB As Double
                            ' βb scales Zyy: 1 keeps the plastic modulus, Syy/Zyy makes βb·Zyy
                            ' exactly Syy, and 0 for class 4 or higher makes Mdy zero.
                            If MySectionClass <= 2 Then
                                MyFlangeB = 1
                                Call MyCalc.Add_SimpleEqual("b", "d", "1", " for plastic and compact sections")
                            ElseIf MySectionClass = 3 Then
                                MyFlangeB = S.Syy / S.Zyy
                                Call MyCalc.Add_FractionSimple("b", "d", "", "Z", "ey", "", "", "Z", "py", "", "", Math.Round(MyFlangeB, 3), " for non-compact sections")
                            Else
                                MyFlangeB = 0
                                Call MyCalc.Add_SimpleEqual("b", "d", "0", " for slender sections")
                            End If
                            '*** local variable for this last part of the fraction
                            IS800_Moment_Mdy = MyFlangeB * S.Zyy * MyFy * MyConv / GammaM0
                            Call MyCalc.Add_FractionTwoByOne("M", "dy", "bd Z", "py", "", "f", "y", "", GREEK_GAMMA, "M0", "", Math.Round(IS800_Moment_Mdy, MyI.RoundM), MyI.UnitM)
                            '*** Z may have increased, so limit at 1.2 * Ze * fy
                            Dim MyMax As Double = 1.2 * S.Syy * MyFy * MyConv / GammaM0
                            ' Example: Zyy = 100, Syy = 80, fy·MyConv/GammaM0 = 1. Class 1 gives
                            ' 100 against a cap of 96, so 96 governs; class 3 gives 80, below the
                            ' cap, so 80 stands.
                            IS800_Moment_Mdy = Math.Min(IS800_Moment_Mdy, MyMax)
                            Call MyCalc.Add_TwoParameterMinComma("M", "dz", "M", "dy", "1.2 M", "ely", Math.Round(IS800_Moment_Mdy, MyI.RoundM), MyI.UnitM & " smaller than 1.2 elastic section capacity")
                        Else
                            ' High shear: the βb selection is identical to the low-shear branch,
                            ' but every stress term uses MyFyM.
                            Call MyCalc.Add_SimpleText("Section 8.4 Vu exceeds 0.6 Vd use reduced yield strength for shear")
                            '*** determine b
                            Dim MyFlangeB As Double
                            If MySectionClass <= 2 Then
                                MyFlangeB = 1
                                Call MyCalc.Add_SimpleEqual("b", "d", "1", " for plastic and compact sections")
                            ElseIf MySectionClass = 3 Then
                                MyFlangeB = S.Syy / S.Zyy
                                Call MyCalc.Add_FractionSimple("b", "d", "", "Z", "ey", "", "", "Z", "py", "", "", Math.Round(MyFlangeB, 3), " for non-compact sections")
                            Else
                                MyFlangeB = 0
                                Call MyCalc.Add_SimpleEqual("b", "d", "0", " for slender sections")
                            End If
                            '*** local variable for this last part of the fraction
                            IS800_Moment_Mdy = MyFlangeB * S.Zyy * MyFyM * MyConv / GammaM0
                            Call MyCalc.Add_FractionTwoByOne("M", "dy", "bd Z", "py", "", "f", "yM", "", GREEK_GAMMA, "M0", "", Math.Round(IS800_Moment_Mdy, MyI.RoundM), MyI.UnitM)
                            '*** Z may have increased, so limit at 1.2 * Ze * fy
                            Dim MyMax As Double = 1.2 * S.Syy * MyFyM * MyConv / GammaM0
                            ' Same 1.2 elastic cap as the low-shear branch but built from MyFyM,
                            ' so the capped result scales with MyFyM throughout.
                            IS800_Moment_Mdy = Math.Min(IS800_Moment_Mdy, MyMax)
                            Call MyCalc.Add_TwoParameterMinComma("M", "dy", "M", "dy", "1.2 M", "elyM", Math.Round(IS800_Moment_Mdy, MyI.RoundM), MyI.UnitM & " smaller than 1.2 elastic section capacity")
                        End If
                    End If
                ' Types other than 0, 2, 3 and 4 skip the slenderness check, the βb factor and the
                ' cap, and always use MyFyM.
                Case Else
                    '*** 1=wide flange, 2=Box section
                    Call MyCalc.Add_SimpleText("Section does not have flanges succeptible to lateral torsional buckling")
                    ' Class 1 or 2 uses the plastic modulus Zyy; any higher class uses the elastic
                    ' modulus Syy.
                    If MySectionClass <= 2 Then
                        '*** plastic or compact sections == 3
                        IS800_Moment_Mdy = S.Zyy * MyFyM * MyConv / GammaM0
                        Call MyCalc.Add_FractionTwoByOne("M", "dy", "Z", "py", "", "f", "ym", "", GREEK_GAMMA, "m0", "", Math.Round(IS800_Moment_Mdy, MyI.RoundM), MyI.UnitM & " Class 1 or 2")

                    Else
                        '*** non-compact and slender sections
                        IS800_Moment_Mdy = S.Syy * MyFyM * MyConv / GammaM0
                        Call MyCalc.Add_FractionTwoByOne("M", "dy", "Z", "ey", "", "f", "ym", "", GREEK_GAMMA, "m0", "", Math.Round(IS800_Moment_Mdy, MyI.RoundM), MyI.UnitM & " Class 3")

                    End If
            End Select

        End Function

    End Class

End Module
End Namespace
