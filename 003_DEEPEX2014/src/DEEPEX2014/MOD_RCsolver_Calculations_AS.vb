' Computes shear capacities and minimum reinforcement for concrete sections under two formula
' paths chosen by the code's general type: an empirical beam formula and a 2018 strain-based
' formula. AS_Vcap_Rect and AS_vc take the effective depth from the top or bottom layer cover, get
' the shear area from AS_ReturnConcreteShearArea, compute the concrete strength and scale it
' through AS_Return_PHI_Vc. Each step appends an equation line to the shared MyXML result, so the
' report follows the order of calculation. Stresses are converted to MPa for the empirical
' formulas and converted back afterwards; no conversion is done when UnitSystem is 2.
Imports System.Math
Imports ClipperLib
Imports System.Collections.Concurrent
Imports netDxf
Imports g3

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations


    Partial Public Class RCsolver

        ''' <summary>
        ''' Returns the concrete shear strength as the product of depth factor B2, axial factor B4,
        ''' B5, web width, effective depth, capped cube-root strength B6 and the cube root of the
        ''' steel ratio B7/B3. For circular sections (Type 4), depth always comes from the top layer
        ''' cover and steel from the bottom layer. For other types, OptLookAtBot picks the layer for
        ''' both. The (0) indexes require at least one reinforcement layer.
        ''' </summary>
        Function AS_BeamConcreteShearStrength(ByRef C As ConcreteSection, ByRef N As Double, ByRef M As Double, ByRef MyXML As MyXML_Result, ByRef OptionWriteXML As Boolean, ByRef MyI As ProjectInformation, ByRef OptLookAtBot As Boolean) As Double
            Dim VC As Double ' εsv = 0.5 y
            Dim B1, B2, B3, B4, B5, B6, B7 As Double ' αms = Ms/(Vud)
            Dim fc As Double = UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            Dim Temp_D As Double
            Dim ShearArea As Double

            Dim ConvertFY = 1.0

            If (MyI.UnitSystem = 1) Then
                ConvertFY = 0.3048
            End If

            If (C.Type = 4) Then
                ' For circular sections B3 is the area of a circle whose diameter is the effective
                ' depth, not the gross section area.
                B3 = PI / 4 * (C.H - C.RStop(0).C) ^ 2
                B2 = 1.1 * (1.6 - ((C.H - C.RStop(0).C) * ConvertFY * MyI.ConvDX))
                Temp_D = C.H - C.RStop(0).C
                ShearArea = AS_ReturnConcreteShearArea(C, False, MyXML, MyI)
            Else
                ShearArea = AS_ReturnConcreteShearArea(C, OptLookAtBot, MyXML, MyI)
                If (OptLookAtBot = False) Then
                    B3 = C.Tw * (C.H - C.RStop(0).C)
                    B2 = 1.1 * (1.6 - ((C.H - C.RStop(0).C) * ConvertFY * MyI.ConvDX))
                    Temp_D = C.H - C.RStop(0).C
                Else
                    B3 = C.Tw * (C.H - C.RSbot(0).C)
                    B2 = 1.1 * (1.6 - ((C.H - C.RSbot(0).C) * ConvertFY * MyI.ConvDX))
                    Temp_D = C.H - C.RSbot(0).C
                End If
            End If
            If (OptionWriteXML = True) Then
                With MyXML
                    .Add_ThreeParameterMerge(GREEK_BETA, "1", "1.1(1.6", "", "", "-", "", "d", "o.meters", "", "", ")", "", "", "", Round(B2, 3), "")
                End With
            End If


            ' The report line above shows B2 before this floor. For example, a converted depth of
            ' 0.4 gives 1.1*(1.6-0.4)=1.32, which is kept, while 0.8 gives 0.88, which is raised
            ' to 1.1.
            B2 = Math.Max(1.1, B2)


            If (OptionWriteXML = True) Then
                With MyXML
                    .Add_SimpleEqual(GREEK_BETA, "1", Round(B2, 3), " ,Max(1.1 , b1)")
                End With
            End If

            ' N and B3 are copied so that the axial factor is evaluated in the reference units
            ' (UnitConvert index 1, UnitSystem 2), while the unconverted N still selects the sign
            ' case below.
            Dim N_kN = N
            Dim B3_cm = B3


            If (MyI.UnitSystem <> 2) Then
                Dim Uc_F = DetermineUnitConvertor(UnitConvert(MyI.UnitSystem - 1), UnitConvert(1))


                N_kN = N_kN * Uc_F.F
                B3_cm = B3_cm * Uc_F.A
            End If

            B3_cm = B3_cm * 10 ^ 2.0F


            ' Axial factor: zero force gives 1. Positive N lowers B4 by |N|/(3.5·Ag), with a floor
            ' of 0 applied after the report line. Negative N raises it by |N|/(14·Ag) with no cap.
            ' For example, N_kN=100 and B3_cm=1000 gives 1-100/3500=0.971.
            If (N = 0) Then
                B4 = 1
                If (OptionWriteXML = True) Then
                    With MyXML
                        .Add_SimpleEqual(GREEK_BETA, "2", Round(B4, 3), "")
                    End With
                End If
            ElseIf (N > 0) Then
                B4 = 1 - (Abs(N_kN) / (3.5 * B3_cm))
                If (OptionWriteXML = True) Then
                    With MyXML
                        .Add_OneParameterMergeTwoParameterFraction(GREEK_BETA, "2", "1", "", "-", "N", "kN", "3.5 A", "g.mm2", Round(B4, 3), " N (kN), Ag (mm2)")
                    End With
                End If

                B4 = Math.Max(B4, 0)
            Else
                B4 = 1 + (Abs(N_kN) / (14 * B3_cm))
                If (OptionWriteXML = True) Then
                    With MyXML
                        .Add_OneParameterMergeTwoParameterFraction(GREEK_BETA, "2", "1", "", "+", "N", "kN", "14 A", "g.mm2", Round(B4, 3), " N (kN), Ag (mm2)")
                    End With
                End If

            End If

            B5 = 1.0
            If (OptionWriteXML = True) Then
                With MyXML
                    .Add_SimpleEqual(GREEK_BETA, " 3", Round(B5, 3), "")
                End With
            End If

            ' The cube root of fc in the converted units is capped at 4. It is then divided by
            ' the same factor to return to section units.
            B6 = Min(Pow(C.Fc * fc, 1 / 3), 4)
            B6 = B6 * (1 / fc)

            ' B7 is the bar area times bar count of the first layer; for circular sections it is
            ' always the bottom layer.
            If (C.Type <> 4) Then
                If (OptLookAtBot = True) Then
                    B7 = C.RSbot(0).R.Ast * C.RSbot(0).N
                Else
                    B7 = C.RStop(0).R.Ast * C.RStop(0).N
                End If
            Else
                B7 = C.RSbot(0).R.Ast * C.RSbot(0).N
            End If


            ' B3 also serves as the denominator of the steel ratio, so a zero web width or zero
            ' depth divides by zero here.
            VC = B2 * B4 * B5 * C.Tw * Temp_D * B6 * MyI.ConvFY * (B7 / B3) ^ (1 / 3)
            If (OptionWriteXML = True) Then
                With MyXML
                    .Add_SimpleEqual("V", "uc", Round(VC, 3), MyI.UnitF)
                End With
            End If
            Return VC

        End Function


        ''' <summary>
        ''' Returns and reports the shear area. Type 4 uses the full circle of diameter H; by
        ''' default it is web width times top effective depth; with OptBotReinf set it is H times
        ''' the width less twice the top-layer cover. Unlike the strength routine, this always
        ''' writes to MyXML.
        ''' </summary>
        Function AS_ReturnConcreteShearArea(ByRef C As ConcreteSection, ByRef OptBotReinf As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim shearA As Double

            If (C.Type = 4) Then
                shearA = PI * C.H ^ 2 / 4
                With MyXML
                    .Add_TwoParameterLastParenthesesPower("Area for shear A", "vc", "0.25 " & GREEK_PI, "", "Diam", "", "2", Round(shearA, MyI.RoundA), MyI.UnitA)
                End With
            Else
                If (OptBotReinf = False) Then
                    shearA = C.Tw * (C.H - C.RStop(0).C)
                    With MyXML
                        .Add_ThreeParameterMerge("Area for shear A", "vc", "B", "", "", "", "(", "H", "", "", "-", "c", "", "", ")", Round(shearA, MyI.RoundA), MyI.UnitA)
                    End With
                Else
                    shearA = C.H * (C.Tw - 2 * C.RStop(0).C)
                    With MyXML
                        .Add_ThreeParameterMerge("Area for shear A", "vc", "H", "", "", "", "(", "B", "", "", "-", "c", "", "", ")", Round(shearA, MyI.RoundA), MyI.UnitA)
                    End With
                End If
            End If

            Return shearA
        End Function


        ''' <summary>
        ''' Stirrup contribution is PHI·Aw·Fy·d/s scaled by ConvFY. A spacing of zero or less gives
        ''' zero instead of dividing, but the yield strength and the result are still recorded.
        ''' </summary>
        Function AS_Return_Shear_Reinforcement_Resistance(ByRef C As ConcreteSection, ByRef Aw As Double, ByRef d As Double, ByRef PHI As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            With MyXML
                .Add_SimpleEqual("Steel strength for shear F", "yv", Round(C.Fy, MyI.RoundF), MyI.UnitFy)
            End With
            Dim Sv As Double

            If (C.Sv > 0) Then
                Sv = PHI * Aw * C.Fy * d * MyI.ConvFY / C.Sv
            Else
                Sv = 0.0
            End If
            With MyXML
                .Add_ThreeParameterMerge("Available steel shear strength " & GREEK_PHI & " V", "r.st", GREEK_PHI & " d A", "w", "", "", "", "F", "yv", "", "/", "s", "", "", "", Round(Sv, MyI.RoundF), MyI.UnitF)
            End With
            Return Sv
        End Function

        ''' <summary>
        ''' Returns the design shear capacity: factored concrete strength plus the factored steel
        ''' share, then optional fibres and an upper cap. GeneralType 2 uses
        ''' AS_BeamConcreteShearStrength; any other type uses the 2018 routine, passing As_min,
        ''' which stays zero when TreatAsSlab is set.
        ''' </summary>
        Function AS_Vcap_Rect(ByRef CE As ConcreteSection, ByRef CC As ConcreteCode, ByRef Naxial As Double, ByRef M As Double, ByRef MyXML As MyXML_Result, ByRef OptLookAtBot As Boolean, ByRef MyI As ProjectInformation, ByRef ForceV As Double, ByVal TreatAsSlab As Boolean)
            Dim TempS As String
            Dim VC, Vp, Vs, As_min, d, VC_Max As Double
            Dim E As Double = Project3D.RebarSteel(0).E
            Dim Asw = Return_Asw(CE, TempS, MyI, MyXML)

            If (OptLookAtBot = False) Then
                d = CE.H - CE.RStop(0).C
            Else
                d = CE.H - CE.RSbot(0).C
            End If
            Dim ConcreteArea = AS_ReturnConcreteShearArea(CE, OptLookAtBot, MyXML, MyI)
            Select Case CC.GeneralType
                Case 2
                    VC = AS_BeamConcreteShearStrength(CE, Naxial, M, MyXML, True, MyI, OptLookAtBot)
                Case Else
                    If (TreatAsSlab <> True) Then
                        As_min = AS3600_AvMin(CE.Fc, MyXML, ConcreteArea, CC, CE.Sv, CE.Fy, d, CE.Tw, MyI)
                    End If
                    VC = AS3600_2018_BeamConcreteShearStrength(CE, Naxial, M, MyXML, True, MyI, OptLookAtBot, ForceV, E, Asw, As_min, Vp)
            End Select

            Dim VC_Phi = AS_Return_PHI_Vc(CC.Fv, VC, MyXML, MyI)
            Dim WriteEq = True
            ' Slabs with a single bar layer get no steel term; Vs keeps its default of zero, so
            ' the sum below is concrete only.
            If (TreatAsSlab = True And CE.UseSingleLayer = True) Then
                WriteEq = False 'avoid conflict in terms , seismic option may think that slab treated as beam and call resize Iteration which should be exited
                With MyXML
                    .Add_SimpleText("Ignore steel shear reinforcement because of single layer bars and treating section as slab.")
                    .Add_SimpleEqual("V", "r.st", "0", MyI.UnitF)
                End With
            End If
            If (WriteEq = True) Then
                Vs = AS_Return_Shear_Reinforcement_Resistance(CE, Asw, d, CC.Fv, MyXML, MyI)
            End If
            ' Vs already carries CC.Fv, because it was passed as PHI to the steel routine, so both
            ' terms are factored before they are added.
            VC = Vs + VC_Phi
            With MyXML
                .Add_TwoParameterAdd(GREEK_PHI & "V", "n.x", GREEK_PHI & " V", "r.st", GREEK_PHI & " V", "c", Round(VC, MyI.RoundF), MyI.UnitF)
            End With
            ' The fibre step receives the concrete area, the ratio from Return_ACI_pw, Asw and the
            ' running total VC.
            Dim fV = CE.Return_ACI_pw(CE.H)
            Call Vrf_ACI_OnlyFibersIfApply(CE, ConcreteArea, 0, fV, MyI, Asw, MyXML, VC)

            ' Upper bound on capacity: GeneralType 2 uses AS_Maximum_Shear_Strength; GeneralType 3
            ' uses VucMax times the shear area, but only when Vp is positive. Other types leave
            ' VC_Max at zero.
            Select Case CC.GeneralType
                Case 2
                    VC_Max = AS_Maximum_Shear_Strength(CE, MyI, OptLookAtBot)
                    With MyXML
                        .Add_TwoParameterMultiply("V", "u.max", "0.2 f", "c", "A", "vc", Round(VC_Max, MyI.RoundF), " max. ult shear capacity 8.2.6")
                    End With
                Case 3
                    If (Vp > 0) Then
                        VC_Max = AS3600_2018_Return_VucMax(CE.Fc, MyXML, MyI, M, ForceV, Naxial, d, Vp, E, True) * ConcreteArea * MyI.ConvFY
                    End If
            End Select
            ' The cap is applied only when Vp is positive after the strength call. In the
            ' GeneralType 2 branch, Vp is never passed to anything, so it stays zero and the
            ' reported VC_Max is not applied.
            If (Vp > 0) Then
                VC = Min(VC, CC.Fv * VC_Max)
            End If
            AS_Vcap_Rect = VC
        End Function

        ''' <summary>
        ''' Uses the same concrete-strength selection as AS_Vcap_Rect, but with no steel, fibres or
        ''' cap. Returns φVc divided by the shear area, which is a factored shear stress.
        ''' </summary>
        Function AS_vc(ByRef CE As ConcreteSection, ByRef CC As ConcreteCode, ByRef Naxial As Double, ByRef M As Double, ByRef MyXML As MyXML_Result, ByRef OptLookAtBot As Boolean, ByRef MyI As ProjectInformation, ByRef ForceV As Double, ByVal TreatAsSlab As Boolean)
            Dim TempS As String
            Dim VC, shearA, Vp, As_min, d As Double
            Dim E As Double = Project3D.RebarSteel(0).E
            Dim Asw = Return_Asw(CE, TempS, MyI, MyXML)

            If (OptLookAtBot = False) Then
                d = CE.H - CE.RStop(0).C
            Else
                d = CE.H - CE.RSbot(0).C
            End If
            shearA = AS_ReturnConcreteShearArea(CE, OptLookAtBot, MyXML, MyI)
            Select Case CC.GeneralType
                Case 2
                    VC = AS_BeamConcreteShearStrength(CE, Naxial, M, MyXML, True, MyI, OptLookAtBot)
                Case Else
                    If (TreatAsSlab <> True) Then
                        As_min = AS3600_AvMin(CE.Fc, MyXML, shearA, CC, CE.Sv, CE.Fy, d, CE.Tw, MyI)
                    End If
                    VC = AS3600_2018_BeamConcreteShearStrength(CE, Naxial, M, MyXML, True, MyI, OptLookAtBot, ForceV, E, Asw, As_min, Vp)
            End Select
            Dim VC_Phi = AS_Return_PHI_Vc(CC.Fv, VC, MyXML, MyI)
            AS_vc = VC_Phi / shearA

        End Function

        ''' <summary>
        ''' Multiplies the nominal strength by the capacity factor and records both inputs alongside
        ''' the product.
        ''' </summary>
        Function AS_Return_PHI_Vc(ByRef PHI As Double, ByRef vc As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim VC_Phi As Double
            VC_Phi = vc * PHI
            With MyXML
                .Add_TwoParameterMultiply(GREEK_PHI & "V", "c", GREEK_PHI, "", "v", "c", Round(VC_Phi, MyI.RoundF), MyI.UnitF, Round(PHI, MyI.RoundF), Round(vc, MyI.RoundF))
            End With
            Return VC_Phi
        End Function

        ''' <summary>
        ''' Required steel strength is (Vdes − 0.5·fVc)/PHI, raised to at least fVc; the first
        ''' report line shows the value before that floor. For example, Vdes=300, fVc=200 and
        ''' PHI=0.75 give 266.7; Vdes=150 gives 66.7, which is raised to 200.
        ''' </summary>
        Function AS_Shear_Required_SteelResistance_PHI_Vs(ByRef PHI As Double, ByRef fVc As Double, ByRef Vdes As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim fVs As Double
            fVs = (Vdes - 0.5 * fVc) / PHI
            With MyXML
                .Add_FractionTwoByOne("Required steel strength V", "st", "V", "des", "", "- V", "c", "", GREEK_PHI, "", "", Round(fVs, MyI.RoundF), MyI.UnitF)
            End With
            fVs = Max(fVs, fVc)
            With MyXML
                .Add_TwoParameterMaxComma("V", "st", "V", "s", " V", "c", Round(fVs, MyI.RoundF), MyI.UnitF)
            End With
            Return fVs
        End Function

        ''' <summary>
        ''' Returns the 2018 concrete term as √fc times Vuc_0, where √fc is taken in MPa, capped at
        ''' 8 and converted back. The strain is clamped to 0–0.003, so θ in the report stays between
        ''' 29° and 50°. For example, strain 0.001 gives θ=36° and Vuc_0=0.4/2.5=0.16.
        ''' </summary>
        Function AS3600_2018_Return_Vuc(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, ByRef Mtotal As Double, ByRef VxTotal As Double, ByRef Paxial As Double, ByRef dv As Double, ByRef Ast As Double, ByRef Esteel As Double, ByVal OptRecord As Boolean, ByRef Asv As Double, ByRef AsvMin As Double) As Double
            Dim Mu = Mtotal
            Dim Vu As Double = VxTotal
            Dim Theta = 36.0

            ' Strain is moment over the lever arm plus shear, less half the axial force, divided
            ' by twice the steel stiffness. A larger positive Paxial lowers it, and a zero dv,
            ' Esteel or Ast divides by zero.
            Dim Epsilon = (Abs(Mu / (dv * MyI.ConvDX)) + Abs(Vu) - 0.5 * Paxial) / (2 * Esteel * Ast * MyI.ConvFY)
            Dim Maxvalue = 0.003
            Epsilon = Min(Epsilon, Maxvalue)
            Epsilon = Max(Epsilon, 0)
            If (OptRecord) Then
                With MyXML
                    .Add_SimpleEqual(Mod_Math.GREEK_Epsilon, "x", Round(Epsilon, 8), " calculated ")
                End With
            End If

            Theta = 29 + 7000 * Epsilon ' Eq. (25)

            If (OptRecord) Then
                With MyXML
                    .Add_TwoParameterMultiply(GREEK_THETA, "v", "29 +7000", "", GREEK_Epsilon, "x", Round(Theta, 3), "deg")
                End With
            End If

            Theta = RAD(Theta) ' Theta in radians

            Dim fc1 As Double = Return_FcMPA(fc, MyI) ' Convert fc to MPa

            Dim Vuc_0 As Double = 0.4 / (1 + 1500 * Epsilon) ' Eq. (24)

            ' When the provided stirrups are below the minimum, a size factor reduces Vuc_0 with
            ' depth. kv is 1.0 up to 65 MPa, since Max(1.0, 0.8) evaluates to 1.0, and 2.0 above
            ' that.
            If (Asv < AsvMin) Then
                Dim kv As Double
                If fc1 <= 65.0 Then
                    kv = Max(1.0, 0.8)
                Else
                    kv = 2.0
                End If
                Vuc_0 = Vuc_0 * (1.3 / (1 + kv * dv * MyI.ConvDX)) 'Eq.(26)
            End If

            Dim fc1_Sqrt = Sqrt(fc1)

            ' For example, 40 MPa gives 6.32, which is kept, while 80 MPa gives 8.94, which is
            ' capped to 8.
            fc1_Sqrt = Min(fc1_Sqrt, 8.0F) 'Limit fcdoubleprime to 8 

            Dim fc_Sqrt = Return_FcFromMPA(fc1_Sqrt, MyI)


            Dim Vuc As Double = fc_Sqrt * Max(Vuc_0, 0)

            Return Vuc
        End Function

        ''' <summary>
        ''' Crushing limit is 0.55·fc·cotθ/(1+cot²θ), which equals 0.55·fc·sinθ·cosθ, in the
        ''' caller's fc units; the caller multiplies it by the shear area. Unlike Vuc, the strain
        ''' here is not clamped, so θ can fall outside 29°–50°. For example, strain 0.001 gives
        ''' θ=36°, cotθ≈1.376 and Vucmax≈0.2615·fc.
        ''' </summary>
        Function AS3600_2018_Return_VucMax(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, ByRef Mtotal As Double, ByRef VxTotal As Double, ByRef Paxial As Double, ByRef dv As Double, ByRef Ast As Double, ByRef Esteel As Double, ByVal OptRecord As Boolean) As Double
            Dim Mu = Mtotal
            Dim Vu As Double = VxTotal
            Dim Theta As Double = 36.0F

            Dim Epsilon = (Abs(Mu / (dv * MyI.ConvDX)) + Abs(Vu) - 0.5 * Paxial) / (2 * Esteel * Ast * MyI.ConvFY)
            If (OptRecord) Then
                With MyXML
                    .Add_SimpleEqual(Mod_Math.GREEK_Epsilon, "x", Round(Epsilon, 8), " calculated ")
                End With
            End If

            Theta = 29 + 7000 * Epsilon ' Eq. (25)
            If (OptRecord) Then
                With MyXML
                    .Add_TwoParameterMultiply(GREEK_THETA, "v", "29 +7000", "", GREEK_Epsilon, "x", Round(Theta, 3), "deg")
                End With
            End If
            Theta = RAD(Theta) ' Theta in radians

            Dim Vucmax As Double = 0.55 * fc * (Mod_Math.cot(Theta) / (1 + cot(Theta) ^ 2))


            Return Vucmax
        End Function
        ''' <summary>
        ''' Minimum shear steel per unit spacing is 0.08·√fc·(Avc/d)/fy, both stresses in MPa. Avc/d
        ''' gives back the web width when Avc is width times d, which is what the default shear area
        ''' is.
        ''' </summary>
        Function AS3600_AvMin(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef Avc As Double, ByRef CC As ConcreteCode, ByRef Sv As Double, ByRef fy As Double, ByRef d As Double, ByRef bw As Double, ByRef MyI As ProjectInformation) As Double
            Dim fc1 As Double = Return_FcMPA(fc, MyI)
            Dim fy1 As Double = Return_FcMPA(fy, MyI)

            AS3600_AvMin = 0.08 * Sqrt(fc1) * (Avc / d) / fy1

        End Function

        ''' <summary>
        ''' Minimum longitudinal steel is αb·(D/d)³·(0.1·fc/fy)·bw·d, with d from the chosen layer's
        ''' cover and D the full height. For example, αb=0.2, D=500, d=450, fc=32, fy=500 and bw=300
        ''' give about 237. The text summary is always appended; the XML lines only when
        ''' Version_Show_Equations is set.
        ''' </summary>
        Public Function AS3600_2018_Return_As_min(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef IsTopReinforcement As Boolean) As Double
            Dim alim As Double
            Dim bef As Double = MyCE.Bf
            Dim d As Double = MyCE.H
            Dim D1 As Double = MyCE.H
            Dim bw As Double = MyCE.Tw

            If (IsTopReinforcement = True) Then
                d = D1 - MyCE.RStop(0).C
            Else
                d = D1 - MyCE.RSbot(0).C
            End If

            ' αb is 0.2 with the flange width for Types 0 and 11, and the flanged rule for Types
            ' 1, 3 and 6. All other types leave αb at 0, which makes the result zero.
            Select Case MyCE.Type
                Case 0, 11
                    alim = 0.2
                    bw = MyCE.Bf
                Case 1, 3 'Tsection
                    ' For T-sections the web counts as in tension when bottom steel is checked;
                    ' L-sections pass the flag the other way. Effective depth and full height land
                    ' in the helper's Ds and d parameters, in that order.
                    alim = AS3600_2018_ab_Tsections(bef, MyCE.Tw, d, D1, Not IsTopReinforcement)
                Case 6 'lsection
                    alim = AS3600_2018_ab_Tsections(bef, MyCE.Tw, d, D1, IsTopReinforcement)
                Case 2 'rect
                Case 4 'circular
                Case 5 'pipe

            End Select

            AS3600_2018_Return_As_min = alim * Pow(D1 / d, 3) * (0.1 * MyCE.Fc / MyCE.Fy) * bw * d

            TempS = TempS + "Minimum longitudinal reinforcement:" & vbNewLine
            TempS = TempS + "So, As_min= " & CStr(AS3600_2018_Return_As_min) & " " & MyI.UnitA & vbNewLine

            If (Version_Show_Equations) Then
                With MyXML
                    .Add_SimpleEqual("a", "b", Round(alim, 3), " Section 8.1.6")
                    .Add_ThreeParameterMerge("a", "vmin", "a", "b", "", "", "", "(D/d)", "", "3", "", "(0.1 fc/fy) d b", "w", "", "", Round(AS3600_2018_Return_As_min, MyI.RoundA), " Eq. 8.1.6.1(2)")
                End With
            End If


        End Function

        ''' <summary>
        ''' Flanged-section αb is 0.2 plus a flange-ratio term, with a lower bound that grows with
        ''' bef/bw: power 0.25 with the web in tension and 2/3 otherwise. Equal widths give 0.2 in
        ''' both branches. For example, bef/bw=3 and Ds/d=0.3 with the web in tension give
        ''' 0.2+2·(0.12−0.18)=0.08, which is raised to 0.2·3^0.25≈0.263.
        ''' </summary>
        Public Function AS3600_2018_ab_Tsections(ByRef bef As Double, ByRef bw As Double, ByRef Ds As Double, ByRef d As Double, ByVal WebInTension As Boolean) As Double
            If (WebInTension = True) Then
                AS3600_2018_ab_Tsections = 0.2 + (bef / bw - 1) * (0.4 * Ds / d - 0.18)
                AS3600_2018_ab_Tsections = Max(AS3600_2018_ab_Tsections, 0.2 * Pow(bef / bw, 0.25))
            Else
                AS3600_2018_ab_Tsections = 0.2 + (bef / bw - 1) * (0.25 * Ds / d - 0.08)
                AS3600_2018_ab_Tsections = Max(AS3600_2018_ab_Tsections, 0.2 * Pow(bef / bw, 2 / 3))
            End If
        End Function

        ''' <summary>
        ''' Slab punching stress is 0.17·(1+2/bH)·√fc, capped at 0.37·√fc, plus 0.3 of the prestress
        ''' stress, all times PHI_CODE. The cap governs when bH is below about 1.7: bH=1 gives
        ''' 0.51√fc, which is capped to 0.37√fc, while bH=2 gives 0.34√fc. Inputs go to MPa, and the
        ''' result is converted back unless UnitSystem is 2.
        ''' </summary>
        Public Function AS3600_2028_Vvo_ShearStrengthSlabs(ByRef fc As Double, ByRef MyI As ProjectInformation, ByVal IncludesShearHead As Boolean, ByRef bH As Double, ByRef sigma_SCP As Double, ByRef PHI_CODE As Double) As Double

            Dim fSCP As Double = Return_FcMPA(sigma_SCP, MyI)
            Dim fc_mpa As Double = Return_FcMPA(fc, MyI)
            Dim Vvo As Double = 0.17 * (1 + (2 / bH)) * (Sqrt(fc_mpa))
            Vvo = Min(Vvo, 0.37 * Sqrt(fc_mpa))

            AS3600_2028_Vvo_ShearStrengthSlabs = PHI_CODE * (Vvo + 0.3 * fSCP)
            If (MyI.UnitSystem <> 2) Then
                AS3600_2028_Vvo_ShearStrengthSlabs = Return_FcFromMPA(AS3600_2028_Vvo_ShearStrengthSlabs, MyI)
            End If

        End Function
        ''' <summary>
        ''' Tensile strength is a constant times √fc in MPa, converted back to project stress units
        ''' unless UnitSystem is 2.
        ''' </summary>
        Function AS_fctm(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double
            Dim F1 As Double
            Dim fctm As Double
            Dim ConvertF1 = 1.0
            F1 = Return_FcMPA(fc, MyI)
            fctm = Peak_Gr_Acc_Double_036 * Math.Sqrt(F1)
            If (MyI.UnitSystem <> 2) Then
                ConvertF1 = DetermineUnitConvertorFy(2, MyI.UnitSystem)
                fctm = fctm * ConvertF1
            End If
            Return fctm

        End Function

    End Class

End Module
End Namespace
