' Computes the effective strong- and weak-axis plastic section moduli of class 3 steel sections,
' stepping between the elastic modulus S and the plastic modulus Z by how slender the web, flanges
' or tube wall are. HK2021_ZyyEff sorts by section class and then by cross-section type, and hands
' class 3 I, rectangular-tube and round-tube sections to the matching helper. Each helper works
' out its own epsilon from a 275 reference strength and Fy, then finds width-to-thickness ratios
' and interpolates between the class 2 and class 3 limits. Each step is also written to the MyCalc
' report through its Add_* calls, so the order of the calls sets the order of the lines in the
' report.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

#Region "Class Beams Effective properties"

        ''' <summary>
        ''' Returns the weak-axis modulus to use for bending: Zyy for classes 1 and 2, an
        ''' interpolated value for class 3 and 0 for class 4. A class above 4, or a class 3 type not
        ''' listed below, also gives 0, because a VB function that is never assigned returns its
        ''' default value. The helpers take their unit code from MyI.UnitSystem, not from MyU.
        ''' </summary>
        Private Function HK2021_ZyyEff(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef SectionClass As Integer, ByRef IsInternalElement As Boolean, ByRef IsWelded As Boolean) As Double
            If SectionClass = 3 Then 'Class 3 equations for the effective section modulus
                Select Case S.Type
                    Case SteelCrossSections.I_Section 'Chapter 7.3.1
                        HK2021_ZyyEff = HK2021_ZyEff_Isection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI, IsInternalElement, IsWelded)
                    ' A class 3 round bar gets no interpolation and simply uses its elastic
                    ' modulus Syy.
                    Case SteelCrossSections.Round_Bar 'Chapter 7.3.3.2
                        HK2021_ZyyEff = S.Syy
                    Case SteelCrossSections.Tube_Rectangle 'Chapter 7.3.3.1
                        HK2021_ZyyEff = HK2021_ZyEff_RSSsection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                    Case SteelCrossSections.Tube_Round 'Chapter 7.3.3.2
                        HK2021_ZyyEff = HK2021_ZyEff_CHSsection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                End Select
            ElseIf SectionClass < 3 Then 'Plastic or compact sections
                ' Classes 1 and 2 can reach full plasticity, so the full plastic modulus is used
                ' without reduction.
                HK2021_ZyyEff = S.Zyy
            ElseIf SectionClass = 4 Then 'Class 4 treated using similar rules eurocodes
                HK2021_ZyyEff = 0
            End If
        End Function
        ''' <summary>
        ''' Strong-axis value for a class 3 I-section, found from both the web ratio and the flange
        ''' ratio; the smaller of the two governs. The result is capped at Zxx. Fy must be positive,
        ''' because epsilon divides by it.
        ''' </summary>
        Private Function HK2021_ZxEff_Isection_Class3(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef IsInternalElement As Boolean, ByRef IsWelded As Boolean) As Double
            'Chapter 7.3.1
            Dim aF As Double, B1 As Double, B2 As Double, B3 As Double, C As Double, w1 As Double, w2 As Double
            'Calculate Epsilon for 275 MPa
            Dim Fy275 As Double = 275
            Dim Epsilon As Double
            Dim index As Integer = 1
            ' With MyU = 2 the 275 reference is used as it is; otherwise it is scaled by
            ' UnitConvert(1).fc / UnitConvert(MyU - 1).fc before being compared with Fy.
            If MyU = 2 Then 'User units are N, mm, MPa
            Else 'User units are kN, mm, MPa
                Fy275 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            'Calculate Epsilon
            Epsilon = Math.Sqrt(Fy275 / Fy)
            '______________________________________________________________________
            MyCalc.Add_SimpleText("Effective strong axis plastic section modulus according to Eq. 7.7 for I with equal flanges:")
            Call MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(Epsilon, 3), " ", Math.Round(Fy275, 3), 0, 0, Math.Round(Fy, 3), 1)
            ' Web slenderness T/tw. It is checked against the 100 epsilon (class 2) and 120
            ' epsilon (class 3) limits set just below.
            aF = S.T / S.tw
            Call MyCalc.Add_TwoParameterFractionExtended("T/tw = ", "", "T", "", "", "t", "w", "", Math.Round(aF, 3), " ", Math.Round(S.T, MyI.RoundDX), 1, 1, Math.Round(S.tw, MyI.RoundDX))
            B1 = 100 * Epsilon 'class 2
            B2 = 120 * Epsilon 'class 3
            Call MyCalc.Add_TwoParameterMultiply("Web class 2 limit, " & GREEK_BETA, "2w", "100", "", GREEK_Epsilon, "", Math.Round(B1, 3), ", Table 7.1")
            Call MyCalc.Add_TwoParameterMultiply("Web class 3 limit, " & GREEK_BETA, "3w", "120", "", GREEK_Epsilon, "", Math.Round(B2, 3), ", Table 7.1")
            MyCalc.Add_SimpleText("Notations: S = Elastic moduli, Z= plastic in software")
            ' The web interpolation runs on squared ratios. At T/tw = B1, w1 equals w2 and the
            ' result is Zxx; at T/tw = B2, w1 is 0 and the result is Sxx. Example with epsilon = 1
            ' and T/tw = 110: w1 = (120/110)^2 - 1 = 0.190, w2 = 1.44 - 1 = 0.44, so the weight is
            ' 0.432.
            w1 = (B2 / aF) ^ 2 - 1
            w2 = (B2 / B1) ^ 2 - 1
            ' Holds the web-based value for now; the flange value is compared with it further
            ' down.
            HK2021_ZxEff_Isection_Class3 = S.Sxx + (S.Zxx - S.Sxx) * w1 / w2
            '______________________________________________________________________
            If IsInternalElement = True Then
                B1 = 32 * Epsilon 'class 2
                B2 = 40 * Epsilon 'class 3
            Else
                If IsWelded Then
                    B1 = 9 * Epsilon 'class 2
                    B2 = 13 * Epsilon 'class 3
                Else
                    B1 = 10 * Epsilon 'class 2
                    B2 = 15 * Epsilon 'class 3
                End If
            End If
            Call MyCalc.Add_TwoParameterMultiply("Flange class 2 limit " & GREEK_BETA, "2f", "32", "", GREEK_Epsilon, "", Math.Round(B1, 3), ", Table 7.1")
            Call MyCalc.Add_TwoParameterMultiply("Flange class 3 limit " & GREEK_BETA, "3f", "40", "", GREEK_Epsilon, "", Math.Round(B2, 3), ", Table 7.1")
            ' For an I-section the flange outstand is taken as half the flange width over its
            ' thickness.
            aF = 0.5 * S.bf / S.tf
            Call MyCalc.Add_TwoParameterFractionExtended("b/T = 0.5 bf/tf", "", "0.5 b", "f", "", "t", "f", "", Math.Round(aF, 3), " ", Math.Round(0.5 * S.bf, MyI.RoundDX), 1, 1, Math.Round(S.tf, MyI.RoundDX))
            ' The flange interpolation is linear in the ratio, not squared. Example with epsilon =
            ' 1, a rolled outstand (10/15) and 0.5 bf/tf = 12: w1 = 15/12 - 1 = 0.25, w2 = 0.5, so
            ' C = Sxx + 0.5(Zxx - Sxx).
            w1 = B2 / aF - 1
            w2 = B2 / B1 - 1
            C = S.Sxx + (S.Zxx - S.Sxx) * w1 / w2
            ' The more slender element governs, so the smaller of the web and flange values is
            ' kept. A ratio below its class 2 limit makes w1/w2 greater than 1, so the value is
            ' then capped at Zxx.
            HK2021_ZxEff_Isection_Class3 = Math.Min(HK2021_ZxEff_Isection_Class3, C)
            '______________________________________________________________________
            HK2021_ZxEff_Isection_Class3 = Math.Min(HK2021_ZxEff_Isection_Class3, S.Zxx)
        End Function
        ''' <summary>
        ''' Weak-axis value for a class 3 I-section. Only the flange ratio enters, with the same
        ''' element-dependent limits as the strong-axis case, and epsilon is not printed in this
        ''' report.
        ''' </summary>
        Private Function HK2021_ZyEff_Isection_Class3(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef IsInternalElement As Boolean, ByRef IsWelded As Boolean) As Double
            'Chapter 7.3.1
            Dim B1 As Double, B2 As Double, B3 As Double, C As Double, w1 As Double, w2 As Double
            'Calculate Epsilon for 275 MPa
            Dim Fy275 As Double = 275
            Dim Epsilon As Double
            Dim index As Integer = 1
            If MyU = 2 Then 'Units are user defined (mm, N, kN, MPa, kPa, KN/m, KN/m2)
            Else 'User units are kN, mm, MPa
                Fy275 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            'Calculate Epsilon
            Epsilon = Math.Sqrt(Fy275 / Fy)
            '______________________________________________________________________
            MyCalc.Add_SimpleText("Effective weak axis plastic section modulus according to Eq. 7.8 for I with equal flanges:")
            MyCalc.Add_SimpleText("Notations: S = Elastic moduli, Z= plastic in software")
            If IsInternalElement = True Then
                B1 = 32 * Epsilon 'class 2
                B2 = 40 * Epsilon 'class 3
            Else
                If IsWelded Then
                    B1 = 9 * Epsilon 'class 2
                    B2 = 13 * Epsilon 'class 3
                Else
                    B1 = 10 * Epsilon 'class 2
                    B2 = 15 * Epsilon 'class 3
                End If
            End If
            Call MyCalc.Add_TwoParameterMultiply("Flange class 2 limit " & GREEK_BETA, "2f", "32", "", GREEK_Epsilon, "", Math.Round(B1, 3), ", Table 7.1")
            Call MyCalc.Add_TwoParameterMultiply("Flange class 3 limit " & GREEK_BETA, "3f", "40", "", GREEK_Epsilon, "", Math.Round(B2, 3), ", Table 7.1")
            ' Half flange width over flange thickness, the same outstand ratio used for the strong
            ' axis.
            B3 = 0.5 * S.bf / S.tf
            Call MyCalc.Add_TwoParameterFractionExtended("b/T = 0.5 bf/tf", "", "0.5 b", "f", "", "t", "f", "", Math.Round(B3, 3), " ", Math.Round(0.5 * S.bf, MyI.RoundDX), 1, 1, Math.Round(S.tf, MyI.RoundDX))
            ' Linear in the ratio: at B3 = B1 the weight is 1 (Zyy), and at B3 = B2 it is 0 (Syy).
            ' A ratio past B2 makes the weight negative, so the result falls below Syy; this
            ' helper is meant for ratios between the two limits.
            w1 = B2 / B3 - 1
            w2 = B2 / B1 - 1
            ' The value is then capped at Zyy for flanges stockier than the class 2 limit.
            HK2021_ZyEff_Isection_Class3 = S.Syy + (S.Zyy - S.Syy) * w1 / w2
            '______________________________________________________________________
            HK2021_ZyEff_Isection_Class3 = Math.Min(HK2021_ZyEff_Isection_Class3, S.Zyy)
        End Function
        ''' <summary>
        ''' Strong-axis value for a rectangular hollow section. The web and flange ratios are each
        ''' interpolated linearly between S and Z, and the smaller of the two is returned.
        ''' </summary>
        Private Function HK2021_ZxEff_RSSsection_Class3(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            'Chapter 7.3.3.1
            Dim B1 As Double, B2 As Double, B3 As Double, C As Double, w1 As Double, w2 As Double
            'Calculate Epsilon for 275 MPa
            Dim Fy275 As Double = 275
            Dim Epsilon As Double
            Dim index As Integer = 1
            If MyU = 2 Then 'Units are user defined (mm, N, kN, MPa, kPa, KN/m, KN/m2)
            Else 'User units are kN, mm, MPa
                Fy275 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            'Calculate Epsilon
            Epsilon = Math.Sqrt(Fy275 / Fy)
            '______________________________________________________________________
            MyCalc.Add_SimpleText("Effective strong axis plastic section modulus according to Eq. 7.10 for RHS:")
            Call MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(Epsilon, 3), " ", Math.Round(Fy275, 3), 0, 0, Math.Round(Fy, 3), 1)
            ' Web ratio T/tw, compared with 80 epsilon (class 2) and 120 epsilon (class 3). The
            ' report line prints 100 as the class 2 factor.
            B3 = S.T / S.tw
            Call MyCalc.Add_TwoParameterFractionExtended("T/tw = ", "", "T", "", "", "t", "w", "", Math.Round(B3, 3), " ", Math.Round(S.T, MyI.RoundDX), 1, 1, Math.Round(S.tw, MyI.RoundDX))
            B1 = 80 * Epsilon 'class 2
            B2 = 120 * Epsilon 'class 3
            Call MyCalc.Add_TwoParameterMultiply("Web class 2 limit, " & GREEK_BETA, "2w", "100", "", GREEK_Epsilon, "", Math.Round(B1, 3), ", Table 11")
            Call MyCalc.Add_TwoParameterMultiply("Web class 3 limit, " & GREEK_BETA, "3w", "120", "", GREEK_Epsilon, "", Math.Round(B2, 3), ", Table 11")
            MyCalc.Add_SimpleText("Notations: S = Elastic moduli, Z= plastic in software")
            ' Example with epsilon = 1 and T/tw = 100: w1 = 120/100 - 1 = 0.2, w2 = 120/80 - 1 =
            ' 0.5, so the web value is Sxx + 0.4(Zxx - Sxx).
            w1 = B2 / B3 - 1
            w2 = B2 / B1 - 1
            HK2021_ZxEff_RSSsection_Class3 = S.Sxx + (S.Zxx - S.Sxx) * w1 / w2
            '______________________________________________________________________
            B1 = 32 * Epsilon 'class 2
            B2 = 40 * Epsilon 'class 3
            Call MyCalc.Add_TwoParameterMultiply("Flange class 2 limit " & GREEK_BETA, "2f", "32", "", GREEK_Epsilon, "", Math.Round(B1, 3), ", Table 11")
            Call MyCalc.Add_TwoParameterMultiply("Flange class 3 limit " & GREEK_BETA, "3f", "40", "", GREEK_Epsilon, "", Math.Round(B2, 3), ", Table 11")
            ' The tube flange ratio uses the full bf over tf, not half, with the 32/40 epsilon
            ' limits.
            B3 = S.bf / S.tf
            Call MyCalc.Add_TwoParameterFractionExtended("b/T = bf/tf", "", "b", "f", "", "t", "f", "", Math.Round(B3, 3), " ", Math.Round(S.bf, MyI.RoundDX), 1, 1, Math.Round(S.tf, MyI.RoundDX))
            w1 = B2 / B3 - 1
            w2 = B2 / B1 - 1
            C = S.Sxx + (S.Zxx - S.Sxx) * w1 / w2
            ' Unlike the I-section helper, the lower of the web and flange values is returned here
            ' with no further Zxx cap.
            HK2021_ZxEff_RSSsection_Class3 = Math.Min(HK2021_ZxEff_RSSsection_Class3, C)
        End Function
        ''' <summary>
        ''' Weak-axis value for a rectangular hollow section. The returned value comes from the
        ''' flange ratio bf/tf, interpolated between Syy and Zyy.
        ''' </summary>
        Private Function HK2021_ZyEff_RSSsection_Class3(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            'Chapter 7.3.1
            Dim B1 As Double, B2 As Double, B3 As Double, C As Double, w1 As Double, w2 As Double
            'Calculate Epsilon for 275 MPa
            Dim Fy275 As Double = 275
            Dim Epsilon As Double
            Dim index As Integer = 1
            If MyU = 2 Then 'User units are N, mm, MPa
            Else 'User units are kN, mm, MPa
                Fy275 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            'Calculate Epsilon
            Epsilon = Math.Sqrt(Fy275 / Fy)
            '______________________________________________________________________
            MyCalc.Add_SimpleText("Effective weak axis plastic section modulus according to Eq. 7.11 for RHS:")
            Call MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(Epsilon, 3), " ", Math.Round(Fy275, 3), 0, 0, Math.Round(Fy, 3), 1)
            MyCalc.Add_SimpleText("Notations: S = Elastic moduli, Z= plastic in software")
            w1 = B2 / B3 - 1
            w2 = B2 / B1 - 1
            HK2021_ZyEff_RSSsection_Class3 = S.Sxx + (S.Zxx - S.Sxx) * w1 / w2
            '______________________________________________________________________
            B1 = 32 * Epsilon 'class 2
            B2 = 40 * Epsilon 'class 3
            Call MyCalc.Add_TwoParameterMultiply("Flange class 2 limit " & GREEK_BETA, "2f", "32", "", GREEK_Epsilon, "", Math.Round(B1, 3), ", Table 11")
            Call MyCalc.Add_TwoParameterMultiply("Flange class 3 limit " & GREEK_BETA, "3f", "40", "", GREEK_Epsilon, "", Math.Round(B2, 3), ", Table 11")
            ' Example with epsilon = 1 and bf/tf = 36: w1 = 40/36 - 1 = 0.111, w2 = 40/32 - 1 =
            ' 0.25, so C = Syy + 0.444(Zyy - Syy).
            B3 = S.bf / S.tf
            Call MyCalc.Add_TwoParameterFractionExtended("b/T = bf/tf", "", "b", "f", "", "t", "f", "", Math.Round(B3, 3), " ", Math.Round(S.bf, MyI.RoundDX), 1, 1, Math.Round(S.tf, MyI.RoundDX))
            w1 = B2 / B3 - 1
            w2 = B2 / B1 - 1
            C = S.Syy + (S.Zyy - S.Syy) * w1 / w2
            ' The function's result is set here from C alone, capped at Zyy.
            HK2021_ZyEff_RSSsection_Class3 = Math.Min(C, S.Zyy)
        End Function
        ''' <summary>
        ''' Strong-axis value for a circular hollow section. It uses one closed-form expression in
        ''' the diameter-to-wall ratio instead of two-limit interpolation, and the result is capped
        ''' at Zxx.
        ''' </summary>
        Private Function HK2021_ZxEff_CHSsection_Class3(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            'Chapter 7.3.1
            Dim B2 As Double, B3 As Double, C As Double, w1 As Double, w2 As Double
            'Calculate Epsilon for 275 MPa
            Dim Fy275 As Double = 275
            Dim Epsilon As Double
            Dim index As Integer = 1
            If MyU = 2 Then 'User units are N, mm, MPa
            Else 'User units are kN, mm, MPa
                Fy275 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            'Calculate Epsilon
            Epsilon = Math.Sqrt(Fy275 / Fy)
            '______________________________________________________________________
            MyCalc.Add_SimpleText("For class 3 hollow section use Eq. 7.12")
            Call MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(Epsilon, 3), " ", Math.Round(Fy275, 3), 0, 0, Math.Round(Fy, 3), 1)
            ' m1 = D/tP, the diameter-to-wall-thickness ratio that drives the reduction.
            B2 = S.D / S.tP
            Call MyCalc.Add_TwoParameterFraction("m", "1", "D", "", "t", "p", Math.Round(B2, 3), "")
            MyCalc.Add_SimpleText("Notations: S = Elastic moduli, Z= plastic in software")
            ' Example with epsilon = 1: at m1 = 140 the bracket is 0 and C = Sxx. At m1 = 70,
            ' 1.45(1.414 - 1) = 0.601, so C = Sxx + 0.601(Zxx - Sxx). Below about m1 = 49 the
            ' factor passes 1, and C would exceed Zxx.
            C = S.Sxx + 1.45 * ((140 / B2) ^ 0.5 * Epsilon - 1) * (S.Zxx - S.Sxx)
            Call MyCalc.Add_SimpleEqual("Z", "x.eff", "Sxx + 1.45[(140/m1)^0.5 " & GREEK_Epsilon & "-1](Zxx - Sxx) = " & Math.Round(C, MyI.RoundDX), MyI.UnitSxx)
            ' The cap keeps stocky tubes, where C exceeds Zxx, at the plastic modulus. The minimum
            ' is then written to the report.
            HK2021_ZxEff_CHSsection_Class3 = Math.Min(C, S.Zxx)
            Call MyCalc.Add_TwoParameterMinComma("Z", "x.eff", "Z", "x.eff", "Z", "xx", Math.Round(HK2021_ZxEff_CHSsection_Class3, MyI.RoundDX), MyI.UnitSxx)
        End Function
        ''' <summary>
        ''' Weak-axis counterpart of the circular hollow section calculation. It uses the same D/tP
        ''' expression applied to Syy and Zyy, with MyI.UnitSxx used for the printed unit.
        ''' </summary>
        Private Function HK2021_ZyEff_CHSsection_Class3(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            'Chapter 7.3.1
            Dim B2 As Double, B3 As Double, C As Double, w1 As Double, w2 As Double
            'Calculate Epsilon for 275 MPa
            Dim Fy275 As Double = 275
            Dim Epsilon As Double
            Dim index As Integer = 1
            If MyU = 2 Then 'User units are N, mm, MPa
            Else 'User units are kN, mm, MPa
                Fy275 *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            'Calculate Epsilon
            Epsilon = Math.Sqrt(Fy275 / Fy)
            '______________________________________________________________________
            MyCalc.Add_SimpleText("For class 3 hollow section use Eq. 7.12")
            Call MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(Epsilon, 3), " ", Math.Round(Fy275, 3), 0, 0, Math.Round(Fy, 3), 1)
            B2 = S.D / S.tP
            Call MyCalc.Add_TwoParameterFraction("m", "1", "D", "", "t", "p", Math.Round(B2, 3), "")
            MyCalc.Add_SimpleText("Notations: S = Elastic moduli, Z= plastic in software")
            ' Same factor as the strong axis: 1.45 times (sqrt(140/m1) times epsilon, minus 1). It
            ' is 0 at m1 = 140 for epsilon = 1 and reaches 1 near m1 = 49.
            C = S.Syy + 1.45 * ((140 / B2) ^ 0.5 * Epsilon - 1) * (S.Zyy - S.Syy)
            Call MyCalc.Add_SimpleEqual("Z", "y.eff", "Syy + 1.45[(140/m1)^0.5 " & GREEK_Epsilon & "-1](Zyy - Syy) = " & Math.Round(C, MyI.RoundDX), MyI.UnitSxx)
            ' The result is capped at Zyy, so for a thick-walled tube it never exceeds the plastic
            ' modulus.
            HK2021_ZyEff_CHSsection_Class3 = Math.Min(C, S.Zyy)
            Call MyCalc.Add_TwoParameterMinComma("Z", "y.eff", "Z", "y.eff", "Z", "yy", Math.Round(HK2021_ZyEff_CHSsection_Class3, MyI.RoundDX), MyI.UnitSxx)
        End Function

#End Region 'Effective properties

    End Class
End Module
End Namespace
