' Computes bending and shear capacities of steel beam sections and writes each step, with rounded
' values and unit labels, into the MyCalc report as it goes. The shear-area functions give an area
' that feeds HK2021_Shear_VplRD. The moment functions take the design shear V and the capacity
' VCAP, so shear capacity has to be known before moment capacity is asked for. Above 0.6 VCAP the
' moment functions lower the section modulus by p times a shear-part modulus.
' HK2021_ReductionInMomentCap_DueToShear returns a factor of the same (2V/Vcap - 1)^2 form for
' reducing steel strength. None of the ByRef parameters are reassigned here.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator




    Partial Public Class SteelBeamCalculator
#Region "MOMENT CAPACITY"

        'mb for class 1,2,3,4
#Region "SCI"

#Region "2021"
        'bend about xx

        '8.2 Resistance of cross sections
        '8.2.1 Bending
        '(1) The design value of bending moment at each cross section should satisfy: M ≤ Mb,Rd

        '(2) The bending resistance for bending about the principal y-y axis should be determined as follows:
        'a- For Class 1 or 2 cross sections: Mc, y, Rd = W y, pl, y f yb / γ M0
        'b- Mc, y, Rd = W y, el, y f yb / γ M0

        ''' <summary>
        ''' Moment capacity about the x-x axis, reduced where the shear exceeds 0.6 Vcap.
        ''' </summary>
        Private Function HK2021_Moment_Mb_XX(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MySectionClass As Integer, ByRef GammaM0 As Double,
                                        ByRef MyCalc As MyXML_Result, ByRef subscr As String, subcr2 As String, ByRef ZxEFF As Double, ByRef V As Double, ByRef VCAP As Double) As Double

            ' Mb_XX stays zero for class 4 sections in both shear branches, so a slender section
            ' yields zero capacity rather than an error.
            Dim Mb_XX As Double = 0.0

            ' Myc is the product of the strength and length conversion factors, so Fy times a
            ' modulus comes out in the moment unit; every branch applies the same factor.
            Dim Myc As Double = MyI.ConvFY * MyI.ConvDX
            ' The threshold is inclusive on the low side: at exactly 0.6 VCAP no reduction
            ' applies, although the high-shear formula would give p = 0.04 there.
            If V <= 0.6 * VCAP Then

                MyCalc.Add_SimpleText("Low shear condition with shear smaller or equal to 0.6 Vcap")
                If (MySectionClass <= 2) Then
                    ' Caps the plastic modulus at 1.2 times the other modulus: Sxx = 1000 and Zxx
                    ' = 1100 gives min(1200, 1100) = 1100, while Zxx = 1300 would give 1200.
                    Dim WW As Double = Math.Min(1.2 * S.Sxx, S.Zxx)
                    MyCalc.Add_TwoParameterMinComma("W", "plx.c", "1.2 S", "xx", "Z", "xx", Math.Round(WW, MyI.RoundSX), MyI.UnitSxx & " Eq. 8.2")

                    Mb_XX = WW * MyFy * Myc / GammaM0
                    MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".x" & subcr2, "W", "plx.c", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(Mb_XX, MyI.RoundM), MyI.UnitM & " Eq. 8.2", Math.Round(WW, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                ElseIf MySectionClass = 3 Then

                    ' Class 3 takes the effective modulus from the caller, not from S, so ZxEFF
                    ' must be computed before this call.
                    Mb_XX = ZxEFF * MyFy * Myc / GammaM0
                    MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".x" & subcr2, "W", "el.x.eff", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(Mb_XX, MyI.RoundM), MyI.UnitM & " Eq. 8.4", Math.Round(ZxEFF, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                Else

                    Mb_XX = 0.0
                    MyCalc.Add_SimpleEqual("M", subscr & ".x" & subcr2, Math.Round(Mb_XX, MyI.RoundM), MyI.UnitM & " Class 4.")
                End If

            Else
                MyCalc.Add_SimpleText("High shear condition with shear greater than 0.6 Vcap")

                ' The ratio is squared: V = 0.8 VCAP gives (1.6 - 1)^2 = 0.36, and V = VCAP gives
                ' 1, so p rises from near zero just above the threshold to one at full capacity.
                Dim HighShearP As Double = (2 * V / VCAP - 1) ^ 2
                MyCalc.Add_SimpleEqual("p", "", "(2 V/Vcap-1)^0.5= " & Math.Round(HighShearP, 3), " Section 8.2.2.2")

                Dim Zv As Double = 0
                ' Zv is the modulus of the shear-carrying part only. Section types not listed
                ' leave Zv at zero, and the high-shear moduli then equal the low-shear ones.
                Select Case S.Type
                    Case SECTION_INDEX.HL
                        ' For HL two walls of thickness tw are counted over the depth less 2k,
                        ' hence the factor 2.
                        Zv = 2 * RectZxx(S.tw, S.D - 2 * S.k)
                    Case SECTION_INDEX.Pipe
                        Zv = 0.6 * S.Zxx
                    Case SECTION_INDEX.HE, SECTION_INDEX.Channels_UK
                        ' HE and channel sections take a single web of thickness tw between the
                        ' flanges.
                        Zv = RectZxx(S.tw, S.D - 2 * S.tf)
                    Case SECTION_INDEX.Chiniose, SECTION_INDEX.RectPipe
                        Zv = S.Zxx
                End Select

                MyCalc.Add_SimpleEqual("Z", "v", Math.Round(Zv, MyI.RoundSX), MyI.UnitSxx & " for shear area only")

                If MySectionClass <= 2 Then

                    ' Sxx = 1000, Zxx = 1100, Zv = 200 and p = 0.36 give min(1.2 × (1000 - 48),
                    ' 1100 - 72) = min(1142.4, 1028) = 1028.
                    Dim WW As Double = Math.Min(1.2 * (S.Sxx - HighShearP * Zv / 1.5), S.Zxx - HighShearP * Zv)
                    MyCalc.Add_TwoParameterMinComma("W", "plx.c", "1.2 Sxx - p Zv/1.5", "", "Zxx - p Zv", "", Math.Round(WW, MyI.RoundSX), MyI.UnitSxx & " Eq. 8.7")

                    Mb_XX = WW * MyFy * Myc / GammaM0
                    MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".x" & subcr2, "W", "plx.c", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(Mb_XX, MyI.RoundM), MyI.UnitM & " Eq. 8.7", Math.Round(WW, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                ElseIf MySectionClass = 3 Then
                    ' Only p Zv / 1.5 is subtracted here, and nothing below bounds WW, so the
                    ' returned moment follows it directly.
                    Dim WW As Double = ZxEFF - HighShearP * Zv / 1.5
                    MyCalc.Add_SimpleEqual("W", "el.x.c", "Zx.eff - p Zv/1.5 = " & Math.Round(WW, MyI.RoundSX), MyI.UnitSxx)

                    Mb_XX = WW * MyFy * Myc / GammaM0
                    MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".x" & subcr2, "W", "el.x.c", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(Mb_XX, MyI.RoundM), MyI.UnitM & " Eq. 8.9", Math.Round(ZxEFF, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                Else

                End If

            End If

            Return Mb_XX

        End Function

        ''' <summary>
        ''' Moment capacity about the y-y axis, reduced where the shear exceeds 0.6 Vcap.
        ''' </summary>
        Private Function HK2021_Moment_Mb_YY(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MySectionClass As Integer, ByRef GammaM0 As Double,
                                        ByRef MyCalc As MyXML_Result, ByRef subscr As String, ByRef subcr2 As String, ByRef ZyEFF As Double, ByRef V As Double, ByRef VCAP As Double) As Double

            ' Same unit conversion as the x-x method, applied identically in each branch.
            Dim Myc As Double = MyI.ConvFY * MyI.ConvDX
            Dim Mb_YY As Double = 0.0
            ' Same inclusive 0.6 VCAP split as about x-x, with class 4 again returning zero.
            If V <= 0.6 * VCAP Then

                MyCalc.Add_SimpleText("Low shear condition with shear smaller or equal to 0.6 Vcap")
                If (MySectionClass <= 2) Then
                    Dim WW As Double = Math.Min(1.2 * S.Syy, S.Zyy)
                    MyCalc.Add_TwoParameterMinComma("W", "ply.c", "1.2 S", "yy", "Z", "yy", Math.Round(WW, MyI.RoundSX), MyI.UnitSxx & " Eq. 8.2")

                    Mb_YY = WW * MyFy * Myc / GammaM0
                    MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".y" & subcr2, "W", "ply.c", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(Mb_YY, MyI.RoundM), MyI.UnitM & " Eq. 8.2", Math.Round(WW, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                ElseIf MySectionClass = 3 Then

                    Mb_YY = ZyEFF * MyFy * Myc / GammaM0
                    MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".x" & subcr2, "W", "el.y.eff", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(Mb_YY, MyI.RoundM), MyI.UnitM & " Eq. 8.4", Math.Round(ZyEFF, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                Else

                    Mb_YY = 0.0
                    MyCalc.Add_SimpleEqual("M", subscr & ".x" & subcr2, Math.Round(Mb_YY, MyI.RoundM), MyI.UnitM & " Class 4.")
                End If

            Else
                MyCalc.Add_SimpleText("High shear condition with shear greater than 0.6 Vcap")

                ' Same squared form as about x-x: V = 0.9 VCAP gives 0.64.
                Dim HighShearP As Double = (2 * V / VCAP - 1) ^ 2
                MyCalc.Add_SimpleEqual("p", "", "(2 V/Vcap-1)^0.5= " & Math.Round(HighShearP, 3), " Section 8.2.2.2")

                Dim Zv As Double = 0
                ' About y-y the shear part is the flanges. HE counts two flanges of thickness tf
                ' and width bf, channels one, and HL two walls over bf less 2k. Types not listed
                ' leave Zv at zero.
                Select Case S.Type
                    Case SECTION_INDEX.HL
                        Zv = 2 * RectZxx(S.tw, S.bf - 2 * S.k)
                    Case SECTION_INDEX.Pipe
                        Zv = 0.6 * S.Zxx
                    Case SECTION_INDEX.HE
                        Zv = 2 * RectZxx(S.tf, S.bf)
                    Case SECTION_INDEX.Channels_UK
                        Zv = RectZxx(S.tf, S.bf)
                    Case SECTION_INDEX.Chiniose, SECTION_INDEX.RectPipe
                        Zv = S.Zyy
                End Select

                MyCalc.Add_SimpleEqual("Z", "v", Math.Round(Zv, MyI.RoundSX), MyI.UnitSxx & " for shear area only")

                If MySectionClass <= 2 Then

                    ' Same capped form as about x-x, using the y-y moduli Syy and Zyy.
                    Dim WW As Double = Math.Min(1.2 * (S.Syy - HighShearP * Zv / 1.5), S.Zyy - HighShearP * Zv)
                    MyCalc.Add_TwoParameterMinComma("W", "ply.c", "1.2 Syy - p Zv/1.5", "", "Zyy - p Zv", "", Math.Round(WW, MyI.RoundSX), MyI.UnitSxx & " Eq. 8.7")

                    Mb_YY = WW * MyFy * Myc / GammaM0
                    MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".x" & subcr2, "W", "ply.c", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(Mb_YY, MyI.RoundM), MyI.UnitM & " Eq. 8.7", Math.Round(WW, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                ElseIf MySectionClass = 3 Then
                    Dim WW As Double = ZyEFF - HighShearP * Zv / 1.5
                    MyCalc.Add_SimpleEqual("W", "el.y.c", "Zy.eff - p Zv/1.5 = " & Math.Round(WW, MyI.RoundSX), MyI.UnitSxx)

                    Mb_YY = WW * MyFy * Myc / GammaM0
                    MyCalc.Add_FractionTwoByOneExtended("M", subscr & ".x" & subcr2, "W", "el.y.c", "", "p", "b", "", GREEK_GAMMA, "M0", "", Math.Round(Mb_YY, MyI.RoundM), MyI.UnitM & " Eq. 8.9", Math.Round(ZyEFF, MyI.RoundSX), 1, 1, Math.Round(MyFy, MyI.RoundF), 1, Math.Round(GammaM0, 3))
                Else

                End If

            End If

            Return Mb_YY

        End Function
#End Region


#Region "Shear"


        ''' <summary>
        ''' Plastic shear capacity of the shear area.
        ''' </summary>
        Public Function HK2021_Shear_VplRD(ByRef Av As Double, ByRef MyFy As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result, ByRef SUBsc As String) As Double
            ' The square root of 3 gives the shear yield stress. Av = 1000 and Fy = 355 give about
            ' 204,960 before ConvFY. The report prints 0.57735 Av, which is that factor rounded.
            Dim VplRD As Double = Av * MyFy * MyI.ConvFY / Math.Sqrt(3)
            MyCalc.Add_TwoParameterMultiply("Shear capacity P", "v." & SUBsc, "0.57735 A", "v" & SUBsc, "F", "y", Math.Round(VplRD, MyI.RoundF), " Sec. 8.1", Math.Round(0.57735 * Av, MyI.RoundA), Math.Round(MyFy, 3))
            Return VplRD
        End Function

        ''' <summary>
        ''' Returns the area labelled vy. Section types not listed return zero, which makes VplRD
        ''' zero downstream.
        ''' </summary>
        Public Function HK2021_ShearArea_Avx(ByRef S As SteelBeam, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            'check EC3 Part 1.1 cl 6.2.6 8.2.6 EQ 
            Dim Area_vY As Double
            Select Case (S.Type)
                Case Is = SECTION_INDEX.HE
                    ' Removes both flanges from the gross area, then adds back a strip tf thick
                    ' spanning the web plus the root zone k - tf on each side.
                    Area_vY = S.A - (2 * S.bf * S.tf) + (S.tw + (2 * (S.k - S.tf))) * S.tf
                    MyCalc.Add_ThreeParameterAdd("Section shear area A", "vy", "A", "st", "", "-", "2 bf tf", "", "", "+", "[tw + 2(k - tf)] tf",
                                                 "", "", Math.Round(S.A, MyI.RoundA), Math.Round((2 * S.bf * S.tf), MyI.RoundA),
                                                 Math.Round(((S.tw + (2 * (S.k - S.tf))) * S.tf), MyI.RoundA), Math.Round(Area_vY, MyI.RoundA), " ")
                    ' The result is never below the web area tw T, whichever of the two is larger.
                    Area_vY = Math.Max(Area_vY, (S.tw * S.T))

                    MyCalc.Add_TwoParameterMultiply("A", "vy", "greater than t", "w", "T", "", Math.Round(Area_vY, MyI.RoundA), "")
                Case Is = SECTION_INDEX.Channels_UK
                    ' Only one root zone is added, as a channel has flange on one side of its web.
                    Area_vY = S.A - 2 * S.bf * S.tf + (S.tw + ((S.k - S.tf))) * S.tf
                    MyCalc.Add_ThreeParameterAdd("Section shear area A", "vy", "A", "st", "", "-", "2 bf tf", "", "", "+", "[tw + (k - tf)] tf",
                                                 "", "", Math.Round(S.A, MyI.RoundA),
                                                 Math.Round(2 * S.bf * S.tf, MyI.RoundA),
                                                 Math.Round((S.tw + ((S.k - S.tf))) * S.tf, MyI.RoundA), Math.Round(Area_vY, MyI.RoundA), " ")
                    Area_vY = Math.Max(Area_vY, (S.tw * S.T))

                    MyCalc.Add_TwoParameterMultiply("A", "vy", "greater than t", "w", "T", "", Math.Round(Area_vY, MyI.RoundA), "")

                Case Is = SECTION_INDEX.HL
                    ' Splits a hollow section's area by depth share: D = 200 and bf = 100 give 2/3
                    ' of A here, and the z-direction area takes the remaining 1/3.
                    Area_vY = (S.A * S.D / (S.D + S.bf))
                    MyCalc.Add_TwoParameterFraction("HS section shear area A", "vy", "D x A", "st", "D + b", "f", Math.Round(Area_vY, MyI.RoundA), "")
                Case Is = SECTION_INDEX.Pipe
                    ' 2/π is about 0.637 of the area; the report labels it 0.6.
                    Area_vY = 2 * S.A / PI
                    MyCalc.Add_TwoParameterMultiply("Pipe section shear area A", "vy", "0.6", "", "A", "st", Math.Round(Area_vY, MyI.RoundA), "")

            End Select

            Return Area_vY

        End Function

        ''' <summary>
        ''' Shear area for shear along the z axis.
        ''' </summary>
        Private Function HK2021_ShearArea_Avy(ByRef S As SteelBeam, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            'check EC3 Part 1.1 cl 6.2.6 8.2.6 EQ 
            Dim Area_vZ As Double
            ' As in the other shear-area method, types not listed return zero.
            Select Case (S.Type)
                Case Is = SECTION_INDEX.HE
                    ' Removing the web strip T tw leaves roughly the flange area to carry shear in
                    ' this direction.
                    Area_vZ = S.A - S.T * S.tw
                    MyCalc.Add_TwoParameterSubtract("Shear area A", "vz", "A", "st", "T t", "w", Math.Round(Area_vZ, MyI.RoundA), " ")

                Case Is = SECTION_INDEX.Channels_UK
                    Area_vZ = S.A - S.T * S.tw
                    MyCalc.Add_TwoParameterSubtract("Shear area A", "vz", "A", "st", "T t", "w", Math.Round(Area_vZ, MyI.RoundA), " ")
                Case Is = SECTION_INDEX.HL
                    Area_vZ = (S.A * S.bf / (S.bf + S.D))
                    MyCalc.Add_TwoParameterFraction("HS section shear area A", "vz", "D x A", "st", "D + b", "f", Math.Round(Area_vZ, MyI.RoundA), "")
                Case Is = SECTION_INDEX.Pipe
                    Area_vZ = 2 * S.A / PI
                    MyCalc.Add_TwoParameterMultiply("Pipe section shear area A", "vy", "0.6", "", "A", "st", Math.Round(Area_vZ, MyI.RoundA), "")
            End Select

            Return Area_vZ

        End Function

        ''' <summary>
        ''' Reduction factor for the steel strength due to shear.
        ''' </summary>
        Private Function HK2021_ReductionInMomentCap_DueToShear(ByRef Ved As Double, ByRef VplRD As Double, ByRef MyCalc As MyXML_Result, ByRef subsc As String) As Double
            'E.8.1 shear force/ plastic moment interaction
            'The reduced design moment resistance is determined using a reduced yield strength ( 1- r) fy:
            'fy.red = (1 - r) fy , Eq. (E.5)
            'In case of r = 0, the shear is not reduced.

            Dim MomentReductionFactorForShearRED As Double = 0
            MyCalc.Add_SimpleText("Examine if strength needs to be reduced due to shear forces:")


            ' An inclusive threshold: at 0.6 VplRD or below the factor is zero, meaning strength
            ' is not reduced.
            If Ved <= 0.6 * VplRD Then
                MomentReductionFactorForShearRED = 0
                MyCalc.Add_TwoParameterMultiply("Shear force V", "ed." & subsc, " smaller than 0.6", "", "P", "v." & subsc, 0, "")

            Else
                ' Ved = 0.9 VplRD gives (1.8 - 1)^2 = 0.64, and Ved = VplRD gives 1, the full
                ' reduction.
                MomentReductionFactorForShearRED = ((2 * Ved / VplRD - 1) ^ 2)

                MyCalc.Add_ParenthesesTwoParameterFractionMergeParameterParPower("Reduction in steel strength due to shear RED", "v." & subsc, "2 V", "ed." & subsc, "", "P", "v." & subsc, "", "-", "1", "", "2", Math.Round(MomentReductionFactorForShearRED, 3), " Sec. 4.2.5.3")
            End If

            Return MomentReductionFactorForShearRED

        End Function
#End Region


#End Region


#End Region

    End Class

End Module
End Namespace
