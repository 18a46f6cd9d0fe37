' Computes BS 5950 steel member checks for the beam calculator: effective section moduli for
' semi-compact hollow sections, moment capacities about both axes, shear areas, shear capacity and
' the moment reduction factor for high shear. Each function returns one number, and most of them
' also append their working to the MyXML_Result report passed in, so the order of calls sets the
' order of lines in that report. The moment functions take an effective modulus as an argument and
' use it only for class 3, which is the kind of value the effective-modulus functions return. A
' shear area is the Av that the shear-capacity function takes, and that capacity is the VplRD the
' reduction function compares against.
#Region "Imports"

Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_100_General
Imports DEEPEX2014.MOD_10_Geometry
Imports DEEPEX2014.MODuserCoordinateSystem
Imports DEEPEX2014.MOD_911_GeneralUtilityRoutines
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MODspecialEffects
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.Mod_Math


#End Region ' Imports

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Interpolates the weak-axis modulus between elastic Syy and plastic Zyy, using where the
        ''' flange ratio bf/tf falls between the class 2 and class 3 limits. Only the flange part
        ''' sets the returned value.
        ''' </summary>
        Private Function BS5950_ZyEff_RSSsection_Class3(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            'returns effective plastic modulus

            Dim Beta2w As Double
            Dim Beta3w As Double
            Dim Beta2f As Double
            Dim Beta3f As Double
            Dim Sy As Double
            Dim BT As Double

            Dim fy275 As Double = 275
            Dim epsilon As Double
            Dim ConvFy As Integer = 1

            Dim p1 As Double
            Dim p0 As Double
            Dim Zy As Double

            ' The 275 reference stays as given when MyU is 2. For other unit systems it is
            ' rescaled by the ratio of two UnitConvert factors so that it is in the same units as
            ' Fy before the square root.
            If MyU <> 2 Then
                fy275 = fy275 * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            ' Example: Fy = 355 in the same units gives epsilon = sqrt(275 / 355) ≈ 0.880.
            epsilon = Math.Sqrt(fy275 / Fy)

            MyCalc.Add_SimpleText("Effective weak axis plastic section modulus according tto 3.5.6.3 for RHS:")
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Math.Round(epsilon, 3), " ", Math.Round(fy275, 3), 0, 0, Math.Round(Fy, 3), 1)
            MyCalc.Add_SimpleText("Notations: S = Elastic moduli, Z= plastic in software")

            p1 = Beta3w / BT - 1
            p0 = Beta3w / Beta2w - 1
            Sy = S.Sxx + (S.Zxx - S.Sxx) * p1 / p0

            ' The limits scale with epsilon. With epsilon 0.880 they are 28.16 and 35.2.
            Beta2f = 32 * epsilon
            Beta3f = 40 * epsilon

            MyCalc.Add_TwoParameterMultiply("Flange class 2 limit " & GREEK_BETA, "2f", "32", "", GREEK_Epsilon, "", Math.Round(Beta2f, 3), ", Table 11")
            MyCalc.Add_TwoParameterMultiply("Flange class 3 limit " & GREEK_BETA, "3f", "40", "", GREEK_Epsilon, "", Math.Round(Beta3f, 3), ", Table 11")
            BT = S.bf / S.tf
            MyCalc.Add_TwoParameterFractionExtended("b/T = bf/tf", "", "b", "f", "", "t", "f", "", Math.Round(BT, 3), " ", Math.Round(S.bf, MyI.RoundDX), 1, 1, Math.Round(S.tf, MyI.RoundDX))


            ' p0 is always 40 / 32 - 1 = 0.25 whatever epsilon is. p1 is 0.25 when b/T sits on the
            ' class 2 limit and 0 when it sits on the class 3 limit.
            p1 = Beta3f / BT - 1
            p0 = Beta3f / Beta2f - 1

            ' Linear blend from Syy (at the class 3 limit) to Zyy (at the class 2 limit). Example:
            ' epsilon 0.880 and bf/tf = 30 give p1 = 35.2 / 30 - 1 ≈ 0.173, so Zy = Syy + 0.693
            ' (Zyy - Syy).
            Zy = S.Syy + (S.Zyy - S.Syy) * p1 / p0
            ' A ratio below the class 2 limit makes p1 / p0 greater than 1, so the result is
            ' capped at the full plastic modulus.
            Zy = Math.Min(Zy, S.Zyy)

            Return Zy

        End Function

        ''' <summary>
        ''' Circular hollow section version. It uses the diameter-to-thickness ratio D / tP in place
        ''' of a limit interpolation and writes nothing to the report.
        ''' </summary>
        Private Function BS5950_ZxEff_CHSsection_Class3(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            'returns effective plastic modulus

            Dim Zx As Double
            Dim AcontrA As Double

            Dim fy275 As Double = 275
            Dim epsilon As Double
            Dim ConvFy As Integer = 1

            If MyU <> 2 Then
                fy275 = fy275 * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            epsilon = Math.Sqrt(fy275 / Fy)

            AcontrA = S.D / S.tP
            ' The factor 1.485 ((140 / (D/t))^0.5 epsilon - 1) is about 1 at D/t = 50 with epsilon
            ' = 1 (1.485 × 0.673 ≈ 1.000), giving Zxx. It is 0 at D/t = 140, giving Sxx.
            Zx = S.Sxx + 1.485 * ((140 / AcontrA) ^ 0.5 * epsilon - 1) * (S.Zxx - S.Sxx)
            ' Stockier tubes push the factor above 1, so the value is limited to the plastic
            ' modulus.
            Zx = Math.Min(Zx, S.Zxx)

            Return Zx

        End Function

        ''' <summary>
        ''' Same relation as the strong-axis CHS function, applied to Syy and Zyy.
        ''' </summary>
        Private Function BS5950_ZyEff_CHSsection_Class3(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            'returns effective plastic modulus

            Dim Zy As Double
            Dim AcontrA As Double

            Dim fy275 As Double = 275
            Dim epsilon As Double
            Dim ConvFy As Integer = 1

            If MyU <> 2 Then
                fy275 = fy275 * UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            epsilon = Math.Sqrt(fy275 / Fy)

            AcontrA = S.D / S.tP
            Zy = S.Syy + 1.485 * ((140 / AcontrA) ^ 0.5 * epsilon - 1) * (S.Zyy - S.Syy)
            Zy = Math.Min(Zy, S.Zyy)

            Return Zy

        End Function

        ''' <summary>
        ''' Moment capacity about the strong axis (Section 4.2.5.2).
        ''' </summary>
        Private Function BS5950_Moment_Mb_XX(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MySectionClass As Integer, ByRef GammaM0 As Double, ByRef MyCalc As MyXML_Result, ByRef subscr As String, subcr2 As String, ByRef ZxEFF As Double) As Double

            'this is strong axis
            'Section 4.2.5.2

            Dim f As Double
            ' Combined conversion applied to modulus × stress, so the moment comes out in the
            ' report's moment units.
            Dim ConvF As Double = MyI.ConvFY * MyI.ConvDX

            ' Class 1 and 2 use the full plastic modulus and class 3 uses the effective modulus
            ' passed in. Any other class value is treated as slender and returns zero capacity.
            ' Example: modulus 1000, Fy 275, ConvF 1 and GammaM0 1 give 275000.
            If MySectionClass <= 2 Then
                'plastic or compact sections
                f = S.Zxx * MyFy * ConvF / GammaM0

                MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".x" & subcr2, "W", "pl.x", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(f, MyI.RoundM), MyI.UnitM & " Eq. 6.13", Math.Round(S.Zxx, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
            Else
                If MySectionClass = 3 Then
                    'semi-compact, use the effective modulus
                    f = ZxEFF * MyFy * ConvF / GammaM0

                    MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".x" & subcr2, "W", "el.x.eff", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(f, MyI.RoundM), MyI.UnitM & " Eq. 6.13", Math.Round(ZxEFF, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                Else
                    'slender
                    f = 0
                    'rather redundant calc for commentary
                    MyCalc.Add_SimpleEqual("M", subscr & ".x" & subcr2, Math.Round(f, MyI.RoundM), MyI.UnitM & " Class 4.")
                End If
            End If

            Return f

        End Function

        ''' <summary>
        ''' Moment capacity about the weak axis.
        ''' </summary>
        Private Function BS5950_Moment_Mb_YY(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MySectionClass As Integer, ByRef GammaM0 As Double, ByRef MyCalc As MyXML_Result, ByRef subscr As String, ByRef subcr2 As String, ByRef ZyEFF As Double) As Double

            'this is weak axis

            Dim f As Double
            ' Same conversion and class selection as the strong-axis function, using Zyy and
            ' ZyEFF.
            Dim ConvF As Double = MyI.ConvFY * MyI.ConvDX

            If MySectionClass <= 2 Then
                'plastic or compact sections
                f = S.Zyy * MyFy * ConvF / GammaM0

                MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".y" & subcr2, "W", "pl.y", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(f, MyI.RoundM), MyI.UnitM & " Eq. 6.13", Math.Round(S.Zyy, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
            Else
                If MySectionClass = 3 Then
                    'semi compact, use the effective modulus
                    f = ZyEFF * MyFy * ConvF / GammaM0

                    MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".y" & subcr2, "W", "el.y.eff", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(f, MyI.RoundM), MyI.UnitM & " Eq. 6.13", Math.Round(ZyEFF, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                Else
                    'slender
                    f = 0
                    'rather redundant calc for commentary
                    MyCalc.Add_SimpleEqual("M", subscr & ".z" & subcr2, Math.Round(f, MyI.RoundM), MyI.UnitM & " Class 4.")
                End If
            End If

            Return f

        End Function

        ''' <summary>
        ''' Returns shear capacity VplRD [kN]
        ''' To be used for weak axis shear as well
        ''' </summary>
        Public Function BS5950_Shear_VplRD(ByRef Av As Double, ByRef MyFy As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result, ByRef SUBsc As String) As Double

            ' Capacity is 0.6 Av Fy scaled by ConvFY only, since Av already carries area units.
            ' Example: Av = 2000 and Fy = 275 give 330000 × ConvFY.
            Dim f As Double = 0.6 * Av * MyFy * MyI.ConvFY

            MyCalc.Add_TwoParameterMultiply("Shear capacity P", "v." & SUBsc, "0.6 A", "v" & SUBsc, "F", "y", Math.Round(f, MyI.RoundF), " Sec. 4.2.3", Math.Round(0.6 * Av, MyI.RoundA), Math.Round(MyFy, 3))

            Return f

        End Function

        ''' <summary>
        ''' Function returns Avx based on section orientation XY shear [mm2 +ConvDX]
        ''' </summary>
        Public Function BS5950_ShearArea_Avx(ByRef S As SteelBeam, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            Dim f As Double
            ' A section type not listed leaves f at its default of 0, so the function returns 0.
            Select Case S.Type

                Case SteelSectionType.I

                    ' Web strip plus the fillet-widened part of one flange thickness. Example: A
                    ' 5000, bf 150, tf 10, tw 6, k 18 gives 5000 - 3000 + (6 + 16) × 10 = 2220.
                    f = S.A - 2 * S.bf * S.tf + (S.tw + 2 * (S.k - S.tf)) * S.tf
                    MyCalc.Add_ThreeParameterAdd("Section shear area A", "vy", "A", "st", "", "-", "2 bf tf", "", "", "+", "[tw + 2(k - tf)] tf", "", "", Math.Round(S.A, MyI.RoundA), Math.Round(2 * S.bf * S.tf, MyI.RoundA), Math.Round((S.tw + 2 * (S.k - S.tf)) * S.tf, MyI.RoundA), Math.Round(f, MyI.RoundA), " ")

                    ' The result is never taken below tw × T. With tw 6 and T 300 that floor is
                    ' 1800, so 2220 stands in the example.
                    f = Math.Max(f, S.tw * S.T)
                    MyCalc.Add_TwoParameterMultiply("A", "vy", "greater than t", "w", "T", "", Math.Round(f, MyI.RoundA), "")

                Case SteelSectionType.C

                    ' Channels add only one fillet allowance (k - tf) instead of two.
                    f = S.A - 2 * S.bf * S.tf + (S.tw + (S.k - S.tf)) * S.tf
                    MyCalc.Add_ThreeParameterAdd("Section shear area A", "vy", "A", "st", "", "-", "2 bf tf", "", "", "+", "[tw + (k - tf)] tf", "", "", Math.Round(S.A, MyI.RoundA), Math.Round(2 * S.bf * S.tf, MyI.RoundA), Math.Round((S.tw + (S.k - S.tf)) * S.tf, MyI.RoundA), Math.Round(f, MyI.RoundA), " ")

                    f = Math.Max(f, S.tw * S.T)
                    MyCalc.Add_TwoParameterMultiply("A", "vy", "greater than t", "w", "T", "", Math.Round(f, MyI.RoundA), "")


                Case SteelSectionType.HS

                    ' Hollow sections split the gross area in proportion to the depth D, so this
                    ' value and the other axis share (bf) add up to A.
                    f = S.A * S.D / (S.bf + S.D)
                    MyCalc.Add_TwoParameterFraction("HS section shear area A", "vy", "D x A", "st", "D + b", "f", Math.Round(f, MyI.RoundA), "")

                Case SteelSectionType.P

                    ' Circular pipes take a fixed 60% of the gross area for this direction.
                    f = 0.6 * S.A
                    MyCalc.Add_TwoParameterMultiply("Pipe section shear area A", "vy", "0.6", "", "A", "st", Math.Round(f, MyI.RoundA), "")

            End Select

            Return f

        End Function

        ''' <summary>
        ''' Function returns Avy based on section orientation YZ shear [mm2 +ConvDX]
        ''' </summary>
        Private Function BS5950_ShearArea_Avy(ByRef S As SteelBeam, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            Dim f As Double
            Select Case S.Type

                Case SteelSectionType.I

                    f = S.A - S.T * S.tw
                    MyCalc.Add_TwoParameterSubtract("Shear area A", "vz", "A", "st", "T t", "w", Math.Round(f, MyI.RoundA), " ")

                Case SteelSectionType.C

                    f = S.A - S.T * S.tw
                    MyCalc.Add_TwoParameterSubtract("Shear area A", "vz", "A", "st", "T t", "w", Math.Round(f, MyI.RoundA), " ")

                Case SteelSectionType.HS

                    ' Complement of the other axis HS share: the area is apportioned by bf instead
                    ' of D.
                    f = S.A * S.bf / (S.bf + S.D)
                    MyCalc.Add_TwoParameterFraction("HS section shear area A", "vz", "D x A", "st", "D + b", "f", Math.Round(f, MyI.RoundA), "")

                Case SteelSectionType.P

                    ' 2A / π, about 0.637 of the gross area.
                    f = 2 * S.A / Math.PI
                    MyCalc.Add_TwoParameterMultiply("Pipe section shear area A", "vy", "0.6", "", "A", "st", Math.Round(f, MyI.RoundA), "")

            End Select

            Return f

        End Function

        ''' <summary>
        ''' Function returns coefficient from 0 to 1 which represents reduction of moment value due to shear
        ''' </summary>
        Private Function BS5950_ReductionInMomentCap_DueToShear(ByRef Ved As Double, ByRef VplRD As Double, ByRef MyCalc As MyXML_Result, ByRef subsc As String) As Double

            'a big reduction occurs if Ved > 0.6VplrD
            BS5950_ReductionInMomentCap_DueToShear = 0

            MyCalc.Add_SimpleText("Examine if strength needs to be reduced due to shear forces:")

            ' Up to 0.6 of the shear capacity the reduction is zero and the report notes the
            ' check.
            If Ved <= 0.6 * VplRD Then
                BS5950_ReductionInMomentCap_DueToShear = 0

                MyCalc.Add_TwoParameterMultiply("Shear force V", "ed." & subsc, " smaller than 0.6", "", "P", "v." & subsc, 0, "")

            Else
                ' Example: Ved = 0.8 VplRD gives (1.6 - 1)^2 = 0.36. Just above the 0.6 threshold
                ' the value is (1.2 - 1)^2 = 0.04, and at Ved = VplRD it reaches 1.
                BS5950_ReductionInMomentCap_DueToShear = ((2 * Ved / VplRD) - 1) ^ 2
                MyCalc.Add_ParenthesesTwoParameterFractionMergeParameterParPower("Reduction in steel strength due to shear RED", "v." & subsc, "2 V", "ed." & subsc, "", "P", "v." & subsc, "", "-", "1", "", "2", Math.Round(BS5950_ReductionInMomentCap_DueToShear, 3), " Sec. 4.2.5.3")

            End If

        End Function

    End Class

End Module
End Namespace
