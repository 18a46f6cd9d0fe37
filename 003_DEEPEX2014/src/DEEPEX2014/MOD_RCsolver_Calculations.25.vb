' Computes factored shear capacities of reinforced concrete members (rectangular beams, slabs
' treated as beams, and circular columns with ties or spirals) and a limiting two-way shear
' stress. Each routine reads geometry, bars and material strengths from a ConcreteSection, the
' resistance factor Fv from a ConcreteCode and unit settings from ProjectInformation. It then
' chains shared helpers for effective depth, shear area, stirrup area, minimum reinforcement and
' concrete stress. Every intermediate value is appended to the MyXML_Result report as it is
' produced, so the order of calls is also the order of the printed calculation.
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports Elegant.Ui
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_ReinforcedCalculations
Imports Newtonsoft.Json.Linq
Imports System.Reflection

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver

#Region "BEAM CALCULATIONS"
        ''' <summary>
        ''' Returns the steel share plus the factored concrete share, or zero when the minimum-area
        ''' check fails. The return type is undeclared, so callers receive an Object holding a
        ''' Double.
        ''' </summary>
        Function CSA_Vcap_Rect(ByRef CE As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef OptLookAtBot As Boolean, ByRef MyI As ProjectInformation, ByRef MyL As BeamLoad)
            Dim DV As Double = CE.H / 2
            ' Effective depth is the section height minus the cover C of the first bar layer on
            ' the tension face picked by OptLookAtBot (RSbot(0) or RStop(0)), so that layer must
            ' exist.
            Dim dv_s As Double = CDbl(CE.H) - If(OptLookAtBot, CE.RSbot(0).C, CE.RStop(0).C)
            Dim pw As Double = CE.Return_ACI_pw(dv_s)
            Dim Sspacing As Double = CE.Sh

            Dim RebarText As String
            Dim Avc As Double = ACI_ReturnConcreteShearArea(CE, True, MyXML, OptLookAtBot, MyI)
            Dim Tw As Double = CE.Tw
            Dim Asw As Double = Return_Asw(CE, RebarText, MyI, MyXML)
            Dim Vsv As Double = ACI_Shear_ResistanceSteel(CC.Fv, Asw, CE.Fy, Sspacing, dv_s, MyXML, MyI)
            ' AvMin is computed before Vc because the concrete stress routine takes both the
            ' provided area Asw and AvMin as inputs.
            Dim AvMin As Double = CSA_23_2019_AvMin(CE.Fc, MyXML, Avc, CC, CE.Sv, CE.Fy, dv_s, Tw, MyI)
            Dim PrestressInd As Boolean = CE.PrestressType > 0
            Dim Vc As Double = CSA_23_2019_Shear_stress_vc(CE.Fc, MyXML, Asw, AvMin, MyL.P, CE.A, pw, dv_s, MyI)
            Dim VcActual As Double = ACI_Return_PHI_Vc(Avc, CC.Fv, Vc, MyXML, MyI)
            Dim MinDvLimited As Double = 0.75
            Dim DepthCorrected As Double = CE.H * MyI.ConvDX
            ' In unit system 1 the converted depth is scaled by 0.328 before it is compared with
            ' the 0.75 limit. For example, H*ConvDX = 2 gives 0.656, which is below 0.75 and takes
            ' the shallow-section branch.
            If MyI.UnitSystem = 1 Then DepthCorrected = DepthCorrected * 0.328
            If DepthCorrected < MinDvLimited Then
                MyXML.Add_SimpleText("Section depth is smaller than 750mm shear reinforcement only required if Vc is exceeded.")
                ' The applied shear is the vector sum of both components, e.g. Vx = 30 and Vy = 40
                ' give Vfu = 50.
                Dim Vfu As Double = Math.Abs(MyL.Vx ^ 2 + MyL.Vy ^ 2) ^ 0.5
                MyXML.Add_SimpleEqual("V", "fu", CStr(Math.Round(Vfu, 3)), MyI.UnitF)
                If Math.Abs(Vfu) < VcActual Then
                    ' Zeroing AvMin here means the minimum-area check further down can never zero
                    ' the capacity for a shallow section carrying less than the concrete capacity.
                    AvMin = 0
                    MyXML.Add_SimpleText("Vfu smaller than Vc, min shear reinforcement not required")
                Else
                    MyXML.Add_SimpleText("Vfu greater than Vc, min shear reinforcement")
                End If
            End If
            Dim vn As Double = Vsv + VcActual

            MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n.x", GREEK_PHI & " V", "r.st", GREEK_PHI & " V", "c", CStr(Math.Round(vn, MyI.RoundF)), MyI.UnitF)
            Vrf_ACI_OnlyFibersIfApply(CE, Avc, 0, pw, MyI, Asw, MyXML, vn)
            ' The minimum-area rule only bites when Vx alone exceeds half the factored concrete
            ' share. Vy is not part of this test, unlike the shallow-section test above.
            If Math.Abs(MyL.Vx) > 0.5 * VcActual Then
                If Asw < AvMin Then
                    MyXML.Add_SimpleText("Min. shear reinforcement area requirements not met. Shear capacity set to zero.")
                    vn = 0
                End If
            End If
            CSA_Vcap_Rect = vn
        End Function
        ''' <summary>
        ''' Repeats the depth, area, AvMin and concrete-stress steps of CSA_Vcap_Rect without the
        ''' steel share, writing the same report lines.
        ''' </summary>
        Function CSA_vc(ByRef CE As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef OptLookAtBot As Boolean, ByRef MyI As ProjectInformation, ByRef MyL As BeamLoad) As Double
            Dim DV As Double = CE.H / 2
            Dim dv_s As Double = CDbl(CE.H) - If(OptLookAtBot, CE.RSbot(0).C, CE.RStop(0).C)
            Dim pw As Double = CE.Return_ACI_pw(dv_s)
            Dim Sspacing As Double = CE.Sh

            Dim RebarText As String
            Dim Avc As Double = ACI_ReturnConcreteShearArea(CE, True, MyXML, OptLookAtBot, MyI)
            Dim Tw As Double = CE.Tw
            Dim Asw As Double = Return_Asw(CE, RebarText, MyI, MyXML)
            Dim AvMin As Double = CSA_23_2019_AvMin(CE.Fc, MyXML, Avc, CC, CE.Sv, CE.Fy, dv_s, Tw, MyI)
            Dim PrestressInd As Boolean = CE.PrestressType > 0
            Dim Vc As Double = CSA_23_2019_Shear_stress_vc(CE.Fc, MyXML, Asw, AvMin, MyL.P, CE.A, pw, dv_s, MyI)
            ' The stress is multiplied by Fv alone, not by the shear area Avc as ACI_Return_PHI_Vc
            ' does in the other routines.
            Dim VcActual As Double = Vc * CC.Fv

        End Function
        ''' <summary>
        ''' Slab variant: it uses the slab form of the concrete stress and, when steel is counted,
        ''' caps steel plus concrete at the concrete share plus a second concrete term.
        ''' </summary>
        Function CSA_Vcap_Rect_Slab(ByRef CE As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef OptLookAtBot As Boolean, ByRef MyI As ProjectInformation, ByRef MyL As BeamLoad)
            Dim Vcap As Double
            Dim DV As Double = CE.H / 2
            Dim dv_s As Double = CDbl(CE.H) - If(OptLookAtBot, CE.RSbot(0).C, CE.RStop(0).C)
            Dim pw As Double = CE.Return_ACI_pw(dv_s)
            Dim Sspacing As Double = CE.Sh

            Dim RebarText As String
            Dim Avc As Double = ACI_ReturnConcreteShearArea(CE, True, MyXML, OptLookAtBot, MyI)
            Dim Tw As Double = CE.Tw
            Dim Asw As Double = Return_Asw(CE, RebarText, MyI, MyXML)
            Dim Vsv As Double
            Dim AddSteelReinf As Boolean = True
            ' A section with a single bar layer and no multiple layers is handled as a slab whose
            ' shear steel is ignored, leaving Vsv at its default 0.
            If Not CE.UseMultipleLayers And CE.UseSingleLayer Then
                AddSteelReinf = False
                MyXML.Add_SimpleText("Ignore steel shear reinforcement because of single layer bars and treating section as slab.")
                MyXML.Add_SimpleEqual("V", "r.st", "0", MyI.UnitF)
            End If
            If AddSteelReinf Then Vsv = ACI_Shear_ResistanceSteel(CC.Fv, Asw, CE.Fy, Sspacing, dv_s, MyXML, MyI)
            Dim AvMin As Double = CSA_23_2019_AvMin(CE.Fc, MyXML, Avc, CC, CE.Sv, CE.Fy, dv_s, Tw, MyI)
            Dim PrestressInd As Boolean = CE.PrestressType > 0
            Dim Vc As Double = CSA_23_2019_Shear_stress_vc_Slab(CE.Fc, MyXML, Asw, AvMin, MyL.P, CE.A, pw, dv_s, MyI)
            Dim VcActual As Double = ACI_Return_PHI_Vc(Avc, CC.Fv, Vc, MyXML, MyI)
            If AddSteelReinf Then
                Asw = Return_Asw(CE, RebarText, MyI, MyXML)
                Vsv = ACI_Shear_ResistanceSteel(CC.Fv, Asw, CE.Fy, Sspacing, dv_s, MyXML, MyI)
            End If

            ' A Vsv that is zero or less, including the ignored-steel case, sends the capacity
            ' straight to VcActual in the Else branch.
            If Vsv > 0 Then
                MyXML.Add_SimpleText("Section 13.3.7.1 follow ACI for shear reinforcement of slabs")
                If CE.PrestressType > 0 Then PrestressInd = True
                ' The second concrete term uses the ACI-style stress helper with factor 8. It is
                ' turned into a force over the same area Avc as the first, with Fv and ConvFY
                ' applied.
                Dim Vc2 As Double = ACI_318_Shear_stress_vc_times_Factor(CE.Fc, MyXML, MyI, 8, "2")
                Dim Vc_ac2 As Double = Avc * Vc2 * CC.Fv * MyI.ConvFY
                MyXML.Add_TwoParameterMultiply("V", "c2", GREEK_PHI & "A", "c", "f", "vc2", CStr(Math.Round(Vc_ac2, 2)), MyI.UnitF)

                Dim Vc2_Vc_ac2 As Double = VcActual + Vc_ac2
                MyXML.Add_TwoParameterAdd("V", "u.max", GREEK_PHI & "V", "c", "V", "c2", CStr(Math.Round(Vc2_Vc_ac2, MyI.RoundF + 1)), MyI.UnitF)

                ' Example: VcActual = 100, Vc_ac2 = 50 and Vsv = 80 give Vcap = 180. That exceeds
                ' the 150 limit, so the capacity becomes 150.
                Vcap = Vsv + VcActual
                MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n.x", GREEK_PHI & " V", "r.st", GREEK_PHI & " V", "c", CStr(Math.Round(Vcap, MyI.RoundF)), MyI.UnitF)
                ' The capacity is capped at VcActual plus Vc_ac2, whichever branch produced it.
                If Vcap > Vc2_Vc_ac2 Then
                    MyXML.Add_SimpleEqual("Shear strength limited by maximum permitted value V", "u.max", CStr(Math.Round(Vc2_Vc_ac2, MyI.RoundF)), MyI.UnitF)
                    Vcap = Vc2_Vc_ac2
                End If

                Dim VsMax As Double = ACI_MaxShearReinforcementStrength(VcActual, CC.Fv, MyXML, MyI)
                'add check of minimum reinforcement requirements
                If Math.Abs(MyL.Vx) > 0.5 * VcActual Then
                    If Asw < AvMin Then
                        MyXML.Add_SimpleText("Min. shear reinforcement area requirements not met. Shear capacity set to zero.")
                        Vcap = 0
                    End If
                End If
            Else
                Vcap = VcActual
            End If
            MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n.x", GREEK_PHI & " V", "r.st", GREEK_PHI & " V", "c", CStr(Math.Round(Vcap, MyI.RoundF)), MyI.UnitF)
            CSA_Vcap_Rect_Slab = Vcap

        End Function
        ''' <summary>
        ''' Returns the circular-column capacity and reports through ByRef outputs. V_RebarIsGood
        ''' and Smax1 are written on every path. MeetsSmax is only ever set False, so its True state
        ''' has to come from the caller.
        ''' </summary>
        Function CSA_Vu_CIRCOL(ByRef SL As ConcreteSection, ByVal Mu As Double, ByVal Vu As Double, ByRef IsSpiral As Boolean, ByRef V_RebarIsGood As Boolean, ByRef OUTtext As String,
                       ByVal MyU As Integer, ByRef Smax1 As Double, ByRef MeetsSmax As Boolean, ByRef CC As ConcreteCode, ByVal Nu As Double, ByRef OptionIncludeAxial As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            Dim Vr_circol, Av, S, Smax, pl, Av_vc, Vc, phi_vc, Vs, Vscirc, Vs1_max, fc_unit As Double
            Dim Smax1Local As Double
            S = SL.Sv
            Dim sl1 As ConcreteSection
            ' Material strengths and depth are read from the copy sl1, while spacing S and the
            ' hoop bar Rv come from SL itself.
            sl1 = New ConcreteSection(0)
            SL.Copy(sl1)

            Dim fv3 As Double
            fv3 = CC.Fv
            ' The hoop area is doubled, counting the bar once on each side of the section.
            Av = SL.Rv.Ast * 2
            Dim Tmm As UnitConversion
            Dim fc, fv As Double
            Dim fy As Double
            Dim dv, Av_perimeter As Double
            fc = sl1.Fc
            fv = CC.Fv
            fy = sl1.Fy
            MyXML.Add_TwoParameterMultiply("Shear steel provided A", "vs", "2", "", SL.Rv.Name, "", CStr(Math.Round(Av, MyI.RoundA)), MyI.UnitA)
            MyXML.Add_SimpleEqual(GREEK_PHI, "v", CStr(Math.Round(fv, 3)), "")
            MyXML.Add_SimpleEqual("F", "y.v", CStr(Math.Round(fy, 3)), MyI.UnitFy)
            ' Example: H = 600 and C = 50 give 600 - 100 = 500, which beats 0.8 * 600 = 480, so dv
            ' = 500.
            dv = sl1.H - 2 * sl1.RStop(0).C
            MyXML.Add_TwoParameterSubtract("Shear depth d", "v", "D", "", "2C", "", CStr(Math.Round(dv, 3)), MyI.UnitD)
            dv = Math.Max(dv, 0.8 * sl1.H)
            MyXML.Add_TwoParameterMaxComma("Shear depth d", "v", "d", "", "0.8 D", "", CStr(Math.Round(dv, 3)), MyI.UnitD)

            ' The shear area is a full circle whose diameter is the shear depth dv.
            Av_perimeter = Math.PI * dv ^ 2 / 4
            If SL.IsDrilledPile Then
                MyXML.Add_SimpleText("Analysis considers section core. No further reductions for 25mm from edge required for drilled piles.")
            End If
            MyXML.Add_SimpleEqual("Circular shear area A", "vc", CStr(Math.Round(Av_perimeter, 2)), MyI.UnitA)
            ' Av_vc and pl are never assigned before this call, so they enter the stress routine
            ' as 0.
            Vc = CSA_23_2019_Shear_stress_vc(fc, MyXML, Av, Av_vc, Nu, sl1.A, pl, dv, MyI)
            phi_vc = ACI_Return_PHI_Vc(Av_perimeter, CC.Fv, Vc, MyXML, MyI)

            MyXML.Add_TwoParameterMultiply(GREEK_PHI & "V", "c", CStr(Math.Round(fv, 3)), "", "vc A", "c", CStr(Math.Round(phi_vc, 3)), MyI.UnitF)

            ' IsSpiral is a Boolean passed to a Double parameter. False becomes 0 and selects the
            ' straight-tie formula, while True becomes -1 and selects the spiral formula.
            Vs = CSA_Vs_COL(S, Av, fy, dv, IsSpiral, MyXML, MyI)
            Vscirc = fv3 * Vs
            MyXML.Add_TwoParameterMultiply(GREEK_PHI & "V", "s", CStr(Math.Round(fv3, 3)), "", "V", "s", CStr(Math.Round(Vscirc, 3)), "k")
            fc_unit = Return_FcToKsi(sl1.Fc, MyI)
            ' STEP 16 Vs cannot exceed 4sqr(f'c)Av
            Vs1_max = 4 * Math.Sqrt(sl1.Fc * 1000) * Av_perimeter / 1000
            If MyI.UnitSystem > 1 Then Vs1_max = Vs1_max * (UnitConvert(0).F / UnitConvert(MyI.UnitSystem - 1).F)
            Smax = ACI_318_Shear_stress_MaxSteelForce(sl1.Fc, Av_perimeter, MyXML, MyI)

            MyXML.Add_SimpleText("Compliment equations with ACI min spacing for shear reinforcements")
            ' On this path Vr_circol and Smax1Local are still at their default 0, so the function
            ' returns zero capacity and a zero Smax1.
            If Vscirc > 2 * Vs1_max Then
                V_RebarIsGood = False
                MyXML.Add_SimpleEqual("Provided strength steel " & GREEK_PHI & "V", "s", CStr(Math.Round(Vscirc, 3)), MyI.UnitF & " exceeds maximum permitted.")
                MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                OUTtext = OUTtext & "Shear reinf greater than upper limit" & vbCrLf
            Else
                ' Both inner branches replace this sum with Vscirc plus half of phi_vc, so only
                ' half the concrete share ever reaches the result.
                Vr_circol = Vscirc + phi_vc
                If Math.Abs(Vu) > phi_vc / 2 Then
                    MyXML.Add_SimpleText("Applied shear force Vu=" & CStr(Math.Round(Vu, 3)) & "k exceeds half of concrete strength 0.5Vc")

                    ' Spacing caps of 24 and 12 are in US units and are rescaled by the
                    ' depth-conversion ratio for other unit systems.
                    Dim UpperSLimit As Double = 24
                    Dim UpperSLimitIN As Double = 12
                    If MyI.UnitSystem > 1 Then
                        UpperSLimit = UpperSLimit * (UnitConvert(0).D / UnitConvert(MyI.UnitSystem - 1).D)
                        UpperSLimitIN = UpperSLimitIN * (UnitConvert(0).D / UnitConvert(MyI.UnitSystem - 1).D)
                    End If

                    Vs = Math.Abs(Vu) - (phi_vc / 2)
                    MyXML.Add_TwoParameterSubtract("Required reinforcement strength V", "s.req1", "V", "u", "0.5 " & GREEK_PHI & "V", "c", CStr(Math.Round(Vs, 3)), MyI.UnitF)
                    ' Example: phi_vc = 100 and Vu = 80 give 80 - 50 = 30. With Av_perimeter =
                    ' 1000 the floor 0.05 * 1000 = 50 governs, so Vs = 50.
                    Vs = Math.Max(Vs, 0.05 * Av_perimeter)
                    MyXML.Add_TwoParameterMaxComma("V", "s.req", "V", "s.req1", "0.05 A", "c", CStr(Math.Round(Vs, 3)), MyI.UnitF)

                    ' A required steel strength below Vs1_max allows spacing up to min(d/2, 24).
                    ' Otherwise the tighter min(d/4, 12) applies.
                    If Vs < Vs1_max Then
                        Smax1Local = Math.Min(dv / 2, UpperSLimit)
                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.5 d", "", "24 inch", "", CStr(Math.Round(Smax1Local, 3)), MyI.UnitD)
                        If S > Smax1Local Then
                            V_RebarIsGood = False
                            MeetsSmax = False
                            Vr_circol = 0
                            OUTtext = OUTtext & "Shear reinf. spacing greater than d/2." & vbCrLf
                            MyXML.Add_SimpleText("Shear spacing is greater than 0.5d or 24inches, does not meet ACI requirements.")
                            MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                            Smax1 = Smax1Local
                            ' Early returns set Smax1 themselves because they skip the assignment
                            ' at the end.
                            Return Vr_circol
                        End If
                    Else
                        Smax1Local = Math.Min(dv / 4, UpperSLimitIN)
                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.25 d", "", "12 inch", "", CStr(Math.Round(Smax1Local, 3)), MyI.UnitD)
                        If S > Smax1Local Then
                            V_RebarIsGood = False
                            MeetsSmax = False
                            Vr_circol = 0

                            OUTtext = OUTtext & "Shear reinf. spacing greater than d/4." & vbCrLf
                            MyXML.Add_SimpleText("Shear spacing is greater than 0.25d or 12inches, does not meet ACI requirements.")
                            MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                            Smax1 = Smax1Local
                            Return Vr_circol
                        End If
                    End If

                    V_RebarIsGood = True
                    Vr_circol = Vscirc + phi_vc / 2
                    MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n", GREEK_PHI & "V", "s", "0.5 " & GREEK_PHI & "V", "c", CStr(Math.Round(Vr_circol, 3)), MyI.UnitF)
                Else
                    MyXML.Add_SimpleText("Applied shear force Vu=" & CStr(Math.Round(Vu, 3)) & "k does not exceed half of concrete strength 0.5Vc")
                    Vr_circol = Vscirc + phi_vc / 2
                    V_RebarIsGood = True
                    MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n", "V", "s", "0.5 V", "c", CStr(Math.Round(Vr_circol, 3)), MyI.UnitF)
                End If
            End If

            Smax1 = Smax1Local
            Return Vr_circol
        End Function

        ''' <summary>
        ''' Returns the tie or spiral steel shear force. S must be nonzero, as it divides the
        ''' result.
        ''' </summary>
        Function CSA_Vs_COL(ByRef S As Double, ByRef Av As Double, ByRef Fy As Double, ByRef d As Double, ByRef IsSpiral As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim Theta, Vs As Double

            If IsSpiral = 0 Then
                Vs = MyI.ConvFY * Av * Fy * d / S

                MyXML.Add_FractionTwoByOne("V", "s", "d A", "v", "", "F", "yv", "", "S", "", "", CStr(Math.Round(Vs, 3)), MyI.UnitF & " (non spiral reinforcement)")
            Else
                ' Spiral bars are treated as inclined at angle atan(0.5S/d). For example, S = 100
                ' and d = 500 give 0.1, Theta of about 5.71 degrees and sin plus cos of about
                ' 1.0945, a 9.45% gain over straight ties.
                Theta = Math.Atan((0.5 * S) / d)
                MyXML.Add_TwoParameterFraction("Spiral reinfocement step v", "", "0.5 S", "v", "d", "", CStr(Math.Round((0.5 * S) / d, 3)), " ")
                MyXML.Add_SimpleEqual(GREEK_THETA, "", "atan(v)", Math.Round((Theta * 180 / Math.PI), 3) & " degrees")
                Vs = MyI.ConvFY * Av * Fy * (Math.Sin(Theta) + Math.Cos(Theta)) * d / S
                MyXML.Add_FractionTwoByOne("V", "s", "d A", "v.st", "", "F", "yv", "", "S", "v", "", CStr(Math.Round(Vs, 3)), MyI.UnitF)

            End If
            Return Vs
        End Function
        ''' <summary>
        ''' Returns the smaller of the aspect-ratio-dependent and the fixed two-way shear stress,
        ''' converted back into the project's stress unit.
        ''' </summary>
        Function CSA_23_2019_Shear_stress_vr_TwoWay(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef bh_ratio As Double,
                                                    ByRef MyI As ProjectInformation) As Double
            Dim vr As Double
            Dim fc_unit As Double = fc
            If MyI.UnitSystem <> 2 Then
                fc_unit = fc_unit * (UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc)
            End If

            Dim kp As Double = 0.18
            MyXML.Add_SimpleEqual("converted f", "c", CStr(Math.Round(fc_unit, 2)), " psi")
            Dim Sqr_fc As Double = Math.Sqrt(fc_unit)
            ' Example: bh_ratio = 1 gives 0.36 times the root against 0.247 times the root for
            ' vc_2, so vc_2 governs. bh_ratio = 4 gives 0.18 times the root, so vc_1 governs. The
            ' two are equal near a ratio of 1.895. A zero ratio makes 2/bh_ratio infinite, leaving
            ' vc_2 as the minimum.
            Dim vc_1 As Double = 2 / 3 * (1 + 2 / bh_ratio) * kp * Sqr_fc
            MyXML.Add_TwoParameterLastParenthesesPower(" f", "vc.1", "", "", "f", "c", "0.5", CStr(Math.Round(Sqr_fc, 2)), " MPa")
            MyXML.Add_ThreeParameterMerge("f", "vc2", "(2/3)(1 + 2/" & GREEK_BETA, "c", "", "", ")", "0.18", "", "", "", "f", "vc.1", "", "", CStr(Math.Round(vc_1, 3)), "MPa Eq. 22.3")
            Dim vc_2 As Double = 2 / 3 * 0.37 * Sqr_fc
            MyXML.Add_TwoParameterMultiply("f", "vc2.max", "2/3 x 0.37", "", "f", "vc.1", CStr(Math.Round(vc_2, 2)), "MPa")

            vr = Math.Min(vc_1, vc_2)
            MyXML.Add_TwoParameterMinComma("v", "rc2way", "f", "vc2", "f", "vc2.max", CStr(Math.Round(vr, 3)), " Eq. 22.4")
            vr = vr * (UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc)
            MyXML.Add_TwoParameterMultiply("f", "vc", kp, "", "f", "vca", CStr(Math.Round(vr, MyI.RoundF + 1)), MyI.UnitFy)
            Return vr
        End Function

#End Region

    End Class
End Module
End Namespace
