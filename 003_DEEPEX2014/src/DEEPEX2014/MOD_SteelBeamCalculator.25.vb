' Computes steel member strength checks: a biaxial bending interaction ratio for class 1 and 2
' sections, plastic shear resistance, shear areas in two directions chosen by section type code, a
' moment reduction factor from shear, and a general axial-plus-bending interaction ratio with
' reduction factors. Each function returns its number and also appends the matching equations,
' symbolic and numeric, to the MyCalc report, so the order of calls sets the order of report
' lines. The two interaction checks also return, through ByRef parameters, the moment or axial
' capacity left when the other actions are held fixed and the ratio is set to exactly 1. The
' functions share no state apart from MyCalc and the values passed by reference.
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_HoopsTruss
Imports DEEPEX2014.MOD_BasicMath
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_SheetPiles
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator


    Partial Class SteelBeamCalculator

        ''' <summary>
        ''' Returns the biaxial ratio RAT. Exponents are picked from S.Type and the axial ratio, and
        ''' MXdes and MYdes are filled with the moment capacity left on each axis.
        ''' </summary>
        Private Function EC7_Combined_Check_Class_1_2(ByRef S As SteelBeam,
                                                       ByRef Ned As Double,
                                                       ByRef NplRd As Double,
                                                       ByRef MyEd As Double,
                                                      ByRef MnyRd As Double,
                                                      ByRef MzEd As Double,
                                                      ByRef MnZRD As Double,
                                                      ByRef MyCalc As MyXML_Result,
                                                      ByRef MyI As ProjectInformation,
                                                      ByRef MXdes As Double,
                                                      ByRef MYdes As Double) As Double

            Dim RAT As Double
            Dim alpha As Double
            Dim alpha1 As Double
            Dim RatN As Double
            ' Only the size of the axial ratio matters here. It is used only to set the exponents
            ' and is never added into RAT.
            RatN = Math.Abs(Ned / NplRd)
            MyCalc.Add_TwoParameterFraction("n", "", "N", "ed", "N", "plRD", Math.Round(RatN, 3), "")


            ' Type codes follow the case comments. alpha is the exponent on the strong-axis term
            ' and alpha1, shown in the report as beta, is the exponent on the weak-axis term.
            Select Case S.Type
                Case 0 'I-PROFILE
                    alpha = 2.0
                    ' For example, n = 0.3 gives alpha1 = 1.5, while n = 0.1 gives 0.5, which is
                    ' raised to the floor of 1.
                    alpha1 = 5.0 * RatN
                    alpha1 = Math.Max(alpha1, 1.0)

                    MyCalc.Add_SimpleText("I and H type sections, from paragraph 6.2.9.1 (6):")
                    MyCalc.Add_SimpleEqual(GREEK_ALPHA, "", "2", "")
                    MyCalc.Add_TwoParameterMaxComma(GREEK_BETA, "", "5 n", "", "1", "", Math.Round(alpha1, 3), "")

                Case 2 'HS-SECTION
                    ' For example, n = 0.5 gives 1.66 / (1 - 0.2825), about 2.314. n = 0 gives
                    ' 1.66. The denominator nears zero around n ≈ 0.94, so alpha grows without
                    ' bound there and is capped at 6.
                    alpha = 1.66 / (1 - 1.13 * (RatN ^ 2))
                    ' Past n ≈ 0.94 the denominator turns negative. That case is also set to the
                    ' cap of 6 rather than left as a negative exponent.
                    If alpha < 0 Then alpha = 6.0
                    alpha = Math.Min(alpha, 6.0)
                    alpha1 = alpha
                    MyCalc.Add_SimpleText("HS type sections, from paragraph 6.2.9.1 (6):")
                    MyCalc.Add_SimpleEqual(GREEK_ALPHA, "", GREEK_BETA, "")
                    MyCalc.Add_TwoParameterFractionExtended(GREEK_ALPHA, "", "1.66", "", "", "1 - 1.13 n", "", "2", Math.Round(alpha, 3), "")

                Case 1, 9 'PIPE
                    alpha = 2.0
                    alpha1 = 2.0
                    MyCalc.Add_SimpleText("Pipe section, from paragraph 6.2.9.1 (6):")
                    MyCalc.Add_SimpleEqual(GREEK_ALPHA, "", "2", "")
                    MyCalc.Add_SimpleEqual(GREEK_BETA, "", "2", "")

                Case 3 'CHANNEL
                    alpha = 2.0
                    alpha1 = 1.0
                    MyCalc.Add_SimpleText("Channel section, from paragraph 6.2.9.1 (6):")
                    MyCalc.Add_SimpleEqual(GREEK_ALPHA, "", "2", "")
                    MyCalc.Add_SimpleEqual(GREEK_BETA, "", "1", "")

            End Select

            Dim RATeq(1) As String
            ' Example: alpha = 2, alpha1 = 1.5, |MyEd|/MnyRd = 0.6 and |MzEd|/MnZRD = 0.4 give
            ' 0.36 + 0.253 = 0.613. Moments enter as absolute values.
            RAT = ((Math.Abs(MyEd) / MnyRd) ^ alpha) + ((Math.Abs(MzEd) / MnZRD) ^ alpha1)

            ' One-element label arrays. l1/l2 hold the numerator symbol and subscript, l7/l8 the
            ' denominator symbol and subscript, and the other arrays stay empty.
            Dim l1(0), l2(0), l3(0), l7(0), l5(0), l6(0), l8(0), l9(0) As String
            l1(0) = "M" : l2(0) = "yEd" : l7(0) = "M" : l8(0) = "NyRd"

            RATeq(0) = MyCalc.Return_FractionGeneric("", "", l6, l1, l2, l3, l9, l7, l8, l3, GREEK_ALPHA)
            l2(0) = "zEd" : l8(0) = "NzRd"
            ' Only the subscripts are swapped for the weak-axis term. The final argument differs
            ' between the two terms, matching the alpha and alpha1 exponents used in RAT.
            RATeq(1) = MyCalc.Return_FractionGeneric("+", "", l6, l1, l2, l3, l9, l7, l8, l3, GREEK_BETA)

            MyCalc.Add_GenericEquations("Biaxial bending stress check RAT", "bx", RATeq, Math.Round(RAT, 3), " Eq. 6.41")

            '------------------------------------------------------------------
            MXdes = MnyRd * ((Math.Max(1 - ((Math.Abs(MzEd) / MnZRD) ^ alpha1), 0.0) ^ (1 / alpha)))
            ' MXdes is the strong-axis moment that makes RAT exactly 1 with MzEd unchanged. The
            ' inner Max stops a negative base from being raised to a fractional power. With the
            ' example values it is MnyRd × (1 - 0.253)^0.5 ≈ 0.864 MnyRd.
            MXdes = Math.Max(MXdes, 0.0)
            MyCalc.Add_SimpleEqual("Strong axis bending capacity, M", "yCAP", Math.Round(MXdes, MyI.RoundM), MyI.UnitM & " from Eq. 6.41")
            '---------------------------------------------------
            MYdes = MnZRD * (Math.Max(1 - ((Math.Abs(MyEd) / MnyRd) ^ alpha), 0.0) ^ (1 / alpha1))
            MYdes = Math.Max(MYdes, 0.0)
            MyCalc.Add_SimpleEqual("Weak axis bending capacity, M", "zCAP", Math.Round(MYdes, MyI.RoundM), MyI.UnitM & " from Eq. 6.41")

            Return RAT
        End Function

        ''' <summary>
        ''' Plastic shear resistance from shear area Av and strength MyFy, scaled by MyI.ConvFY.
        ''' SUBsc is only inserted into the report labels.
        ''' </summary>
        Public Function EC7_Shear_VplRD(ByRef Av As Double, ByRef MyFy As Double,
                                          ByRef C As Steel_Code,
                                         ByRef MyI As ProjectInformation,
                                          ByRef MyCalc As MyXML_Result,
                                          ByRef SUBsc As String) As Double

            Dim VRD As Double
            ' Example: Av = 10, MyFy = 355, ConvFY = 1 and GammaM0 = 1 give 3550 / 1.732 ≈ 2049.6.
            VRD = Av * MyFy * MyI.ConvFY / (Math.Sqrt(3) * C.GammaM0)
            MyCalc.Add_FractionTwoByOneExtended("Shear capacity V", "pl." & SUBsc & "RD", "A", "v" & SUBsc, "", "F",
                                               "y", "", "(3)^0.5 " & GREEK_GAMMA, "M0", "", Math.Round(VRD, MyI.RoundF), " Eq. 6.18",
                                                Math.Round(Av, MyI.RoundA), 1.0, 1.0, Math.Round(MyFy, 3), 1.0, Math.Round(Math.Sqrt(3) * C.GammaM0, 3))

            Return VRD
        End Function

        ''' <summary>
        ''' Shear area for the "vy"/"vx" direction by S.Type. Type codes outside 0, 1, 2, 3 and 9
        ''' fall through the Select and return 0. MySheet is read only for type 9.
        ''' </summary>
        Public Function EC7_ShearArea_Avx(ByRef S As SteelBeam,
                                           ByRef MyCalc As MyXML_Result,
                                           ByRef MyI As ProjectInformation,
                                           Optional ByRef MySheet As SheetPile = Nothing) As Double
            Dim Avx As Double

            Select Case S.Type
                Case 0 'I-PROFILE
                    ' Starts from S.A, removes 2·S.bf·S.tf, then adds back (S.tw + 2(S.k -
                    ' S.tf))·S.tf. The report line shows each of the three parts rounded.
                    Avx = S.A - 2 * S.bf * S.tf + (S.tw + 2 * (S.k - S.tf)) * S.tf
                    MyCalc.Add_ThreeParameterAdd("Section shear area A", "vy", "A", "st", "", "-", "2 bf tf", "", "", "+", "[tw + 2(k - tf)] tf", "", "",
                                                 Math.Round(S.A, MyI.RoundA), Math.Round(2 * S.bf * S.tf, MyI.RoundA), Math.Round((S.tw + 2 * (S.k - S.tf)) * S.tf, MyI.RoundA),
                                                 Math.Round(Avx, MyI.RoundA), " ")
                    ' The result is floored at S.tw·S.T, and this second report line shows the
                    ' value after the floor.
                    Avx = Math.Max(Avx, S.tw * S.T)
                    MyCalc.Add_TwoParameterMultiply("A", "vy", "greater than t", "w", "T", "", Math.Round(Avx, MyI.RoundA), "")

                Case 3 '3=C-PROFILE
                    ' Same as the I-profile except that (S.k - S.tf) is counted once, not twice.
                    Avx = S.A - 2 * S.bf * S.tf + (S.tw + (S.k - S.tf)) * S.tf
                    MyCalc.Add_ThreeParameterAdd("Section shear area A", "vy", "A", "st", "", "-", "2 bf tf", "", "", "+", "[tw + (k - tf)] tf", "", "",
                                                 Math.Round(S.A, MyI.RoundA), Math.Round(2 * S.bf * S.tf, MyI.RoundA), Math.Round((S.tw + (S.k - S.tf)) * S.tf, MyI.RoundA),
                                                 Math.Round(Avx, MyI.RoundA), " ")
                    Avx = Math.Max(Avx, S.tw * S.T)
                    MyCalc.Add_TwoParameterMultiply("A", "vy", "greater than t", "w", "T", "", Math.Round(Avx, MyI.RoundA), "")

                Case 2 'HS-SECTION
                    ' S.A is split in the ratio S.D : S.bf. Together with the HS case of
                    ' EC7_ShearArea_Avy, which takes the S.bf share, the two areas add up to S.A.
                    Avx = S.A * S.D / (S.bf + S.D)
                    MyCalc.Add_TwoParameterFraction("HS section shear area A", "vy", "D x A", "st", "D + b", "f", Math.Round(Avx, MyI.RoundA), "")

                Case 1
                    GoTo Pipe

                Case 9 'SHEET PILES:
                    ' The sheet-pile formula is used only when both MySheet.Tf and MySheet.b are
                    ' non-zero. Otherwise type 9 uses the pipe formula.
                    If MySheet.Tf <> 0 And MySheet.b <> 0 Then 'this is P or U shaped sheet pile
                        Avx = MySheet.h * MySheet.Tw
                        Dim sCalc As Double
                        sCalc = S.A / MySheet.A

                        MyCalc.Add_TwoParameterMultiply("Sheet shear area A", "vx", "h", "sheet", "t", "w",
                                                        Math.Round(Avx, MyI.RoundA), " flange over sheet pile spacing b")
                        MyCalc.Add_SimpleEqual("Wall spacing s", "wall", Math.Round(sCalc, 3), MyI.UnitL)

                        ' The web area is scaled by sCalc / (MySheet.b · ConvDX). For example,
                        ' h·Tw = 4000, sCalc = 2, b = 600 and ConvDX = 1 give 4000 × 2 / 600 ≈
                        ' 13.33.
                        Avx *= sCalc / (MySheet.b * MyI.ConvDX)
                        MyCalc.Add_FractionTwoByOne("A", "vx", "A", "vx", "", "s", "wall", "", "sheet", "b", "", Math.Round(Avx, MyI.RoundA), MyI.UnitA)
                    Else
                        GoTo Pipe
                    End If

            End Select
            ' Every Select branch except the GoTo ones returns here, so the Pipe block below runs
            ' only when jumped to from type 1 or a type 9 section without sheet-pile data.
            Return Avx
Pipe:
            ' Example: S.A = 100 gives 200 / π ≈ 63.66.
            Avx = 2 * S.A / Math.PI
            MyCalc.Add_TwoParameterFraction("Pipe section shear area A", "vy", "2 A", "st", GREEK_PI, "", Math.Round(Avx, MyI.RoundA), "")
            Return Avx
        End Function

        ''' <summary>
        ''' Shear area for the "vz" direction. The result is assigned to the function name, so any
        ''' S.Type outside 0, 1, 2, 3 and 9 returns the default 0 with no report line. Type 9 always
        ''' uses the pipe formula here, unlike EC7_ShearArea_Avx.
        ''' </summary>
        Private Function EC7_ShearArea_Avy(ByRef S As SteelBeam,
                                            ByRef MyCalc As MyXML_Result,
                                            ByRef MyI As ProjectInformation) As Double

            Select Case S.Type
                Case 0 'I-PROFILE
                    EC7_ShearArea_Avy = S.A - S.T * S.tw
                    MyCalc.Add_TwoParameterSubtract("Shear area A", "vz", "A", "st", "T t", "w", Math.Round(EC7_ShearArea_Avy, MyI.RoundA), " ")

                Case 3 '3=C-PROFILE
                    EC7_ShearArea_Avy = S.A - S.T * S.tw
                    MyCalc.Add_TwoParameterSubtract("Shear area A", "vz", "A", "st", "T t", "w", Math.Round(EC7_ShearArea_Avy, MyI.RoundA), " ")

                Case 2 'HS-SECTION
                    ' Takes the S.bf share of S.A, the counterpart of the S.D share used for HS
                    ' sections in EC7_ShearArea_Avx.
                    EC7_ShearArea_Avy = S.A * S.bf / (S.bf + S.D)
                    MyCalc.Add_TwoParameterFraction("HS section shear area A", "vz", "D x A", "st", "D + b", "f", Math.Round(EC7_ShearArea_Avy, MyI.RoundA), "")

                Case 1, 9 'PIPE PROFIL

                    EC7_ShearArea_Avy = 2 * S.A / Math.PI
                    MyCalc.Add_TwoParameterFraction("Pipe section shear area A", "vz", "2 A", "st", GREEK_PI, "", Math.Round(EC7_ShearArea_Avy, MyI.RoundA), "")
            End Select

        End Function

        ''' <summary>
        ''' Returns the reduction factor for moment strength due to shear. It is 0 when no reduction
        ''' applies, and it grows quadratically once Ved reaches half of VplRD.
        ''' </summary>
        Private Function EC7_ReductionInMomentCap_DueToShear(ByRef Ved As Double,
                                                             ByRef VplRD As Double,
                                                             ByRef MyCalc As MyXML_Result,
                                                             ByRef subsc As String) As Double
            EC7_ReductionInMomentCap_DueToShear = 0.0

            MyCalc.Add_SimpleText("Examine if strength needs to be reduced due to shear forces:")
            ' Ved is compared as passed, so any value below 0.5·VplRD, including a negative one,
            ' gives 0.
            If Ved < 0.5 * VplRD Then 'based on BS EN 1993-1-1:2005 paragraph 6.2.8 (2)
                EC7_ReductionInMomentCap_DueToShear = 0.0
                MyCalc.Add_TwoParameterMultiply("Shear force V", "ed." & subsc, " smaller than 0.5", "", "V", "pl." & subsc & ".RD", 0, "")
            Else
                ' Example: Ved = 0.75·VplRD gives (1.5 - 1)^2 = 0.25. Ved = VplRD gives 1. At the
                ' threshold Ved = 0.5·VplRD the factor is 0, so the two branches meet.
                EC7_ReductionInMomentCap_DueToShear = ((2 * Ved / VplRD) - 1) ^ 2
                MyCalc.Add_ParenthesesTwoParameterFractionMergeParameterParPower("Reduction in steel strength due to shear RED",
                                                                                 "v." & subsc, "2 V", "ed." & subsc, "", "V", "pl." & subsc & "RD",
                                                                                 "", "-", "1", "", "2", Math.Round(EC7_ReductionInMomentCap_DueToShear, 3),
                                                                                 "Eq. 6.29")
            End If


        End Function

        ''' <summary>
        ''' Computes the general interaction ratio as the sum of an axial term, a strong-axis term
        ''' and a weak-axis term, each over its resistance divided by GammaM1. The ΔM values are
        ''' added to the design moments before taking absolute values. It also fills MxDES, MyDES
        ''' and FCAPdes, each being the value that uses up whatever the other two terms leave of 1.
        ''' </summary>
        Private Function EC7_CombinedCheck_General_EQ_661(ByRef Ned As Double,
                                                       ByRef Xy As Double,
                                                       ByRef Nrk As Double,
                                                       ByRef Kyy As Double,
                                                             ByRef MyED As Double,
                                                             ByRef DMyED As Double,
                                                      ByRef Xlt As Double,
                                                       ByRef MyRK As Double,
                                                      ByRef Kyz As Double,
                                                       ByRef MzEd As Double,
                                                      ByRef DMzED As Double,
                                                       ByRef MzRK As Double,
                                                       ByRef GammaM1 As Double,
                                                      ByRef MyCalc As MyXML_Result,
                                                        ByRef MyI As ProjectInformation,
                                                      ByRef MxDES As Double,
                                                      ByRef MyDES As Double,
                                                      ByRef FCAPdes As Double) As Double

            ' An error raised in any statement jumps to the end. If it happens before the ratio is
            ' assigned, the function returns 100. If it happens later, the computed ratio is kept
            ' but the remaining capacities and report lines are skipped.
            On Error GoTo haveproblem
            EC7_CombinedCheck_General_EQ_661 = 100.0

            ' Example: an axial term of 0.3, a strong-axis term of 0.4 and a weak-axis term of 0.1
            ' give a ratio of 0.8.
            EC7_CombinedCheck_General_EQ_661 = (Math.Abs(Ned) / (Xy * Nrk / GammaM1)) + (Kyy * (Math.Abs(MyED + DMyED) / (Xlt * MyRK / GammaM1))) + (Kyz * (Math.Abs(MzEd + DMzED) / (MzRK / GammaM1)))

            ' This is the total |MyED + DMyED| that would bring the ratio to 1. With the example
            ' terms it is (1 - 0.3 - 0.1) × (Xlt·MyRK/GammaM1)/Kyy, that is 0.6 times the
            ' strong-axis resistance over Kyy. A negative remainder is floored at 0.
            MxDES = (1 - (Math.Abs(Ned) / (Xy * Nrk / GammaM1)) - (Kyz * (Math.Abs(MzEd + DMzED) / (MzRK / GammaM1)))) * (Xlt * MyRK / GammaM1) / Kyy
            MxDES = Math.Max(MxDES, 0.0)

            ' Same idea for the weak axis. With the example terms it is 0.3 × (MzRK/GammaM1)/Kyz.
            MyDES = (1 - (Math.Abs(Ned) / (Xy * Nrk / GammaM1)) - (Kyy * (Math.Abs(MyED + DMyED) / (Xlt * MyRK / GammaM1)))) * (MzRK / GammaM1) / Kyz
            MyDES = Math.Max(MyDES, 0.0)

            ' Axial capacity left by both moment terms. With the example terms it is 0.5 ×
            ' Xy·Nrk/GammaM1.
            FCAPdes = (1 - (Kyy * (Math.Abs(MyED + DMyED) / (Xlt * MyRK / GammaM1))) - (Kyz * (Math.Abs(MzEd + DMzED) / (MzRK / GammaM1)))) * (Xy * Nrk / GammaM1)

            FCAPdes = Math.Max(FCAPdes, 0.0)

            ' Label arrays for Return_FractionGeneric. D2/D4 carry numerator symbols and
            ' subscripts, D6/D8 carry denominator symbols and subscripts, and D3, D5, D7 and D10
            ' stay empty. D1 collects the three term strings.
            Dim D1(2), D2(0), D3(0), D4(0), D5(0), D6(2), D7(2), D8(2), D10(2) As String

            D2(0) = "N" : D4(0) = "ed" : D6(0) = "X" : D8(0) = "y" : D6(1) = "N" : D8(1) = "rk"
            D6(2) = "/" & GREEK_GAMMA : D8(2) = "M1"
            D1(0) = MyCalc.Return_FractionGeneric(
                                                  "",
                                                  "",
                                                  D5, D2, D4, D3, D10, D6, D8, D7)


            ' ReDim without Preserve empties and resizes the arrays, so no text from the axial
            ' term carries into the moment terms.
            ReDim D2(3), D4(3), D3(3), D5(3)
            D2(0) = "K" : D4(0) = "yy" : D2(1) = "(M" : D4(1) = "yED" : D2(2) = "+ " & GREEK_DELTA_CAP & "M" : D4(2) = "yED" : D2(3) = ")"
            D6(0) = "X" : D8(0) = "LT" : D6(1) = "M" : D8(1) = "yRK"
            D1(1) = MyCalc.Return_FractionGeneric(
                                                  "+",
                                                  "",
                                                  D5, D2, D4, D3, D10, D6, D8, D7)

            D2(0) = "K" : D4(0) = "yz" : D2(1) = "(M" : D4(1) = "zED" : D2(2) = "+ " & GREEK_DELTA_CAP & "M" : D4(2) = "zED" : D2(3) = ")"
            ' The weak-axis term has no reduction factor in its denominator, so the denominator
            ' arrays shrink to two slots.
            ReDim D6(1), D8(1), D7(1), D10(1)
            D6(0) = "M" : D8(0) = "zRK" : D6(1) = "/" & GREEK_GAMMA : D8(1) = "M1"
            D1(2) = MyCalc.Return_FractionGeneric(
                                                  "+",
                                                  "",
                                                  D5, D2, D4, D3, D10, D6, D8, D7)

            MyCalc.Add_GenericEquations("Combined stress check RAT", "1", D1, Math.Round(EC7_CombinedCheck_General_EQ_661, 3), " Eq. 6.61")

            ReDim D2(0), D4(0), D3(0), D5(0)


            ReDim D6(2), D8(2), D7(2), D10(2)
            ' The second pass rebuilds the same three terms with rounded numbers and units in
            ' place of symbols. It reuses D1, whose symbolic strings were already written out by
            ' the line above.
            D2(0) = Math.Round(Ned, MyI.RoundF) & MyI.UnitF
            D6(0) = Math.Round(Xy, 3)
            D6(1) = Math.Round(Nrk, MyI.RoundF) & MyI.UnitF
            D6(2) = "/" & Math.Round(GammaM1, 3)
            D1(0) = MyCalc.Return_FractionGeneric(
                                                  "",
                                                  "",
                                                  D5, D2, D4, D3, D10, D6, D8, D7)


            ReDim D2(3), D4(3), D3(3), D5(3)
            D2(0) = Math.Round(Kyy, 3)
            D2(1) = "(" & Math.Round(MyED, MyI.RoundM) & MyI.UnitM
            D2(2) = "+ " & Math.Round(DMyED, MyI.RoundM) & MyI.UnitM
            D2(3) = ")"
            D6(0) = Math.Round(Xlt, 3)
            D6(1) = Math.Round(MyRK, MyI.RoundM) & MyI.UnitM
            D1(1) = MyCalc.Return_FractionGeneric(
                                                  "+",
                                                  "",
                                                  D5, D2, D4, D3, D10, D6, D8, D7)


            D2(0) = Math.Round(Kyz, 3)
            D2(1) = "(" & Math.Round(MzEd, MyI.RoundM) & MyI.UnitM
            D2(2) = "+ " & Math.Round(DMzED, MyI.RoundM) & MyI.UnitM
            D2(3) = ")"

            ReDim D6(1), D8(1), D7(1), D10(1)
            D6(0) = Math.Round(MzRK, MyI.RoundM) & MyI.UnitM
            D6(1) = "/" & Math.Round(GammaM1, 3)
            D1(2) = MyCalc.Return_FractionGeneric(
                                                  "+",
                                                  "",
                                                  D5, D2, D4, D3, D10, D6, D8, D7)


            ' The numeric form is reported under the same equation tag, followed by the two moment
            ' capacities. FCAPdes is returned but not printed here.
            MyCalc.Add_GenericEquations("RAT", "1", D1, Math.Round(EC7_CombinedCheck_General_EQ_661, 3), " Eq. 6.61")
            MyCalc.Add_SimpleEqual("Strong axis moment capacity from 6.61 M", "y.cap.61", Math.Round(MxDES, MyI.RoundM), MyI.UnitM)
            MyCalc.Add_SimpleEqual("Weak axis moment capacity from 6.61 M", "z.cap.61", Math.Round(MyDES, MyI.RoundM), MyI.UnitM)
haveproblem:
        End Function


    End Class


End Module
End Namespace
