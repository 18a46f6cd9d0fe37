' Classifies a steel section's flange and web into slenderness Classes 1 to 4. It compares each
' width-to-thickness ratio against limits that depend on yield strength, and writes every value
' and decision into the calculation report as it goes. I-shapes, channels and custom sections get
' a flange check, and I-shapes and channels also get a web check whose limits shrink with axial
' compression and depend on which bending axis dominates. Pipes and round HSS get one
' diameter-to-thickness check, and boxes get separate flange and web checks. The two classes come
' back through ByRef integers, the larger is the result, and for any Class 4 element its Class 3
' limit and actual ratio come back through lamdaC3Max and lamdaCRIT.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Returns 0 when the section type matches none of the branches, otherwise 1 to 4.
        ''' lamdaC3Max is read as well as written: a negative value on entry is treated by the web
        ''' checks as meaning no Class 4 element has been recorded yet.
        ''' </summary>
        Public Function CSA_S16_19_IsCompact(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef WebIsCompact As Integer,
                                             ByRef FlangeIsCompact As Integer, ByRef MyCalc As MOD_XmlResults.MyXML_Result,
                                             ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Mxx As Double, ByRef Myy As Double, ByRef P As Double,
                                             ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef lamdaC3Max As Double,
                                             ByRef lamdaCRIT As Double) As Integer
            Dim lamda As Double
            Dim lamda1 As Double
            Dim lamda2 As Double
            Dim lamda3 As Double
            Dim ACur As Double
            Dim LocalStr As String
            ' Both classes restart at 0, so a block that does not run leaves its class at 0, which
            ' can never win the final Max.
            FlangeIsCompact = 0 : WebIsCompact = 0
            Dim Fyf As Double = MyS.Fy
            ' The slenderness limits below take fy in MPa, so fy is scaled by the SI stress factor
            ' over the active system's factor. The b/t and h/t ratios need no conversion because
            ' both dimensions share units.
            If MyI.UnitSystem <> eUnitSystem.SI Then Fyf *= UnitConvert(eUnitSystem.SI - 1).fc / UnitConvert(MyI.UnitSystem - 1).fc 'bring little fy in Mpa units
            '1) Classifying sections based on table 2
            '2) based on computed table 2 values and 3) on non/compact maximums.  WebIsCompact parameter stores function values
            If MyS.Type = SectionTypeCodes.W_Section Or MyS.Type = SectionTypeCodes.C_Section Or MyS.IsCustom Then 'classify section flange not part for plates: Table 2
                LocalStr = "Classify section flange for compact/noncompact status, Table 2 for I or Channel Section"
                MyCalc.Add_SimpleText(LocalStr)

                ' W and custom sections use half of bf, because the flange projects on both sides
                ' of the web. A channel flange projects on one side only, so it uses the full bf.
                Dim bfactor As Double = 0.5 'assume W
                If MyS.Type = SectionTypeCodes.C_Section Then bfactor = 1
                ' Example: a W section with bf = 200 and tf = 10 gives 0.5 × 200 / 10 = 10.
                ACur = bfactor * MyS.bf / MyS.tf 'standard W H Channel shapes

                If MyS.Type = SectionTypeCodes.C_Section Then
                    MyCalc.Add_TwoParameterFraction(GREEK_Lamda, "f", "b", "f", "t", "f", Round(ACur, 3), " channel flange slenderness ratio")
                Else
                    MyCalc.Add_TwoParameterFraction(GREEK_Lamda, "f", bfactor & " b", "f", "t", "f", Round(ACur, 3), " flange slenderness ratio") 'sometime formula are used with dimension in mm (even if steel section data in inches): therefore provide raw calculations first
                End If

                LocalStr = "Classify section flange for compression and bending, Table 2"
                MyCalc.Add_SimpleText(LocalStr)

                ' With fy = 350 MPa, √fy ≈ 18.708, so the limits are about 7.751, 9.087 and
                ' 10.690. The flange ratio of 10 from the example falls between the second and
                ' third limits and is Class 3.
                lamda1 = 145 / Sqrt(Fyf)
                lamda2 = 170 / Sqrt(Fyf)
                lamda3 = 200 / Sqrt(Fyf)
                MyCalc.Add_FractionSimple(GREEK_Lamda, "f1", "", "145", "", "", "", "f", "yMPa", "0.5", "", Round(lamda1, 3), " Class 1 flange slenderness limit")
                MyCalc.Add_FractionSimple(GREEK_Lamda, "f2", "", "170", "", "", "", "f", "yMPa", "0.5", "", Round(lamda2, 3), " Class 2 flange slenderness limit")
                MyCalc.Add_FractionSimple(GREEK_Lamda, "f3", "", "200", "", "", "", "f", "yMPa", "0.5", "", Round(lamda3, 3), " Class 3 flange slenderness limit")
                ' Each band is closed at its upper end, so a ratio exactly equal to a limit takes
                ' the lower class. The lower-bound tests in the ElseIf lines are already implied
                ' by the earlier branches failing.
                If ACur <= lamda1 Then
                    FlangeIsCompact = 1 : LocalStr = GREEK_Lamda & " smaller than " & GREEK_Lamda & "f1 flanges in compression/bending classified as Class 1"
                ElseIf ACur > lamda1 And ACur <= lamda2 Then
                    FlangeIsCompact = 2 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "f1 and smaller than " & GREEK_Lamda & "f2 flanges Class 2"
                ElseIf ACur > lamda2 And ACur <= lamda3 Then
                    FlangeIsCompact = 3 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "f2 and smaller than " & GREEK_Lamda & "f3 flanges Class 3"
                Else
                    FlangeIsCompact = 4 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "f3 flanges in compression/bending classified as Class 4"
                    ' A Class 4 flange overwrites both outputs whatever the caller passed in, and
                    ' the web check below may replace them again.
                    lamdaC3Max = lamda3 'greater than class 3 maximum for noncompact min computation
                    lamdaCRIT = ACur
                End If

                MyCalc.Add_SimpleText(LocalStr)
            End If

            'Classify web for W & C sections
            If (MyS.Type = SectionTypeCodes.W_Section Or MyS.Type = SectionTypeCodes.C_Section) Then
                ' rat1 compares weak-axis bending with 0.9 times strong-axis bending, each divided
                ' by its section modulus. The comparison picks which web limit set applies below.
                Dim rat1 As Double = Myy / MyS.Syy
                Dim rat2 As Double = 0.9 * Mxx / MyS.Sxx
                MyCalc.Add_FractionSimple("rat", "1", "", "M", "yy", "", "", "S", "yy", "", "", Round(rat1, 3), " weak axis ratio not unit consistent")
                MyCalc.Add_FractionSimple("rat", "2", "", "-.9 M", "xx", "", "", "S", "xx", "", "", Round(rat2, 3), " weak axis ratio not unit consistent")

                ' acvy is A times Fy scaled by ConvFY, and Ra × acvy is the denominator of every
                ' Cf ratio below, so P must be in the same force units.
                Dim acvy As Double = MyS.A * MyS.Fy * MyI.ConvFY
                ' Negative P (tension) is clamped to zero, which makes every rr factor equal 1 and
                ' leaves the web limits at their pure-bending values.
                Dim Cf As Double = Max(P, 0)
                ' Pure weak-axis bending: when Cf reaches m = 0.4·Ra·acvy, control jumps to the
                ' label in the last branch, which uses the fixed 525/√fy limits. Below m, the
                ' limits are reduced with coefficients 1.31, 1.73 and 0.65.
                If Mxx = 0 And Myy <> 0 Then
                    MyCalc.Add_SimpleText("Mxx is zero and Myy is not")
                    Dim m As Double = 0.4 * MyC.Ra * acvy
                    MyCalc.Add_TwoParameterMultiply("m", "", "0.4" & GREEK_PHI, "", "C", "y", Round(m, MyI.RoundF), MyI.UnitF)
                    If Cf >= m Then MyCalc.Add_SimpleText("Cf equal than greater than m, therefore:") : GoTo DoWebClassification
                    MyCalc.Add_SimpleText("Cf smaller m, therefore:")

                    MyCalc.Add_SimpleText("Rat.1 is greater than rat.2 following equations apply for web slenderness (biaxial bending):")
                    'rr is relationship between AC and ACL
                    Dim rr1 As Double = Max(1 - 1.31 * Cf / (MyC.Ra * acvy), 0.0) 'should not be greater than 1.0
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("rr", "1", "1", "", "-", "1.31 C", "f", GREEK_PHI & "C", "y", Round(rr1, 3), "")
                    ' Each rr is floored at 0 so a large Cf cannot make a limit negative. Example:
                    ' Cf/(Ra·acvy) = 0.5 gives rr1 = 1 − 0.655 = 0.345, and with fy = 350 MPa λw1
                    ' = 1100 × 0.345 / 18.708 ≈ 20.285.
                    lamda1 = 1100 * rr1 / Sqrt(Fyf)
                    MyCalc.Add_FractionSimple(GREEK_Lamda, "w1", "", "1100 rr", "1", "", "", "f", "yMPa", "0.5", "", Round(lamda1, 3), " Class 1 web slenderness limit")

                    Dim rr2 As Double = Max(1 - 1.73 * Cf / (MyC.Ra * acvy), 0.0) 'should not be greater than 1.0
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("rr", "3", "1", "", "-", "1.73 C", "f", GREEK_PHI & "C", "y", Round(rr2, 3), "")
                    lamda2 = 1700 * rr2 / Sqrt(Fyf) 'class 2 overriden for class 4 web sections
                    MyCalc.Add_FractionSimple(GREEK_Lamda, "w2", "", "1700 rr", "2", "", "", "f", "yMPa", "0.5", "", Round(lamda2, 3), " Class 2 web slenderness limit")

                    Dim rr3 As Double = Max(1 - 0.65 * Cf / (MyC.Ra * acvy), 0.0) 'should not be greater than 1.0
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("rr", "3", "1", "", "-", "0.65 C", "f", GREEK_PHI & "C", "y", Round(rr3, 3), "")
                    ' The Class 3 reduction coefficient 0.65 is the same in all three web
                    ' branches, so λw3 depends only on Cf and fy.
                    lamda3 = 1900 * rr3 / Sqrt(Fyf)
                    MyCalc.Add_FractionSimple(GREEK_Lamda, "w3", "", "1900 rr", "3", "", "", "f", "yMPa", "0.5", "", Round(lamda3, 3), " Class 3 web slenderness limit")

                ElseIf rat1 <= rat2 Then
                    MyCalc.Add_SimpleText("Rat.1 is smaller equal to rat.2 following equations apply for web slenderness (principal axis bending):")
                    ' Strong-axis dominant: the same 1100, 1700 and 1900 numerators are reduced
                    ' with the smaller coefficients 0.39, 0.61 and 0.65. For equal Cf, these
                    ' limits therefore come out higher than on the weak-axis path.
                    Dim rr1 As Double = Max(1 - 0.39 * Cf / (MyC.Ra * acvy), 0.0) 'should not be greater than 1.0
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("rr", "1", "1", "", "-", "0.39 C", "f", GREEK_PHI & "C", "y", Round(rr1, 3), "")
                    lamda1 = 1100 * rr1 / Sqrt(Fyf)
                    MyCalc.Add_FractionSimple(GREEK_Lamda, "w1", "", "1100 rr", "1", "", "", "f", "yMPa", "0.5", "", Round(lamda1, 3), " Class 1 web slenderness limit")

                    Dim rr2 As Double = Max(1 - 0.61 * Cf / (MyC.Ra * acvy), 0.0) 'should not be greater than 1.0
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("rr", "3", "1", "", "-", "0.61 C", "f", GREEK_PHI & "C", "y", Round(rr2, 3), "")
                    lamda2 = 1700 * rr2 / Sqrt(Fyf) 'class 2 overriden for class 4 web sections
                    MyCalc.Add_FractionSimple(GREEK_Lamda, "w2", "", "1700 rr", "2", "", "", "f", "yMPa", "0.5", "", Round(lamda2, 3), " Class 2 web slenderness limit")

                    Dim rr3 As Double = Max(1 - 0.65 * Cf / (MyC.Ra * acvy), 0.0) 'should not be greater than 1.0
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("rr", "3", "1", "", "-", "0.65 C", "f", GREEK_PHI & "C", "y", Round(rr3, 3), "")
                    lamda3 = 1900 * rr3 / Sqrt(Fyf)
                    MyCalc.Add_FractionSimple(GREEK_Lamda, "w3", "", "1900 rr", "3", "", "", "f", "yMPa", "0.5", "", Round(lamda3, 3), " Class 3 web slenderness limit")
                Else
DoWebClassification:
                    MyCalc.Add_SimpleText("Rat.1 is greater than rat.2 following equations apply for web slenderness (biaxial bending):")
                    ' Reached either by falling through when rat1 > rat2 or by the jump from the
                    ' pure weak-axis path. The Class 1 and Class 2 limits are equal here, so a web
                    ' that fails the Class 1 test skips Class 2 and is at least Class 3.
                    lamda1 = 525 / Sqrt(Fyf)
                    lamda2 = 525 / Sqrt(Fyf)
                    MyCalc.Add_FractionSimple(GREEK_Lamda, "w1", "", "525", "", "", "", "f", "yMPa", "0.5", "", Round(lamda1, 3), " Class 1 web slenderness limit")
                    MyCalc.Add_FractionSimple(GREEK_Lamda, "w2", "", "525", "", "", "", "f", "yMPa", "0.5", "", Round(lamda2, 3), " Class 2 web slenderness limit")
                    Dim rr2 As Double = Max(1 - 0.65 * Cf / (MyC.Ra * acvy), 0.0) 'should not be greater than 1.0
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("rr", "1", "1", "", "-", "0.65 C", "f", GREEK_PHI & "C", "y", Round(rr2, 3), "")
                    lamda3 = 1900 * rr2 / Sqrt(Fyf)
                    MyCalc.Add_FractionSimple(GREEK_Lamda, "w3", "", "1900 rr", "1", "", "", "f", "yMPa", "0.5", "", Round(lamda3, 3), " Class 3 web slenderness limit")

                End If

                ' The web ratio is T / tw, compared against whichever limit set the branch above
                ' produced.
                ACur = MyS.T / MyS.tw
                MyCalc.Add_FractionSimple(GREEK_Lamda, "w", "", "T", "", "", "", "t", "w", "", "", Round(ACur, 3), " web slenderness")

                If ACur <= lamda1 Then
                    WebIsCompact = 1 : LocalStr = GREEK_Lamda & " smaller than " & GREEK_Lamda & "w1 webs in compression/bending classified as Class 1"
                ElseIf ACur > lamda1 And ACur <= lamda2 Then
                    WebIsCompact = 2 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "w1 and smaller than " & GREEK_Lamda & "w2 Class 2"
                ElseIf ACur > lamda2 And ACur <= lamda3 Then
                    WebIsCompact = 3 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "w2 and smaller than " & GREEK_Lamda & "w3 Class 3"
                Else
                    WebIsCompact = 4 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "w3 webs in compression/bending classified as Class 4"
                    ' A negative lamdaC3Max means no Class 4 element is recorded yet, so the web's
                    ' values are stored directly; Max against a negative number simply returns
                    ' lamda3.
                    If lamdaC3Max < 0 Then
                        lamdaCRIT = ACur : lamdaC3Max = Max(lamdaC3Max, lamda3)
                    Else
                        ' With values already stored, the web replaces lamdaCRIT only when its
                        ' limit-to-ratio quotient is larger, and lamdaC3Max becomes the larger of
                        ' the two limits, which need not be the web's own. Example at fy = 350: a
                        ' stored pair of 10.690/12 ≈ 0.891 against a web at 101.56/110 ≈ 0.923
                        ' stores 110 and 101.56.
                        If (lamda3 / ACur > lamdaC3Max / lamdaCRIT) Then
                            lamdaCRIT = ACur : lamdaC3Max = Max(lamdaC3Max, lamda3)
                        End If
                    End If
                End If
            End If

            If MyS.Type = SectionTypeCodes.Pipe Or MyS.Type = SectionTypeCodes.Round_HSS Then 'classify section flange not part for plates: Table 2
                LocalStr = "Classify section flange for compact/noncompact status, Table 2 for pipe Section"
                MyCalc.Add_SimpleText(LocalStr)
                ' Round sections use D / tP, and a single class covers the whole section.
                MyCalc.Add_SimpleText(LocalStr) : ACur = MyS.D / MyS.tP 'standard pipe shapes
                MyCalc.Add_TwoParameterFraction(GREEK_Lamda, "r", "b", "f", "t", "p", Round(ACur, 3), "  slenderness ratio")
                ' These limits divide by fy itself, not its square root. With fy = 350 MPa they
                ' are 37.143, 51.429 and 188.571, so a pipe with D = 300 and tP = 6 gives a ratio
                ' of 50 and is Class 2.
                lamda1 = 13000 / Fyf : lamda2 = 18000 / Fyf : lamda3 = 66000 / (Fyf)
                MyCalc.Add_FractionSimple(GREEK_Lamda, "r1", "", "13000", "", "", "", "f", "yMPa", "", "", Round(lamda1, 3), " Class 1 flange slenderness limit")
                MyCalc.Add_FractionSimple(GREEK_Lamda, "r2", "", "18000", "", "", "", "f", "yMPa", "", "", Round(lamda2, 3), " Class 2 flange slenderness limit")
                MyCalc.Add_FractionSimple(GREEK_Lamda, "r3", "", "66000", "", "", "", "f", "yMPa", "", "", Round(lamda3, 3), " Class 3 flange slenderness limit")
                If ACur <= lamda1 Then
                    FlangeIsCompact = 1 : LocalStr = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r1 compression/bending classified as Class 1"
                ElseIf ACur > lamda1 And ACur <= lamda2 Then
                    FlangeIsCompact = 2 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "r1 and smaller than " & GREEK_Lamda & "r2 Class 2"
                ElseIf ACur > lamda2 And ACur <= lamda3 Then
                    FlangeIsCompact = 3 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "r2 and smaller than " & GREEK_Lamda & "r3 flanges Class 3"
                Else
                    FlangeIsCompact = 4 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "r3  compression/bending classified as Class 4"
                    ' As for I-shape flanges, a Class 4 round section overwrites both outputs with
                    ' no comparison against earlier values.
                    lamdaC3Max = lamda3 : lamdaCRIT = ACur
                End If

                MyCalc.Add_SimpleText(LocalStr)
                ' The web class copies the flange class, so the returned Max equals that single
                ' class.
                WebIsCompact = FlangeIsCompact
            End If
            '2A) Classify Box or Section Table 2

            If MyS.Type = SectionTypeCodes.Box_Section Then 'classify section flange not part for plates: Table 2
                LocalStr = "Classify section flange for compact/noncompact status, Table 2 for Box Section"

                MyCalc.Add_SimpleText(LocalStr)
                MyCalc.Add_SimpleText(LocalStr)

                ' The box flange ratio uses the full bf / tf. With fy = 350 MPa the limits are
                ' about 22.450, 28.062 and 35.813.
                ACur = MyS.bf / MyS.tf
                MyCalc.Add_TwoParameterFraction(GREEK_Lamda, "f", "b", "f", "t", "f", Round(ACur, 3), " channel flange slenderness ratio")
                ' The Class 1, Class 2 and Class 3 limits use 420, 525 and 670.
                lamda1 = 420 / Sqrt(Fyf)
                lamda2 = 525 / Sqrt(Fyf)
                lamda3 = 670 / Sqrt(Fyf)
                MyCalc.Add_FractionSimple(GREEK_Lamda, "f1", "", "420", "", "", "", "f", "yMPa", "0.5", "", Round(lamda1, 3), " Class 1 flange slenderness limit")
                MyCalc.Add_FractionSimple(GREEK_Lamda, "f2", "", "525", "", "", "", "f", "yMPa", "0.5", "", Round(lamda2, 3), " Class 2 flange slenderness limit")
                MyCalc.Add_FractionSimple(GREEK_Lamda, "f3", "", "670", "", "", "", "f", "yMPa", "0.5", "", Round(lamda3, 3), " Class 3 flange slenderness limit")
                If ACur <= lamda1 Then
                    FlangeIsCompact = 1 : LocalStr = GREEK_Lamda & " smaller than " & GREEK_Lamda & "f1 flanges in compression/bending classified as Class 1"
                ElseIf ACur > lamda1 And ACur <= lamda2 Then
                    FlangeIsCompact = 2 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "f1 and smaller than " & GREEK_Lamda & "f2 flanges Class 2"
                ElseIf ACur > lamda2 And ACur <= lamda3 Then
                    FlangeIsCompact = 3 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "f2 and smaller than " & GREEK_Lamda & "f3 flanges Class 3"
                Else
                    FlangeIsCompact = 4 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "f3 flanges in compression/bending classified as Class 4"
                    lamdaC3Max = lamda3 'greater than class 3 maximum for noncompact min computation
                    lamdaCRIT = ACur
                End If

                MyCalc.Add_SimpleText(LocalStr)

                LocalStr = "Classify section web for compact/noncompact status, Table 2 for Box Section"
                MyCalc.Add_SimpleText(LocalStr)
                MyCalc.Add_SimpleText(LocalStr)

                ' The web D / tw is checked against the Table 2 web limits in flexure, 1100, 1700 and 1900.
                lamda1 = 1100 / Sqrt(Fyf) : lamda2 = 1700 / Sqrt(Fyf) : lamda3 = 1900 / Sqrt(Fyf)
                ' Unlike the I-shape web, the box web limits take no reduction for axial load,
                ' because Cf is not used here. With fy = 350 MPa they are about 58.797, 90.868 and
                ' 101.559.
                ACur = MyS.D / MyS.tw
                MyCalc.Add_TwoParameterFraction(GREEK_Lamda, "w", "D", "", "t", "w", Round(ACur, 3), " web slenderness ratio")
                If ACur <= lamda1 Then
                    WebIsCompact = 1 : LocalStr = GREEK_Lamda & " smaller than " & GREEK_Lamda & "f1 web in compression/bending classified as Class 1"
                ElseIf ACur > lamda1 And ACur <= lamda2 Then
                    WebIsCompact = 2 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "f1 and smaller than " & GREEK_Lamda & "f2 web Class 2"
                ElseIf ACur > lamda2 And ACur <= lamda3 Then
                    WebIsCompact = 3 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "f2 and smaller than " & GREEK_Lamda & "f3 flanges Class 3"
                Else
                    WebIsCompact = 4 : LocalStr = GREEK_Lamda & " greater than " & GREEK_Lamda & "f3 web in compression/bending classified as Class 4"
                    ' This uses the same merging rule as the I-shape web: values stored by a Class
                    ' 4 box flange are kept unless the web's limit-to-ratio quotient is larger.
                    If lamdaC3Max < 0 Then
                        lamdaCRIT = ACur : lamdaC3Max = Max(lamdaC3Max, lamda3)
                    Else
                        If (lamda3 / ACur > lamdaC3Max / lamdaCRIT) Then
                            lamdaCRIT = ACur : lamdaC3Max = Max(lamdaC3Max, lamda3)
                        End If
                    End If
                End If
                MyCalc.Add_SimpleText(LocalStr)
            End If

            ' The more slender element governs the section: flange Class 1 with web Class 3
            ' returns 3.
            Return Max(WebIsCompact, FlangeIsCompact)
        End Function

    End Class

End Module
End Namespace
