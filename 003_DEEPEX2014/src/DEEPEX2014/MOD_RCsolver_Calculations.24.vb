' Computes reinforced-concrete shear capacities for ACI rectangular sections and slabs,
' GFRP-reinforced sections and CSA sections, writing every intermediate value to the MyXML_Result
' report as it is found. The ACI routines take the effective depth d from the cover of the first
' top or bottom bar layer. They turn a concrete shear stress from helper routines into a force,
' add a steel term, and cap the sum. The CSA stress routines move inputs into the unit system at
' UnitConvert index 1, cap a square-root term, convert back and apply a reduction factor. Strength
' reduction is left to callers except in GFRP_LRFD_ShearCapacity, which applies 0.75 itself.
Option Strict Off
Option Explicit On 

Imports DEEPEX2014.MOD_Concrete
Imports MathNet.Numerics
Imports MathNet.Numerics.Distributions
Imports System.Math
Imports System.Text.RegularExpressions  'regex
Imports Microsoft.VisualBasic
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver

#Region "Shear"
#Region "American"
        ''' <summary>
        ''' Nominal ACI shear capacity of a rectangular section: steel term plus concrete term,
        ''' capped by Vu_max. For example, V2=50 and vc2=200 give Vu_max=250; a steel term of 220
        ''' gives Vn=270, which is cut to 250.
        ''' </summary>
        Public Function ACI_Vcap_Rect_19(ByRef CE As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef OptLookAtBot As Boolean, ByRef MyI As ProjectInformation, ByRef MyL As BeamLoad, ByVal OptTreatAsSlab As Boolean)
            'returns ACI_vc (strength reduction accounted on calling subroutine)
            'MOD Nov 17, 2020
            'ACI 318-19


            Dim Vn, ST2, Avc, d, V_Rebar, S, fcp As Double
            Dim mystring As String
            Dim Pw As Double

            ' Effective depth is the section height minus the cover of the first layer on the
            ' tension face chosen by OptLookAtBot. For example, H=24 and C=2.5 give d=21.5.
            If OptLookAtBot = False Then
                d = CE.H - CE.RStop(0).C
            Else
                d = CE.H - CE.RSbot(0).C
            End If

            ' Pw depends on d, so it is computed only after d is set; it feeds both the concrete
            ' stress and the fiber check.
            Pw = CE.Return_ACI_pw(d)

            S = CE.Sv

            Avc = ACI_ReturnConcreteShearArea(CE, True, MyXML, OptLookAtBot, MyI)
            fcp = CE.Tw
            Dim Asw As Double = Return_Asw(CE, mystring, MyI, MyXML)
            Dim CalcShear As Boolean = True

            ' A slab with a single bar layer gets no steel term; V_Rebar then keeps its Double
            ' default of 0 in the sum below.
            If OptTreatAsSlab = True And CE.UseSingleLayer = True Then
                CalcShear = False
                MyXML.Add_SimpleText("Ignore steel shear reinforcement because of single layer bars and treating section as slab.")
                MyXML.Add_SimpleEqual("V", "r.st", "0", MyI.UnitF)
            End If

            If CalcShear = True Then
                V_Rebar = ACI_Shear_ResistanceSteel(CC.Fv, Asw, CE.Fy, S, d, MyXML, MyI)
            End If

            Dim Avmin As Double = 0
            ' For slabs Avmin stays 0, and that zero is what the concrete stress routine receives.
            If OptTreatAsSlab = False Then
                Avmin = ACI_AvMin(CE.Fc, MyXML, Avc, CC, CE.Sv, CE.Fy, d, fcp, MyI)
            Else
                MyXML.Add_SimpleText("Section treated as slab, min shear reinforcement not required.")
            End If
            ' Half the section height is what goes into the Nu argument of the stress routine; the
            ' axial load itself goes in separately as MyL.P.
            Dim Nu As Double = CE.H / 2

            'AXIAL
            Dim EscN As Boolean
            ' EscN is True only for prestress types above zero; otherwise it keeps its default
            ' False.
            If CE.PrestressType > 0 Then
                EscN = True

            End If


            ST2 = ACI_318_Shear_stress_vc(CE.Fc, MyXML, Asw, Avmin, MyL.P, CE.A, Pw, d, CC, MyI, EscN, Nu, MyL.Mx, MyL.Vx, OptTreatAsSlab)

            'MOD Jan 25, 2025
            'Moved this here from calling program.  First compute Vc then 168A*Avc*fcp*Fv/1000. Must do it here because direction (x y) affects Av
            Dim V2 As Double = ACI_Return_PHI_Vc(Avc, CC.Fv, ST2, MyXML, MyI)
            ' The factor 8 stress term is scaled by the same Avc and Fv as the concrete term, plus
            ' the ConvFY unit factor. This gives the extra capacity vc2 that, added to V2, sets
            ' the ceiling Vu_max.
            Dim val As Double = ACI_318_Shear_stress_vc_times_Factor(CE.Fc, MyXML, MyI, 8, "2")

            Dim vc2 As Double = Avc * val * CC.Fv * MyI.ConvFY
            MyXML.Add_TwoParameterMultiply("V", "c2", Mod_Math.GREEK_PHI & "A", "c", "f", "vc2", Math.Round(vc2, 2), MyI.UnitF)

            'MOD Feb 12, 2020
            Dim Vu_max As Double = V2 + vc2
            MyXML.Add_TwoParameterAdd("V", "u.max", Mod_Math.GREEK_PHI & "V", "c", "V", "c2", Math.Round(Vu_max, MyI.RoundF + 1), MyI.UnitF)

            ' The total before capping is the steel term plus the reduced concrete force V2;
            ' Vu_max is not used here, only in the check further down.
            Vn = V_Rebar + V2
            MyXML.Add_TwoParameterAdd(Mod_Math.GREEK_PHI & "V", "n.x", Mod_Math.GREEK_PHI & " V", "r.st", Mod_Math.GREEK_PHI & " V", "c", Math.Round(Vn, MyI.RoundF), MyI.UnitF)


            'MOD May 13, 2015.  Review allownig fibers in concrete for beams.
            Vrf_ACI_OnlyFibersIfApply(CE, Avc, 0, Pw, MyI, Asw, MyXML, Vn)

            'limit by maximum value
            If Vn > Vu_max Then
                ' The cap is applied last, after the fiber check call, so it bounds the value that
                ' is finally returned.
                MyXML.Add_SimpleEqual("Shear strength limited by maximum permitted value V", "u.max", Math.Round(Vu_max, MyI.RoundF), MyI.UnitF)
                Vn = Vu_max
            End If

            Return Vn
        End Function
        ''' <summary>
        ''' Slab version of the ACI capacity. Its concrete stress depends only on fc, not on the
        ''' loads, and it builds the steel area from transverse bars across the flange width.
        ''' </summary>
        Public Function ACI_Vcap_Rect_Slab(ByRef CE As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef OptLookAtBot As Boolean, ByRef MyI As ProjectInformation)
            'passes unit 2D65
            'cc2+2D67=cc2+2D65+2D66
            'Returns ACI Vn    (strength reduction accounted on calling subroutine)

            Dim Vn, Avc, V2, d, V1, V_Rebar, S, Asw As Double

            'ACI
            V1 = ACI_318_2011_Shear_stress_vc(CE.Fc, MyXML, MyI)

            'COmpute shear capacity
            
            If OptLookAtBot = False Then
                ' Same depth rule as the rectangular routine: height minus cover of the first
                ' layer on the face chosen by OptLookAtBot.
                d = CE.H - CE.RStop(0).C
            Else
                d = CE.H - CE.RSbot(0).C
            End If

            S = CE.Sv

            Avc = ACI_ReturnConcreteShearArea(CE, True, MyXML, OptLookAtBot, MyI)
            ' The concrete force is fixed before the steel term because the steel cap below is
            ' derived from V2.
            V2 = ACI_Return_PHI_Vc(Avc, CC.Fv, V1, MyXML, MyI)

            'CHeck if shear reinforcement exists in slab
            Dim CalcShear As Boolean = True
            ' Steel is skipped only when a single layer is used without multiple layers; in that
            ' case Asw and V_Rebar stay 0.
            If CE.UseMultipleLayers = False And CE.UseSingleLayer = True Then
                CalcShear = False
                MyXML.Add_SimpleText("Ignore steel shear reinforcement because of single layer bars and treating section as slab.")
                MyXML.Add_SimpleEqual("V", "r.st", "0", MyI.UnitF)
            End If

            If CalcShear = True Then
                ' Both spacings must be positive, which also guards the division by Sh. Asw counts
                ' the bars across width Bf at spacing Sh: for example, Ast=0.2, Bf=12 and Sh=6
                ' give Asw=0.4.
                If CE.Sh > 0 And CE.Sv > 0 Then
                    Asw = CE.Rv.Ast * CE.Bf / CE.Sh
                    V_Rebar = ACI_Shear_ResistanceSteel(CC.Fv, Asw, CE.Fy, S, d, MyXML, MyI)

                    'MOD Feb 10, 2020. T'he maximum steel capacity is equal to 0.66*sqrt(fc)bwh units in ksi, it must be added
                    Dim V_Rebar_Max As Double = ACI_MaxShearReinforcementStrength(V2, CC.Fv, MyXML, MyI)
                    ' The steel term may not exceed a maximum derived from the concrete force V2,
                    ' so a large Asw cannot raise capacity past that limit.
                    If V_Rebar > V_Rebar_Max Then
                        MyXML.Add_SimpleEqual("Shear strength due to steel limited by maximum permitted value V", "r.max", Math.Round(V_Rebar_Max, MyI.RoundF), MyI.UnitF)
                        V_Rebar = Min(V_Rebar, V_Rebar_Max)
                    End If

                End If

            End If

            Vn = V_Rebar + V2
            MyXML.Add_TwoParameterAdd(Mod_Math.GREEK_PHI & "V", "n.x", Mod_Math.GREEK_PHI & " V", "r.st", Mod_Math.GREEK_PHI & " V", "c", Math.Round(Vn, MyI.RoundF), MyI.UnitF)


            'MOD May 6, 2015
            Dim Vu_max As Double = 0
            ' Here Vu_max carries pw, and only when fibers are used. It goes into the same
            ' argument slot where the rectangular routine passes Pw; otherwise 0 is sent.
            If CE.UseFiberReinforcement = True Then Vu_max = CE.Return_ACI_pw(d)

            'MOD May 14, 2015.  Review allownig fibers in concrete for beams.
            Vrf_ACI_OnlyFibersIfApply(CE, Avc, 0, Vu_max, MyI, Asw, MyXML, Vn)

            Return Vn
        End Function

        ''' <summary>
        ''' Returns Vc. The program must devided by 0.75 to get PHI Vc
        ''' </summary>
        Public Function ACI_vc(ByRef CE As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef OptLookAtBot As Boolean, ByRef MyI As ProjectInformation, ByRef MyL As BeamLoad) As Double
            'returns ACI_vc (strength reduction accounted on calling subroutine)
            'MOD Apr 5, 2014

            Dim ST2, Avc, d, Pw As Double
            ' A fixed area of 1 is passed where the rectangular routine passes Avc, so the result
            ' is not scaled by the section's shear area.
            Dim Ash As Double = 1

            If OptLookAtBot = False Then
                d = CE.H - CE.RStop(0).C
            Else
                d = CE.H - CE.RSbot(0).C
            End If
            ' Pw is derived from the depth just chosen and goes to the stress routine together
            ' with the loads from MyL.
            Pw = CE.Return_ACI_pw(d)


            '-----------------------------------------
            'NOT DEFINED IN CODE OR DO WE USE V3???
            Dim Nu As Double = CE.H / 2
            Dim EscN As Boolean
            ' The prestress flag follows the same rule as in ACI_Vcap_Rect_19: True only when
            ' PrestressType is above zero.
            If CE.PrestressType > 0 Then
                EscN = True
            End If

            ' No slab treatment and an Avmin of 0 are passed, so the beam form of the stress
            ' calculation is used.
            ST2 = ACI_318_Shear_stress_vc(CE.Fc, MyXML, Avc, 0, MyL.P, CE.A, Pw, d, CC, MyI, EscN, Nu, MyL.Mx, MyL.Vx, False)


            ACI_vc = ACI_Return_PHI_Vc(Ash, CC.Fv, ST2, MyXML, MyI)

        End Function

#End Region
#Region "GFRP"

        ''' <summary>
        ''' The GFRP nominal capacity is 0.75 times the sum of the reinforcement force Vf and the
        ''' concrete stress times shear area. The reinforcement checks only set V_RebarIsGood, Smax
        ''' and MeetsSmax; they do not change the returned value.
        ''' </summary>
        Public Function GFRP_LRFD_ShearCapacity(ByRef C As ConcreteSection, ByRef M As GFRP_Material, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad, ByRef OptIncludeAxial As Boolean, ByRef V_RebarIsGood As Boolean, ByRef Smax As Double, MeetsSmax As Boolean, ByRef MyI As ProjectInformation, ByRef OptTreatAsSlab As Boolean, ByRef LookAtX As Boolean, ByRef OptLookAtBot As Boolean, ByRef PHI_MAT As Double) As Double

            Dim Avc As Double = GFRP_DesignCode.ReturnConcreteShearArea(C, LookAtX, OptLookAtBot, MyXML, MyI)
            Dim fc As Double = C.Fc
            Dim vc As Double = GFRP_Shear_stress_vc(C, fc, MyXML, MyI, M)
            Dim Vc_total As Double = vc * Avc
            Dim Af As Double
            ' Af is filled by Return_Vf_LRFD and is read below to decide whether the reinforcement
            ' checks run.
            Dim Vf As Double = GFRP_DesignCode.Return_Vf_LRFD(M, PHI_MAT, C, MyI, OptLookAtBot, MyXML, OptTreatAsSlab, Af)
            Dim Vn As Double = 0.75 * (Vf + Vc_total)

            'Check shear reinforcement only if it exists
            Dim CheckReinf As Boolean = True
            ' For a non-slab with no shear reinforcement (Af=0) the checks are skipped and
            ' V_RebarIsGood stays True. Slabs are always checked.
            If OptTreatAsSlab = False Then
                If Af = 0 Then
                    CheckReinf = False
                    MeetsSmax = True
                End If
            End If

            V_RebarIsGood = True
            Dim MinSize As Double
            If CheckReinf = True Then
                ' Smax is returned to the caller through ByRef, and Sv is compared with it.
                Smax = GFRP_DesignCode.MaxShearReinfSpacing(C, MyI)
                If C.Sv > Smax Then
                    MeetsSmax = False
                Else
                    MeetsSmax = True
                End If

                ' MinSize is filled by the size check. Either a failed size check or too little
                ' area marks the reinforcement as not good.
                Dim MeetsSize As Boolean = GFRP_DesignCode.MeetsMinShearReinfSize(C, MyI, MinSize)
                If MeetsSize = False Then V_RebarIsGood = False

                Dim AfMin As Double = GFRP_DesignCode.MinShearReinfArea(C, M, MyI)
                If Af < AfMin Then V_RebarIsGood = False
            End If

            Return Vn
        End Function

        ''' <summary>
        ''' GFRP concrete shear stress. fc is converted to the UnitConvert index 0 system, the
        ''' stress is taken as 0.0316·5K·√fc, and the result is converted back. For example, fcE=4
        ''' and K=0.2 give Kf=1 and vc=0.0316·1·2=0.0632 before conversion back.
        ''' </summary>
        Public Function GFRP_Shear_stress_vc(ByRef C As ConcreteSection, ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, ByRef M As GFRP_Material) As Double

            'returns stress in the unit system
            Dim fcE As Double = fc
            ' UnitSystem 1 maps to index 0 itself, so conversion is needed only for higher
            ' systems.
            If MyI.UnitSystem > 1 Then fcE *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc

            Dim vc, vc1, K, Kf As Double

            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(fcE, 2), " psi")

            vc1 = 5 * Sqrt(fcE)
            K = GFRP_Kfactor(M, C, MyI)
            Kf = 5 * K
            vc = 0.0316 * Kf * Sqrt(fcE)

            MyXML.Add_TwoParameterAdd("f", "vc", "f", "vc1", "f", "vs2", Math.Round(vc, 2), " psi")

            ' Negative values are clamped to 0 before the stress is converted back.
            vc = Max(vc, 0)

            ' For UnitSystem 1 this ratio is 1, so stresses in that system pass through unchanged.
            vc *= UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
            MyXML.Add_SimpleEqual("Thus f", "vc", Math.Round(vc, MyI.RoundF), MyI.UnitFy)

            Return vc
        End Function

        ''' <summary>
        ''' Neutral-axis depth ratio k from the modular ratio n=Ef/Ec and the longitudinal ratio rho
        ''' over gross area. For example, rho=0.01 and n=0.2 give rho·n=0.002 and
        ''' k=√(0.004+0.000004)−0.002≈0.0613.
        ''' </summary>
        Public Function GFRP_Kfactor(ByRef M As GFRP_Material, ByRef C As ConcreteSection, ByRef MyI As ProjectInformation) As Double

            Dim Ef As Double
            ' The bar area is the total longitudinal area, and it is divided by the gross area
            ' (Return_Area with False) to get rho.
            Dim Af As Double = C.ReturnTotalLongBarArea()
            Dim MaxBar As Rebar = C.ReturnMaxBar()

            Ef = M.E
            Dim n As Double = Ef / C.E
            Dim rho As Double = Af / C.Return_Area(False, MyI)

            Dim k As Double = (2 * rho * n + (rho * n) ^ 2) ^ 0.5 - rho * n

            Return k
        End Function

#End Region
#Region "Canadian"

        ''' <summary>
        ''' Chooses the CSA capacity routine by section type: 0 is rectangular or slab, 1 and 2 are
        ''' rectangular either way, and 4 is circular. Any other type returns the function's default
        ''' of 0.
        ''' </summary>
        Public Function CSA_BeamShearCapacity(ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad, ByRef OptIncludeAxial As Boolean, ByRef V_RebarIsGood As Boolean, ByRef Smax As Double, MeetsSmax As Boolean, ByRef MyI As ProjectInformation, ByRef OptTreatAsSlab As Boolean, ByVal OptIsDrilledPile As Boolean) As Double

            Dim OptNormalWeightConcrete As Boolean
            Dim strError As String

            Select Case C.Type
                Case 0
                    If OptTreatAsSlab = True Then
                        CSA_BeamShearCapacity = CSA_Vcap_Rect_Slab(C, CC, MyXML, OptNormalWeightConcrete, MyI, MyL)
                    Else
                        CSA_BeamShearCapacity = CSA_Vcap_Rect(C, CC, MyXML, OptNormalWeightConcrete, MyI, MyL)
                    End If
                Case 1, 2
                    If OptTreatAsSlab = True Then
                        CSA_BeamShearCapacity = CSA_Vcap_Rect(C, CC, MyXML, OptNormalWeightConcrete, MyI, MyL)
                    Else
                        CSA_BeamShearCapacity = CSA_Vcap_Rect(C, CC, MyXML, OptNormalWeightConcrete, MyI, MyL)
                    End If
                Case 4
                    ' Only the circular branch uses the loads, spiral flag and axial option, and
                    ' it fills V_RebarIsGood and Smax through its arguments.
                    CSA_BeamShearCapacity = CSA_Vu_CIRCOL(C, MyL.Mx, MyL.Vx, C.IsSpiral, V_RebarIsGood, strError, MyI.UnitSystem, Smax, MeetsSmax, CC, MyL.P, OptIncludeAxial, MyXML, MyI)

                    ' The 0.9 drilled-pile reduction applies only to circular sections, after the
                    ' capacity has been computed.
                    If OptIsDrilledPile = True Then
                        MyXML.Add_SimpleText("Drilled pile, reduce shear strength x 0.9")
                        CSA_BeamShearCapacity *= 0.9
                        MyXML.Add_TwoParameterMultiply("V", "n", "0.9", "", "V", "n", Math.Round(CSA_BeamShearCapacity, MyI.RoundF), " for drilled piles")
                    End If

            End Select

        End Function
        ''' <summary>
        ''' CSA beam concrete shear stress: √fc capped at 8, in the UnitConvert index 1 system, then
        ''' converted back and multiplied by Rs=0.18. For example, fcE=30 gives 5.477, stays under
        ''' the cap and yields 0.986 in that system; fcE=81 gives 9, which is capped to 8.
        ''' </summary>
        Public Function CSA_23_2019_Shear_stress_vc(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef Av As Double, ByRef Avmin As Double, ByRef Nu As Double, ByRef Ag As Double, ByRef pw As Double, ByRef d As Double, ByRef MyI As ProjectInformation) As Double

            'With fc in MPA
            'Av provided
            'Avmin= minimum provided

            Dim fcE As Double = fc
            Dim NuE As Double = Nu
            Dim AgE As Double = Ag
            Dim dE As Double = d

            'In English units increase resistance by SQRT
            Dim Rs As Double 'reduction factor

            ' UnitSystem 2 maps to index 1, the base system of these formulas, so only other
            ' systems need conversion.
            If MyI.UnitSystem <> 2 Then
                fcE *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                NuE *= UnitConvert(MyI.UnitSystem - 1).F / UnitConvert(1).F
                AgE *= UnitConvert(MyI.UnitSystem - 1).A / UnitConvert(1).A
                dE *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(1).D
            End If


            Rs = 0.18

            Dim ST1a, ST1b, ST1c As Double

            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(fcE, 2), " psi")

            ST1a = 8
            ST1b = Math.Sqrt(fcE)

            MyXML.Add_TwoParameterLastParenthesesPower(" f", "vc.1", "", "", "f", "c", "0.5", Math.Round(ST1b, 2), " MPa")
            MyXML.Add_SimpleEqual(" f", "vc.max", Math.Round(ST1a, 2), " MPa")

            ST1b = Min(ST1b, ST1a)
            MyXML.Add_TwoParameterMinComma("f", "vca", "f", "vc.1", "f", "vc.max", Math.Round(ST1b, 2), "MPa")

            ' The capped value is converted back to the project units before Rs is applied, so the
            ' returned stress is in MyI.UnitFy.
            ST1c = ST1b * UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
            MyXML.Add_SimpleEqual("Thus f", "vca", Math.Round(ST1c, MyI.RoundF), MyI.UnitFy)

            ST1b = ST1c * Rs

            MyXML.Add_TwoParameterMultiply("f", "vc", Rs, "", "f", "vca", Math.Round(ST1b, MyI.RoundF + 1), MyI.UnitFy)

            Return ST1b
        End Function

        ''' <summary>
        ''' Slab form of the CSA stress. It is identical to the beam routine except that Rs=0.38, so
        ''' fcE=30 gives 5.477·0.38≈2.08 in the base system.
        ''' </summary>
        Public Function CSA_23_2019_Shear_stress_vc_Slab(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef Av As Double, ByRef Avmin As Double, ByRef Nu As Double, ByRef Ag As Double, ByRef pw As Double, ByRef d As Double, ByRef MyI As ProjectInformation) As Double

            'With fc in MPA
            'Av provided
            'Avmin= minimum provided

            Dim fcE As Double = fc
            Dim NuE As Double = Nu
            Dim AgE As Double = Ag
            Dim dE As Double = d

            'In English units increase resistance by SQRT
            Dim Rs As Double 'reduction factor

            If MyI.UnitSystem <> 2 Then
                fcE *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                NuE *= UnitConvert(MyI.UnitSystem - 1).F / UnitConvert(1).F
                AgE *= UnitConvert(MyI.UnitSystem - 1).A / UnitConvert(1).A
                dE *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(1).D
            End If


            Rs = 0.38

            Dim ST1a, ST1b, ST1c As Double

            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(fcE, 2), " psi")

            ST1a = 8
            ST1b = Math.Sqrt(fcE)

            MyXML.Add_TwoParameterLastParenthesesPower(" f", "vc.1", "", "", "f", "c", "0.5", Math.Round(ST1b, 2), " MPa")
            MyXML.Add_SimpleEqual(" f", "vc.max", Math.Round(ST1a, 2), " MPa")

            ST1b = Min(ST1b, ST1a)
            MyXML.Add_TwoParameterMinComma("f", "vca", "f", "vc.1", "f", "vc.max", Math.Round(ST1b, 2), "MPa")


            ST1c = ST1b * UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
            MyXML.Add_SimpleEqual("Thus f", "vca", Math.Round(ST1c, MyI.RoundF), MyI.UnitFy)


            ST1b = ST1c * Rs

            'CHANGED. April 14, 2021. MODIFIED FOR INDEPENDENCE FROM BEAM BY CREATEING NEW FUNCTION. SEE CHAPTER 13
            MyXML.Add_TwoParameterMultiply("f", "vc", Rs, "", "f", "vca", Math.Round(ST1b, MyI.RoundF + 1), MyI.UnitFy & " Eq. 13.7")

            Return ST1b
        End Function

        ''' <summary>
        ''' CSA minimum shear reinforcement area 0.06·√fc·bw·Sv/fy, computed in the index 1 system.
        ''' For example, fc=30, bw=300, Sv=200 and fy=400 give 0.06·5.477·300·200/400≈49.3.
        ''' </summary>
        Public Function CSA_23_2019_AvMin(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef Avc As Double, ByRef CC As ConcreteCode, ByRef Sv As Double, ByRef fy As Double, ByRef d As Double, ByRef bw As Double, ByRef MyI As ProjectInformation) As Double

            'MOD May 12, 2014

            'NOTES: sent d value properly ajusted for multimple layer, do not need to send D
            'Sv must me properly adjusted for section


            'With fc in MPA

            Dim fcE As Double = fc
            Dim fyE As Double = fy
            Dim st1 As Double
            Dim bwE As Double = bw
            Dim SvE As Double = Sv

            ' fy is converted with the stress factor fc, and bw and Sv with the length factor D,
            ' so the formula sees consistent units.
            If MyI.UnitSystem <> 2 Then
                fcE *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                fyE *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                bwE *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(1).D
                SvE *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(1).D
            End If

            MyXML.Add_SimpleText("CSA A23.319 min shear area calculations, 11.2.8.2")
            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(fcE, 2), " MPa")
            MyXML.Add_TwoParameterLastParenthesesPower("Value of f", "vc1", "", "", "f", "c", "0.5", Math.Round(st1, 1), " psi")

            st1 = 0.06 * Math.Sqrt(fcE) * bwE * SvE / fyE
            MyXML.Add_SimpleEqual("A", "v.min", "0.06 fc^0.5 Bw Sv/Fy = " & Math.Round(st1, 3), "cm2")

            ' The result is converted back from SI for every unit system other than 2, using
            ' UnitConvert(1) as the base.
            If MyI.UnitSystem <> 2 Then
                st1 *= UnitConvert(1).A / UnitConvert(MyI.UnitSystem - 1).A

                MyXML.Add_SimpleEqual("A", "v.min", Math.Round(st1, MyI.RoundA + 1), MyI.UnitA)
            End If

            Return st1
        End Function

#End Region
#End Region

    End Class

End Module
End Namespace
