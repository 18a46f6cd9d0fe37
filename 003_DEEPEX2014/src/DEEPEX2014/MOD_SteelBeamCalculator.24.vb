' Computes the reduced plastic moment resistances about the strong and weak axes of a Class 1-2
' steel section carrying axial force. It also writes every intermediate value as a formatted
' equation into the MyCalc result document. The caller supplies the plastic moments MplyRD and
' MplzRD and the axial capacity NplRD already computed. The method forms the axial ratio Ned/NplRD
' once, then branches on section type, each branch with its own interaction rules. Results come
' back through the ByRef arguments MnyRD and MnzRD, which are zeroed first so that any early exit
' leaves zero resistance.
Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator


        ''' <summary>
        ''' Inputs and outputs are all ByRef, but only MnyRD and MnzRD are assigned here. MyFy is
        ''' the yield stress, S supplies the geometry (A, T, tw, bf, tf, D, tP), and MyI supplies
        ''' the rounding digits, units and the ConvFY factor.
        ''' </summary>
        Sub EC7_Moment_Class_1_2_MnyRD_XX(ByRef S As MOD_SteelBeams.SteelBeam,
                                             ByRef MyFy As Double,
                                             ByRef C As MOD_SteelCodes.Steel_Code,
                                             ByRef MyI As MODprojectInfo.ProjectInformation,
                                             ByRef MplyRD As Double,
                                             ByRef MplzRD As Double,
                                             ByRef Ned As Double,
                                             ByRef NplRD As Double,
                                             ByRef MnyRD As Double,
                                             ByRef MnzRD As Double,
                                             ByRef MyCalc As MOD_XmlResults.MyXML_Result)

            ' Zeroing both outputs first means a skipped check or an unmatched section type
            ' returns zero moment capacity rather than a stale value from an earlier call.
            MnyRD = 0
            MnzRD = 0

            'Strong axis local buckling at major axis
            '(1) Rolled Sections
            'Generally Class 1 and 2 sections with low axial force
            With MyCalc
                .Add_SimpleText("Examine resisting moment for class 1-2 section: ")
                ' A non-positive NplRD would make the ratio below divide by zero or flip sign, so
                ' the skip is recorded in the report and the method leaves with both moments at
                ' zero.
                If NplRD <= 0 Then .Add_SimpleEqual("Moment capacity check skipped because axial capacity N", "plRD", 0, MyI.UnitF)
                If NplRD <= 0 Then Exit Sub

                ' The absolute value treats tension and compression alike, e.g. Ned = -500 and
                ' NplRD = 2000 give Nrat = 0.25.
                Dim Nrat As Double = Math.Abs(Ned / NplRD)

                .Add_TwoParameterFraction("N", "rat", "N", "ed", "N", "cRD", Math.Round(Nrat, 3), "")

                ' Only CHANNEL, TUBO, BOX, HD and HEB_STAHLROHR are handled; any other type writes
                ' no moment equations and keeps MnyRD = MnzRD = 0.
                Select Case S.Type
                    Case MOD_SteelBeams.SteelBeam.ENUM_SECTION_TYPE.CHANNEL
                        .Add_SimpleText("Warning: Channel section (double, EC3 has no standard recommendations)")
                        .Add_SimpleText("Approximating with equations for beams, since double braced channels are always used in the program:")
                        ' Strong-axis threshold: a quarter of the axial capacity.
                        Dim LimN1 As Double = 0.25 * NplRD
                        ' Second strong-axis threshold from the web alone, half of T times tw
                        ' times Fy, scaled by MyI.ConvFY so it is in the same force units as Ned
                        ' and NplRD.
                        Dim LimN2 As Double = 0.5 * S.T * S.tw * MyFy * MyI.ConvFY

                        .Add_TwoParameterMultiply("Axial N", "LIM1", "0.25", "", "N", "plRD", Math.Round(LimN1, MyI.RoundF), MyI.UnitF & " Eq. 6.33")

                        .Add_ThreeParameterMultiply("Axial N", "LIM2", "0.5 T", "", "t", "w", "F", "y", Math.Round(0.5 * S.T, MyI.RoundDX), Math.Round(S.tw, MyI.RoundDX), Math.Round(MyFy, MyI.RoundF), Math.Round(LimN2, MyI.RoundF), MyI.UnitF & " Eq. 6.34")

                        Dim AlphaW As Double
                        ' Web share of the area, the total area minus two flanges, e.g. A = 100,
                        ' bf = 20, tf = 1.5 gives (100 - 60)/100 = 0.40.
                        AlphaW = (S.A - 2 * S.bf * S.tf) / S.A
                        .Add_TwoParameterFraction(Mod_Math.GREEK_ALPHA, "w", "A - 2 bf tf", "", "A", "", Math.Round(AlphaW, 3), " but smaller than 0.5.")
                        ' The cap to 0.5 is applied and reported only when exceeded, so AlphaW
                        ' stays in the range used by both reduction formulas below.
                        If AlphaW > 0.5 Then
                            AlphaW = Math.Min(AlphaW, 0.5)
                            .Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "w", "0.5", "")
                        End If

                        ' No strong-axis reduction only when Ned is within both limits; exceeding
                        ' either one triggers the reduced formula.
                        If Math.Abs(Ned) <= LimN1 And Math.Abs(Ned) <= LimN2 Then
                            .Add_SimpleText("Design axial force Ned smaller than Nlimit1 and Nlimit2, no reduction required in strong axis:")
                            MnyRD = MplyRD
                            .Add_TwoParameterMultiply("M", "nyRD", "", "", "M", "plyRD", Math.Round(MnyRD, MyI.RoundF), MyI.UnitM)
                        Else
                            .Add_SimpleText("Design axial force Ned greater than Nlimit1 or Nlimit2, reduction required in strong axis Eq. 6.36:")
                            ' Example: Nrat = 0.4 and AlphaW = 0.4 give (1 - 0.4)/(1 - 0.2) =
                            ' 0.75, so MnyRD = 0.75 MplyRD.
                            MnyRD = MplyRD * (1 - Nrat) / (1 - 0.5 * AlphaW)
                            .Add_OneParameterMergeTwoParameterFraction("M", "nyRD", "M", "plyRD", "", "1 - N", "rat", "1 - 0.5" & Mod_Math.GREEK_ALPHA, "w", Math.Round(MnyRD, MyI.RoundF), MyI.UnitM & " Eq. 6.36")

                            ' For small Nrat the formula can exceed the plastic moment, e.g. Nrat
                            ' = 0.1 and AlphaW = 0.5 give 0.9/0.75 = 1.2 MplyRD, so it is cut back
                            ' to MplyRD.
                            If MplyRD < MnyRD Then
                                MnyRD = Math.Min(MnyRD, MplyRD)
                                .Add_SimpleEqual("But must be smaller than MplyRD, thus M", "nyRD", Math.Round(MnyRD, MyI.RoundF), MyI.UnitM)
                            End If
                        End If

                        ' Weak-axis threshold uses the full T tw Fy product, without the 0.5
                        ' factor of LimN2.
                        Dim LimN3 As Double = S.T * S.tw * MyFy * MyI.ConvFY
                        .Add_ThreeParameterMultiply("Weak axis Axial N", "LIM3", "T", "", "t", "w", "F", "y", Math.Round(S.T, MyI.RoundDX), Math.Round(S.tw, MyI.RoundDX), Math.Round(MyFy, MyI.RoundF), Math.Round(LimN3, MyI.RoundF), MyI.UnitF)

                        If Math.Abs(Ned) <= LimN3 Then
                            MnzRD = MplzRD
                            .Add_SimpleText("Design axial force Ned smaller than Nlimit3 no reduction required in weak axis:")
                            .Add_TwoParameterMultiply("M", "nzRD", "", "", "M", "plzRD", Math.Round(MnzRD, MyI.RoundF), MyI.UnitM)
                        Else
                            ' Even above LimN3, no weak-axis reduction is taken while the axial
                            ' ratio does not exceed the web share.
                            If Nrat <= AlphaW Then
                                .Add_SimpleEqual("N", "rat", Math.Round(Nrat, 3), " smaller than " & Mod_Math.GREEK_ALPHA & "w, therefore 6.37 applies:")
                                MnzRD = MplzRD
                                .Add_TwoParameterMultiply("M", "nzRD", "", "", "M", "plzRD", Math.Round(MnzRD, MyI.RoundF), MyI.UnitM & " Eq. 6.37")
                            Else
                                .Add_SimpleEqual("N", "rat", Math.Round(Nrat, 3), " greater than " & Mod_Math.GREEK_ALPHA & "w, therefore 6.38 applies:")
                                ' Example: Nrat = 0.6 and AlphaW = 0.4 give ((0.2)/(0.6))^2 =
                                ' 0.111, so MnzRD = 0.889 MplzRD; the following Max keeps the
                                ' result at zero when Nrat exceeds 1.
                                MnzRD = MplzRD * (1 - ((Nrat - AlphaW) / (1 - AlphaW)) ^ 2)
                                MnzRD = Math.Max(MnzRD, 0)
                                .Add_OneParameterMergeOneParamMergeTwoParameterFraction("M", "nzRD", "M", "plzRD", "1", "", "-", "", "Nrat - " & Mod_Math.GREEK_ALPHA, "w", "1 - " & Mod_Math.GREEK_ALPHA, "w", "2", Math.Round(MnzRD, MyI.RoundF), MyI.UnitM & " Eq. 6.38, but greater than 0")
                            End If
                        End If
                    ' Same limits, web ratio and interaction formulas as the channel branch,
                    ' applied to this section type without the channel warnings.
                    Case MOD_SteelBeams.SteelBeam.ENUM_SECTION_TYPE.TUBO
                        Dim LimN1 As Double = 0.25 * NplRD
                        Dim LimN2 As Double = 0.5 * S.T * S.tw * MyFy * MyI.ConvFY

                        .Add_TwoParameterMultiply("Axial N", "LIM1", "0.25", "", "N", "plRD", Math.Round(LimN1, MyI.RoundF), MyI.UnitF & " Eq. 6.33")

                        .Add_ThreeParameterMultiply("Axial N", "LIM2", "0.5 T", "", "t", "w", "F", "y", Math.Round(0.5 * S.T, MyI.RoundDX), Math.Round(S.tw, MyI.RoundDX), Math.Round(MyFy, MyI.RoundF), Math.Round(LimN2, MyI.RoundF), MyI.UnitF & " Eq. 6.34")

                        Dim AlphaW As Double
                        AlphaW = (S.A - 2 * S.bf * S.tf) / S.A
                        .Add_TwoParameterFraction(Mod_Math.GREEK_ALPHA, "w", "A - 2 bf tf", "", "A", "", Math.Round(AlphaW, 3), " but smaller than 0.5.")
                        If AlphaW > 0.5 Then
                            AlphaW = Math.Min(AlphaW, 0.5)
                            .Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "w", "0.5", "")
                        End If

                        If Math.Abs(Ned) <= LimN1 And Math.Abs(Ned) <= LimN2 Then
                            .Add_SimpleText("Design axial force Ned smaller than Nlimit1 and Nlimit2, no reduction required in strong axis:")
                            MnyRD = MplyRD
                            .Add_TwoParameterMultiply("M", "nyRD", "", "", "M", "plyRD", Math.Round(MnyRD, MyI.RoundF), MyI.UnitM)
                        Else
                            .Add_SimpleText("Design axial force Ned greater than Nlimit1 or Nlimit2, reduction required in strong axis Eq. 6.36:")
                            MnyRD = MplyRD * (1 - Nrat) / (1 - 0.5 * AlphaW)
                            .Add_OneParameterMergeTwoParameterFraction("M", "nyRD", "M", "plyRD", "", "1 - N", "rat", "1 - 0.5" & Mod_Math.GREEK_ALPHA, "w", Math.Round(MnyRD, MyI.RoundF), MyI.UnitM & " Eq. 6.36")

                            If MplyRD < MnyRD Then
                                MnyRD = Math.Min(MnyRD, MplyRD)
                                .Add_SimpleEqual("But must be smaller than MplyRD, thus M", "nyRD", Math.Round(MnyRD, MyI.RoundF), MyI.UnitM)
                            End If
                        End If

                        Dim LimN3 As Double = S.T * S.tw * MyFy * MyI.ConvFY
                        .Add_ThreeParameterMultiply("Weak axis Axial N", "LIM3", "T", "", "t", "w", "F", "y", Math.Round(S.T, MyI.RoundDX), Math.Round(S.tw, MyI.RoundDX), Math.Round(MyFy, MyI.RoundF), Math.Round(LimN3, MyI.RoundF), MyI.UnitF)

                        If Math.Abs(Ned) <= LimN3 Then
                            MnzRD = MplzRD
                            .Add_SimpleText("Design axial force Ned smaller than Nlimit3 no reduction required in weak axis:")
                            .Add_TwoParameterMultiply("M", "nzRD", "", "", "M", "plzRD", Math.Round(MnzRD, MyI.RoundF), MyI.UnitM)
                        Else
                            If Nrat <= AlphaW Then
                                .Add_SimpleEqual("N", "rat", Math.Round(Nrat, 3), " smaller than " & Mod_Math.GREEK_ALPHA & "w, therefore 6.37 applies:")
                                MnzRD = MplzRD
                                .Add_TwoParameterMultiply("M", "nzRD", "", "", "M", "plzRD", Math.Round(MnzRD, MyI.RoundF), MyI.UnitM & " Eq. 6.37")
                            Else
                                .Add_SimpleEqual("N", "rat", Math.Round(Nrat, 3), " greater than " & Mod_Math.GREEK_ALPHA & "w, therefore 6.38 applies:")
                                MnzRD = MplzRD * (1 - ((Nrat - AlphaW) / (1 - AlphaW)) ^ 2)
                                MnzRD = Math.Max(MnzRD, 0)
                                .Add_OneParameterMergeOneParamMergeTwoParameterFraction("M", "nzRD", "M", "plzRD", "1", "", "-", "", "Nrat - " & Mod_Math.GREEK_ALPHA, "w", "1 - " & Mod_Math.GREEK_ALPHA, "w", "2", Math.Round(MnzRD, MyI.RoundF), MyI.UnitM & " Eq. 6.38, but greater than 0")
                            End If
                        End If

                    ' Box sections get no threshold test: the strong-axis and weak-axis reductions
                    ' are always computed, and both area ratios are silently capped at 0.5 before
                    ' being reported.
                    Case MOD_SteelBeams.SteelBeam.ENUM_SECTION_TYPE.BOX

                        With MyCalc
                            Dim AlphaW, AlphaF As Double
                            ' Web ratio uses the plate thickness tP with bf; the flange ratio
                            ' below uses the depth D with the same thickness.
                            AlphaW = (S.A - 2 * S.bf * S.tP) / S.A
                            AlphaW = Math.Min(AlphaW, 0.5)
                            .Add_TwoParameterFraction("Web " & Mod_Math.GREEK_ALPHA, "w", "A - 2 bf tf", "", "A", "", Math.Round(AlphaW, 3), " but smaller than 0.5.")
                            AlphaF = (S.A - 2 * S.D * S.tP) / S.A
                            AlphaF = Math.Min(AlphaF, 0.5)
                            .Add_TwoParameterFraction("Flange " & Mod_Math.GREEK_ALPHA, "F", "A - 2 D tp", "", "A", "", Math.Round(AlphaF, 3), " but smaller than 0.5.")
                            ' Example: Nrat = 0.3 and AlphaW = 0.5 give 0.7/0.75 = 0.933 MplyRD.
                            ' The clamps after the report line then bound the stored value between
                            ' 0 and MplyRD.
                            MnyRD = MplyRD * (1 - Nrat) / (1 - 0.5 * AlphaW)
                            .Add_OneParameterMergeTwoParameterFraction("M", "nyRD", "M", "plyRD", "", "1 - N", "rat", "1 - 0.5" & Mod_Math.GREEK_ALPHA, "w", Math.Round(MnyRD, MyI.RoundM), MyI.UnitM & " Eq. 6.39")
                            MnyRD = Math.Min(MnyRD, MplyRD)
                            MnyRD = Math.Max(MnyRD, 0)
                            ' Weak axis follows the same pattern with the flange ratio AlphaF,
                            ' then is clamped to the range 0 to MplzRD.
                            MnzRD = MplzRD * (1 - Nrat) / (1 - 0.5 * AlphaF)
                            .Add_OneParameterMergeTwoParameterFraction("M", "nzRD", "M", "plzRD", "", "1 - N", "rat", "1 - 0.5" & Mod_Math.GREEK_ALPHA, "f", Math.Round(MnzRD, MyI.RoundM), MyI.UnitM & " Eq. 6.40")
                            MnzRD = Math.Min(MnzRD, MplzRD)
                            MnzRD = Math.Max(MnzRD, 0)
                        End With

                    ' These two types use a power interaction with exponent 1.7 on both axes
                    ' instead of the area-ratio formulas.
                    Case MOD_SteelBeams.SteelBeam.ENUM_SECTION_TYPE.HD, MOD_SteelBeams.SteelBeam.ENUM_SECTION_TYPE.HEB_STAHLROHR
                        Dim AlphaW As Double
                        AlphaW = (S.A - 2 * S.D * S.tP) / S.A
                        ' Example: Nrat = 0.5 gives 0.5^1.7 ≈ 0.308, so MnyRD ≈ 0.692 MplyRD; Max
                        ' keeps it at zero once Nrat reaches 1 or more.
                        MnyRD = Math.Max(MplyRD * (1 - Nrat ^ 1.7), 0) 'theoretically
                        .Add_ThreeParameterMerge("M", "nyRD", "M", "plyRD", "", "", "(", "1", "", "", "-", "N", "rat", "1.7", ")", Math.Round(MplyRD, MyI.RoundM),
                                            1, Math.Round(Nrat ^ 1.7, 3),
                                            Math.Round(MnyRD, MyI.RoundM), MyI.UnitM & " refer to corrections.")

                        ' Same power law applied to the weak-axis plastic moment, with the same
                        ' floor at zero.
                        MnzRD = Math.Max(MplzRD * (1 - Nrat ^ 1.7), 0) 'theoretically
                        .Add_ThreeParameterMerge("M", "nzRD", "M", "plzRD", "", "", "(", "1", "", "", "-", "N", "rat", "1.7", ")", Math.Round(MplzRD, MyI.RoundM),
                                            1, Math.Round(Nrat ^ 1.7, 3),
                                            Math.Round(MnzRD, MyI.RoundM), MyI.UnitM & " refer to corrections.")
                End Select
            End With


        End Sub

    End Class

End Module
End Namespace
