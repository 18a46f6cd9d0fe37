Option Strict Off
Option Explicit On
Imports DeepEx2014.MOD_SteelBeams

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Classifies a channel and writes each step to MyCalc. Three ratios are reported, but only
        ''' tw_c decides the class.
        ''' </summary>
        Private Function HK2021_Classify_ChannelClass(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Integer
            Dim MyLimit_Class3 As Double               ' class 3 Limit
            Dim tf_c As Double                          'Flange Limit for class 3 table tf
            Dim tw_c As Double                         'Web Limit for class 3 tw
            Dim T_c As Double                        'Limit for class 3 T 
            Dim FyRef As Double = 275                    'Reference yield strength
            Dim Epsilon As Double                        'Material parameter to define Limits
            Dim [MyClass] As Integer = 1            'Default section class is 1
            '-Pipe fy in Mpa
            'ASSUMED ASTM A36 Steel: Fy=275 Mpa, Elastic modulus=200000, poisson ratio=0.29
            'Correct ASTM A36 Steel to simplify so it can be added to other grades of steel.
            If MyU <> 2 Then
                ' FyRef is 275 as given for unit system 2. For other systems it is scaled by
                ' UnitConvert(1).fc over UnitConvert(MyU - 1).fc so it can be divided by Fy. With
                ' MyU = 2 that ratio would be UnitConvert(1).fc / UnitConvert(1).fc = 1, so
                ' skipping the branch changes nothing.
                FyRef *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            ' Fy must be positive. Fy = 0 makes Epsilon infinite, and a negative Fy gives NaN
            ' under the root. For Fy = 355 MPa, Epsilon = sqrt(275 / 355) = 0.880.
            Epsilon = Math.Sqrt(FyRef / Fy)
            'CALCULATION SECTION ************************************************************************************

            'STEP 1: Material parameter
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(Epsilon, 3), " ", Math.Round(FyRef, 3), 0, 0, Math.Round(Fy, 3), 1)

            'STEP 2: Class 3 limit
            MyLimit_Class3 = 40 * Epsilon
            MyCalc.Add_TwoParameterMultiply("Channel class 3 combined limit, LIM", "3", "40", "", GREEK_Epsilon, "", Math.Round(MyLimit_Class3, 3), ", Table 7.1")

            ' STEP 4 calculate tf_limit_class3 and tw_limit_class3,T_limit_class3 as per table 7.1
            tf_c = S.bf / S.tf            'Table 7.1
            MyCalc.Add_TwoParameterFractionExtended("b/t", "", "B", "f", "", "t", "f", "", Math.Round(tf_c, 3), " ", Math.Round(S.bf, MyI.RoundDX), 1, 1, Math.Round(S.tf, MyI.RoundDX))
            tw_c = S.T / S.tw        'Table 7.1
            MyCalc.Add_TwoParameterFractionExtended("d/t = T/tw", "", "T", "", "", "t", "w", "", Math.Round(tw_c, 3), " ", Math.Round(S.T, MyI.RoundDX), 1, 1, Math.Round(S.tw, MyI.RoundDX))
            ' For T = 200, bf = 75 and tw = 6 this gives (200 + 75) / 6 = 45.833.
            T_c = (S.T + S.bf) / S.tw   'For flanges
            MyCalc.Add_TwoParameterFractionExtended("(b+T)/tw", "", "T", "", "", "t", "w", "", Math.Round(T_c, 3), " ", Math.Round(S.T, MyI.RoundDX), 1, 1, Math.Round(S.tw, MyI.RoundDX))


            ' Only class 3 or 4 can come out here, because the one ratio is checked against the
            ' single limit of 40 x Epsilon. The default of 1 is therefore always replaced, and a
            ' ratio equal to the limit stays class 3.
            If tw_c > MyLimit_Class3 Then
                [MyClass] = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web classified as Class 4")
            Else
                [MyClass] = 3
                MyCalc.Add_SimpleText("Section classified as Class 3")
            End If

            Return [MyClass]

        End Function

        ''' <summary>
        ''' Classifies a circular pipe in bending from its D/tP ratio and returns 1 to 4.
        ''' </summary>
        Private Function HK2021_Classify_PipeBending(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Integer
            Dim FyRef As Double = 275                    'Reference yield strength
            Dim Epsilon As Double                        'Material parameter to define Limits
            Dim [MyClass] As Integer = 1                         'default pipe class is 1
            Dim Limit1_Class1 As Double                ' class 1 Limit
            Dim Limit1_Class2 As Double                 ' class 2 Limit
            Dim Limit1_Class3 As Double                 ' class 3 Limit

            '-Pipe fy in Mpa
            'ASSUMED ASTM A36 Steel: Fy=275 Mpa, Elastic modulus=200000, poisson ratio=0.29
            'Correct ASTM A36 Steel to simplify so it can be added to other grades of steel.
            If MyU <> 2 Then
                FyRef *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            ' Epsilon here is the plain ratio FyRef / Fy with no square root, unlike the channel
            ' and RHS routines. The limits below scale linearly with that ratio, while the report
            ' prints its square root. For Fy = 355 MPa the ratio is 0.775, so the class 1 limit is
            ' 40 x 0.775 = 30.99.
            Epsilon = FyRef / Fy
            'CALCULATION SECTION ************************************************************************************
            'STEP 1: Material parameter
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "235 MPa", "", "", "F", "y", "", Math.Round(Math.Sqrt(Epsilon), 3), " ", Math.Round(FyRef, 3), 0, 0, Math.Round(Fy, 3), 1)

            'STEP 2: Section classificaton limits
            Limit1_Class1 = 40 * Epsilon
            Limit1_Class2 = 50 * Epsilon
            Limit1_Class3 = 140 * Epsilon

            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 1 LIM", "1", "50", "", GREEK_Epsilon, "", "2", Math.Round(Limit1_Class1, 3), "")
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 2 LIM", "2", "70", "", GREEK_Epsilon, "", "2", Math.Round(Limit1_Class2, 3), "")
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 3 LIM", "3", "90", "", GREEK_Epsilon, "", "2", Math.Round(Limit1_Class3, 3), "")


            'CALCULATION SECTION ************************************************************************************
            'STEP 3: D/t ratio of the pipe section
            Dim DtP = S.D / S.tP
            MyCalc.Add_TwoParameterFractionExtended("D/tp = C/T", "", "D", "", "", "t", "p", "", Math.Round(DtP, MyI.RoundDX), " ", Math.Round(S.D, MyI.RoundDX), 0, 0, Math.Round(S.tP, MyI.RoundDX))

            ' The limits rise from class 1 to 3 for a positive Epsilon, so these ranges do not
            ' overlap, and a ratio exactly on a limit takes the lower class. tP = 0 gives an
            ' infinite ratio and class 4. D and tP both 0 give NaN, which fails every comparison
            ' and falls to class 1.
            If DtP > Limit1_Class1 And DtP <= Limit1_Class2 Then
                [MyClass] = 2
                MyCalc.Add_SimpleText("C/T for pipe between class 1 and 2 limits. Pipe section classified as Class 2")
            ElseIf DtP > Limit1_Class2 And DtP <= Limit1_Class3 Then
                [MyClass] = 3
                MyCalc.Add_SimpleText("Pipe C/T between class 2 and 3 limits. Pipe secction classified as Class 3.")
            ElseIf DtP > Limit1_Class3 Then
                [MyClass] = 4
                MyCalc.Add_SimpleText("Pipe C/T greater than class 3 limit. Pipe section classified as Class 4")
            Else
                MyCalc.Add_SimpleText("Pipe C/T smaller than class 1 limit. Pipe section classified as Class 1")
            End If
            Return [MyClass]

        End Function
        ''' <summary>
        ''' Classifies a circular pipe in compression. The only results are class 3 or 4, and a D/t
        ''' equal to the limit stays class 3.
        ''' </summary>
        Private Function HK2021_Classify_PipeCompression(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Integer
            Dim Limit1_Class3 As Double                 ' class 3 Limit
            Dim FyRef As Double = 275                    'Reference yield strength
            Dim Epsilon As Double                        'Material parameter to define Limits
            Dim [MyClass] As Integer = 1

            '-Pipe fy in Mpa
            'ASSUMED ASTM A36 Steel: Fy=275 Mpa, Elastic modulus=200000, poisson ratio=0.29
            'Correct ASTM A36 Steel to simplify so it can be added to other grades of steel.
            If MyU <> 2 Then
                FyRef *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            ' As in the bending check, Epsilon is the unrooted ratio FyRef / Fy. For Fy = 355 MPa
            ' the class 3 limit is 80 x 0.775 = 61.97.
            Epsilon = FyRef / Fy
            'CALCULATION SECTION ************************************************************************************
            'STEP 1: Material parameter
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "235 MPa", "", "", "F", "y", "", Math.Round(Math.Sqrt(Epsilon), 3), " ", Math.Round(FyRef, 3), 0, 0, Math.Round(Fy, 3), 1)

            'STEP 2: CONDITION CHECK
            Limit1_Class3 = 80 * Epsilon
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe compression limit class 3 LIM", "3", "90", "", GREEK_Epsilon, "", "2", Math.Round(Limit1_Class3, 3), "")


            ' STEP 3: CONDITION CHECK
            Dim Dt = S.D / S.tP
            MyCalc.Add_TwoParameterFractionExtended("D/tp", "", "D", "", "", "t", "p", "", Math.Round(Dt, MyI.RoundDX), " ", Math.Round(S.D, MyI.RoundDX), 0, 0, Math.Round(S.tP, MyI.RoundDX))

            ' STEP 4: CLASSIFY SECTION
            If Dt > Limit1_Class3 Then
                [MyClass] = 4
                MyCalc.Add_SimpleText("Pipe D/t greater than class 3 limit. Pipe section classified as Class 4")
            Else
                [MyClass] = 3
                MyCalc.Add_SimpleText("Pipe D/t smaller than class 3 limits. Pipe secction classified as Class 3.")
            End If

            'RETURN SECTION CLASS
            Return [MyClass]
        End Function

        ''' <summary>
        ''' Classifies an RHS web from T/tw. IsColdFormed selects the cold-formed or hot-formed
        ''' coefficients, and the result is 1 to 4.
        ''' </summary>
        Private Function HK2021_Classify_RHS_WebClass(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef IsColdFormed As Boolean) As Integer
            Dim Limit1_Class1 As Double                 ' class 1 Limit
            Dim Limit1_Class2 As Double                 ' class 2 Limit
            Dim Limit1_Class3 As Double                 ' class 3 Limit
            Dim tw_c As Double                         'Web Limit for class 3 tw
            Dim FyRef As Double = 275                    'Reference yield strength
            Dim Epsilon As Double                        'Material parameter to define Limits
            Dim [MyClass] As Integer = 1                         'set default pipe class to class 1

            '-Pipe fy in Mpa
            'ASSUMED ASTM A36 Steel: Fy=275 Mpa, Elastic modulus=200000, poisson ratio=0.29
            'Correct ASTM A36 Steel to simplify so it can be added to other grades of steel.
            If MyU <> 2 Then
                FyRef *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            Epsilon = Math.Sqrt(FyRef / Fy)
            'CALCULATION SECTION ************************************************************************************

            'STEP 1: Material parameter
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(Epsilon, 3), " ", Math.Round(FyRef, 3), 0, 0, Math.Round(Fy, 3), 1)

            'STEP 2: Case 1: RHS only
            If IsColdFormed Then
                'Case 1: Cold formed RHS Class 1,2,3
                Limit1_Class1 = 56 * Epsilon
                ' A cold-formed section with Fy = 355 MPa gives Epsilon = 0.880 and limits of
                ' 49.29, 61.61 and 92.42.
                Limit1_Class2 = 70 * Epsilon
                Limit1_Class3 = 105 * Epsilon
                MyCalc.Add_TwoParameterMultiply("Web class 1 limit, LIM", "1", "56", "", GREEK_Epsilon, "", Math.Round(Limit1_Class1, 3), ", CF Table 7.2")
                MyCalc.Add_TwoParameterMultiply("Web class 2 limit, LIM", "2", "70", "", GREEK_Epsilon, "", Math.Round(Limit1_Class2, 3), ", CF Table 7.2")
                MyCalc.Add_TwoParameterMultiply("Web class 3 limit, LIM", "3", "105", "", GREEK_Epsilon, "", Math.Round(Limit1_Class3, 3), ", CF Table 7.2")
            Else
                'Case 2: Hot Formed RHS Class 1,2,3
                Limit1_Class1 = 64 * Epsilon
                Limit1_Class2 = 80 * Epsilon
                Limit1_Class3 = 120 * Epsilon
                MyCalc.Add_TwoParameterMultiply("Web class 1 limit, LIM", "1", "64", "", GREEK_Epsilon, "", Math.Round(Limit1_Class1, 3), ", HF Table 7.2")
                MyCalc.Add_TwoParameterMultiply("Web class 2 limit, LIM", "2", "80", "", GREEK_Epsilon, "", Math.Round(Limit1_Class2, 3), ", HF Table 7.2")
                MyCalc.Add_TwoParameterMultiply("Web class 3 limit, LIM", "3", "120", "", GREEK_Epsilon, "", Math.Round(Limit1_Class3, 3), ", HF Table 7.2")
            End If



            ' STEP 4: calculate web ratio T/tw
            tw_c = S.T / S.tw
            ' For T = 300 and tw = 8 the ratio is 37.5, below the hot-formed class 1 limit of 64
            ' when Epsilon = 1. A ratio exactly on a limit takes the lower class.
            MyCalc.Add_TwoParameterFractionExtended("T/tw", "", "T", "", "", "t", "w", "", Math.Round(tw_c, 3), " ", Math.Round(S.T, MyI.RoundDX), 1, 1, Math.Round(S.tw, MyI.RoundDX))


            ' STEP 5: CLASSIFY WEB
            If tw_c > Limit1_Class1 And tw_c <= Limit1_Class2 Then
                [MyClass] = 2
                MyCalc.Add_SimpleText("T/tw between Web class 1 and 2 limits. Web classified as Class 2")
            ElseIf tw_c > Limit1_Class2 And tw_c <= Limit1_Class3 Then
                [MyClass] = 3
                MyCalc.Add_SimpleText("T/tw between Web class 2 and 3 limits. Web classified as Class 3")
            ElseIf tw_c > Limit1_Class3 Then
                [MyClass] = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web classified as Class 4")
            Else
                MyCalc.Add_SimpleText("T/tw smaller than Web Class 1 limit. Web classified as Class 1")
            End If
            'Return Section Class

            Return [MyClass]
        End Function
        ''' <summary>
        ''' Classifies an RHS flange from bf/tf and returns 1 to 4. The class 1 and 2 limits depend
        ''' on the web ratio D/tw as well as on Fy, so D and tw must be set before this is called.
        ''' </summary>
        Private Function HK2021_Classify_RHS_FlangeClass(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByVal IsColdFormed As Boolean) As Integer
            Dim Limit1_Class1 As Double                 ' class 1 Limit
            Dim Limit1_Class2 As Double                 ' class 2 Limit
            Dim Limit1_Class3 As Double                 ' class 3 Limit
            Dim Limit2_Class1 As Double
            Dim Limit2_Class2 As Double
            Dim bf_c As Double                        'Flange Limit for class 1 table bf
            Dim FyRef As Double = 275                    'Reference yield strength
            Dim Epsilon As Double                        'Material parameter to define Limits
            Dim [MyClass] As Integer = 1                         'set default pipe class to class 1

            '-Pipe fy in Mpa
            'ASSUMED ASTM A36 Steel: Fy=275 Mpa, Elastic modulus=200000, poisson ratio=0.29
            'Correct ASTM A36 Steel to simplify so it can be added to other grades of steel.
            If MyU <> 2 Then
                FyRef *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            Epsilon = Math.Sqrt(FyRef / Fy)
            'CALCULATION SECTION ************************************************************************************

            'STEP 1: Material parameter
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(Epsilon, 3), " ", Math.Round(FyRef, 3), 0, 0, Math.Round(Fy, 3), 1)

            'Step2  : Section classificaton limits
            If IsColdFormed Then
                'Case 1: Cold formed RHS
                Limit1_Class1 = 26 * Epsilon
                Limit1_Class2 = 28 * Epsilon
                Limit1_Class3 = 35 * Epsilon

                MyCalc.Add_TwoParameterMultiply("Flange class 1 limit, LIM", "1", "26", "", GREEK_Epsilon, "", Math.Round(Limit1_Class1, 3), ", Table 7.2")
                MyCalc.Add_TwoParameterMultiply("Flange class 2 limit, LIM", "2", "28", "", GREEK_Epsilon, "", Math.Round(Limit1_Class2, 3), ", Table 7.2")
                MyCalc.Add_TwoParameterMultiply("Flange class 3 limit, LIM", "3", "35", "", GREEK_Epsilon, "", Math.Round(Limit1_Class3, 3), ", Table 7.2")

                'STEP 3: Check all conditions
                Limit2_Class1 = 72 * Epsilon - S.D / S.tw
                Limit2_Class2 = 54 * Epsilon - 0.5 * S.D / S.tw

                MyCalc.Add_TwoParameterMultiply("Flange class 1 limit, LIM", "1", "28", "", GREEK_Epsilon, "", Math.Round(Limit1_Class1, 3), ", Table 7.2")
                MyCalc.Add_TwoParameterMultiply("Flange class 2 limit, LIM", "2", "32", "", GREEK_Epsilon, "", Math.Round(Limit1_Class2, 3), ", Table 7.2")
                MyCalc.Add_TwoParameterMultiply("Flange class 3 limit, LIM", "3", "40", "", GREEK_Epsilon, "", Math.Round(Limit1_Class3, 3), ", Table 7.2")
                ' The fixed limits are written to the report before this point, so the report
                ' shows the table value first and then the reduced one. The class 1 and 2 limits
                ' become the smaller of the fixed limit and the D/tw limit. The class 3 limit is
                ' never reduced.
                If Limit1_Class1 > Limit2_Class1 Then
                    Limit1_Class1 = Limit2_Class1
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("Flange class 1 limited to, LIM", "1", "72" & GREEK_Epsilon, "", "-", "D", "", "t", "w", Math.Round(Limit1_Class1, 3), ", Table 7.2")
                End If
                If Limit1_Class2 > Limit2_Class2 Then
                    Limit1_Class2 = Limit2_Class2
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("Flange class 2 limited to, LIM", "2", "54" & GREEK_Epsilon, "", "-", "0.5 D", "", "t", "w", Math.Round(Limit1_Class2, 3), ", Table 7.2")
                End If

            Else
                'STEP 2: Hot Formed RHS
                Limit1_Class1 = 28 * Epsilon
                Limit1_Class2 = 32 * Epsilon
                Limit1_Class3 = 40 * Epsilon

                'STEP 3: Check all conditions
                Limit2_Class1 = 80 * Epsilon - S.D / S.tw
                Limit2_Class2 = 62 * Epsilon - 0.5 * S.D / S.tw

                'Check limits
                MyCalc.Add_TwoParameterMultiply("Flange class 1 limit, LIM", "1", "28", "", GREEK_Epsilon, "", Math.Round(Limit1_Class1, 3), ", Table 7.2")
                MyCalc.Add_TwoParameterMultiply("Flange class 2 limit, LIM", "2", "32", "", GREEK_Epsilon, "", Math.Round(Limit1_Class2, 3), ", Table 7.2")
                MyCalc.Add_TwoParameterMultiply("Flange class 3 limit, LIM", "3", "40", "", GREEK_Epsilon, "", Math.Round(Limit1_Class3, 3), ", Table 7.2")
                ' With Epsilon = 1 and D/tw = 60, the class 1 limit drops from 28 to 80 - 60 = 20.
                ' The class 2 limit stays 32, because 62 - 30 = 32 is not strictly smaller.
                If Limit1_Class1 > Limit2_Class1 Then
                    Limit1_Class1 = Limit2_Class1
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("Flange class 1 limited to, LIM", "1", "80" & GREEK_Epsilon, "", "-", "D", "", "t", "w", Math.Round(Limit1_Class1, 3), ", Table 7.2")
                End If
                If Limit1_Class2 > Limit2_Class2 Then
                    Limit1_Class2 = Limit2_Class2
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("Flange class 2 limited to, LIM", "2", "62" & GREEK_Epsilon, "", "-", "0.5 D", "", "t", "w", Math.Round(Limit1_Class2, 3), ", Table 7.2")

                End If
            End If


            ' STEP 4.1: calculate flange ratio b/tf
            bf_c = S.bf / S.tf
            MyCalc.Add_TwoParameterFractionExtended("b/tf", "", "B", "", "", "t", "f", "", Math.Round(bf_c, 3), " ", Math.Round(S.bf, MyI.RoundDX), 1, 1, Math.Round(S.tf, MyI.RoundDX))

            ' STEP 5: CLASSIFY FLANGE
            If bf_c > Limit1_Class1 And bf_c <= Limit1_Class2 Then
                'Bf is class 2
                [MyClass] = 2
                MyCalc.Add_SimpleText("T/tw between Web class 1 and 2 limits. Web classified as Class 2")
            ElseIf bf_c > Limit1_Class2 And bf_c <= Limit1_Class3 Then
                'Bf is class 3
                [MyClass] = 3
                MyCalc.Add_SimpleText("T/tw between Web class 2 and 3 limits. Web classified as Class 3")
            ElseIf bf_c > Limit1_Class3 Then
                [MyClass] = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web classified as Class 4")
            Else
                MyCalc.Add_SimpleText("T/tw smaller than Web Class 1 limit. Web classified as Class 1")
            End If

            'Return Section Class
            Return [MyClass]
        End Function


        ''' <summary>
        ''' Returns the modulus matching the class: S.Zxx below class 3, a class 3 value from the
        ''' section routines, and 0 for class 4. A 0 also comes back for class 3 with an S.Type
        ''' outside 0 to 3, and for any class above 4, so a 0 result does not say which case
        ''' occurred.
        ''' </summary>
        Private Function HK2021_ZxxEff(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef SectionClass As Integer, ByVal IsInternalElement As Boolean, ByVal IsWelded As Boolean) As Double
            Dim ZxxEff As Double               'Effective Modulus


            If SectionClass = 3 Then
                'Effective modulus for Class 3 section
                Select Case S.Type
                    ' Type 0 is the only case that uses IsInternalElement and IsWelded. Type 3
                    ' takes S.Sxx directly with no class 3 routine.
                    Case 1

                        ZxxEff = HK2021_ZxEff_CHSsection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                    Case 2
                        ZxxEff = HK2021_ZxEff_RSSsection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                    Case 3
                        ZxxEff = S.Sxx
                    Case 0
                        ZxxEff = HK2021_ZxEff_Isection_Class3(S, Fy, MyI.UnitSystem, MyCalc, MyI, IsInternalElement, IsWelded)

                End Select

                'Plastic modulus for Class 1 and 2 section
            ElseIf SectionClass < 3 Then
                ' A SectionClass below 3 includes 0 and negative values, which also get S.Zxx.
                ZxxEff = S.Zxx

            ElseIf SectionClass = 4 Then
                'Class 4 section
                ZxxEff = 0
            End If
            Return ZxxEff

        End Function

    End Class ' SteelBeamCalculator



End Module
End Namespace
