Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' Classifies an RHS flange by bf/tf against Table 11 limits scaled by ε, with separate
        ''' limits for cold-formed and hot-finished tubes, and returns 1 to 4. Only the flange ratio
        ''' is classified. The web ratio enters only through caps on the flange limits. Every step
        ''' is written to MyCalc.
        ''' </summary>
        Private Function BS5950_Classify_RHS_FlangeClass(ByRef S As MOD_SteelBeams.SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation, IsColdFormed As Boolean) As Integer
            '==============================================================================================
            'Routine for the Classification Limit for RHS Flange
            '==============================================================================================
            'Variables
            Dim LB2 As Double         'Flange class 2 limit
            Dim LB3 As Double         'Flange class 3 limit
            Dim LB4 As Double         'Flange class 4 limit
            Dim LW2 As Double         'Web class 2 limit
            Dim LW3 As Double         'Web class 3 limit
            Dim CBW As Double         'Max value: flange case
            Dim FyRef As Double
            Dim ee As Double            'Material factor
            Dim Classify As Integer   'overall section class
            '--------------------------------------------------------------------------------------
            'Initialize as class 1
            Classify = 1
            'Internal variables to metric in N/mm2
            FyRef = 275.0
            ' The 275 is in N/mm2. For any unit system other than 2 it is rescaled by the ratio of
            ' stress conversion factors, so FyRef and Fy share units and ε has no units. Fy must
            ' be in the units chosen by MyU and must be positive: zero gives an infinite ε and a
            ' negative value gives NaN. With Fy = 355 N/mm2, ε = sqrt(275/355) = 0.880, and the
            ' class 1 limit is 28 × 0.880 = 24.64.
            If MyU <> 2 Then FyRef = FyRef * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            'Material factor
            ee = Math.Sqrt(FyRef / Fy)
            'output section slenderness values
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(ee, 3), " ", Math.Round(FyRef, 3), 0.0, 0.0, Math.Round(Fy, 3), 1)
            'RHS
            If IsColdFormed = True Then
                'Calculate flange class 1 limit from Table 11 of BS 5950
                LB2 = 26.0 * ee
                LB3 = 28.0 * ee
                LB4 = 35.0 * ee
                'Write output
                MyCalc.Add_TwoParameterMultiply("Flange class 1 limit, LIM", "1", "26", "", GREEK_Epsilon, "", Math.Round(LB2, 3), ", Table 11")
                MyCalc.Add_TwoParameterMultiply("Flange class 2 limit, LIM", "2", "28", "", GREEK_Epsilon, "", Math.Round(LB3, 3), ", Table 11")
                MyCalc.Add_TwoParameterMultiply("Flange class 3 limit, LIM", "3", "35", "", GREEK_Epsilon, "", Math.Round(LB4, 3), ", Table 11")
                'Calculate web class 2 limit from Table 11 of BS 5950
                LW2 = 72.0 * ee - S.D / S.tw
                LW3 = 54.0 * ee - 0.5 * S.D / S.tw
                'Write output
                MyCalc.Add_TwoParameterMultiply("Flange class 1 limit, LIM", "1", "28", "", GREEK_Epsilon, "", Math.Round(LB2, 3), ", Table 11")
                MyCalc.Add_TwoParameterMultiply("Flange class 2 limit, LIM", "2", "32", "", GREEK_Epsilon, "", Math.Round(LB3, 3), ", Table 11")
                MyCalc.Add_TwoParameterMultiply("Flange class 3 limit, LIM", "3", "40", "", GREEK_Epsilon, "", Math.Round(LB4, 3), ", Table 11")
                ' Here the same cap is applied, using the cold-formed web limits.
                If (LB2 > LW2) Then
                    LB2 = LW2
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("Flange class 1 limited to, LIM", "1", "72" & GREEK_Epsilon, "", "-", "D", "", "t", "w", Math.Round(LB2, 3), ", Table 11")
                End If
                If (LB3 > LW3) Then
                    LB3 = LW3
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("Flange class 2 limited to, LIM", "2", "54" & GREEK_Epsilon, "", "-", "0.5 D", "", "t", "w", Math.Round(LB3, 3), ", Table 11")
                End If
            Else
                'Calculate flange class 1 limit from Table 11 of BS 5950
                LB2 = 28.0 * ee
                LB3 = 32.0 * ee
                LB4 = 40.0 * ee
                'Calculate web class 2 limit from Table 11 of BS 5950
                LW2 = 80.0 * ee - S.D / S.tw
                LW3 = 62.0 * ee - 0.5 * S.D / S.tw
                'Write output
                MyCalc.Add_TwoParameterMultiply("Flange class 1 limit, LIM", "1", "28", "", GREEK_Epsilon, "", Math.Round(LB2, 3), ", Table 11")
                MyCalc.Add_TwoParameterMultiply("Flange class 2 limit, LIM", "2", "32", "", GREEK_Epsilon, "", Math.Round(LB3, 3), ", Table 11")
                MyCalc.Add_TwoParameterMultiply("Flange class 3 limit, LIM", "3", "40", "", GREEK_Epsilon, "", Math.Round(LB4, 3), ", Table 11")
                'Apply Web Limits on Flange
                If (LB2 > LW2) Then
                    LB2 = LW2
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("Flange class 1 limited to, LIM", "1", "80" & GREEK_Epsilon, "", "-", "D", "", "t", "w", Math.Round(LB2, 3), ", Table 11")
                End If
                If (LB3 > LW3) Then
                    LB3 = LW3
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("Flange class 2 limited to, LIM", "2", "62" & GREEK_Epsilon, "", "-", "0.5 D", "", "t", "w", Math.Round(LB3, 3), ", Table 11")
                End If
            End If
            'overall flange section slenderness
            CBW = S.bf / S.tf
            'Write output
            MyCalc.Add_TwoParameterFractionExtended("b/tf", "", "B", "", "", "t", "f", "", Math.Round(CBW, 3), " ", Math.Round(S.bf, MyI.RoundDX), 1.0, 1.0, Math.Round(S.tf, MyI.RoundDX))
            'Determine flange section class
            If ((CBW > LB2) And (CBW <= LB3)) Then
                Classify = 2
                MyCalc.Add_SimpleText("T/tw between Web class 1 and 2 limits. Web classified as Class 2")
            ElseIf ((CBW > LB3) And (CBW <= LB4)) Then
                Classify = 3
                MyCalc.Add_SimpleText("T/tw between Web class 2 and 3 limits. Web classified as Class 3")
            ElseIf ((CBW > LB4)) Then
                Classify = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web classified as Class 4")
            Else
                MyCalc.Add_SimpleText("T/tw smaller than Web Class 1 limit. Web classified as Class 1")
            End If
            'return  classification result
            Return Classify
        End Function
        ''' <summary>
        ''' Returns the effective major axis modulus for the given section class. Class 1 and 2 use
        ''' the plastic Zxx and class 4 returns 0. Class 3 goes by S.Type, and Type 3 takes the
        ''' elastic Sxx directly. Any other class, or a class 3 Type outside 0 to 3, leaves the
        ''' result at its default of 0. The class 3 routines receive MyI.UnitSystem as their unit
        ''' argument, not MyU.
        ''' </summary>
        Private Function BS5950_ZxxEff(ByRef S As MOD_SteelBeams.SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef SectionClass As Integer, IsInternalElement As Boolean, IsWelded As Boolean) As Double
            'Calculate effective plastic modulus for section
            If SectionClass = 3 Then 'Class 3 section
                'check section type and calculate effective Zxeff
                Select Case S.Type
                    Case 0
                        BS5950_ZxxEff = BS5950_ZxEff_Isection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI, IsInternalElement, IsWelded)
                    Case 3
                        BS5950_ZxxEff = S.Sxx
                    Case 2
                        BS5950_ZxxEff = BS5950_ZxEff_RSSsection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                    Case 1
                        BS5950_ZxxEff = BS5950_ZxEff_CHSsection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                End Select
            ElseIf SectionClass < 3 Then                'Class 1 or 2 
                BS5950_ZxxEff = S.Zxx
            ElseIf SectionClass = 4 Then                'Class 4, Zeff is zero
                BS5950_ZxxEff = 0.0
            End If
        End Function
        ''' <summary>
        ''' This is the minor axis counterpart of BS5950_ZxxEff. It follows the same class and type
        ''' rules, using Zyy and Syy.
        ''' </summary>
        Private Function BS5950_ZyyEff(ByRef S As MOD_SteelBeams.SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef SectionClass As Integer, ByRef IsInternalElement As Boolean, ByRef IsWelded As Boolean) As Double
            'Calculate effective plastic modulus for section
            If SectionClass = 3 Then 'Class 3 section
                'check section type and calculate effective Zxeff
                Select Case S.Type
                    Case 0
                        BS5950_ZyyEff = BS5950_ZyEff_Isection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI, IsInternalElement, IsWelded)
                    Case 3
                        BS5950_ZyyEff = S.Syy
                    Case 2
                        BS5950_ZyyEff = BS5950_ZyEff_RSSsection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                    Case 1
                        BS5950_ZyyEff = BS5950_ZyEff_CHSsection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                End Select
            ElseIf SectionClass < 3 Then                'Class 1 or 2 
                BS5950_ZyyEff = S.Zyy
            ElseIf SectionClass = 4 Then                'Class 4, Zeff is zero
                BS5950_ZyyEff = 0.0
            End If
        End Function

        Private Function BS5950_ZxEff_Isection_Class3(ByRef S As MOD_SteelBeams.SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef IsInternalElement As Boolean, ByRef IsWelded As Boolean) As Double
            'Strong Axis Calculations
            Dim LW2 As Double       'Web class 2 limit
            Dim LW3 As Double       'Web class 3 limit
            Dim CF2 As Double       'Max section slenderness
            Dim ZeffA As Double     'ratio for zpl - zel
            Dim ZeffB As Double     'ratio for zpl - zel
            Dim LB2 As Double       'Flange class 2 limit
            Dim LB3 As Double       'Flange class 3 limit
            Dim CBW As Double       'Max value: Web slenderness
            Dim ZeffC As Double     'ratio for zpl - zel
            Dim ZeffD As Double     'ratio for zpl - zel
            Dim ZeffE As Double     'Final Zeff values
            Dim FyRef As Double
            Dim ee As Double                'Material factor
            Dim Classify As Integer     'overall section class
            '--------------------------------------------------------------------------------------------------
            Classify = 1                'Initialize as class 1
            'Internal variables to metric in N/mm2
            FyRef = 275.0
            If MyU <> 2 Then FyRef = FyRef * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            'Material factor
            ee = Math.Sqrt(FyRef / Fy)
            'initialise MyCalc reference
            With MyCalc
                '############ Plastic Moment Capacity of Effective Section #############################
                .Add_SimpleText("Effective strong axis plastic section modulus according tto 3.5.6.2 for I with equal flanges:")
                'output section slenderness values
                .Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(ee, 3), " ", Math.Round(FyRef, 3), 0.0, 0.0, Math.Round(Fy, 3), 1)
                'Write web slenderness term
                CF2 = S.T / S.tw
                .Add_TwoParameterFractionExtended("T/tw = ", "", "T", "", "", "t", "w", "", Math.Round(CF2, 3), " ", Math.Round(S.T, MyI.RoundDX), 1.0, 1.0, Math.Round(S.tw, MyI.RoundDX))
                'Determine web section class
                'class 3 limit for web
                LW2 = 100.0 * ee
                LW3 = 120 * ee
                .Add_TwoParameterMultiply("Web class 2 limit, " & GREEK_BETA, "2w", "100", "", GREEK_Epsilon, "", Math.Round(LW2, 3), ", Table 11")
                .Add_TwoParameterMultiply("Web class 3 limit, " & GREEK_BETA, "3w", "120", "", GREEK_Epsilon, "", Math.Round(LW3, 3), ", Table 11")
                .Add_SimpleText("Notations: S = Elastic moduli, Z= plastic in software")
                'WEB CLASS 3 EFFECTIVE PLASTIC SECTION MODULUS
                ZeffA = ((LW3 / CF2) ^ 2) - 1
                ZeffB = ((LW3 / LW2) ^ 2) - 1
                ZeffC = S.Sxx + (S.Zxx - S.Sxx) * ZeffA / ZeffB
                'output flange limits
                'Calculate flange class 2 and 3 limits from Table 11 of BS 5950
                If IsInternalElement Then
                    LB2 = 32.0 * ee
                    LB3 = 40.0 * ee
                Else
                    If IsWelded Then
                        LB2 = 9.0 * ee
                        LB3 = 13.0 * ee
                    Else
                        LB2 = 10.0 * ee
                        LB3 = 15.0 * ee
                    End If
                End If
                .Add_TwoParameterMultiply("Flange class 2 limit " & GREEK_BETA, "2f", "32", "", GREEK_Epsilon, "", Math.Round(LB2, 3), ", Table 11")
                .Add_TwoParameterMultiply("Flange class 3 limit " & GREEK_BETA, "3f", "40", "", GREEK_Epsilon, "", Math.Round(LB3, 3), ", Table 11")
                'Flange SECTION SLENDERNESS
                CBW = 0.5 * S.bf / S.tf
                'output section slenderness value
                .Add_TwoParameterFractionExtended("b/T = 0.5 bf/tf", "", "0.5 b", "f", "", "t", "f", "", Math.Round(CBW, 3), " ", Math.Round(0.5 * S.bf, MyI.RoundDX), 1.0, 1.0, Math.Round(S.tf, MyI.RoundDX))
                'CALCULATE EFFECTIVE Zpl BASED ON FLANGE LIMITS
                'CLASS 3 EFFECTIVE PLASTIC SECTION MODULUS
                ZeffA = (LB3 / CBW) - 1
                ZeffB = (LB3 / LB2) - 1
                ZeffD = S.Sxx + (S.Zxx - S.Sxx) * ZeffA / ZeffB
                'GET THE SMALLER OF THE TWO EFFECTIVE SECTION MODULI
                ZeffE = Math.Min(ZeffC, ZeffD)
                'final limit on effective section modulus Zxx <= S.Zxx
                ZeffE = Math.Min(ZeffE, S.Zxx)
            End With
            'Return Class 3 effective major axis plastic section modulus
            Return ZeffE
        End Function
        Private Function BS5950_ZyEff_Isection_Class3(ByRef S As MOD_SteelBeams.SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef IsInternalElement As Boolean, ByRef IsWelded As Boolean) As Double
            'Weak Axis Calculations
            Dim LB2 As Double       'Flange class 2 limit
            Dim LB3 As Double       'Flange class 3 limit
            Dim CBW As Double       'Max value: Flange slenderness
            Dim ZeffA As Double     'ratio for zpl - zel
            Dim ZeffB As Double     'ratio for zpl - zel
            Dim ZeffC As Double     'ratio for zpl - zel
            Dim FyRef As Double
            Dim ee As Double                'Material factor
            Dim Classify As Integer     'overall section class
            Classify = 1                'Initialize as class 1
            'Internal variables to metric in N/mm2
            FyRef = 275.0
            If MyU <> 2 Then FyRef = FyRef * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            'Material factor
            ee = Math.Sqrt(FyRef / Fy)
            'initialise MyCalc reference
            With MyCalc
                .Add_SimpleText("Effective weak axis plastic section modulus according to 3.5.6.2 for I with equal flanges:")
                .Add_SimpleText("Notations: S = Elastic moduli, Z= plastic in software")
                'Calculate flange class 2 limit from Table 11 of BS 5950
                If IsInternalElement Then
                    LB2 = 32.0 * ee
                    LB3 = 40.0 * ee
                Else
                    If IsWelded Then
                        LB2 = 9.0 * ee
                        LB3 = 13.0 * ee
                    Else
                        LB2 = 10.0 * ee
                        LB3 = 15.0 * ee
                    End If
                End If
                .Add_TwoParameterMultiply("Flange class 2 limit " & GREEK_BETA, "2f", "32", "", GREEK_Epsilon, "", Math.Round(LB2, 3), ", Table 11")
                .Add_TwoParameterMultiply("Flange class 3 limit " & GREEK_BETA, "3f", "40", "", GREEK_Epsilon, "", Math.Round(LB3, 3), ", Table 11")
                'overall flange section slenderness
                CBW = 0.5 * S.bf / S.tf
                .Add_TwoParameterFractionExtended("b/T = 0.5 bf/tf", "", "0.5 b", "f", "", "t", "f", "", Math.Round(CBW, 3), " ", Math.Round(0.5 * S.bf, MyI.RoundDX), 1.0, 1.0, Math.Round(S.tf, MyI.RoundDX))
                'CLASS 3 EFFECTIVE PLASTIC SECTION MODULUS
                ZeffA = (LB3 / CBW) - 1
                ZeffB = (LB3 / LB2) - 1
                ZeffC = S.Syy + (S.Zyy - S.Syy) * ZeffA / ZeffB
                'final limit on effective section modulus Zyy <= S.Zyy
                ZeffC = Math.Min(ZeffC, S.Zyy)
            End With
            'Return Class 3 effective minor axis plastic section modulus
            Return ZeffC
        End Function
        ''' <summary>
        ''' Works out the class 3 major axis modulus for an RHS. The web goes by T/tw with linear
        ''' interpolation, and the flange goes by the full bf/tf as an internal element. The smaller
        ''' of the two values is returned.
        ''' </summary>
        Private Function BS5950_ZxEff_RSSsection_Class3(ByRef S As MOD_SteelBeams.SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'Strong Axis Calculations
            Dim LW2 As Double       'Web class 2 limit
            Dim LW3 As Double       'Web class 3 limit
            Dim CF2 As Double       'Max section slenderness
            Dim ZeffA As Double     'ratio for zpl - zel
            Dim ZeffB As Double     'ratio for zpl - zel
            Dim LB2 As Double       'Flange class 2 limit
            Dim LB3 As Double       'Flange class 3 limit
            Dim CBW As Double       'Max value: Flange slenderness
            Dim ZeffC As Double     'ratio for zpl - zel
            Dim ZeffD As Double     'ratio for zpl - zel
            Dim ZeffE As Double     'Final Zeff values
            Dim FyRef As Double
            Dim ee As Double                'Material factor
            Dim Classify As Integer     'overall section class
            '--------------------------------------------------------------------------------------------------
            Classify = 1                'Initialize as class 1
            'Internal variables to metric in N/mm2
            FyRef = 275.0
            If MyU <> 2 Then FyRef = FyRef * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            'Material factor
            ee = Math.Sqrt(FyRef / Fy)
            'initialise MyCalc reference
            With MyCalc
                '############ Plastic Moment Capacity of Effective Section #############################
                .Add_SimpleText("Effective strong axis plastic section modulus according tto 3.5.6.3 for RHS:")
                'output section slenderness values
                .Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(ee, 3), " ", Math.Round(FyRef, 3), 0.0, 0.0, Math.Round(Fy, 3), 1)
                'Write web slenderness term
                CF2 = S.T / S.tw
                .Add_TwoParameterFractionExtended("T/tw = ", "", "T", "", "", "t", "w", "", Math.Round(CF2, 3), " ", Math.Round(S.T, MyI.RoundDX), 1.0, 1.0, Math.Round(S.tw, MyI.RoundDX))
                'Calculate web class 2 limit from Table 11 of BS 5950
                'class 3 limit for web
                LW2 = 80.0 * ee
                LW3 = 120 * ee
                .Add_TwoParameterMultiply("Web class 2 limit, " & GREEK_BETA, "2w", "100", "", GREEK_Epsilon, "", Math.Round(LW2, 3), ", Table 11")
                .Add_TwoParameterMultiply("Web class 3 limit, " & GREEK_BETA, "3w", "120", "", GREEK_Epsilon, "", Math.Round(LW3, 3), ", Table 11")
                .Add_SimpleText("Notations: S = Elastic moduli, Z= plastic in software")
                'WEB CLASS 3 EFFECTIVE PLASTIC SECTION MODULUS
                ZeffA = (LW3 / CF2) - 1
                ZeffB = (LW3 / LW2) - 1
                ZeffC = S.Sxx + (S.Zxx - S.Sxx) * ZeffA / ZeffB
                'output flange limits
                'Calculate flange class 2 and 3 limits from Table 11 of BS 5950
                LB2 = 32.0 * ee
                LB3 = 40.0 * ee
                .Add_TwoParameterMultiply("Flange class 2 limit " & GREEK_BETA, "2f", "32", "", GREEK_Epsilon, "", Math.Round(LB2, 3), ", Table 11")
                .Add_TwoParameterMultiply("Flange class 3 limit " & GREEK_BETA, "3f", "40", "", GREEK_Epsilon, "", Math.Round(LB3, 3), ", Table 11")
                'Flange SECTION SLENDERNESS
                CBW = S.bf / S.tf
                'output section slenderness value
                .Add_TwoParameterFractionExtended("b/T = bf/tf", "", "b", "f", "", "t", "f", "", Math.Round(CBW, 3), " ", Math.Round(S.bf, MyI.RoundDX), 1.0, 1.0, Math.Round(S.tf, MyI.RoundDX))
                'CALCULATE EFFECTIVE Zpl BASED ON FLANGE LIMITS
                'CLASS 3 EFFECTIVE PLASTIC SECTION MODULUS
                ZeffA = (LB3 / CBW) - 1
                ZeffB = (LB3 / LB2) - 1
                ZeffD = S.Sxx + (S.Zxx - S.Sxx) * ZeffA / ZeffB
                'GET THE SMALLER OF THE TWO EFFECTIVE SECTION MODULI
                ZeffE = Math.Min(ZeffC, ZeffD)
            End With
            'Return Class 3 effective major axis plastic section modulus
            Return ZeffE
        End Function
    End Class
End Module
End Namespace
