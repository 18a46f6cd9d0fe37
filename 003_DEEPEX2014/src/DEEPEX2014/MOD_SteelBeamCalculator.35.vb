Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator


    Partial Public Class SteelBeamCalculator





        ''' <summary>
        ''' Results come back only through MnyRD and MnzRD. Every line logged to MyCalc is rounded,
        ''' but the stored values are not.
        ''' </summary>
        Sub BS5950_Moment_Class_1_2_MnyRD_XX(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MplyRD As Double, ByRef MplzRD As Double, ByRef Ned As Double, ByRef NplRD As Double, ByRef MnyRD As Double, ByRef MnzRD As Double, ByRef MyCalc As MyXML_Result)

            Dim Alpha As Double, nrat As Double
            Dim Limit_1 As Double
            Dim Limit_2 As Double
            Dim Limit_3 As Double

            ' Zeroed first so the early exit below, and any section type not matched by the
            ' branches, leave zero capacities rather than stale caller values.
            MnyRD = 0
            MnzRD = 0

            'Capacity check calcs
            MyCalc.Add_SimpleText("Examine resisting moment for class 1-2 section:")

            ' Guards the division in nrat. With no positive axial capacity, no moment capacity is
            ' computed.
            If NplRD <= 0 Then
                MyCalc.Add_SimpleEqual("Moment capacity check skipped because axial capacity N", "plRD", 0, MyI.UnitF)
                Exit Sub
            Else
                ' The absolute value treats tension and compression alike. For example, Ned = -300
                ' and NplRD = 1200 give nrat = 0.25.
                nrat = Math.Abs(Ned / NplRD)
                MyCalc.Add_TwoParameterFraction("N", "rat", "N", "ed", "N", "cRD", Math.Round(nrat, 3), "")
            End If

            If S.Type = 3 Then
                'Channel sections BS5950 does not specify any methods for channels, not even double, in such case EC3 is followed.
                MyCalc.Add_SimpleText("BS5950 does not contain specific Channel method, use EC3:")

                'No method given in BS5950, use EC3

                MyCalc.Add_SimpleText("Warning: Channel section (double, EC3 has no standard recommendations)")
                MyCalc.Add_SimpleText("Approximating with equations for beams, since double braced channels are always used in the program:")

                'Approximate calcs as equations
                Limit_1 = 0.25 * NplRD
                ' Uses half of S.T times the web thickness and the yield stress, converted to
                ' force units by ConvFY. Limit_3 below uses the full S.T, so it is always twice
                ' this value.
                Limit_2 = 0.5 * S.T * S.tw * MyFy * MyI.ConvFY
                MyCalc.Add_TwoParameterMultiply("Axial N", "LIM1", "0.25", "", "N", "plRD", Math.Round(Limit_1, MyI.RoundF), MyI.UnitF & " Eq. 6.33")
                MyCalc.Add_ThreeParameterMultiply("Axial N", "LIM2", "0.5 T", "", "t", "w", "F", "y", Math.Round(0.5 * S.T, MyI.RoundDX), Math.Round(S.tw, MyI.RoundDX), Math.Round(MyFy, MyI.RoundF), Math.Round(Limit_2, MyI.RoundF), MyI.UnitF & " Eq. 6.34")

                ' The share of area outside the two flanges. For example, A = 100, bf = 10 and tf
                ' = 2 give (100 - 40) / 100 = 0.6, which the next test caps to 0.5.
                Alpha = (S.A - 2 * S.bf * S.tf) / S.A
                MyCalc.Add_TwoParameterFraction(Mod_Math.GREEK_ALPHA, "w", "A - 2 bf tf", "", "A", "", Math.Round(Alpha, 3), " but smaller than 0.5.")
                If Alpha > 0.5 Then
                    Alpha = Math.Min(Alpha, 0.5)
                    MyCalc.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "w", 0.5, "")
                End If


                ' Both limits must hold to keep the full plastic moment. Exceeding either one
                ' sends the calculation to the reduction formula.
                If Math.Abs(Ned) <= Limit_1 And Math.Abs(Ned) <= Limit_2 Then
                    MyCalc.Add_SimpleText("Design axial force Ned smaller than Nlimit1 and Nlimit2, no reduction required in strong axis:")
                    MnyRD = MplyRD
                    MyCalc.Add_TwoParameterMultiply("M", "nyRD", "", "", "M", "plyRD", Math.Round(MnyRD, MyI.RoundF), MyI.UnitM)
                Else
                    MyCalc.Add_SimpleText("Design axial force Ned greater than Nlimit1 or Nlimit2, reduction required in strong axis Eq. 6.36:")
                    ' For example, MplyRD = 100, nrat = 0.4 and Alpha = 0.5 give 100 * 0.6 / 0.75
                    ' = 80.
                    MnyRD = MplyRD * (1 - nrat) / (1 - 0.5 * Alpha)
                    MyCalc.Add_OneParameterMergeTwoParameterFraction("M", "nyRD", "M", "plyRD", "", "1 - " & "N", "rat", "1 - 0.5" & Mod_Math.GREEK_ALPHA, "w", Math.Round(MnyRD, MyI.RoundF), MyI.UnitM & " Eq. 6.36")
                    ' A small nrat can push the ratio above 1. For example, nrat = 0.1 and Alpha =
                    ' 0.5 give 0.9 / 0.75 = 1.2, so 120 is cut back to 100.
                    If MplyRD < MnyRD Then
                        MnyRD = Math.Min(MnyRD, MplyRD)
                        MyCalc.Add_SimpleEqual("But must be smaller than MplyRD, thus M", "nyRD", Math.Round(MnyRD, MyI.RoundF), MyI.UnitM)

                    End If
                End If

                Limit_3 = S.T * S.tw * MyFy * MyI.ConvFY
                MyCalc.Add_ThreeParameterMultiply("Weak axis Axial N", "LIM3", "T", "", "t", "w", "F", "y", Math.Round(S.T, MyI.RoundDX), Math.Round(S.tw, MyI.RoundDX), Math.Round(MyFy, MyI.RoundF), Math.Round(Limit_3, MyI.RoundF), MyI.UnitF)

                If Math.Abs(Ned) <= Limit_3 Then
                    MnzRD = MplzRD
                    MyCalc.Add_SimpleText("Design axial force Ned smaller than Nlimit3 no reduction required in weak axis:")
                    MyCalc.Add_TwoParameterMultiply("M", "nzRD", "", "", "M", "plzRD", Math.Round(MnzRD, MyI.RoundF), MyI.UnitM)
                Else
                    ' Reached only when Ned exceeds Limit_3. An axial ratio up to Alpha still
                    ' keeps the full weak-axis moment.
                    If nrat <= Alpha Then
                        MyCalc.Add_SimpleEqual("N", "rat", Math.Round(nrat, 3), " smaller than " & Mod_Math.GREEK_ALPHA & "w, therefore 6.37 applies:")
                        MnzRD = MplzRD
                        MyCalc.Add_TwoParameterMultiply("M", "nzRD", "", "", "M", "plzRD", Math.Round(MnzRD, MyI.RoundF), MyI.UnitM & " Eq. 6.37")
                    Else
                        MyCalc.Add_SimpleEqual("N", "rat", Math.Round(nrat, 3), " greater than " & Mod_Math.GREEK_ALPHA & "w, therefore 6.38 applies:")
                        ' Because Alpha is capped at 0.5, the divisor 1 - Alpha is at least 0.5.
                        ' For example, nrat = 0.7 and Alpha = 0.5 give 1 - (0.2 / 0.5)^2 = 0.84 of
                        ' MplzRD.
                        MnzRD = MplzRD * (1 - ((nrat - Alpha) / (1 - Alpha)) ^ 2)
                        ' An nrat above 1 makes the bracket negative, so the result is floored at
                        ' zero.
                        MnzRD = Math.Max(MnzRD, 0)
                        MyCalc.Add_OneParameterMergeOneParamMergeTwoParameterFraction("M", "nzRD", "M", "plzRD", "1", "", "-", "", "Nrat - " & Mod_Math.GREEK_ALPHA, "w", "1 - " & Mod_Math.GREEK_ALPHA, "w", "2", Math.Round(MnzRD, MyI.RoundF), MyI.UnitM & " Eq. 6.38, but greater than 0")
                    End If


                End If
            ElseIf S.Type = 0 Then
                '---------------BS5950.3 I SECTIONS ------------------

                Dim AlphaX As Double
                Dim AlpahY As Double
                Dim LimitX As Double
                Dim LimitY As Double

                ' Unlike the other branches, this one builds the reduced plastic modulus from the
                ' section dimensions instead of scaling MplyRD and MplzRD. Here AlphaX is the
                ' axial ratio at which the neutral axis leaves the web.
                AlphaX = S.tw * (S.D - 2 * S.tf) / S.A  'x to mid flange thickness D - 2tf = t
                AlpahY = S.tw * S.D / S.A

                MyCalc.Add_TwoParameterFraction("Lim", "x", "tw (A - 2 tf)", "", "A", "", Math.Round(AlphaX, 3), " Section I.2.1")

                ' Below AlphaX, the modulus loses a term quadratic in nrat. Above it, the
                ' flange-width expression applies, and it reaches zero at nrat = 1.
                If nrat <= AlphaX Then
                    LimitX = S.Zxx - (S.A * S.A) / (4 * S.tw) * nrat * nrat
                Else
                    LimitX = (S.A * S.A) / (4 * S.bf) * ((2 * S.bf * S.D / S.A) - 1 + nrat) * (1 - nrat)
                End If
                ' The floor keeps an axial ratio beyond the formulas' range from producing a
                ' negative modulus.
                LimitX = Math.Max(LimitX, 0)
                ' The modulus times S.Fy, converted by both ConvFY and ConvDX, gives the moment in
                ' the program's moment units. Only the AlphaX fraction is written to MyCalc in
                ' this branch.
                MnyRD = S.Fy * LimitX * MyI.ConvFY * MyI.ConvDX

                ' The weak-axis counterpart uses the full depth D as its switch point and the
                ' flange thickness tf in the upper formula.
                If nrat <= AlpahY Then
                    LimitY = S.Zyy - (S.A * S.A) / (4 * S.D) * nrat * nrat
                Else
                    LimitY = (S.A * S.A) / (8 * S.tf) * ((4 * S.bf * S.tf / S.A) - 1 + nrat) * (1 - nrat)
                End If
                LimitY = Math.Max(LimitY, 0)
                MnzRD = S.Fy * LimitY * MyI.ConvFY * MyI.ConvDX


            ElseIf S.Type = 2 Then
                '--------------- RHS ------------------

                'Just follow EC3 for RHS type sections.
                MyCalc.Add_SimpleText("BS5950 does not contain specific RHS method, use EC3:")

                Dim AlphaW As Double
                Dim AlpahF As Double

                ' tP is used as the wall thickness for both ratios. Each ratio is capped at 0.5
                ' before it is used.
                AlphaW = (S.A - 2 * S.bf * S.tP) / S.A
                AlphaW = Math.Min(AlphaW, 0.5)
                MyCalc.Add_TwoParameterFraction("Web " & Mod_Math.GREEK_ALPHA, "w", "A - 2 bf tf", "", "A", "", Math.Round(AlphaW, 3), " but smaller than 0.5.")

                AlpahF = (S.A - 2 * S.D * S.tP) / S.A
                AlpahF = Math.Min(AlpahF, 0.5)
                MyCalc.Add_TwoParameterFraction("Flange " & Mod_Math.GREEK_ALPHA, "F", "A - 2 D tp", "", "A", "", Math.Round(AlpahF, 3), " but smaller than 0.5.")

                ' Eq. 6.39 can exceed the plastic moment when nrat is small. The value is
                ' therefore clamped to between zero and MplyRD.
                MnyRD = MplyRD * (1 - nrat) / (1 - (0.5 * AlphaW))
                MyCalc.Add_OneParameterMergeTwoParameterFraction("M", "nyRD", "M", "plyRD", "", "1 - N", "rat", "1 - 0.5" & Mod_Math.GREEK_ALPHA, "w", Math.Round(MnyRD, MyI.RoundM), MyI.UnitM & " Eq. 6.39")
                MnyRD = Math.Min(MnyRD, MplyRD)
                MnyRD = Math.Max(MnyRD, 0)

                ' The same form applies about the weak axis, using the flange ratio AlpahF.
                MnzRD = MplzRD * (1 - nrat) / (1 - (0.5 * AlpahF))
                MyCalc.Add_OneParameterMergeTwoParameterFraction("M", "nzRD", "M", "plzRD", "", "1 - N", "rat", "1 - 0.5" & Mod_Math.GREEK_ALPHA, "f", Math.Round(MnzRD, MyI.RoundM), MyI.UnitM & " Eq. 6.40")
                MnzRD = Math.Min(MnzRD, MplzRD)
                MnzRD = Math.Max(MnzRD, 0)
            ElseIf S.Type = 1 Then
                '--------------- CHS ------------------
                MyCalc.Add_SimpleText("BS5950 does not contain specific CHS method, use EC3:")
                Dim AlpahPipe As Double
                AlpahPipe = (S.A - 2 * S.D * S.tP) / S.A

                ' A power law in nrat. For example, nrat = 0.5 gives 0.5^1.7 ≈ 0.308, so MnyRD ≈
                ' 0.692 MplyRD; an nrat above 1 goes negative and is floored at zero.
                MnyRD = MplyRD * (1 - Math.Pow(nrat, 1.7))
                MnyRD = Math.Max(MnyRD, 0)
                MyCalc.Add_ThreeParameterMerge("M", "nyRD", "M", "plyRD", "", "", "(", "1", "", "", "-", "N", "rat", "1.7", ")", Math.Round(MplyRD, MyI.RoundM), 1, Math.Round(Math.Pow(nrat, 1.7), 3), Math.Round(MnyRD, MyI.RoundM), MyI.UnitM & " refer to corrections.")

                MnzRD = MplzRD * (1 - Math.Pow(nrat, 1.7))
                MnzRD = Math.Max(MnzRD, 0)
                MyCalc.Add_ThreeParameterMerge("M", "nzRD", "M", "plzRD", "", "", "(", "1", "", "", "-", "N", "rat", "1.7", ")", Math.Round(MplzRD, MyI.RoundM), 1, Math.Round(Math.Pow(nrat, 1.7), 3), Math.Round(MnzRD, MyI.RoundM), MyI.UnitM & " refer to corrections.")


            End If




        End Sub


        ''' <summary>
        ''' Returns the interaction ratio and writes the remaining capacities to MXdes and MYdes.
        ''' Double division means a zero Mrx, Mry or NplRd yields Infinity or NaN rather than an
        ''' exception.
        ''' </summary>
        Private Function BS5950_Combined_Check_Class_1_2(ByRef S As SteelBeam, ByRef Ned As Double, ByRef NplRd As Double, ByRef MyEd As Double, ByRef Mrx As Double, ByRef MzEd As Double, ByRef Mry As Double, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef MXdes As Double, ByRef MYdes As Double) As Double

            Dim nRat As Double
            Dim alphaX As Double, alphaY As Double

            'Get the force ratio, this is needed to check buckling in both EC3 and BS5950
            nRat = Math.Abs(Ned / NplRd)
            ' nRat is only logged here; it enters neither the ratio nor the capacities.
            MyCalc.Add_TwoParameterFraction("n", "", "N", "ed", "N", "plRD", Math.Round(nRat, 3), "")

            alphaX = 1
            alphaY = 1

            ' alphaX and alphaY are the exponents on the strong- and weak-axis terms. Any section
            ' type not listed keeps 1 and 1, which gives a linear interaction.
            If S.Type = 0 Then
                '-------------- I SECTIONS -------------------
                alphaX = 2
                alphaY = 1
                MyCalc.Add_SimpleText("I and H type sections, from paragraph 4.8.2.3:")

            ElseIf S.Type = 2 Then
                '-------------- HS SECTIONS -------------------
                alphaX = 5 / 3
                alphaY = 5 / 3
                MyCalc.Add_SimpleText("HS type sections, from paragraph 4.8.2.3:")
                MyCalc.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "", Mod_Math.GREEK_BETA, "")
            ElseIf S.Type = 1 Then
                '------------------- CHS -----------------------
                alphaX = 2
                alphaY = 2
                MyCalc.Add_SimpleText("Pipe section, from paragraph 4.8.2.3:")

            ElseIf S.Type = 3 Then
                '------------------- Channel ------------------
                'No such thing exists in BS5950 actually.
                alphaX = 1
                alphaY = 1
                MyCalc.Add_SimpleText("Channel section, from paragraph 4.8.2.3:")
                MyCalc.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "", "2", "")
                MyCalc.Add_SimpleEqual(Mod_Math.GREEK_BETA, "", "1", "")
            End If

            ' Logs the exponents actually used, whatever symbols the type branches printed above.
            MyCalc.Add_SimpleEqual("z", "1", Math.Round(alphaX, 3), "")
            MyCalc.Add_SimpleEqual("z", "2", Math.Round(alphaY, 3), "")

            ' Each part array has a single element. Arrays never assigned are passed for the slots
            ' of the fraction that stay empty.
            Dim Eqs(1) As String
            Dim Parts_Squared(0) As String
            Dim Parts_First(0) As String
            Dim Parts_Second(0) As String
            Dim Parts_Third(0) As String
            Dim Parts_Blank(0) As String
            Dim Parts_TopPrefix(0) As String
            Dim Parts_BottomPrefix(0) As String
            Dim Parts_Power(0) As String

            BS5950_Combined_Check_Class_1_2 = ((Math.Abs(MyEd) / Mrx) ^ alphaX) + ((Math.Abs(MzEd) / Mry) ^ alphaY)

            Parts_First(0) = "M"
            Parts_Second(0) = "yEd"
            Parts_Third(0) = "M"
            Parts_Squared(0) = "rx"
            Eqs(0) = MyCalc.Return_FractionGeneric("", "", Parts_TopPrefix, Parts_First, Parts_Second, Parts_Blank, Parts_BottomPrefix, Parts_Third, Parts_Squared, Parts_Blank, Mod_Math.GREEK_ALPHA)
            ' Only the subscripts change for the second term; the top and bottom "M" are reused
            ' from the first.
            Parts_Second(0) = "zEd"
            Parts_Squared(0) = "ry"
            Eqs(1) = MyCalc.Return_FractionGeneric("+", "", Parts_TopPrefix, Parts_First, Parts_Second, Parts_Blank, Parts_BottomPrefix, Parts_Third, Parts_Squared, Parts_Blank, Mod_Math.GREEK_BETA)
            MyCalc.Add_GenericEquations("Biaxial bending stress check RAT", "bx", Eqs, Math.Round(BS5950_Combined_Check_Class_1_2, 3), " exact method 4.8.2.3")

            'Get capacities: resistances are equal to capacities
            'This reduces biaxial capacity and it is the one that need to be derated for axial loading
            MXdes = Mrx * Math.Max(1 - (Math.Abs(MzEd) / Mry) ^ alphaY, 0) ^ (1 / alphaX)
            MXdes = Math.Max(MXdes, 0)


            MyCalc.Add_SimpleEqual("Strong axis bending capacity, M", "xCAP", Math.Round(MXdes, MyI.RoundM), MyI.UnitM & " exact method 4.8.2.3")

            ' This is the symmetric weak-axis capacity. In the example above, 50 * (1 - 0.36)^1 =
            ' 32.
            MYdes = Mry * Math.Max(1 - (Math.Abs(MyEd) / Mrx) ^ alphaX, 0) ^ (1 / alphaY)
            MYdes = Math.Max(MYdes, 0)
            MyCalc.Add_SimpleEqual("Weak axis bending capacity, M", "yCAP", Math.Round(MYdes, MyI.RoundM), MyI.UnitM & " exact method 4.8.2.3")


        End Function

    End Class


End Module
End Namespace
