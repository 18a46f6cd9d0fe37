' Computes the factored shear capacity of concrete sections: ACI circular columns, AS3600 circular
' columns and ACI or AREMA rectangular sections. Each method adds a concrete term to a
' transverse-steel term, both from helper methods. It then applies a code limit or a minimum-steel
' or spacing check, and writes every step to the MyXML report. ACI_Vu_CIRCOL_19 does its
' arithmetic in English units and converts back at the end. ACI_Vs_COL supplies its steel term.
' Pass or fail flags, messages and the maximum spacing go back through ByRef parameters.
Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver

        ''' <summary>
        ''' Returns φVn for a circular column, in the caller's force units, or 0 when the steel term
        ''' exceeds the upper limit or the tie or spiral spacing exceeds Smax. V_RebarIsGood,
        ''' MeetsSmax, Smax1 and OUTtext report the outcome; MeetsSmax is only ever set to False
        ''' here.
        ''' </summary>
        Public Function ACI_Vu_CIRCOL_19(ByRef CE As ConcreteSection, ByVal Mu As Double, ByVal Vu As Double, ByRef IsSpiral As Boolean, ByRef V_RebarIsGood As Boolean, ByRef OUTtext As String, _
                ByVal MyU As Integer, ByRef Smax1 As Double, ByRef MeetsSmax As Boolean, ByRef CC As ConcreteCode, ByVal Nu As Double, ByRef OptionIncludeAxial As Boolean, _
                ByRef MyXML As MyXML_Result, ByRef MyGeneralInfo As ProjectInformation) As Double
            'Variable Dictionary
            Dim d_, Vc_, Vs_ As Double
            Dim As2_ As Double
            Dim PHI_v, PHI_vc, PHI_vs As Double
            Dim I_Fyv_ As Double
            Dim F2 As Double
            ' Spacing and bar area are read from CE and converted by hand below, while the other
            ' geometry is read from TEMPsection after its own unit change.
            Dim MY_Sv_ As Double = CE.Sv
            Dim vc_Max_ As Double
            Dim Avc_, Ag_, Asw_, mCAP_ As Double
            Dim Vlimit_, Vcap_, Smax_ As Double
            Dim IsPrestressed As Boolean
            Dim apItemMetric As UnitConversion
            Dim TempProInfo As ProjectInformation

            Dim TEMPsection As New ConcreteSection(0)
            Dim AcrossFlex, d_v As Double

            CE.Copy(TEMPsection)

            ResetProjectInfo(TempProInfo, 1) 'Dim 0 is for english, dim 1 metric.

            ' The bar area is doubled, matching the report line "2 × bar", so that both legs
            ' crossing the section are counted.
            As2_ = CE.Rv.Ast * 2


            If MyU >= 2 Then
                apItemMetric = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(eUnitSystem.English))

                TEMPsection.ModifyUnits(apItemMetric, False)
                Vu = Vu * apItemMetric.F
                Nu = Nu * apItemMetric.F
                Mu = Mu * apItemMetric.M
                MY_Sv_ = MY_Sv_ * apItemMetric.Dx
                As2_ = As2_ * apItemMetric.A
            End If

            PHI_vc = CC.Fv
            PHI_vs = CC.Fv
            I_Fyv_ = TEMPsection.Fy
            I_Fyv_ = Math.Min(I_Fyv_, 60.0)

            MyXML.Add_TwoParameterMultiply("Shear steel provided A", "vs", "2", , CE.Rv.Name, , Math.Round(As2_, 4), "in2")
            MyXML.Add_SimpleEqual(GREEK_PHI, "v", Math.Round(PHI_vc, 3))
            MyXML.Add_SimpleEqual("F", "y.v", Math.Round(I_Fyv_, 3), "ksi limited to 60 ksi by code")

            ' The shear depth is the diameter less two covers, taken from the first top bar layer,
            ' but never less than 0.8 D. For example, D = 24 and C = 3 give 18, which becomes
            ' max(18, 19.2) = 19.2.
            AcrossFlex = TEMPsection.H - 2 * TEMPsection.RStop(0).C
            'LRFD 5.8.2.7
            MyXML.Add_TwoParameterSubtract("Shear depth d", "v", "D", , "2C", , Math.Round(AcrossFlex, 3), " in")

            AcrossFlex = Math.Max(AcrossFlex, 0.8 * TEMPsection.H)
            MyXML.Add_TwoParameterMaxComma("Shear depth d", "v", "d", , "0.8 D", , Math.Round(AcrossFlex, 3), "in")
            ' This circular area only feeds the report line below; Avc_ is replaced by
            ' ACI_ReturnConcreteShearArea before any use.
            Avc_ = Math.PI * AcrossFlex ^ 2 / 4
            MyXML.Add_SimpleEqual("Circular shear area A", "vc", Math.Round(Avc_, 2), "in2")

            Ag_ = TEMPsection.A
            vc_ = TEMPsection.Return_ACI_pw(AcrossFlex)
            Asw_ = Return_Asw(TEMPsection, "", MyGeneralInfo, MyXML)


            ' A zero steel ratio means the section has no longitudinal bars, so the steel term
            ' computed later from As2_ becomes 0.
            If vc_ = 0 Then
                As2_ = 0
                MyXML.Add_SimpleText("Shear area set zero because section has Not Long reinforcement")
            End If

            'Shear Area due to concrete capacity
            Avc_ = ACI_ReturnConcreteShearArea(TEMPsection, False, MyXML, MyGeneralInfo)
            MyXML.Add_SimpleEqual("Concrete area in shear A", "vc", Math.Round(Avc_, 3), "in2")

            'Min shear reinf.
            mCAP_ = ACI_AvMin(TEMPsection.Fc, MyXML, Avc_, CC, TEMPsection.Sv, TEMPsection.Fy, AcrossFlex, AcrossFlex, TempProInfo)

            d_ = TEMPsection.H / 2
            If CE.PrestressType > 0 Then IsPrestressed = True
            'LRFD 5.8.3.3 / 5.8.2.2.5
            vc_Max_ = ACI_318_Shear_stress_vc(TEMPsection.Fc, MyXML, Asw_, mCAP_, Nu, TEMPsection.A, vc_, AcrossFlex, CC, TempProInfo, IsPrestressed, d_, Mu, Vu, False)
            ' ACI_318_Shear_stress_vc returns a stress; multiplying by the shear area gives the
            ' unfactored Vc. The variable vc_Max_ is then reused for the factored φVc.
            Vc_ = vc_Max_ * Avc_
            MyXML.Add_TwoParameterMultiply("V", "c.U1", "f", "vc", "A", "vc", Math.Round(Vc_, 2), " k")

            vc_Max_ = PHI_vc * Vc_
            MyXML.Add_TwoParameterMultiply(GREEK_PHI + "V", "c", Math.Round(PHI_vc, 3), , Math.Round(Vc_, 3), , Math.Round(vc_Max_, 3), " k")

            ' φ is applied to the result of ACI_Vs_COL. The Boolean IsSpiral is widened to Double,
            ' so True is nonzero and selects the spiral formula.
            Vs_ = PHI_vs * ACI_Vs_COL(MY_Sv_, As2_, I_Fyv_, AcrossFlex, IsSpiral, MyXML)

            MyXML.Add_TwoParameterMultiply(GREEK_PHI + "V", "s", Math.Round(PHI_vs, 3), , "V", "s", Math.Round(Vs_, 3), "k")

            ' f'c in ksi is scaled to psi under the root, and the product in pounds is divided by
            ' 1000 to give kips. For f'c = 4, Avc = 100 and φ = 0.75: 8 × 63.25 × 100 / 1000 ×
            ' 0.75 ≈ 37.9 k.
            F2 = PHI_vc * 8 * Math.Sqrt(TEMPsection.Fc * 1000) * Avc_ / 1000
            MyXML.Add_ThreeParameterMerge("V", "2", GREEK_PHI + "v 8", , , , , "f", "c", "0.5", , "A", "vc", , , Math.Round(F2, 2), "k")
            ' Vlimit_ adds the factored vc_Max_ to the factored F2.
            Vlimit_ = vc_Max_ + F2

            MyXML.Add_TwoParameterAdd("V", "cap", GREEK_PHI + "V", "c", "V", "2", Math.Round(Vlimit_, 2), "k")
            Vcap_ = Vs_ + vc_Max_
            MyXML.Add_TwoParameterAdd("V", "cap", GREEK_PHI + "V", "c", GREEK_PHI + "V", "s", Math.Round(Vcap_, 2), "k")
            'LRFD 5.8.3.3-2
            If Vs_ + vc_Max_ > Vlimit_ Then
                ' The test reduces to φVs > F2. PHI_v is still its default 0 on this path, and
                ' Smax_ is also 0, so both the return value and Smax1 are 0.
                V_RebarIsGood = False
                MyXML.Add_SimpleEqual("Provided shear capacity " + GREEK_PHI + "V", "cap", Math.Round(Vcap_, 3), "k exceeds maximum permitted.")
                MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                OUTtext += "Shear reinf greater than upper limit" & vbNewLine
            Else
                PHI_v = Vs_ + vc_Max_
                If Math.Abs(Vu) > vc_Max_ / 2 Then
                    MyXML.Add_SimpleText("Applied shear force Vu=" & Math.Round(Vu, 3) & "k exceeds half of concrete strength 0.5Vc")
                    ' This is the demand left for the steel once half of φVc is taken off, floored
                    ' by 0.05·Avc. Comparing it with F2 then chooses the spacing limit.
                    d_v = Math.Abs(Vu) - vc_Max_ / 2
                    MyXML.Add_TwoParameterSubtract("Required reinforcement strength V", "s.req1", "V", "u", "0.5 " + GREEK_PHI + "V", "c", Math.Round(d_v, 3), "k")
                    'LRFD 5.8.2.5
                    d_v = Math.Max(d_v, 0.05 * Avc_)
                    MyXML.Add_TwoParameterMaxComma("V", "s.req", "V", "s.req1", "0.05 A", "c", Math.Round(d_v, 3), "k")
                    If d_v < F2 Then
                        Smax_ = Math.Min(AcrossFlex / 2, 24)

                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.5 d", , "24 inch", , Math.Round(Smax_, 3), "inch")

                        If MY_Sv_ > Smax_ Then
                            V_RebarIsGood = False
                            MeetsSmax = False
                            ' This path returns zero, as the report says.
                            ' The GoTo skips the V_RebarIsGood = True below, so the flag stays
                            ' False.
                            PHI_v = 0
                            OUTtext += "Shear reinf. spacing greater than d/2." & vbNewLine

                            MyXML.Add_SimpleText("Shear spacing is greater than 0.5d or 24inches, does not meet ACI requirements.")
                            MyXML.Add_SimpleText("Shear capacity strength set to zero.")

                            GoTo label_LR_13_5_82_C
                        End If
                    Else
                        Smax_ = Math.Min(AcrossFlex / 4, 12)

                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.25 d", , "12 inch", , Math.Round(Smax_, 3), "inch")

                        If MY_Sv_ > Smax_ Then
                            V_RebarIsGood = False
                            MeetsSmax = False
                            ' As in the d/2 case, this failure path returns zero.
                            PHI_v = 0
                            OUTtext += "Shear reinf. spacing greater than d/4." & vbNewLine

                            MyXML.Add_SimpleText("Shear spacing is greater than 0.25d or 12inches, does not meet ACI requirements.")
                            MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                            GoTo label_LR_13_5_82_C
                        End If

                    End If
                    V_RebarIsGood = True
                    PHI_v = Vs_ + vc_Max_
                    MyXML.Add_TwoParameterAdd(GREEK_PHI + "V", "n", GREEK_PHI + "V", "s", GREEK_PHI + "V", "c", Math.Round(PHI_v, 3), "k")

                Else
                    ' When |Vu| does not exceed 0.5 φVc, no spacing limit is checked and Smax_
                    ' stays 0. The caller therefore receives Smax1 = 0 on this path.
                    MyXML.Add_SimpleText("Applied shear force Vu=" & Math.Round(Vu, 3) & "k does not exceed half of concrete strength 0.5Vc")
                    PHI_v = Vs_ + vc_Max_
                    V_RebarIsGood = True
                    MyXML.Add_TwoParameterAdd(GREEK_PHI + "V", "n", "V", "s", "V", "c", Math.Round(PHI_v, 3), "k")
                End If
            End If
label_LR_13_5_82_C:
            ' Smax_ is in inches and PHI_v in kips here. The metric block below divides by the
            ' same factors used on entry.
            Smax1 = Smax_
            'METRIC
            If MyU >= 2 Then
                PHI_v = PHI_v * (1 / apItemMetric.F)
                Smax1 = Smax1 * (1 / apItemMetric.Dx)
                MyXML.Add_SimpleEqual("Max. shear reinforcement spacing S", "max", Math.Round(Smax1, MyGeneralInfo.RoundDX), MyGeneralInfo.UnitD)
                MyXML.Add_SimpleEqual(GREEK_PHI + "V", "n", Math.Round(PHI_v, 3), MyGeneralInfo.UnitF)
            End If
            Return PHI_v
        End Function

        ''' <summary>
        ''' Returns the factored AS3600 column shear capacity: φVc plus the steel resistance, capped
        ''' at φ·Vmax. No spacing or minimum-steel checks are made and no flags are written.
        ''' </summary>
        Public Function AS_Vu_CIRCOL(ByRef CE As ConcreteSection, ByVal Mu As Double, ByVal Vu As Double, ByRef IsSpiral As Boolean, ByRef V_RebarIsGood As Boolean, ByRef OUTtext As String, _
        ByVal MyU As Integer, ByRef Smax1 As Double, ByRef MeetsSmax As Boolean, ByRef CC As ConcreteCode, ByVal Nu As Double, ByRef OptionIncludeAxial As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim LaxialEstimate, LTF As Double
            ' The 2018 strength routine and the VucMax routine both receive this value as their
            ' deck depth argument.
            Dim deckDepth As Double = Project3D.RebarSteel(0).E
            Dim Beff As Double = Return_Asw(CE, "", MyI, MyXML)
            Dim COL_AV, COL_FIv, COL_SA, COL_LX, COL_LV As Double
            Dim tCAP As Double
            Dim Ve As Double
            Dim Vmax_ As Double
            'SELECT CODE
            Select Case CC.GeneralType
                Case eACIType.AS3600_Curves
                    Ve = AS_BeamConcreteShearStrength(CE, Nu, Mu, MyXML, True, MyI, Vu)
                Case Else
                    Ve = AS3600_2018_BeamConcreteShearStrength(CE, Nu, Mu, MyXML, True, MyI, False, Vu, deckDepth, Beff, LaxialEstimate, LTF)
            End Select

            ' The effective depth uses only the cover of the first top bar layer.
            COL_LV = CE.H - CE.RStop(0).C
            COL_LX = CE.Sv

            COL_SA = AS_ReturnConcreteShearArea(CE, False, MyXML, MyI)

            COL_AV = AS_Return_PHI_Vc(CC.Fv, Ve, MyXML, MyI)

            COL_FIv = AS_Return_Shear_Reinforcement_Resistance(CE, Beff, COL_LV, CC.Fv, MyXML, MyI)
            'LRFD 5.8.3.3-2
            tCAP = COL_FIv + COL_AV
            MyXML.Add_TwoParameterAdd(GREEK_PHI + "V", "n.x", GREEK_PHI + " V", "r.st", GREEK_PHI + " V", "c", Math.Round(tCAP, MyI.RoundF), MyI.UnitF)

            Select Case CC.GeneralType
                Case eACIType.AS3600_Curves
                    Vmax_ = AS_Maximum_Shear_Strength(CE, MyI, False)
                    MyXML.Add_TwoParameterMultiply("V", "u.max", "0.2 f", "c", "A", "vc", Math.Round(Vmax_, MyI.RoundF), " max. ult shear capacity 8.2.6")
                Case eACIType.eACIType2019_Tables
                    ' VucMax is a stress. Multiplying by the shear area and MyI.ConvFY turns it
                    ' into a force in the project's units.
                    Vmax_ = AS3600_2018_Return_VucMax(CE.Fc, MyXML, MyI, Mu, Vu, Nu, COL_LV, LTF, deckDepth, True) * COL_SA * MyI.ConvFY
            End Select

            ' The same φ used for the concrete term is applied to the maximum strength before it
            ' caps the sum.
            tCAP = Math.Min(tCAP, CC.Fv * Vmax_)

            Return tCAP
        End Function

        ''' <summary>
        ''' Returns the unfactored steel shear. Any nonzero IsSpiral selects the spiral formula. The
        ''' helix angle is taken as atan(0.5 S / d), and (sin θ + cos θ) raises the tie result. For
        ''' Av = 0.4, Fy = 60, d = 20, S = 4: ties give 120 k; θ ≈ 5.71°, so the spiral gives 120 ×
        ''' 1.0945 ≈ 131.3 k. Because these are Double values, S = 0 gives an infinite result rather
        ''' than an exception.
        ''' </summary>
        Public Function ACI_Vs_COL(ByRef S As Double, ByRef Av As Double, ByRef Fy As Double, ByRef d As Double, ByRef IsSpiral As Double, ByRef MyXML As MyXML_Result) As Double
            Dim Theta As Double
            Dim Vs As Double
            If IsSpiral = 0 Then 'i= 0 is false
                'LRFD 5.8.3.3-4
                Vs = (Av * Fy * d) / S
                MyXML.Add_FractionTwoByOne("V", "s", "d A", "v", , "F", "yv", , "S", , , Math.Round(Vs, 3), " k (non spiral reinforcement)")
                'non-prestressed spiral reinf
            Else
                'LRFD 5.8.3.3-5
                Theta = Math.Atan(0.5 * S / d)
                MyXML.Add_TwoParameterFraction("Spiral reinfocement step v", , "0.5 S", "v", "d", , Math.Round(0.5 * S / d, 3), " ")
                MyXML.Add_SimpleEqual(GREEK_THETA, , "atan(v)", Math.Round(Theta * 180 / Math.PI, 3) & " degrees")

                Vs = (Av * Fy * (Math.Sin(Theta) + Math.Cos(Theta)) * d) / S
                MyXML.Add_FractionTwoByOne("V", "s", "d A", "v.st", , "F", "yv", , "S", "v", , Math.Round(Vs, 3), "k")
            End If
            Return Vs
        End Function

        ''' <summary>
        ''' No return type is declared, so the Double result comes back as Object. It returns φVs
        ''' (capped) + φVc, or 0 when the shear demand calls for minimum steel that the section does
        ''' not have.
        ''' </summary>
        Public Function ACI_Vcap_Rect(ByRef CE As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef OptLookAtBot As Boolean, ByRef MyI As ProjectInformation, ByRef MyL As BeamLoad, Optional ByVal TreatAsSlab As Boolean = False)
            Dim Mu_i As Boolean
            Dim a, b, c, Ac, PHI_Vc_, vc_i, Vs_ci, vc_Max_, Aa As Double
            Dim d_ As Double = CE.H / 2.0
            Dim d_t As Double
            ' OptLookAtBot chooses which bar layer's cover sets the depth d_t. That depth drives
            ' the steel ratio, the steel term, the minimum area and the concrete stress.
            If OptLookAtBot = False Then 'bending has negative moment
                d_t = CE.H - CE.RStop(0).C
            Else
                d_t = CE.H - CE.RSbot(0).C
            End If

            Dim p As Double = CE.Return_ACI_pw(d_t)
            ' Despite its name, b holds the stirrup spacing and is passed as the spacing to
            ' ACI_Shear_ResistanceSteel.
            b = CE.Sv
            Aa = ACI_ReturnConcreteShearArea(CE, True, MyXML, OptLookAtBot, MyI)
            Ac = CE.Tw
            c = Return_Asw(CE, "", MyI, MyXML)
            'Shear due to transverse rebar
            Vs_ci = ACI_Shear_ResistanceSteel(CC.Fv, c, CE.Fy, b, d_t, MyXML, MyI)
            Select Case CC.Index
                Case eACIcodes.AREMA_2015
                    a = AREMA_AvMin(CE.Fc, MyXML, Aa, CC, CE.Sv, CE.Fy, d_t, Ac, MyI, 0)
                Case eACIcodes.AREMA_2021
                    a = AREMA_AvMin_2021(CE.Fc, MyXML, Aa, CC, CE.Sv, CE.Fy, d_t, Ac, MyI, 0)
                Case Else
                    a = ACI_AvMin(CE.Fc, MyXML, Aa, CC, CE.Sv, CE.Fy, d_t, Ac, MyI)
            End Select
            'LRFD 5.8.3
            If CE.PrestressType > 0 Then Mu_i = True
            'reduces V_u by P, precompressed concrete area
            vc_i = ACI_318_Shear_stress_vc(CE.Fc, MyXML, c, a, MyL.P, CE.A, p, d_t, CC, MyI, Mu_i, d_, MyL.Mx, MyL.Vx, TreatAsSlab)

            'Concrete Shear Resistance Vc (S5.8.3.3)
            PHI_Vc_ = ACI_Return_PHI_Vc(Aa, CC.Fv, vc_i, MyXML, MyI)
            'LRFD 5.8.3.3-3
            'Calculate 0.25(fc+rhow*Fy)b_v*d_v
            Select Case CC.Index
                Case eACIcodes.AREMA_2015
                    vc_Max_ = AREMA_2015_MaxShearReinforcementStrength(PHI_Vc_, CC.Fv, MyXML, MyI)
                Case eACIcodes.AREMA_2021
                    If TreatAsSlab Then
                        MyXML.Add_SimpleText("Apply requirements for max. shear per Eq. 2.52 for parallel bent up bars (slabs)")
                        vc_Max_ = AREMA_2021_MaxShearReinforcementStrengthParallelBars(PHI_Vc_, CC.Fv, MyXML, MyI)
                    Else
                        vc_Max_ = AREMA_2021_MaxShearReinforcementStrength(PHI_Vc_, CC.Fv, MyXML, MyI)
                    End If
                Case Else
                    vc_Max_ = ACI_MaxShearReinforcementStrength(PHI_Vc_, CC.Fv, MyXML, MyI)
            End Select

            ' The steel contribution is capped by a code maximum that depends on φVc. The AREMA
            ' 2021 slab option selects the bent-up-bar rule.
            If Vs_ci > vc_Max_ Then
                'LRFD 5.8.3.3-4
                MyXML.Add_SimpleEqual("Shear strength due to steel limited by maximum permitted value V", "r.max", Math.Round(vc_Max_, MyI.RoundF), MyI.UnitF)
                Vs_ci = Math.Min(Vs_ci, vc_Max_)
            End If

            'LRFD 5.8.3.4.1 LR2eq5-65 Net shear stress
            vc_i = Vs_ci + PHI_Vc_
            MyXML.Add_TwoParameterAdd(GREEK_PHI + "V", "n.x", GREEK_PHI + " V", "r.st", GREEK_PHI + " V", "c", Math.Round(vc_i, MyI.RoundF), MyI.UnitF)
            ' The minimum-steel check applies only when |Vx| exceeds half of φVc. For example,
            ' with φVc = 40 and Vx = 25, the check runs, and if c = 0.2 is below a = 0.3 the
            ' capacity becomes 0.
            If Math.Abs(MyL.Vx) > 0.5 * PHI_Vc_ Then
                If c < a Then
                    MyXML.Add_SimpleText("Min. shear reinforcement area requirements not met. Shear capacity set to zero.")
                    vc_i = 0
                End If
            End If

            Return vc_i

        End Function

    End Class
End Module
End Namespace
