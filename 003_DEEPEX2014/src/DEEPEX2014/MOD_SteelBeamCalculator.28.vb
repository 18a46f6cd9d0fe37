' Computes the four biaxial bending and axial interaction factors kyy, kyz, kzy and kzz by EC3-1-1
' Annex A Method 1, and writes every intermediate value to the MyCalc report as it goes. It works
' in a fixed order. First come the auxiliary terms (wy, wz, the two mu factors, nPL, alpha LT,
' bLT). Next it compares Lamda0 with the limit to choose the equivalent moment factors Cmy, Cmz
' and CmLT, then builds the Cyy, Cyz, Czy and Czz coefficients, each with a floor. Last, the
' section class decides whether those plastic coefficients enter the k factors. The results return
' only through the ByRef k arguments, and Lamda0 is also replaced for the caller.
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator


        ''' <summary>
        ''' calculates the interaction factors kyy, kyz, kzy and kzz according to Annex A EC3-1-1 Method 1
        ''' SECTION CLASS 1 or 2  uses plastic factors
        ''' SECTION CLASS 3 or 4 uses elastic factors
        ''' </summary>
        Private Function EC7_Interaction_Factor_Kii_Method1(ByRef S As SteelBeam, ByRef B As Beam_Check, ByRef SectionClass As Integer, ByRef MyFy As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Nedinit As Double, ByRef NcrY As Double, ByRef NcrZ As Double, ByRef NcrT As Double,
                                                                  ByRef NrK As Double, ByRef Xy As Double, ByRef Xz As Double, ByRef Xlt As Double, ByRef GammaM1 As Double, ByRef GammaM0 As Double, ByRef MyEd As Double, ByRef MzEd As Double, ByRef MplyRd As Double, ByRef MplzRd As Double, ByRef Lamda0 As Double, ByRef LamdaY As Double, ByRef LamdaZ As Double, ByRef kyy As Double, ByRef kzz As Double, ByRef kzy As Double, ByRef kyz As Double, ByRef MyCalc As MyXML_Result) As Double

            ' N holds the axial force magnitude used in every N/Ncr ratio; ky and kz are the mu
            ' factors shown in the report, and lt is alpha LT, shared by bLT, Cmy, CmLT, Clt, dLT
            ' and eLT.
            Dim N As Double, wy As Double, wz As Double, ky As Double, kz As Double, nPL As Double, lt As Double
            Dim bLT As Double, Clt As Double, dLT As Double, eLT As Double, aLT As Double, eY As Double
            Dim Cmy As Double, CmZ As Double, CmLT As Double, cyy As Double, cyz As Double, czy As Double, czz As Double, cyzMin As Double, czyMin As Double
            ' These arrays are label buffers for report fractions; each entry index is one term,
            ' with main text, subscript and superscript in parallel arrays. ReDim without Preserve
            ' empties them, so each block sets the labels it shows.
            Dim ULNY(), SLNY(), SUNY(), ULDY(), SLDY(), SUDY(), opy(), opz() As String

            With MyCalc
                .Add_SimpleText("Calculate interaction factors according to method 1, Table A.1:")
            End With
            ' Taking the absolute value makes tension and compression give identical factors; for
            ' example, Nedinit = -250 and Nedinit = 250 both give N = 250.
            N = Math.Abs(Nedinit)
            ' CmX and CmY act as the base values Cmy,0 and Cmz,0; both branches of the Lamda0 test
            ' below read them again.
            Dim CmyUser = B.CmX
            Dim CmzUser = B.CmY
            With MyCalc
                .Add_SimpleEqual("C", "my0", Math.Round(CmyUser, 3), " user input")
            End With
            With MyCalc
                .Add_SimpleEqual("C", "mz0", Math.Round(CmzUser, 3), " user input")
            End With
            Dim LamdaMax As Double
            ' LamdaMax feeds all four C coefficients, so the larger slenderness governs both axes.
            LamdaMax = Math.Max(LamdaY, LamdaZ)
            With MyCalc
                .Add_TwoParameterMaxComma(GREEK_Lamda, "max", GREEK_Lamda, "y", GREEK_Lamda, "z", Math.Round(LamdaMax, 3), " ")
            End With

            ' The report labels Zxx as Wpl.y and Sxx as Wel.y; a ratio of 1.14 gives wy = 1.14,
            ' while a ratio of 1.7 is capped to 1.5.
            wy = Math.Min(S.Zxx / S.Sxx, 1.5)
            wz = Math.Min(S.Zyy / S.Syy, 1.5)

            With MyCalc
                .Add_OperatorTwoParameterFractionCommaValue("w", "y", "Min", "W", "pl.y", "W", "el.y", "1.5", Math.Round(wy, 3), " auxiliary term Table A.1")
            End With
            With MyCalc
                .Add_OperatorTwoParameterFractionCommaValue("w", "z", "Min", "W", "pl.z", "W", "el.z", "1.5", Math.Round(wz, 3), " auxiliary term Table A.1")
            End With

            ' With opy(1) = "-" and opy(2) = "/", the numerator renders as 1 - Ned / NcrY; opz(2)
            ' stays empty, so the denominator renders as 1 - Xy Ned / NcrY.
            ReDim ULNY(2), SLNY(2), SUNY(2), opy(2)
            ReDim ULDY(3), SLDY(3), SUDY(3), opz(3)
            opy(1) = "-" : opy(2) = "/"
            opz(1) = "-" : opz(3) = "/"
            ULNY(0) = "1"
            ULNY(1) = "N" : SLNY(1) = "ed"
            ULNY(2) = "N" : SLNY(2) = "crY"
            ULDY(0) = "1"
            ULDY(1) = "X" : SLDY(1) = "y"
            ULDY(2) = "N" : SLDY(2) = "ed"
            ULDY(3) = "N" : SLDY(3) = "crY"
            ' Example: N/NcrY = 0.2 and Xy = 0.8 give 0.8 / 0.84 = 0.952; with N = 0 the factor is
            ' exactly 1.
            ky = (1 - N / NcrY) / (1 - Xy * N / NcrY)
            With MyCalc
                .Add_FractionGeneric(GREEK_M, "y", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(ky, 3), " auxiliary term Table A.1")
            End With
            kz = (1 - N / NcrZ) / (1 - Xz * N / NcrZ)
            ' Only the labels that differ between the y and z fractions are changed; the rest are
            ' kept from the y fraction.
            SLNY(2) = "crZ"
            SLDY(1) = "Z" : SLDY(3) = "crZ"
            With MyCalc
                .Add_FractionGeneric(GREEK_M, "z", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(kz, 3), " auxiliary term Table A.1")
            End With
            ' Example: N = 500, NrK = 2000 and GammaM1 = 1.0 give nPL = 0.25.
            nPL = N / (NrK / gammam1)
            With MyCalc
                .Add_FractionOneByTwo("n", "pl", "N", "ed", "", "N", "rK", "", "/" & GREEK_GAMMA, "M1", "", Math.Round(nPL, 3), " auxiliary term Table A.1")
            End With
            ' J/Ixx = 0.02 gives 0.98; if J reaches Ixx, lt is floored at 0, which zeroes bLT,
            ' Clt, dLT and eLT and makes CmLT fall to its floor of 1.
            lt = Math.Max(1 - S.J / S.Ixx, 0)
            With MyCalc
                .Add_TwoParameterMaxComma(GREEK_ALPHA, "LT", "1 - J/I", "yy", "0", "", Math.Round(lt, 3), " auxiliary term Table A.1")
            End With
            ' bLT uses Lamda0 as received from the caller, because the recalculation below comes
            ' later; Clt, dLT and eLT use the recalculated value, so moving that call changes bLT.
            bLT = 0.5 * lt * Lamda0 ^ 2 * (MyEd * MzEd / (Xlt * MplyRd * MplzRd))

            ReDim ULNY(3), SLNY(3), SUNY(3), opy(3)
            ReDim ULDY(2), SLDY(2), SUDY(2), opz(2)
            ULNY(0) = "0.5 " & GREEK_ALPHA : SLNY(0) = "LT"
            ULNY(1) = GREEK_Lamda : SLNY(1) = "0" : SUNY(1) = "2"
            ULNY(2) = "M" : SLNY(2) = "yEd"
            ULNY(3) = "M" : SLNY(3) = "zEd"
            ULDY(0) = "X" : SLDY(0) = "LT"
            ULDY(1) = "M" : SLDY(1) = "plyRD"
            ULDY(2) = "M" : SLDY(2) = "plzRD"

            With MyCalc
                .Add_FractionGeneric(GREEK_BETA, "LT", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(bLT, 3), " auxiliary term Table A.1")
            End With
            ' Cb is reported as Cmy here, but both branches of the Lamda0 test overwrite Cmy
            ' before any formula reads it.
            Cmy = B.Cb

            With MyCalc
                .Add_SimpleEqual("C", "my", Math.Round(Cmy, 3), " defined by user, must be in accordance with Table A.2")
            End With


            ' Lamda0 is ByRef, so this recalculated value also replaces the caller's variable.
            Lamda0 = EC7_LateralTorsional_Lamda0(S, MyFy, B, SectionClass, MyI, N, MyCalc)

            ' Example: Cb = 1, N/NcrZ = 0.19 and N/NcrT = 0.1 give 0.2 * 0.729^0.25 = 0.185. If
            ' exactly one ratio exceeds 1, the product is negative, ^0.25 gives NaN, and the
            ' comparison below falls to the Else branch.
            aLT = 0.2 * Math.Sqrt(B.Cb) * ((1 - N / NcrZ) * (1 - N / NcrT)) ^ 0.25
            With MyCalc
                .Add_SimpleEqual("Limit check for " & GREEK_Lamda, "LT0", "0.2 Cb^0.5 [(1 - Ned/NcrZ)(1 - Ned/NcrT))^0.25 = " & Math.Round(aLT, 3), " Table A.1 cont.")
            End With
            ' At or below the limit, the user's Cm values are used unchanged and CmLT is fixed at
            ' 1.
            If Lamda0 <= aLT Then
                With MyCalc
                    .Add_SimpleText(GREEK_Lamda & "0 = " & Math.Round(Lamda0, 3) & " is smaller than limit " & GREEK_GAMMA & ".LT0, thus:")
                End With

                Cmy = B.CmX
                CmZ = B.CmY
                CmLT = 1
                With MyCalc
                    .Add_SimpleEqual("C", "my", Math.Round(Cmy, 3), "= Cmy0 user input")
                End With
                With MyCalc
                    .Add_SimpleEqual("C", "mz", Math.Round(CmZ, 3), "= Cmz0 user input")
                End With
                With MyCalc
                    .Add_SimpleEqual("C", "mLT", Math.Round(CmLT, 3), " ")
                End With
            Else
                With MyCalc
                    .Add_SimpleText(GREEK_Lamda & "0 = " & Math.Round(Lamda0, 3) & " is greater than limit " & GREEK_GAMMA & ".LT0, thus:")
                End With

                ' eY is evaluated before the N = 0 test; Double division by zero yields infinity
                ' or NaN rather than an exception, and the N = 0 path below does not read eY.
                eY = MyEd / N * S.A / S.Sxx
                With MyCalc
                    .Add_FractionTwoByTwo(GREEK_Epsilon, "y", "M", "yEd", "", "A", "", "", "N", "ed", "", "W", "el.y", "", Math.Round(eY, 4), " Table A.1 cont.")
                End With

                ' With no axial force, Cmy becomes 1 whenever alpha LT is positive; otherwise it
                ' keeps CmX.
                If N = 0 Then
                    Cmy = If(lt > 0, 1.0#, B.CmX)
                Else
                    ' Example: CmX = 0.6, eY = 4 and lt = 0.98 give 0.6 + 0.4 * 1.96 / 2.96 =
                    ' 0.865.
                    Cmy = B.CmX + (1 - B.CmX) * Math.Sqrt(eY) * lt / (1 + Math.Sqrt(eY) * lt)
                End If
                With MyCalc
                    .Add_SimpleEqual("C", "my", "CmY,0 + (1 - CmY,0) " & GREEK_Epsilon & "Y^0.5 " & GREEK_ALPHA & "LT /(1 + " & GREEK_Epsilon & "Y^0.5 " & GREEK_ALPHA & "LT)= " & Math.Round(Cmy, 3), "Table A.1 cont.")
                End With
                CmZ = B.CmY
                With MyCalc
                    .Add_SimpleEqual("C", "mz", Math.Round(CmZ, 3), "= Cmz0 user input")
                End With
                ' Example: Cmy = 0.865, lt = 0.98 and N = 0 give 0.733, which the next step raises
                ' to 1.
                CmLT = Cmy ^ 2 * lt / Math.Sqrt((1 - N / NcrZ) * (1 - N / NcrT))

                With MyCalc
                    .Add_SimpleEqual("C", "mLT", "CmY,0^2 " & GREEK_ALPHA & "LT /[(1 -Ned/NcrZ) (1 - Ned/NcrT)]^0.5 = " & Math.Round(CmLT, 3), "Table A.1 cont.")
                End With
                CmLT = Math.Max(CmLT, 1)
                With MyCalc
                    .Add_SimpleEqual("C", "mLT", Math.Round(CmLT, 3), " greater or equal to 1.")
                End With


            End If

            ' With nPL = 0 and bLT = 0 this reduces to exactly 1; wy = 1 also gives 1 for any
            ' load.
            cyy = 1.0# + (wy - 1.0#) * ((2 - 1.6 / wy * Cmy ^ 2 * LamdaMax - 1.6 / wy * Cmy ^ 2 * LamdaMax ^ 2) * nPL - bLT)

            With MyCalc
                .Add_SimpleEqual("C", "yy", "1 + (wY - 1)((2 - 1.6/wY  Cmy^2 " & GREEK_Lamda & ".MAX - 1.6/wY Cmy^2 " & GREEK_Lamda & ".MAX^2) nPL - " & GREEK_BETA & "LT) = " & Math.Round(cyy, 3), " Table A.1")
            End With

            ' The floor Sxx/Zxx equals 1/wy unless wy was capped at 1.5; for example, a ratio of
            ' 1.14 gives a floor of 0.877.
            cyy = Math.Max(cyy, S.Sxx / S.Zxx)

            With MyCalc
                .Add_TwoParameterMaxComma("But C", "yy", "C", "yy", "Wel.y/Wpl.y", "", Math.Round(cyy, 3), " auxiliary term Table A.1")
            End With

            ' Clt divides by the Cmy chosen in the branch above, so the Lamda0 test must run
            ' before this line.
            Clt = 10 * lt * Lamda0 ^ 2 / (5 + LamdaZ ^ 4) * (MyEd / (Cmy * Xlt * MplyRd))

            ReDim ULNY(2), SLNY(2), SUNY(2), opy(2)
            ReDim ULDY(3), SLDY(3), SUDY(3), opz(3)
            ULNY(0) = "10 " & GREEK_ALPHA : SLNY(0) = "LT"
            ULNY(1) = GREEK_Lamda : SLNY(1) = "0" : SUNY(1) = "2"
            ULNY(2) = "M" : SLNY(2) = "yEd"
            ULDY(0) = "(5 + " & GREEK_Lamda : SLDY(0) = "z" : SUDY(0) = "4"
            ULDY(1) = ") C" : SLDY(1) = "my"
            ULDY(2) = "X" : SLDY(2) = "LT"
            ULDY(3) = "M" : SLDY(3) = "plzRd"

            With MyCalc
                .Add_FractionGeneric("C", "LT", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(Clt, 3), " auxiliary term Table A.1")
            End With

            ' Cyz uses Cmz and the weaker-axis factor wz, so wz = 1 makes it exactly 1 regardless
            ' of load.
            cyz = 1.0# + (wz - 1.0#) * ((2 - 14 * CmZ ^ 2 * LamdaMax ^ 2 / wz ^ 5) * nPL - Clt)

            With MyCalc
                .Add_SimpleEqual("C", "yz", " 1 + (wZ - 1)[(2 - 14 Cmz^2 " & GREEK_Lamda & ".MAX^2 /wZ^5) nPL - Clt]= " & Math.Round(cyz, 3), " auxiliary term Table A.1")
            End With

            ' The floor is 0.6 * sqrt(wz/wy) times the elastic-to-plastic ratio about z. Example:
            ' wy = wz = 1.5 and Syy/Zyy = 0.667 give 0.4.
            cyzMin = 0.6 * Math.Sqrt(wz / wy) * (S.Syy / S.Zyy)
            cyz = Math.Max(cyz, cyzMin)
            ' The floor has already been applied, so the value passed to this fraction is the
            ' floored Cyz.
            ReDim ULNY(2), SLNY(2), SUNY(2), opy(2)
            ReDim ULDY(1), SLDY(1), SUDY(1), opz(1)
            ULNY(0) = "0.6 w" : SLNY(0) = "z" : SUNY(0) = "0.5"
            ULNY(1) = "W" : SLNY(1) = "el.z"
            ULDY(0) = "w" : SLDY(0) = "y" : SUDY(0) = "0.5"
            ULDY(1) = "W" : SLDY(1) = "pl.yz"
            With MyCalc
                .Add_FractionGeneric("min C", "yz", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(cyz, 3), " auxiliary term Table A.1")
            End With

            With MyCalc
                .Add_SimpleEqual("C", "yz", Math.Round(cyz, 3), " ")
            End With

            ' dLT couples both bending moments and is zero whenever MzEd or alpha LT is zero.
            dLT = 2 * lt * (Lamda0 / (0.1 + LamdaZ ^ 4)) * (MyEd / (Cmy * Xlt * MplyRd)) * (MzEd / (CmZ * MplzRd))

            ReDim ULNY(3), SLNY(3), SUNY(3), opy(3)
            ReDim ULDY(5), SLDY(5), SUDY(5), opz(5)
            ULNY(0) = "2 " & GREEK_ALPHA : SLNY(0) = "LT"
            ULNY(1) = GREEK_Lamda : SLNY(1) = "0"
            ULNY(2) = "M" : SLNY(2) = "yEd"
            ULNY(3) = "M" : SLNY(3) = "zEd"
            ULDY(0) = "(0.1 + " & GREEK_Lamda : SLDY(0) = "z" : SUDY(0) = "4"
            ULDY(1) = ") C" : SLDY(1) = "my"
            ULDY(2) = "X" : SLDY(2) = "LT"
            ULDY(3) = "M" : SLDY(3) = "plyRd"
            ULDY(4) = "C" : SLDY(4) = "mz"
            ULDY(5) = "M" : SLDY(5) = "plzRd"


            With MyCalc
                .Add_FractionGeneric("D", "LT", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(dLT, 3), " auxiliary term Table A.1")
            End With


            ' Czy mirrors Cyz with the axes swapped, using Cmy, wy and dLT.
            czy = 1.0# + (wy - 1.0#) * ((2 - 14 * Cmy ^ 2 * LamdaMax ^ 2 / wy ^ 5) * nPL - dLT)

            With MyCalc
                .Add_SimpleEqual("C", "zy", " 1 + (wY - 1)[(2 - 14 Cmy^2 " & GREEK_Lamda & ".MAX^2 /wY^5) nPL - dLT]= " & Math.Round(czy, 3), " auxiliary term Table A.1")
            End With


            ' This floor mirrors the Cyz floor with the y and z roles swapped; it is applied only
            ' after the unfloored fraction is reported.
            czyMin = 0.6 * Math.Sqrt(wy / wz) * (S.Sxx / S.Zxx)

            ReDim ULNY(2), SLNY(2), SUNY(2), opy(2)
            ReDim ULDY(1), SLDY(1), SUDY(1), opz(1)
            ULNY(0) = "0.6 w" : SLNY(0) = "y" : SUNY(0) = "0.5"
            ULNY(1) = "W" : SLNY(1) = "el.y"
            ULDY(0) = "w" : SLDY(0) = "z" : SUDY(0) = "0.5"
            ULDY(1) = "W" : SLDY(1) = "pl.y"

            With MyCalc
                .Add_FractionGeneric("min C", "zy", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(czy, 3), " auxiliary term Table A.1")
            End With

            czy = Math.Max(czy, czyMin)
            With MyCalc
                .Add_SimpleEqual("C", "zy", Math.Round(czy, 3), " ")
            End With

            ' eLT resembles Clt but uses 1.7 and 0.1 in place of 10 and 5, and it rises as LamdaZ
            ' falls below 1.
            eLT = 1.7 * lt * Lamda0 / (0.1 + LamdaZ ^ 4) * (MyEd / (Cmy * Xlt * MplyRd))

            ReDim ULNY(2), SLNY(2), SUNY(2), opy(2)
            ReDim ULDY(4), SLDY(4), SUDY(4), opz(4)
            ULNY(0) = "1.7 " & GREEK_ALPHA : SLNY(0) = "LT"
            ULNY(1) = GREEK_Lamda : SLNY(1) = "0"
            ULNY(2) = "M" : SLNY(2) = "yEd"
            ULDY(0) = "(0.1 + " & GREEK_Lamda : SLDY(0) = "z" : SUDY(0) = "4"
            ULDY(1) = ") C" : SLDY(1) = "my"
            ULDY(2) = "X" : SLDY(2) = "LT"
            ULDY(3) = "M" : SLDY(3) = "plyRd"
            ULDY(4) = "C" : SLDY(4) = "mz"

            With MyCalc
                .Add_FractionGeneric("e", "LT", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(eLT, 3), " auxiliary term Table A.1")
            End With
            ' Czz mirrors Cyy for the z axis, using wz, CmZ and eLT.
            czz = 1.0# + (wz - 1.0#) * ((2 - 1.6 / wz * CmZ ^ 2 * LamdaMax - 1.6 / wz * CmZ ^ 2 * LamdaMax ^ 2) * nPL - eLT)


            With MyCalc
                .Add_SimpleEqual("C", "zz", " 1 + (wY - 1)[(2 - 1.6/wZ Cmz^2 " & GREEK_Lamda & ".MAX - 1.6 /wZ Cmz^2 " & GREEK_Lamda & ".MAX) nPL - eLT]= " & Math.Round(czz, 3), " auxiliary term Table A.1")
            End With

            ' This floor equals 1/wz unless wz was capped at 1.5.
            czz = Math.Max(czz, S.Syy / S.Zyy)
            With MyCalc
                .Add_TwoParameterMaxComma("C", "zz", "C", "zz", "Wel.z/Wpl.z", "", Math.Round(czz, 3), "")
            End With


            ' A SectionClass outside 1 to 4 matches no case, so the k outputs keep whatever values
            ' the caller passed in.
            Select Case SectionClass
                Case 1, 2
                    ' Example: Cmy = 0.9, CmLT = 1, ky = 0.952, N/NcrY = 0.2 and Cyy = 0.95 give
                    ' 0.857 / 0.8 / 0.95 = 1.127.
                    kyy = Cmy * CmLT * ky / (1 - N / NcrY) * 1 / cyy

                    ReDim ULNY(2), SLNY(2), SUNY(2), opy(2)
                    ReDim ULDY(3), SLDY(3), SUDY(3), opz(3)
                    ULNY(0) = "C" : SLNY(0) = "my"
                    ULNY(1) = "C" : SLNY(1) = "mLT"
                    ULNY(2) = " " & GREEK_M : SLNY(2) = "y"
                    ULDY(0) = "C" : SLDY(0) = "yy"
                    ULDY(1) = "(1 - N" : SLDY(1) = "ed"
                    ULDY(2) = "/N" : SLDY(2) = "crY"
                    ULDY(3) = ")"

                    With MyCalc
                        .Add_FractionGeneric("k", "yy", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(kyy, 3), " interaction factor Table A.1")
                    End With

                    ' kyz carries no CmLT, is divided by Cyz, and is scaled by 0.6 * sqrt(wz/wy).
                    kyz = CmZ * ky / (1 - N / NcrZ) * (1 / cyz) * 0.6 * Math.Sqrt(wz / wy)

                    ReDim ULNY(2), SLNY(2), SUNY(2), opy(2)
                    ReDim ULDY(4), SLDY(4), SUDY(4), opz(4)
                    ULNY(0) = "0.6 C" : SLNY(0) = "mz"
                    ULNY(1) = GREEK_M : SLNY(1) = "y"
                    ULNY(2) = "w" : SLNY(2) = "z" : SUNY(2) = "0.5"
                    ULDY(0) = "C" : SLDY(0) = "yz"
                    ULDY(1) = "(1 - N" : SLDY(1) = "ed"
                    ULDY(2) = "/N" : SLDY(2) = "crZ"
                    ULDY(3) = ")"
                    ULDY(4) = "w" : SLDY(4) = "y" : SUDY(4) = "0.5"

                    With MyCalc
                        .Add_FractionGeneric("k", "yz", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(kyz, 3), " interaction factor Table A.1")
                    End With

                    ' kzy combines the z mu factor with the y-axis amplification (1 - N/NcrY) and
                    ' scales by 0.6 * sqrt(wy/wz).
                    kzy = Cmy * CmLT * kz / (1 - N / NcrY) * (1 / czy) * 0.6 * Math.Sqrt(wy / wz)

                    ReDim ULNY(3), SLNY(3), SUNY(3), opy(3)
                    ReDim ULDY(4), SLDY(4), SUDY(4), opz(4)
                    ULNY(0) = "0.6 C" : SLNY(0) = "my"
                    ULNY(1) = "C" : SLNY(1) = "mLT"
                    ULNY(2) = GREEK_M : SLNY(2) = "y"
                    ULNY(3) = "w" : SLNY(3) = "y" : SUNY(3) = "0.5"
                    ULDY(0) = "C" : SLDY(0) = "yz"
                    ULDY(1) = "(1 - N" : SLDY(1) = "ed"
                    ULDY(2) = "/N" : SLDY(2) = "crY"
                    ULDY(3) = ")"
                    ULDY(4) = "w" : SLDY(4) = "z" : SUDY(4) = "0.5"

                    With MyCalc
                        .Add_FractionGeneric("k", "zy", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(kzy, 3), " interaction factor Table A.1")
                    End With

                    ' kzz has no CmLT and no w scaling; only Czz adds the plastic effect.
                    kzz = CmZ * kz / (1 - N / NcrZ) * (1 / czz)

                    ReDim ULNY(1), SLNY(1), SUNY(1), opy(1)
                    ReDim ULDY(3), SLDY(3), SUDY(3), opz(3)
                    ULNY(0) = "C" : SLNY(0) = "mz"
                    ULNY(1) = GREEK_M : SLNY(1) = "Z"
                    ULDY(0) = "C" : SLDY(0) = "zz"
                    ULDY(1) = "(1 - N" : SLDY(1) = "ed"
                    ULDY(2) = "/N" : SLDY(2) = "crZ"
                    ULDY(3) = ")"

                    With MyCalc
                        .Add_FractionGeneric("k", "zz", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(kzz, 3), " interaction factor Table A.1")
                    End With

                ' For class 3 or 4, the C coefficients and w terms drop out, leaving only the Cm
                ' factors and the amplification terms.
                Case 3, 4
                    ' The same numbers as the class 1 example give 0.857 / 0.8 = 1.071, higher
                    ' than the plastic value because Cyy is no longer divided out.
                    kyy = Cmy * CmLT * ky / (1 - N / NcrY)

                    ReDim ULNY(2), SLNY(2), SUNY(2), opy(2)
                    ReDim ULDY(1), SLDY(1), SUDY(1), opz(1)
                    ULNY(0) = "C" : SLNY(0) = "my"
                    ULNY(1) = "C" : SLNY(1) = "mLT"
                    ULNY(2) = GREEK_M : SLNY(2) = "y"
                    ULDY(0) = "1 - N" : SLDY(0) = "ed"
                    ULDY(1) = "/N" : SLDY(1) = "crY"

                    With MyCalc
                        .Add_FractionGeneric("k", "yy", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(kyy, 3), " interaction factor Table A.1")
                    End With

                    kyz = CmZ * ky / (1 - N / NcrZ)

                    ' The denominator arrays keep their kyy labels, and only the critical-force
                    ' subscript is changed to crZ.
                    ReDim ULNY(1), SLNY(1), SUNY(1), opy(1)
                    ULNY(0) = "C" : SLNY(0) = "my"
                    ULNY(1) = GREEK_M : SLNY(1) = "y"
                    SLDY(1) = "crZ"

                    With MyCalc
                        .Add_FractionGeneric("k", "yz", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(kyz, 3), " interaction factor Table A.1")
                    End With

                    kzy = Cmy * CmLT * kz / (1 - N / NcrY)

                    ReDim ULNY(2), SLNY(2), SUNY(2), opy(2)
                    ReDim ULDY(1), SLDY(1), SUDY(1), opz(1)
                    SLNY(0) = "my"
                    ULNY(1) = "C" : SLNY(1) = "mLT"
                    ULNY(2) = GREEK_M : SLNY(2) = "Z"
                    ULDY(0) = "1 - N" : SLDY(0) = "ed"
                    ULDY(1) = "/N" : SLDY(1) = "crY"

                    With MyCalc
                        .Add_FractionGeneric("k", "zy", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(kzy, 3), " interaction factor Table A.1")
                    End With

                    kzz = CmZ * kz / (1 - N / NcrZ)

                    ' Only the numerator is reset, and the denominator keeps its kzy labels apart
                    ' from the subscript changed to crZ.
                    ReDim ULNY(1), SLNY(1), SUNY(1), opy(1)
                    ULNY(0) = "C" : SLNY(0) = "my"
                    ULNY(1) = GREEK_M : SLNY(1) = "y"
                    SLDY(1) = "crZ"

                    With MyCalc
                        .Add_FractionGeneric("k", "zz", opy, ULNY, SLNY, SUNY, opz, ULDY, SLDY, SUDY, Math.Round(kzz, 3), " interaction factor Table A.1")
                    End With

            End Select

        End Function


    End Class
End Module
End Namespace
