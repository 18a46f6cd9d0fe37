' Checks shear capacity of reinforced concrete sections. The AREMA 2015 circular-column routine
' converts inputs to kips and inches. It then gets concrete and steel shear strengths and checks
' the steel ceiling, tie or spiral spacing, spiral volumetric ratio and minimum area. Finally it
' converts the capacity back to the caller's units. AREMA_AvMin, SpiralVolumetricRatio and
' AREMA_MinSpiralVolumeRatioUSunits do those checks and write their steps to the same MyXML
' report. The IS 456 dispatcher picks a rectangular or circular routine by section type, and
' IS456_ShearIncreaseAxial gives a clamped axial multiplier.
Option Strict Off
Imports System.Math
Imports DeepEx2014.ModMain
Imports DeepEx2014.MOD_ConcreteCode
Imports DeepEx2014.MOD_ConcreteSections
Imports DeepEx2014.MOD_Loads
Imports DeepEx2014.MODprojectInfo
Imports Clipper2Lib
Imports DeepEx2014.MOD_Materials
Imports DeepEx2014.MathNet

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver

        ''' <summary>
        ''' Compared with CC.Index; the extra 3 inch spiral spacing and Eq 2-7 spiral ratio checks
        ''' run only when the code index equals 27.
        ''' </summary>
        Public Const Code_AREMA_2015 As Integer = 27

#Region "AREMA 2015 shear code"


        ''' <summary>
        ''' Checks shear in a circular column under AREMA 2015. Returns the design shear capacity in
        ''' the caller's units and reports each step to MyXML. Every failing path returns zero
        ''' capacity; V_RebarIsGood and MeetsSmax tell which check failed.
        ''' </summary>
        Public Function AREMA_2015_Vu_CIRCOL(ByRef SL As ConcreteSection, ByVal Mu As Double, ByVal Vu As Double, ByRef IsSpiral As Boolean, ByRef V_RebarIsGood As Boolean, ByRef OUTtext As String, ByVal MyU As Integer, ByRef Smax1 As Double, ByRef MeetsSmax As Boolean, ByRef CC As ConcreteCode, ByVal Nu As Double, ByRef OptionIncludeAxial As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            Dim phiv As Double, Dtie As Double, Avtot As Double, U1 As UnitConversion, Vsmax As Double
            Dim phi As Double, C1 As ConcreteSection, Vu2 As Double, Dv As Double, Ac As Double, Vc As Double
            Dim Smax As Double, Alim As Double, Sv As Double, pw As Double, MyIUS As ProjectInformation
            Dim Vn_required As Double, Av_min As Double, VsmaxACI As Double
            Dim Kr As Double, Kr1 As Double, Vs As Double, fy As Double, vc_stress As Double

#Region "Basic stuff"

            Sv = SL.Sv
            ' C1 is filled from SL through Copy, and all unit conversion and geometry reads below
            ' use C1.
            C1 = New ConcreteSection(0)
            SL.Copy(C1)
            ' Two legs of the Rv bar are counted, e.g. a 0.2 in2 bar gives Avtot = 0.4 in2.
            Avtot = SL.Rv.Ast * 2
            Alim = C1.A

            ' Unit systems above 1 are scaled to the base English set with U1's factors; the same
            ' factors divide the capacity and spacing again at L0.
            If MyU > 1 Then
                'everything is calculated in english units
                U1 = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
                C1.ModifyUnits(U1, False)
                Vu *= U1.F
                Nu *= U1.F
                Mu *= U1.M
                Sv *= U1.Dx
                Avtot *= U1.A
                Alim *= U1.A
            End If

#Region "Area limit"
            ' Gross area is capped by the full circle, e.g. H = 24 in gives at most 452.4 in2.
            Alim = Min(Alim, PI * C1.H ^ 2 / 4)
#End Region

            phiv = CC.Fv : phi = CC.Fv : fy = C1.Fy

            MyXML.Add_TwoParameterMultiply("Shear steel provided A", "vs", "2", "", SL.Rv.Name, "", CStr(Round(Avtot, 4)), "in2")
            MyXML.Add_SimpleEqual(Mod_Math.GREEK_PHI, "v", CStr(Round(phiv, 3)), "")

#End Region

#Region "Determine shear depth and shear area"

            ' D minus twice the cover of the first top rebar row, e.g. 24 - 2*3 = 18 in; the next
            ' step raises it to 0.8*24 = 19.2 in.
            Dv = C1.H - 2 * C1.RStop(0).C
            MyXML.Add_TwoParameterSubtract("Shear depth d", "v", "D", "", "2C", "", CStr(Round(Dv, 3)), " in")

            Dv = Max(Dv, 0.8 * C1.H)
            MyXML.Add_TwoParameterMaxComma("Shear depth d", "v", "d", "", "0.8 D", "", CStr(Round(Dv, 3)), "in")

            pw = C1.Return_ACI_pw(Dv)

            'Shear area
            Ac = PI * Dv ^ 2 / 4
            ' Ac uses the shear depth Dv, not the gross diameter, e.g. Dv = 19.2 in gives 289.5
            ' in2.
            MyXML.Add_SimpleEqual("Circular shear area A", "vc", CStr(Round(Ac, 2)), "in2")

            MyIUS = Nothing
            ' The helpers below receive this separate MyIUS instead of the caller's MyI, because
            ' their inputs are already in base units.
            ResetProjectInfo(MyIUS, 1)

#End Region

#Region "Concrete shear strength Vc and Vs "

            vc_stress = AREMA_2015_Shear_stress_vc(C1.Fc, MyXML, Avtot, 0.0, Nu, Alim, pw, Dv, MyIUS, Mu, Vu)
            ' The stress from the helper is applied over the capped gross area Alim, not over Ac.
            Vc = phiv * vc_stress * Alim

            MyXML.Add_TwoParameterMultiply(Mod_Math.GREEK_PHI & "V", "c", CStr(Round(phiv, 3)), "", CStr(Round(vc_stress, 3)), "", CStr(Round(Vc, 3)), " k")

            Vs = phi * ACI_Vs_COL(Sv, Avtot, fy, Dv, IsSpiral, MyXML)

            MyXML.Add_TwoParameterMultiply(Mod_Math.GREEK_PHI & "V", "s", CStr(Round(phi, 3)), "", "V", "s", CStr(Round(Vs, 3)), "k")

            ' Steel strength ceiling 4*sqrt(f'c in psi)*Ac in kips, e.g. f'c = 4 ksi and Ac =
            ' 289.5 in2 give 4*63.25*289.5/1000 = 73.2 k.
            Vsmax = 4 * Sqrt(C1.Fc * 1000) * Ac / 1000

#Region "Rebar spirals and ties capacity Vs and Vu "
            VsmaxACI = ACI_318_Shear_stress_MaxSteelForce(C1.Fc, Ac, MyXML, MyIUS)
            ' Above 2*Vsmax (8*sqrt(f'c)*Ac) the jump reaches L0 before Vu2 is assigned, so the
            ' function returns zero and Smax1 is zero.
            If Vs > 2 * Vsmax Then

                V_RebarIsGood = False

                MyXML.Add_SimpleEqual("Provided strength steel " & Mod_Math.GREEK_PHI & "V", "s", CStr(Round(Vs, 3)), "k exceeds maximum permitted.")
                MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                OUTtext = OUTtext & "Shear reinf greater than upper limit" & vbNewLine
                GoTo L0
            End If
#End Region

#Region "Check if it's within bar spacing limits and if rebar area req is satisfied"

            ' Provisional only; every path below overwrites Vu2 with either zero or Vs + Vc/2.
            Vu2 = Vs + Vc
            ' Reinforcement spacing and area checks apply only when demand exceeds half the
            ' factored concrete strength.
            If Abs(Vu) > Vc / 2 Then

                MyXML.Add_SimpleText("Applied shear force Vu=" & Round(Vu, 3) & "k exceeds half of concrete strength 0.5Vc")
                ' Steel demand is the part of Vu above 0.5*Vc, e.g. Vu = 50 k and Vc = 40 k give
                ' 30 k.
                Vn_required = Abs(Vu) - Vc / 2

                MyXML.Add_TwoParameterSubtract("Required reinforcement strength V", "s.req1", "V", "u", "0.5 " & Mod_Math.GREEK_PHI & "V", "c", CStr(Round(Vn_required, 3)), "k")

                ' Floor of 0.05*Ac kips (50 psi on Ac), e.g. 0.05*289.5 = 14.5 k.
                Vn_required = Max(Vn_required, 0.05 * Ac)

                MyXML.Add_TwoParameterMaxComma("V", "s.req", "V", "s.req1", "0.05 A", "c", CStr(Round(Vn_required, 3)), "k")

                ' Demand under 4*sqrt(f'c)*Ac allows spacing up to d/2 and 24 in; otherwise the
                ' limit tightens to d/4 and 12 in.
                If Vn_required < Vsmax Then
                    Smax = Min(Dv / 2, 24)

                    MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.5 d", "", "24 inch", "", CStr(Round(Smax, 3)), "inch")

                    If IsSpiral Then

                        ' Dv is reset to D - 2C without the 0.8D floor and treated as the spiral
                        ' diameter; this reduced Dv is also what AREMA_AvMin receives later.
                        Dv = C1.H - 2 * C1.RStop(0).C
                        ' Subtracts the bar diameter recovered from one leg's area, e.g. Dv = 18
                        ' in and a 0.2 in2 bar give 18 - 0.505 = 17.495 in.
                        Dtie = Dv - Sqrt(4 * (Avtot / 2) / PI)
                        Kr = SpiralVolumetricRatio(Dtie, Dv, Avtot * 0.5, Sv)

                        If CC.Index = Code_AREMA_2015 Then

                            'Check max spacing limit for spirals in AREMA 2015, ( Cl. 15.2.6.3-5)
                            Smax = Min(Smax, 3)

                            MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "S", "max", "3 inch", "", CStr(Round(Smax, 3)), "inch")

                            'Now min steel ratio is different Eq (2-7)
                            Kr1 = AREMA_MinSpiralVolumeRatioUSunits(Alim, Ac, C1.Fc, C1.Fy)

                            MyXML.Add_SimpleEqual("p", "s.min", CStr(Round(Kr1, 5)), " min spiral volumetric ratio EQ 2-7")

                            ' A spiral below the Eq 2-7 ratio returns zero at once, skipping the
                            ' spacing and area checks.
                            If Kr < Kr1 Then
                                V_RebarIsGood = False
                                MyXML.Add_SimpleText("Volumetric spiral ratio does not meet min requirements. Capacity set to zero.")
                                Vu2 = 0.0
                                GoTo L0
                            End If

                        End If

                    End If

                    ' MeetsSmax is written only here and in the d/4 branch, and only when the
                    ' spacing fails.
                    If Sv > Smax Then

                        V_RebarIsGood = False
                        MeetsSmax = False
                        Vu2 = 0
                        OUTtext = OUTtext & "Shear reinf. spacing greater than d/2." & vbNewLine

                        MyXML.Add_SimpleText("Shear spacing is greater than 0.5d or 24inches, does not meet ACI requirements.")
                        MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                        GoTo L0
                    End If
                Else
                    Smax = Min(Dv / 4, 12)

                    MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.25 d", "", "12 inch", "", CStr(Round(Smax, 3)), "inch")
                    'Spacing max is d/4 < 12

                    If IsSpiral Then
                        ' Same spiral core geometry as the d/2 branch, repeated for the tighter
                        ' spacing case.
                        Dv = C1.H - 2 * C1.RStop(0).C
                        Dtie = Dv - Sqrt(4 * (Avtot / 2) / PI)
                        Kr = SpiralVolumetricRatio(Dtie, Dv, Avtot * 0.5, Sv)

                        If CC.Index = Code_AREMA_2015 Then

                            'Check max spacing limit for spirals in AREMA 2015, ( Cl. 15.2.6.3-5)
                            Smax = Min(Smax, 3)

                            MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "S", "max", "3 inch", "", CStr(Round(Smax, 3)), "inch")

                            'Now min steel ratio is different Eq (2-7)
                            Kr1 = AREMA_MinSpiralVolumeRatioUSunits(Alim, Ac, C1.Fc, C1.Fy)

                            MyXML.Add_SimpleEqual("p", "s.min", CStr(Round(Kr1, 5)), " min spiral volumetric ratio EQ 2-7")

                            If Kr < Kr1 Then
                                V_RebarIsGood = False
                                MyXML.Add_SimpleText("Volumetric spiral ratio does not meet min requirements. Capacity set to zero.")
                                Vu2 = 0.0
                                GoTo L0
                            End If
                        End If
                    End If

                    If Sv > Smax Then

                        V_RebarIsGood = False
                        MeetsSmax = False
                        Vu2 = 0
                        OUTtext = OUTtext & "Shear reinf. spacing greater than d/4." & vbNewLine

                        MyXML.Add_SimpleText("Shear spacing is greater than 0.25d or 12inches, does not meet ACI requirements.")
                        MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                        GoTo L0

                    End If
                End If
                'OK the tie spacing is OK

                'Next, check minimum reinforcing amount
                Av_min = AREMA_AvMin(C1.Fc, MyXML, Ac, CC, Sv, C1.Fy, Dv, Dv, MyIUS, IsSpiral)
                ' AREMA_AvMin is given Dv as both d and bw; the returned minimum is compared with
                ' the two-leg area Avtot.
                If Avtot < Av_min Then
                    V_RebarIsGood = False
                    MyXML.Add_SimpleText("Shear reinforcement does not meet minimum area requirements. Capacity set to zero.")
                    OUTtext = OUTtext & "Shear reinf. does not meet min. area requirements" & vbNewLine
                    Vu2 = 0.0
                    V_RebarIsGood = False
                Else
                    V_RebarIsGood = True
                    ' Only half the concrete strength is added to the steel strength in the
                    ' nominal capacity.
                    Vu2 = Vs + Vc / 2

                    MyXML.Add_TwoParameterAdd(Mod_Math.GREEK_PHI & "V", "n", Mod_Math.GREEK_PHI & "V", "s", "0.5 " & Mod_Math.GREEK_PHI & "V", "c", CStr(Round(Vu2, 3)), "k")

                End If

            Else
                MyXML.Add_SimpleText("Applied shear force Vu=" & Round(Vu, 3) & "k does not exceed half of concrete strength 0.5Vc")
                ' Below the 0.5*Vc threshold no spacing or area check is made and V_RebarIsGood is
                ' set true.
                Vu2 = Vs + Vc / 2
                V_RebarIsGood = True

                MyXML.Add_TwoParameterAdd(Mod_Math.GREEK_PHI & "V", "n", "V", "s", "0.5 V", "c", CStr(Round(Vu2, 3)), "k")

            End If


' Every failure path jumps here so the unit back-conversion and report lines still run.
L0:
            Smax1 = Smax

            If MyU > 1 Then
                ' Dividing by U1.F reverses the force scaling applied at the start.
                Vu2 *= 1 / U1.F
                Smax1 = Smax1 * (1 / U1.Dx)

                MyXML.Add_SimpleEqual("Max. shear reinforcement spacing S", "max", CStr(Round(Smax1, MyI.RoundDX)), MyI.UnitD)

                MyXML.Add_SimpleEqual(Mod_Math.GREEK_PHI & "V", "n", CStr(Round(Vu2, 3)), MyI.UnitF)

            End If

#End Region

#End Region

            Return Vu2
        End Function
        ''' <summary>
        ''' Scales f'c, fy, bw and Sv to base units when MyI.UnitSystem is above 1, computes the
        ''' minimum in in2 and psi, and scales the result back to the project's area unit. IsSpiral
        ''' is a Double, so a Boolean True passed in arrives as nonzero.
        ''' </summary>
        Public Function AREMA_AvMin(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef Avc As Double, ByRef CC As ConcreteCode, ByRef Sv As Double, ByRef fy As Double, ByRef d As Double, ByRef bw As Double, ByRef MyI As ProjectInformation, ByRef IsSpiral As Double) As Double
            Dim Avc1 As Double, Avc2 As Double, fc_use As Double, fy_use As Double, bw_use As Double, Sv_use As Double, fct As Double

            Sv_use = Sv
            fc_use = fc
            fy_use = fy
            bw_use = bw

            If MyI.UnitSystem > 1 Then
                fc_use *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                fy_use *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                bw_use *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
                Sv_use *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
            End If


            'Calculate min shear area, *** in inches units always

            MyXML.Add_SimpleText("AREMA 2015 min shear area calculations, english units, Sec. 2.10.1 ")
            ' Stresses go from ksi to psi so that Eq 2-6 and the sqrt(f'c) report line use psi.
            fc_use = fc_use * 1000 : fy_use = fy_use * 1000
            MyXML.Add_SimpleEqual("converted f", "c", CStr(Round(fc_use, 2)), " psi")
            fct = Sqrt(fc_use)

            MyXML.Add_TwoParameterLastParenthesesPower("Value of f", "vc1", "", "", "f", "c", "0.5", CStr(Round(fct, 1)), " psi")

            ' 60*bw*s/fy in psi, e.g. bw = 19.2 in, s = 4 in and fy = 60000 psi give 0.0768 in2.
            Avc1 = 60 * bw * Sv_use / fy_use
            MyXML.Add_FractionTwoByOne("A", "v.min", "60 s", "", "", "b", "w", "", "f", "yt", "", CStr(Round(Avc1, 3)), "in2 EQ. 2=6")

            Avc2 = Avc1
            If IsSpiral <> 0 Then
                'for spirals a 3/8 in bar is the minimum
                'no need to check for this if IsSpiral is not on
                Dim Avs As Double = 0.11044661672776616 '3/8 in rebar 3/8 * 3/8 * PI * 0.25

                MyXML.Add_SimpleEqual("A", "v.min.spiral", CStr(Round(Avs, 3)), " min 3/8 inch bar for spiral")

                ' Spirals take at least one 3/8 in bar area, so the 0.0768 in2 example becomes
                ' 0.110 in2.
                Avc2 = Max(Avc2, Avs)

            End If

            If MyI.UnitSystem > 1 Then
                Avc2 *= UnitConvert(0).A / UnitConvert(MyI.UnitSystem - 1).A

                MyXML.Add_SimpleEqual("A", "v.min", CStr(Round(Avc2, MyI.RoundA + 1)), MyI.UnitA)

            End If

            Return Avc2

        End Function

        ''' <summary>
        ''' Ratio of one spiral turn's steel volume (AsBar*pi*D) to the core volume per pitch
        ''' (pi*Dcore^2/4*s). With AsBar = 0.2, D = 18, Dcore = 17.495 and s = 3 it is 11.31/721.2 =
        ''' 0.0157.
        ''' </summary>
        Public Function SpiralVolumetricRatio(ByRef Dcore As Double, ByRef D As Double, ByRef AsBar As Double, ByRef s As Double) As Double

            'Kr ratio of spiral reinforcement
            'AsBar area of single rebar
            'D diameter of spiral
            'Dcore diameter of confined section
            Dim Kr As Double

            Kr = AsBar * D * PI / (PI * Dcore ^ 2 * 0.25 * s)

            Return Kr
        End Function

        ''' <summary>
        ''' For Ag = 452.4 and Ac = 289.5 in2, f'c = 4 and Fy = 60 ksi, it gives 0.45*0.5627*4/60 =
        ''' 0.0169, so the 0.0157 spiral above fails. Fy above 60 is treated as 60.
        ''' </summary>
        Public Function AREMA_MinSpiralVolumeRatioUSunits(ByRef Ag As Double, ByRef Ac As Double, ByRef fc As Double, ByRef Fy As Double) As Double

            'same as for ACI 318-08 sec: 10.9.3
            'Fy is limited to 60 ksi
            Return 0.45 * (Ag / Ac - 1) * fc / Min(Fy, 60)

        End Function


        ''' <summary>
        ''' Routes by section type; jackets and T-beams use the rectangular routine with slab
        ''' treatment off, and any other type returns zero.
        ''' </summary>
        Public Function IS456_2000_BeamShearCapacity(ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad,
                                                     ByRef OptIncludeAxial As Boolean, ByRef V_RebarIsGood As Boolean, ByRef Smax As Double, MeetsSmax As Boolean, ByRef MyI As ProjectInformation, ByRef OptTreatAsSlab As Boolean) As Double

            Dim SectionShearNoRebar As Double, ShearText As String, V_reinforcementIsGood As Boolean

            Select Case C.Type '.ST
                Case ConcreteSectionType.Rectangular
                    SectionShearNoRebar = IS456_2000_Vcap_Rect(C, MyL.Mx, MyL.Vx, V_RebarIsGood, ShearText, MyI.UnitSystem, Smax, MeetsSmax, CC, MyL.P, OptIncludeAxial, MyXML, MyI, OptTreatAsSlab, V_reinforcementIsGood)


                Case ConcreteSectionType.RCJacket_Rect, ConcreteSectionType.RC_T_beam
                    'for Vu capacity both calcs can be treated as rectangular for Vu max
                    SectionShearNoRebar = IS456_2000_Vcap_Rect(C, MyL.Mx, MyL.Vx, V_RebarIsGood, ShearText, MyI.UnitSystem, Smax, MeetsSmax, CC, MyL.P, OptIncludeAxial, MyXML, MyI, False, V_reinforcementIsGood)


                Case ConcreteSectionType.RCcircular
                    SectionShearNoRebar = IS456_2000_Vu_CIRCOL(C, MyL.Mx, MyL.Vx, C.IsSpiral, V_RebarIsGood, ShearText, MyI.UnitSystem, Smax, MeetsSmax, CC, MyL.P, OptIncludeAxial, MyXML, MyI)


            End Select

            Return SectionShearNoRebar

        End Function

        ''' <summary>
        ''' Multiplier 1 + 3*Pu/(Ag*Fck*ConvFY), clamped to 0..1.5. For example, a ratio of 0.1
        ''' gives 1.3, 0.2 gives 1.5 after the cap, and tension below -1/3 gives 0.
        ''' </summary>
        Public Function IS456_ShearIncreaseAxial(ByRef Pu As Double, ByRef Ag As Double, ByRef Fck As Double, ByRef MyI As ProjectInformation) As Double

            'from Pillai and Menon Handbook on RC DESIGN
            Dim Kshear As Double
            Kshear = 1 + 3 * Pu / (Ag * Fck * MyI.ConvFY)
            Kshear = Min(Kshear, 1.5)
            Kshear = Max(Kshear, 0.0)

            Return Kshear
        End Function

#End Region

        'in Pillai and Menon Handbook on RC DESIGN: all examples done in metric results in kg/cm2
    End Class


End Module
End Namespace
