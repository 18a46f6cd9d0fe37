' Checks the shear capacity of a circular reinforced-concrete column to IS 456:2000 and writes
' each step of the working to an XML result. IS456_2000_Vu_CIRCOL drives it. It takes a concrete
' shear stress from the Table 19 lookups, caps the total with IS456_TcMaxMPa and adds steel
' strength from IS456_Vs_COL. It then applies the minimum-steel, spacing and spiral checks built
' on IS456_MinVsReq, IS456_MinAsReq and IS456_2000_MinSpiralVolumeRatioUSunits. A failed check
' zeroes the returned capacity, and the result is converted back to the caller's units at the end.
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver

        ''' <summary>
        ''' Returns the design shear capacity Vn, or 0 when any check fails. Through ByRef it also
        ''' reports V_RebarIsGood, the spacing limit Smax1, MeetsSmax and the spiral flag, and
        ''' appends failure text to OUTtext. All working is done on C1, a copy of SL, so converting
        ''' units does not alter the caller's section.
        ''' </summary>
        Function IS456_2000_Vu_CIRCOL(ByRef SL As ConcreteSection, Mu As Double, Vu As Double, ByRef IsSpiral As Boolean, ByRef V_RebarIsGood As Boolean, ByRef OUTtext As String, MyU As Integer, ByRef Smax1 As Double, ByRef MeetsSmax As Boolean, ByRef CC As ConcreteCode, Nu As Double, ByRef OptionIncludeAxial As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            ' Smax is set only in the branch where the required steel strength is positive. On any
            ' other path it stays 0, and that 0 is what Smax1 returns.
            Dim Smax As Double
            Dim MyUnitConversion As UnitConversion
            ' Sv is read from SL before conversion and is converted separately below, alongside
            ' the copied section.
            Dim Sv As Double = SL.Sv
            Dim D As Double
            Dim C1 As ConcreteSection
            Dim Tv As Double
            Dim Av As Double
            Dim TotalLongBarArea As Double
            Dim p As Double
            Dim TC_MPA As Double
            Dim TC_KN As Double
            Dim Vn As Double
            Dim MUnitF As ProjectInformation
            Dim TauMAX_MPA As Double
            Dim TCmax_KN As Double
            Dim Vur As Double
            Dim As_MIN As Double
            Dim AW As Double
            ' SL.Copy fills this fresh section, so ModifyUnits changes only the copy.
            C1 = New ConcreteSection(0)
            SL.Copy(C1)

            ' Two legs of the shear bar, for example 2 × 0.785 = 1.57 for one bar of area 0.785.
            Av = SL.Rv.Ast * 2.0#
            AW = C1.A

            ' Unit system 2 is used as is. Any other system is converted toward UnitConvert(1),
            ' and the same MyUnitConversion reverses Vn and Smax at SetResult.
            If MyU <> 2 Then
                MyUnitConversion = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(1))
                C1.ModifyUnits(MyUnitConversion, False)
                Vu *= MyUnitConversion.F

                Nu *= MyUnitConversion.F
                'force
                Mu *= MyUnitConversion.M
                Sv *= MyUnitConversion.Dx
                Av *= MyUnitConversion.A
                AW *= MyUnitConversion.A
            End If
            'design strength
            Tv = CC.Fv

            'ENG-366 take 0.87 for reinf. flexural, and tension
            Dim Vfr As Double = 0.87
            Dim FyR As Double
            FyR = C1.Fy
            MyXML.Add_TwoParameterMultiply("Shear steel provided A", "vs", "2", "", SL.Rv.Name, "", Math.Round(Av, 4), "cm2")
            MyXML.Add_SimpleEqual(GREEK_PHI, "v", Math.Round(Tv, 3), "")

            ' Caps the shear area at the full circle of diameter H, for example H = 40 gives
            ' π·1600/4 = 1256.6.
            AW = Math.Min(AW, Math.PI * (C1.H ^ 2) / 4.0#)

            ' Effective depth is the diameter less cover on both sides, for example 40 − 2·5 = 30.
            D = C1.H - 2 * C1.RStop(0).C

            MyXML.Add_TwoParameterSubtract("Shear depth d", "v", "D", "", "2C", "", Math.Round(D, 3), " cm")

            ' The depth is never taken below 0.8H, so the H = 40 example uses max(30, 32) = 32.
            D = Math.Max(D, 0.8 * C1.H)
            MyXML.Add_TwoParameterMaxComma("Shear depth d", "v", "d", "", "0.8 D", "", Math.Round(D, 3), "cm")
            p = C1.Return_ACI_pw(D)

            ' Circle of diameter d, which is the area used to form the steel ratio, for example
            ' π·32²/4 = 804.2.
            Dim Av_circ As Double = Math.PI * (D ^ 2) / 4.0#
            MyXML.Add_SimpleEqual("Circular shear area A", "vc", Math.Round(Av_circ, 2), "cm2")

            MUnitF = New ProjectInformation()
            ' MUnitF is reset to system 2, which gives the ConvFY, RoundF and UnitF used for the
            ' force values below.
            ResetProjectInfo(MUnitF, 2)

            'ENG-367 using area of longitudinal reinforcement AS1
            TotalLongBarArea = C1.ReturnTotalLongBarArea

            ' This replaces the ratio from Return_ACI_pw with longitudinal steel over Av_circ. For
            ' example, 20 / 804.2 = 0.0249, which the table lookup turns into 2.49 %.
            p = TotalLongBarArea / Av_circ

            'shear steel TauC in MPa
            TC_MPA = IS456_TcTable19_MPA(p, C1.Fc)

            MyXML.Add_SimpleEqual(GREEK_TAU, "c", Math.Round(TC_MPA, 3), "MPa from Table 19")
            '***AXIAL COMPRESSION****** 30Jan2018
            If OptionIncludeAxial Then
                ' The stress is increased only for compression (positive Nu) and only when the
                ' option is on. Tension or zero axial load leaves the table value unchanged.
                If Nu > 0.0# Then
                    Dim Delta_Tc As Double = IS456_ShearIncreaseAxial(Nu, AW, C1.Fc, MUnitF)
                    MyXML.Add_SimpleEqual(GREEK_DELTA, "", Math.Round(Delta_Tc, 3), " adjustment to shear strenth for axial compression 40.2.2")
                    '31 37C.3.4 add axial load
                    TC_MPA = TC_MPA * Delta_Tc
                    MyXML.Add_TwoParameterMultiply(GREEK_TAU, "c", GREEK_DELTA, "", GREEK_TAU, "c", Math.Round(TC_MPA, 3), "MPa")
                End If
            End If

            ' Stress times gross area AW gives force, scaled by ConvFY into MUnitF's force unit.
            TC_KN = TC_MPA * AW * MUnitF.ConvFY

            MyXML.Add_TwoParameterMultiply(GREEK_PHI + "V", "c", Math.Round(Tv, 3), "", Math.Round(TC_MPA, 3), "", Math.Round(TC_KN, 3), " kN")

            Dim PhiVs As Double
            ' The Boolean travels as a Double because IS456_Vs_COL takes it ByRef. True converts
            ' to −1, which is nonzero and selects the spiral formula. Assigning the Double back
            ' turns any nonzero value into True.
            Dim BetaMULT As Double = CDbl(IsSpiral)
            ' Steel strength is reduced by the 0.87 factor before it is added to the concrete
            ' strength.
            Dim Vs_1 As Double = Vfr * IS456_Vs_COL(Sv, Av, FyR, D, BetaMULT, MyXML, MUnitF)
            IsSpiral = BetaMULT
            PhiVs = Vs_1

            MyXML.Add_TwoParameterMultiply(GREEK_PHI + "V", "s", Math.Round(Vfr, 3), "", "V", "s", Math.Round(PhiVs, MUnitF.RoundF), MUnitF.UnitF)
            '*******find Vs.max

            TauMAX_MPA = IS456_TcMaxMPa(C1.Fc)

            MyXML.Add_SimpleEqual(GREEK_TAU, "c.max", Math.Round(TauMAX_MPA, 3), " MPa max. shear stress from Table 20")

            ' The upper limit is the Table 20 stress times the same area AW, so it is directly
            ' comparable with Vn.
            TCmax_KN = TauMAX_MPA * AW * MUnitF.ConvFY

            MyXML.Add_TwoParameterMultiply("V", "max", GREEK_TAU, "c.max", "A", "g", Math.Round(TCmax_KN, MUnitF.RoundF), MUnitF.UnitF + " max permitted shear strength")

            Vn = PhiVs + TC_KN
            MyXML.Add_TwoParameterAdd("V", "u.cap", "V", "s", "V", "c", Math.Round(Vn, 3), "kN")

            ' If steel plus concrete exceeds the limit, no further checks run and the capacity is
            ' reported as 0.
            If Vn > TCmax_KN Then
                V_RebarIsGood = False
                MyXML.Add_SimpleEqual("Provided strength steel " + GREEK_PHI + "V", "s", Math.Round(PhiVs, 3), "kN exceeds maximum permitted.")
                MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                Vn = 0.0#

                OUTtext = OUTtext + "Shear reinf greater than upper limit" & vbNewLine
            Else
                ' This is only a message. Vur below can still be negative, and the steel minimum
                ' then governs.
                If (Math.Abs(Vu) > TC_KN) Then
                    MyXML.Add_SimpleText("Applied shear force Vu=" & Math.Round(Vu, 3) & "kN exceeds concrete strength Vc")
                End If

                Vur = Math.Abs(Vu) - TC_KN
                MyXML.Add_TwoParameterSubtract("Required reinforcement strength V", "s.req1", "V", "u", GREEK_PHI + "V", "c", Math.Round(Vur, 3), "kN")
                As_MIN = IS456_MinVsReq(AW, FyR, MUnitF, MyXML, Sv)
                ' Required steel strength is at least the strength of the minimum shear area, so a
                ' section with Vu under Vc still has to carry minimum steel.
                Vur = Math.Max(Vur, As_MIN)
                MyXML.Add_TwoParameterMaxComma("V", "s.req", "V", "s.req1", "V", "s.min", Math.Round(Vur, 3), "kN")


                If PhiVs < Vur Then
                    V_RebarIsGood = False
                    MyXML.Add_TwoParameterAdd(GREEK_PHI + "V", "n", "V", "s", "V", "c", Math.Round(Vn, 3), "kN")
                    MyXML.Add_SimpleText("Steel shear strength does not meet min. required. Capacity set to zero")
                    Vn = 0.0#

                Else 'OK it meets the minimum.
                    If Vur > 0.0# Then
                        ' The spacing limit is the smaller of 0.75d and 30 cm, for example d = 32
                        ' gives 24.
                        Smax = Math.Min(0.75 * D, 30.0#)
                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.75 d", "", "30 cm", "", Math.Round(Smax, 3), "cm")
                        ' Sixteen times the diameter of the bar in RStop(0) is a further spacing
                        ' cap. A bar of diameter 1.2 gives 19.2, which governs over 24.
                        Dim ASsix_dia As Double = 16.0# * C1.RStop(0).R.D
                        Smax = Math.Min(Smax, ASsix_dia)
                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "S", "max", "16 min bar size", "", Math.Round(Smax, 3), "cm")

                    End If
                    'C.6.1.2 (39.4.1)
                    If IsSpiral Then
                        ' The depth is recomputed here without the 0.8H floor applied above.
                        D = C1.H - 2 * C1.RStop(0).C
                        ' Diameter of a single leg, whose area is Av/2, recovered from the area
                        ' formula.
                        Dim DIA As Double = Math.Sqrt((Av / 2) * 4 / Math.PI)
                        Dim Dc As Double = D - DIA
                        Dim dbc As Double = 0.5
                        Dim p_t As Double = Av * dbc
                        Dim p_s As Double = SpiralVolumetricRatio(Dc, D, p_t, Sv)
                        ' When the required steel strength exceeds half the margin between the
                        ' maximum and the concrete strength, spiral spacing is also limited to 7.5
                        ' cm.
                        If Vur > 0.5 * (TCmax_KN - TC_KN) Then
                            MyXML.Add_SimpleText("Increased shear strength required from spiral shear reinf. max spacing min 75mm")
                            Smax = Math.Min(Smax, 7.5)
                            MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "S", "max", "7.5 cm", "", Math.Round(Smax, 3), "cm")
                        End If

                        ' Gross area AW and the circle of diameter d stand in for the gross and
                        ' core areas of the minimum-ratio formula.
                        Dim ps_min As Double = IS456_2000_MinSpiralVolumeRatioUSunits(AW, Av_circ, C1.Fc, C1.Fy)
                        MyXML.Add_SimpleEqual("p", "s.min", Math.Round(ps_min, 5), " min spiral volumetric ratio 39.4.1")
                        If p_s < ps_min Then
                            V_RebarIsGood = False
                            MyXML.Add_SimpleText("Volumetric spiral ratio does not meet min requirements. Capacity set to zero.")
                            Vn = 0.0#
                            ' Jumps past the spacing and minimum-area checks straight to the unit
                            ' conversion, with Vn already set to 0.
                            GoTo SetResult
                        End If
                    End If

                    ' MeetsSmax is only ever cleared here, never set True, so on other paths the
                    ' caller's value is kept.
                    If Sv > Smax Then
                        V_RebarIsGood = False
                        MeetsSmax = False
                        Vn = 0.0#
                        OUTtext = OUTtext + "Shear reinf. spacing greater than d/2." & vbNewLine
                        MyXML.Add_SimpleText("Shear spacing is greater than 0.75d or 30 cm, does not meet IS456 requirements.")
                        MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                    Else
                        'Set a second min. Asmhor
                        As_MIN = IS456_MinAsReq(AW, Sv, FyR, MyI, MyXML)

                        ' Compares the provided two-leg area against the minimum area for this
                        ' spacing.
                        If Av < As_MIN Then
                            V_RebarIsGood = False
                            MyXML.Add_SimpleText("Shear reinforcement does not meet minimum area requirements. Capacity set to zero.")
                            OUTtext = OUTtext + "Shear reinf. does not meet min. area requirements" & vbNewLine
                            Vn = 0.0#
                            V_RebarIsGood = False
                        Else
                            V_RebarIsGood = True
                            ' Vn is set again here because the failure branches above zeroed it.
                            Vn = PhiVs + TC_KN
                            MyXML.Add_TwoParameterAdd(GREEK_PHI + "V", "n", "V", "s", "V", "c", Math.Round(Vn, 3), "k")
                        End If
                    End If
                End If
            End If
' Every path ends here. Vn and Smax1 are divided by the factors that converted the inputs, so they
' return in the caller's units.
SetResult:
            Smax1 = Smax
            If (MyU <> 2) Then
                Vn = Vn * (1.0# / MyUnitConversion.F)
                Smax1 = Smax1 * (1.0# / MyUnitConversion.Dx)
                MyXML.Add_SimpleEqual("Max. shear reinforcement spacing S", "max", Math.Round(Smax1, MyI.RoundDX), MyI.UnitD)
                MyXML.Add_SimpleEqual(GREEK_PHI + "V", "n", Math.Round(Vn, 3), MyI.UnitF)
            End If

            Return Vn

        End Function


        ''' <summary>
        ''' Steel shear strength is Av·Fy·d/S for stirrups. A nonzero IsSpiral switches to the
        ''' inclined-bar form.
        ''' </summary>
        Private Function IS456_Vs_COL(ByRef S As Double, ByRef Av As Double, ByRef Fy As Double, ByRef d As Double, ByRef IsSpiral As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            'C.4.5.2 Shear reinforcement by stirrups or spirals
            Dim Angle As Double, Vs As Double
            If IsSpiral = 0 Then
                Vs = (Av * Fy * d / S) * MyI.ConvFY
                MyXML.Add_FractionTwoByOne("V", "s", "d A", "v", "", "F", "yv", "", "S", "", "", Math.Round(Vs, MyI.RoundF), MyI.UnitF + " (non spiral reinforcement 40.4.c)")
            Else
                ' The spiral pitch angle comes from half the spacing over d. For example, S = 10
                ' and d = 32 give atan(0.15625) ≈ 8.88°.
                Angle = Math.Atan(0.5 * S / d)
                MyXML.Add_TwoParameterFraction("Spiral reinfocement step v", "", "0.5 S", "v", "d", "", Math.Round(0.5 * S / d, 3), " ")
                MyXML.Add_SimpleEqual(GREEK_THETA, "", "atan(v)", Math.Round(Angle * 180.0# / Math.PI, 3) & " degrees")
                ' The straight-bar strength is multiplied by sin + cos of the angle. At 8.88° this
                ' factor is 0.1544 + 0.9880 ≈ 1.142.
                Vs = (Av * Fy * (Math.Sin(Angle) + Math.Cos(Angle))) * d / S * MyI.ConvFY
                MyXML.Add_FractionTwoByOne("V", "s", "d A", "v.st", "", "F", "yv", "", "S", "v", "", Math.Round(Vs, MyI.RoundF), MyI.UnitF + " (spiral reinforcement 40.4.c)")
            End If
            Return Vs

        End Function


        ''' <summary>
        ''' Converts the minimum shear area into a force, As_min·Fy·ConvFY, so that it can be
        ''' compared with the required steel strength.
        ''' </summary>
        Private Function IS456_MinVsReq(ByRef Ag As Double, ByRef Fy As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef Sv As Double) As Double
            Dim As_min = IS456_MinAsReq(Ag, Sv, Fy, MyI, MyXML)
            Dim Vs_min = As_min * Fy * MyI.ConvFY
            MyXML.Add_TwoParameterMultiply("V", "s.min", "A", "sv.min", "f", "y", Math.Round(Vs_min, MyI.RoundF), MyI.UnitF)
            Return Vs_min
        End Function
        Function IS456_MinAsReq(ByRef Ag As Double, ByRef Sv As Double, ByRef Fy As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim Ashmin As Double = 0.4

            Dim MIN_AS_SHEAR As Double
            ' Gross area over spacing is reported as an equivalent width b. For example, 1256.6 /
            ' 15 = 83.8.
            MIN_AS_SHEAR = Ag / Sv

            MyXML.Add_FractionSimple("b", "eq", "", "A", "vc", "", "", "s", "v", "", "", Math.Round(MIN_AS_SHEAR, MyI.RoundDX), MyI.UnitD)

            'C.4.6.1.6         Shear reinforcement
            'The minimum shear reinforcement requirement is given by the following expression:
            'Asv,min = (0.4 bwsv)/0.87*fyk , where sv is the spacing of the shear reinforcement.

            Dim fcMPA As Double = Return_FcMPA(Fy, MyI)

            ' Multiplying by Sv cancels the division above, leaving 0.4·Ag over 0.87 times the
            ' Return_FcMPA value. With Ag = 1256.6 and a value of 415, the result is 502.7 /
            ' 361.05 ≈ 1.39.
            Dim As_Min As Double = 0.4 * MIN_AS_SHEAR * Sv / (0.87 * fcMPA)

            MyXML.Add_FractionSimple("A", "sv.min", "", "0.4 b s", "v", "", "", "0.87 f", "y.MPa", "", "", Math.Round(As_Min, MyI.RoundA), MyI.UnitA + " section 26.5.1.6")

            '26.5.1.6 Stirrups

            Return As_Min


        End Function


        '
        '    END IS456-2000
        Function IS456_2000_MinSpiralVolumeRatioUSunits(ByRef Ag As Double, ByRef Ac As Double, ByRef fcMPa As Double, ByRef FyMPa As Double) As Double
            Dim Ps_min As Double
            ' The steel strength is capped at 415 before dividing. Ag/Ac = 1256.6 / 804.2 = 1.5625
            ' makes the area term 0.5625.
            Ps_min = Peak_Gr_Acc_Double_036 * ((Ag / Ac) - 1.0#) * fcMPa / Math.Min(FyMPa, 415.0#)
            Return Ps_min
        End Function
        '**********SHEAR STUFF********************

        Function IS456_SlabShearKc(ByRef SlabThickmm As Double) As Double
            ' Thickness is in mm and clamped to the table ends: 300 mm or more gives 1.0, 150 mm
            ' or less gives 1.3.
            If SlabThickmm >= 300.0# Then
                Return 1.0#
            ElseIf SlabThickmm <= 150.0# Then
                Return 1.3
            Else
                Dim xxx(5) As Double
                Dim yyy(5) As Double
                ' The literal assignments replace both arrays, so the size in the Dim lines plays
                ' no part in the lookup.
                xxx = {150.0#, 175.0#, 200.0#, 225.0#, 250.0#, 275.0#, 300.0#}
                yyy = {1.3, 1.25, 1.2, 1.15, 1.1, 1.05, 1.0#}
                Dim Kc As Double
                Find_VALatX(xxx, yyy, SlabThickmm, Kc, 0)
                Return Kc
            End If

        End Function

        ''' <summary>
        ''' Fc at or below 15 gives 2.5 and at or above 40 gives 4.0. Between these, Find_VALatX
        ''' reads the tabulated points, for example 3.5 at 30.
        ''' </summary>
        Private Function IS456_TcMaxMPa(ByRef FcMPA As Double) As Double
            If FcMPA <= 15 Then
                Return 2.5
            ElseIf FcMPA >= 40 Then
                Return 4.0#
            Else
                Dim xxx() As Double
                Dim yyy() As Double
                xxx = {15.0#, 20.0#, 25.0#, 30.0#, 35.0#, 40.0#}
                yyy = {2.5, 2.8, 3.1, 3.5, 3.7, 4.0#}
                Dim Tmax As Double
                Find_VALatX(xxx, yyy, FcMPA, Tmax, 0)
                Return Tmax
            End If
        End Function

        ''' <summary>
        ''' Takes the steel ratio as a fraction and the grade in MPa. Grades between the tabulated
        ''' ones combine the two neighbouring grade tables through Find_VALinBetweenX.
        ''' </summary>
        Function IS456_TcTable19_MPA(ByRef AsDividedBd As Double, ByRef FcMPA As Double) As Double

            ' The tables are keyed by percent, so a ratio of 0.012 is looked up as 1.2.
            Dim AsDividedBdAsPercent = 100 * AsDividedBd
            If FcMPA <= 15 Then
                Return IS456_TcM15(AsDividedBdAsPercent, FcMPA)
            ElseIf FcMPA >= 40.0# Then
                Return IS456_TcM40(AsDividedBdAsPercent, FcMPA)
            Else
                Dim Tc20 As Double
                Dim Tc25 As Double
                ' Boundary grades fall into the lower band: 20 and 25 both use the 20–25 pair, and
                ' 30 uses the 25–30 pair.
                If FcMPA >= 20.0# And FcMPA <= 25.0# Then
                    Tc20 = IS456_TcM20(AsDividedBdAsPercent, FcMPA)
                    Tc25 = IS456_TcM25(AsDividedBdAsPercent, FcMPA)
                    Return Find_VALinBetweenX(FcMPA, 20.0#, Tc20, 25.0#, Tc25)
                ElseIf FcMPA > 25.0# And FcMPA <= 30.0# Then
                    Tc25 = IS456_TcM25(AsDividedBdAsPercent, FcMPA)
                    Dim Tc30 As Double = IS456_TcM30(AsDividedBdAsPercent, FcMPA)
                    Return Find_VALinBetweenX(FcMPA, 25.0#, Tc25, 30.0#, Tc30)
                ElseIf FcMPA > 30.0# And FcMPA <= 35.0# Then
                    Dim Tc30 As Double = IS456_TcM30(AsDividedBdAsPercent, FcMPA)
                    Dim Tc35 As Double = IS456_TcM35(AsDividedBdAsPercent, FcMPA)
                    Return Find_VALinBetweenX(FcMPA, 30.0#, Tc30, 35.0#, Tc35)
                ElseIf FcMPA > 35.0# And FcMPA <= 40.0# Then
                    Dim Tc35 As Double = IS456_TcM35(AsDividedBdAsPercent, FcMPA)
                    Dim Tc40 As Double = IS456_TcM40(AsDividedBdAsPercent, FcMPA)
                    Return Find_VALinBetweenX(FcMPA, 35.0#, Tc35, 40.0#, Tc40)
                ElseIf FcMPA > 15 And FcMPA < 20.0# Then
                    Tc20 = IS456_TcM20(AsDividedBdAsPercent, FcMPA)
                    Dim Tc15 As Double
                    Tc15 = IS456_TcM15(AsDividedBdAsPercent, FcMPA)
                    Return Find_VALinBetweenX(FcMPA, 15.0#, Tc15, 20.0#, Tc20)
                End If
            End If

        End Function


        ''' <summary>
        ''' Concrete shear stress for the lowest grade table. Percentages at or below 0.15 return
        ''' the first entry, and those at or beyond index Code_EC2_Finish return that entry.
        ''' </summary>
        Private Function IS456_TcM15(ByRef AsDividedBd100 As Double, ByRef FcMPA As Double) As Double
            Dim xxx() As Double
            Dim yyy() As Double
            xxx = {0.15, 0.25, 0.5, 0.75, 1.0#, 1.25, 1.5, 1.75, 2.0#, 2.25, 2.5, 2.75, 3.0#}
            yyy = {0.28, 0.35, 0.46, 0.54, 0.6, 0.64, 0.68, 0.71, 0.71, 0.71, 0.71, 0.71, 0.71}
            ' The low-end clamp keeps very lightly reinforced sections at 0.28 rather than leaving
            ' the lookup to extrapolate.
            If AsDividedBd100 <= xxx(0) Then
                Return yyy(0)
            ElseIf AsDividedBd100 >= xxx(Code_EC2_Finish) Then
                Return yyy(Code_EC2_Finish)
            Else
                Dim Conc_Tc As Double
                Find_VALatX(xxx, yyy, AsDividedBd100, Conc_Tc, 0)
                Return Conc_Tc
            End If
        End Function

        ''' <summary>
        ''' Same lookup and clamping against the 20 MPa column of values.
        ''' </summary>
        Private Function IS456_TcM20(ByRef AsDividedBd100 As Double, ByRef FcMPA As Double) As Double
            Dim xxx() As Double
            Dim yyy() As Double
            xxx = {0.15, 0.25, 0.5, 0.75, 1.0#, 1.25, 1.5, 1.75, 2.0#, 2.25, 2.5, 2.75, 3.0#}
            yyy = {0.28, 0.36, 0.48, 0.56, 0.62, 0.67, 0.72, 0.75, 0.79, 0.81, 0.82, 0.82, 0.821}
            If AsDividedBd100 <= xxx(0) Then
                Return yyy(0)
            ElseIf AsDividedBd100 >= xxx(Code_EC2_Finish) Then
                Return yyy(Code_EC2_Finish)
            Else
                Dim Conc_Tc As Double
                Find_VALatX(xxx, yyy, AsDividedBd100, Conc_Tc, 0)
                Return Conc_Tc
            End If
        End Function

        ''' <summary>
        ''' Same lookup and clamping against the 25 MPa column of values.
        ''' </summary>
        Private Function IS456_TcM25(ByRef AsDividedBd100 As Double, ByRef FcMPA As Double) As Double
            Dim xxx() As Double
            Dim yyy() As Double
            xxx = {0.15, 0.25, 0.5, 0.75, 1.0#, 1.25, 1.5, 1.75, 2.0#, 2.25, 2.5, 2.75, 3.0#}
            yyy = {0.29, 0.36, 0.49, 0.57, 0.64, 0.7, 0.74, 0.78, 0.82, 0.85, 0.88, 0.9, 0.92}
            If AsDividedBd100 <= xxx(0) Then
                Return yyy(0)
            ElseIf AsDividedBd100 >= xxx(Code_EC2_Finish) Then
                Return yyy(Code_EC2_Finish)
            Else
                Dim Conc_Tc As Double
                Find_VALatX(xxx, yyy, AsDividedBd100, Conc_Tc, 0)
                Return Conc_Tc
            End If
        End Function

        ''' <summary>
        ''' Same lookup and clamping against the 30 MPa column of values.
        ''' </summary>
        Private Function IS456_TcM30(ByRef AsDividedBd100 As Double, ByRef FcMPA As Double) As Double
            Dim xxx() As Double
            Dim yyy() As Double
            xxx = {0.15, 0.25, 0.5, 0.75, 1.0#, 1.25, 1.5, 1.75, 2.0#, 2.25, 2.5, 2.75, 3.0#}
            yyy = {0.29, 0.37, 0.5, 0.59, 0.66, 0.71, 0.76, 0.8, 0.84, 0.88, 0.91, 0.94, 0.96}
            If AsDividedBd100 <= xxx(0) Then
                Return yyy(0)
            ElseIf AsDividedBd100 >= xxx(Code_EC2_Finish) Then
                Return yyy(Code_EC2_Finish)
            Else
                Dim Conc_Tc As Double
                Find_VALatX(xxx, yyy, AsDividedBd100, Conc_Tc, 0)
                Return Conc_Tc
            End If
        End Function

        ''' <summary>
        ''' Same lookup and clamping against the 35 MPa column of values. Grades above 35 also need
        ''' IS456_TcM40.
        ''' </summary>
        Private Function IS456_TcM35(ByRef AsDividedBd100 As Double, ByRef FcMPA As Double) As Double
            Dim xxx() As Double
            Dim yyy() As Double
            xxx = {0.15, 0.25, 0.5, 0.75, 1.0#, 1.25, 1.5, 1.75, 2.0#, 2.25, 2.5, 2.75, 3.0#}
            yyy = {0.29, 0.37, 0.5, 0.59, 0.67, 0.73, 0.78, 0.82, 0.86, 0.9, 0.93, 0.96, 0.99}
            If AsDividedBd100 <= xxx(0) Then
                Return yyy(0)
            ElseIf AsDividedBd100 >= xxx(Code_EC2_Finish) Then
                Return yyy(Code_EC2_Finish)
            Else
                Dim Conc_Tc As Double
                Find_VALatX(xxx, yyy, AsDividedBd100, Conc_Tc, 0)
                Return Conc_Tc
            End If
        End Function
    End Class
End Module
End Namespace
