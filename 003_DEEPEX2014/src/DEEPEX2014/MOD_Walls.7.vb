' Computes shear capacities for several kinds of retaining-wall section and stores them in the
' VultL and VultR arrays of WallBeamResults, indexed by elevation and by MyN. The section kinds
' are steel plates, steel soldier piles, sheet piles, vinyl and corrugated sheeting, and plain
' concrete pile walls. Tall_Steel turns a steel code index and a yield stress into a design shear
' stress, which Vcap_SoldierPile and Vcap_SheetPile multiply by a shear area.
' Set_Dummy_ConcreteSectionsFromWall builds a ConcreteSection array from the wall's Diaphragm
' entries for use by an RCsolver. Most subs also append calculation steps to MyXML_Result reports,
' and elevations flagged by DoNotUseBaseWall are left untouched.
Imports System.Data.Common
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_SteelBeamCalculator
Imports DEEPEX2014.MOD_RCsolver_Calculations
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_Walls

    ''' <summary>
    ''' Writes one plate shear capacity, area times Fvy with PhiV fixed at 1, to every elevation
    ''' 0..Nd that is not skipped. When OptionExamineWithExistingCap is set, the plate capacity
    ''' instead only lowers the values already stored in VultL and VultR.
    ''' </summary>
    Public Sub VSPsteelPlate_Wall(ByRef P3 As Project3D_Deep, ByRef MyW As WallBeamResults, ByVal MyN As Integer,
                     ByVal MyU As Integer, ByRef DS As DesignSection,
                     ByVal OptionExamineWithExistingCap As Boolean, ByRef MyWsec As Wall, Optional IsRect As Boolean = True)
        Dim U As Integer, ForVcheck As Double, PhiV As Double = 1.0
        Dim Avplate As Double
        ' By default the area is a circle of diameter W*ConvLD. With IsRect the next line replaces
        ' it with W*ConvLD²*S; for example W=1, ConvLD=12, S=0.5 gives 72.
        Avplate = PI / 4.0 * (MyWsec.W * DS.ProjectInfo.ConvLD) ^ 2
        If IsRect = True Then Avplate = MyWsec.W * (DS.ProjectInfo.ConvLD) ^ 2 * MyWsec.S
        Dim Fvy As Double
        ' The shear yield stress is the material's Fb, scaled by the code's Rv factor and
        ' converted by ConvFY.
        Fvy = P3.Steel(MyWsec.SteelMatIndex).Fb * SteelCodes(DS.SteelCodeIndex).Rv * DS.ProjectInfo.ConvFY
        If OptionExamineWithExistingCap = False Then
            For U = 0 To MyW.Nd
                ' Skipped elevations keep whatever capacity they already held.
                If MyW.DoNotUseBaseWall(U, MyN) = True Then Continue For
                MyW.MyXML(U, MyN).Add_SimpleText("Examine wall shear capacity at El. " & Math.Round(MyW.EL(U), 3))
                ForVcheck = Avplate * Fvy
                MyW.VultL(U, MyN) = PhiV * ForVcheck
                MyW.MyXML(U, MyN).Add_TwoParameterMultiply("Design steel plate shear capacity V", "cap.des",
                                   Math.Round(Avplate, DS.ProjectInfo.RoundA), "",
                                   Math.Round(Fvy, DS.ProjectInfo.RoundF + 1), "", Math.Round(MyW.VultL(U, MyN), P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF)
                ' Both sides get the same capacity in this branch, so any earlier value is
                ' overwritten.
                MyW.VultR(U, MyN) = MyW.VultL(U, MyN)
            Next
        Else
            Dim ForExistingCap As Double
            'compare with existing
            For U = 0 To MyW.Nd
                If MyW.DoNotUseBaseWall(U, MyN) = True Then Continue For
                MyW.MyXML(U, MyN).Add_SimpleText("Examine wall shear capacity at El. " & Math.Round(MyW.EL(U), 3))
                ForExistingCap = Fvy * Avplate
                ForVcheck = PhiV * ForExistingCap
                MyW.MyXML(U, MyN).Add_TwoParameterMultiply("Design steel plate shear capacity V", "ult",
                                   Math.Round(Avplate, DS.ProjectInfo.RoundA) & DS.ProjectInfo.UnitA, "",
                                   Math.Round(Fvy, DS.ProjectInfo.RoundF + 1), "", Math.Round(ForVcheck, P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF)
                ' The report shows the minimum against the left value only.
                MyW.MyXML(U, MyN).Add_TwoParameterMinComma("Design shear capacity smaller than current value V", "cap.des",
                                            Math.Round(ForVcheck, P3.GeneralInfo.RoundF), "",
                                        Math.Round(ForVcheck, P3.GeneralInfo.RoundF), "", Math.Round(Math.Min(ForVcheck, MyW.VultL(U, MyN)), P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF)
                ' Left and right are each reduced against their own existing value, so they can
                ' still differ after this loop if they differed before it.
                MyW.VultL(U, MyN) = Math.Min(ForVcheck, MyW.VultL(U, MyN))
                MyW.VultR(U, MyN) = Math.Min(ForVcheck, MyW.VultR(U, MyN))
            Next
        End If

    End Sub


    ''' <summary>
    ''' Returns the design shear stress for steel code index MyN. For EC3 codes it is
    ''' Fy/(√3·GammaM0); otherwise it is Fy·PhiShear·Rv. For example, index 1 with Fy=50 and Rv=0.6
    ''' gives 50·0.9·0.6=27.
    ''' </summary>
    Function Tall_Steel(ByVal MyN As Integer, ByVal Fy As Double, ByRef MyXML As MyXML_Result,
                        ByRef MyI As ProjectInformation, ByRef IsEQK As Boolean, Optional Overstress As Double = 1) As Double
        Dim PhiShear As Double = 1.0, UlFy As Double
        UlFy = SteelCodes(MyN).Rv

        ' Codes not listed here, including 5, keep the initial PhiShear of 1.0.
        Select Case MyN
            Case 0 'Aisc-asd89
                PhiShear = 1.0
            Case 1 'Aisc-lfd
                PhiShear = 0.9
            Case 2 'aisc-360-16
                PhiShear = 0.9
            Case 3 'aisc-360-16
                PhiShear = 1.0
            Case 4 'Eurocode
                PhiShear = 0.85
            Case 6
                PhiShear = 0.9
            Case 24 'AASHTO LRFD 
                PhiShear = 0.9
            Case 35 'AISC 341-16 Chapter F Specification
                ' With seismic loading the factor becomes 1.5. Otherwise an Overstress other than
                ' 1 replaces it, and when Overstress is 1 the factor stays 1.0.
                If IsEQK = True Then
                    PhiShear = 1.5
                    MyXML.Add_SimpleText("Increase PHI for shear by 50% for seismic per Chapter 9")
                Else
                    If Overstress <> 1 Then
                        PhiShear = Overstress
                        MyXML.Add_SimpleText("Increase PHI for shear times " & Math.Round(Overstress, 3) & " for ASD combination overstress")
                    End If
                End If


            Case 5 'EC3
                'no PHI 

        End Select

        Dim ForVn As Double
        ' The EC3 branch uses neither PhiShear nor Rv, so the factors chosen above only affect the
        ' other branch.
        If SteelCodes(MyN).IsEC3code Then
            ForVn = Fy / (Math.Sqrt(3) * SteelCodes(MyN).GammaM0)
            MyXML.Add_FractionOneByTwo("Design shear stress t", "des", "F", "y", "", "3", "", "0.5", GREEK_GAMMA, "M0", "", Math.Round(ForVn, MyI.RoundF), MyI.UnitFy)
        Else
            ForVn = Fy * PhiShear * UlFy
            MyXML.Add_SimpleEqual("Reduction factor for shear " & GREEK_PHI, "v", Math.Round(PhiShear * UlFy, 3), " ")
            MyXML.Add_TwoParameterMultiply("Design shear stress t", "des", GREEK_PHI & " F", "y",
                                   Math.Round(PhiShear * UlFy, 3), "", Math.Round(ForVn, MyI.RoundF), MyI.UnitFy)
        End If
        Return ForVn
    End Function

    ''' <summary>
    ''' For non-EC3 codes the shear area is chosen by section type and multiplied by the Tall_Steel
    ''' stress, converted by ConvAE and ConvE. EC3 codes delegate both the shear area and the
    ''' resistance to SteelBeamCalculator.
    ''' </summary>
    Function Vcap_SoldierPile(ByRef MyST As SteelBeam, ByVal MyN As Integer, ByRef MyU As Integer, ByRef MyXML As MyXML_Result,
                              ByRef S As Steel_Code, ByRef MyI As ProjectInformation, ByRef IsEQK As Boolean, Optional Overstress As Double = 1) As Double
        Dim Vecap As Double
        Dim ShearArea As Double
        If S.IsEC3code = False Then

            ' Types 0 and 3 use the web between the flanges, so D=12, tf=0.5, tw=0.3 gives
            ' 11·0.3=3.3. Type 2 doubles that, and type 1 takes the whole area A. Any other type
            ' leaves ShearArea at 0, which gives zero capacity.
            Select Case MyST.Type
                Case 0
                    ShearArea = (MyST.D - 2 * MyST.tf) * MyST.tw
                    MyXML.Add_ThreeParameterMerge("Shear area A", "v", "(D", "", "", "-", "", "2 t", "f", "", "", ") t",
                           "w", "", "", Math.Round(ShearArea, MyI.RoundA), MyI.UnitA)
                Case 3
                    ShearArea = (MyST.D - 2 * MyST.tf) * MyST.tw
                    MyXML.Add_ThreeParameterMerge("Shear area A", "v", "(D", "", "", "-", "", "2 t", "f", "", "", ") t",
                           "w", "", "", Math.Round(ShearArea, MyI.RoundA), MyI.UnitA)
                Case 2 'double C-D
                    ShearArea = (MyST.D - 2 * MyST.tf) * MyST.tw * 2
                    MyXML.Add_ThreeParameterMerge("Shear area A", "v", "2 (D", "", "", "-", "", "2 t", "f", "", "", ") t",
                           "w", "", "", Math.Round(ShearArea, MyI.RoundA), MyI.UnitA)
                Case 1 'Pipe
                    ShearArea = MyST.A
                    MyXML.Add_SimpleEqual("Shear area is taken as user defined pipe area A", "v", Math.Round(ShearArea, MyI.RoundA), MyI.UnitA)
            End Select
            Dim fv As Double
            ' MyN selects the code inside Tall_Steel, while the branch above is decided by
            ' S.IsEC3code.
            fv = Tall_Steel(MyN, MyST.Fy, MyXML, MyI, IsEQK, Overstress) * MyI.ConvAE * MyI.ConvE
            MyXML.Add_TwoParameterMultiply("Design shear capacity V", "cap.des1", "t", "des", "A", "v", Math.Round(fv * ShearArea, MyI.RoundF), MyI.UnitF)
            Vecap = fv * ShearArea
        Else
            Dim SelectionCalculator As New SteelBeamCalculator
            ShearArea = SelectionCalculator.EC7_ShearArea_Avx(MyST, MyXML, MyI, Nothing)
            ' Resistance is taken about the "y" axis from the EC3 shear area.
            Vecap = SelectionCalculator.EC7_Shear_VplRD(ShearArea, MyST.Fy, S, MyI, MyXML, "y")
        End If
        Return Vecap
    End Function

    ''' <summary>
    ''' Scales the design stress by the web area h·t of one sheet-pile section. It then converts
    ''' that to the wall spacing by multiplying by S·ConvLD and dividing by the section width b.
    ''' </summary>
    Function Vcap_SheetPile(ByRef SH As SheetPile, ByVal MyN As Integer, ByRef MyW As Wall, ByRef MyU As Integer,
                            ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, ByRef IsEQK As Boolean, Optional Overstress As Double = 1) As Double
        Dim fv As Double, Tm As Double
        fv = Tall_Steel(MyN, MyW.FySteel, MyXML, MyI, IsEQK, Overstress)

        Dim t As Double
        ' A zero web thickness falls back to the flange thickness.
        If SH.Tw = 0 Then
            t = SH.Tf
        Else
            t = SH.Tw
        End If
        ' For example, h=10, t=0.5 and a spacing equal to b give Tm = fv·5 times the unit
        ' conversions.
        Tm = fv * SH.h * t * (MyW.S * MyI.ConvLD) * MyI.ConvAE * MyI.ConvE / SH.b

        Return Tm

    End Function

    ''' <summary>
    ''' Uses the sheet's allowable shear per unit spacing times S. For non-service checks the value
    ''' is divided by FS_STR.
    ''' </summary>
    Sub VvinylSheetPile_Wall(ByRef MyWsec As Wall, ByVal MyN As Integer, ByVal MyU As Integer,
                     ByRef DS As DesignSection, ByRef MyW As WallBeamResults, ByVal isService As Boolean, ByRef FS_STR As Double)
        Dim U As Integer
        Dim InputV As Double

        InputV = MyWsec.MyVinylSheet.Vallow * MyWsec.S
        If isService = False Then InputV = MyWsec.MyVinylSheet.Vallow * MyWsec.S / FS_STR
        For U = 0 To MyW.Nd
            ' Unlike the other loops, this one leaves the sub at the first flagged elevation, so
            ' all later elevations keep their previous values.
            If MyW.DoNotUseBaseWall(U, MyN) = True Then Exit Sub
            MyW.VultL(U, MyN) = InputV
            MyW.VultR(U, MyN) = MyW.VultL(U, MyN)
        Next

    End Sub


    ''' <summary>
    ''' Gets a per-unit shear capacity from the corrugated sheeting calculator, using the seismic
    ''' flag stored for MyN, and scales it by the spacing S.
    ''' </summary>
    Sub VcorrugatedSheetPile_Wall(ByRef MyWsec As Wall, ByVal MyN As Integer,
                                  ByRef DS As DesignSection, ByRef MyW As WallBeamResults, ByRef FS_STR As Double)
        Dim U As Integer
        Dim MyXML As New MyXML_Result
        Dim IsEQK As Boolean = DS.IsSeismic(MyN)
        Dim InputV As Double = MOD_CorrugatedSheetingCalculator.CorrugatedSheetingCalculator.CalculateShearCapacity(
                                MyWsec.CorrugatedSheet, DS.ProjectInfo, SteelCodes(DS.SteelCodeIndex), FS_STR, MyXML, False, IsEQK)
        InputV *= MyWsec.S
        For U = 0 To MyW.Nd
            ' As in the vinyl routine, the first flagged elevation ends the sub.
            If MyW.DoNotUseBaseWall(U, MyN) = True Then Exit Sub
            MyW.VultL(U, MyN) = InputV
            MyW.VultR(U, MyN) = MyW.VultL(U, MyN)
        Next

    End Sub

    ''' <summary>
    ''' Resizes MySLB to match the wall's Diaphragm array and copies each diaphragm into a new
    ''' ConcreteSection. It then sets design strengths from concrete code CurrentCode and,
    ''' optionally, derives user rebars from the wall.
    ''' </summary>
    Sub Set_Dummy_ConcreteSectionsFromWall(ByRef RCS As RCsolver, ByRef MyW As Wall, ByRef MySLB() As ConcreteSection,
                                           ByRef CurrentCode As Integer, ByVal OptTreatAsSlab As Boolean, ByVal SectionType As Integer,
                                           ByRef OptSetAsUserBars As Boolean, ByRef MyI As ProjectInformation)
        Dim i As Integer
        Dim UB As Integer = MyW.Diaphragm.GetUpperBound(0)
        ReDim MySLB(UB)
        ' The factor kt is computed once and reused for every section's Fcd.
        Dim f1 As Double = RCS.Return_kt(MyI, ConcreteCodes(CurrentCode))
        For i = 0 To UB
            MySLB(i) = New ConcreteSection(0)
            MyW.Diaphragm(i).Copy(MySLB(i))
            ' For section type 0 the thickness is raised to at least Bf. The wall's own diaphragm
            ' is updated too, so the wall is changed as a side effect.
            If SectionType = 0 Then
                MySLB(i).Tw = Math.Max(MySLB(i).Tw, MySLB(i).Bf)
                MyW.Diaphragm(i).Tw = MySLB(i).Tw
            End If
            MySLB(i).UseGFRP = MyW.UseGFRP
            MySLB(i).GFRPmatIndex = MyW.GFRPmatIndex
            MySLB(i).RebarMatIndex = MyW.Diaphragm(i).RebarMatIndex
            MySLB(i).Type = SectionType
            MySLB(i).TreatAsSlab = OptTreatAsSlab
            MySLB(i).Fcd = RCS.Return_Fcd(MySLB(i).Fc, ConcreteCodes(CurrentCode).gConc, ConcreteCodes(CurrentCode).acc, f1)
            MySLB(i).Fyd = RCS.Return_Fyd(ConcreteCodes(CurrentCode), MySLB(i).Fy, ConcreteCodes(CurrentCode).gSteel, MyI)
            If OptSetAsUserBars Then
                MySLB(i).UseUserRebars = True
                Select Case MyW.WallTypeClassIndex
                    Case 29 'Concrete T soldier pile
                        ' T-shaped classes derive bars only when the wall's diaphragm does not
                        ' already use user rebars; otherwise the copied bars are kept.
                        If MyW.Diaphragm(i).UseUserRebars = False Then
                            ConcreteTsection_DetermineUserBarsFromWall(MySLB(i))
                        Else

                        End If
                    Case 30
                        If MyW.Diaphragm(i).UseUserRebars = False Then 'set from wall shear reinforcement to section
                            ConcreteInvertedTsection_DetermineUserBarsFromWall(MySLB(i))
                        Else

                        End If
                        ' The stirrup leg count always comes from the first diaphragm, whatever i
                        ' is.
                        MySLB(i).N_stirrup_legs = MyW.Diaphragm(0).N_stirrup_legs
                    Case Else
                        ConcreteRect_DetermineUserBarsFromWall(MySLB(i))
                        ' Leg count is Bf/Sh when the spacing is positive, and 0 otherwise, to
                        ' avoid dividing by a zero spacing.
                        If MyW.Diaphragm(i).Sh > 0 Then MySLB(i).N_stirrup_legs = MySLB(i).Bf / MyW.Diaphragm(i).Sh Else MySLB(i).N_stirrup_legs = 0
                End Select
            End If
            ' Uncased sections with PrestressType 0 are marked as drilled piles.
            If MySLB(i).HasExternalCasing = False Then
                If MySLB(i).PrestressType = 0 Then MySLB(i).IsDrilledPile = True
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Computes one unreinforced-concrete shear capacity for the wall and writes it to every
    ''' unskipped elevation. It uses half the wall area when the piles are treated as
    ''' non-intersecting; otherwise it takes the smaller of a net-area check and an intersection
    ''' check.
    ''' </summary>
    Sub Vcapacity_PlainPileWall(ByRef MyN As Integer, ByRef MyW As Wall, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef Wres As WallBeamResults, ByRef IsPlainConcrete As Boolean)
        Dim U As Integer
        ' The length conversion is fixed at 12 when MyU is 0 or 1 and taken from the project
        ' otherwise.
        Dim ConvLD As Double = 12
        If MyU > 1 Then ConvLD = MyI.ConvLD
        Dim S As Double = MyW.S * ConvLD
        Dim D As Double = MyW.Diaphragm(0).H
        ' Without reinforcement the diameter comes from W in length units instead of the diaphragm
        ' height H.
        If MyW.UseReinforcement = False Then D = MyW.W * ConvLD
        Dim R As Double = D / 2
        Dim Av As Double
        '#2 equation 7-13/cl7.12.8 of ACI 318-11 rules
        'AREA rule
        Dim gConc As Double = Project3D.Concrete(MyW.ConcMatIndex).g
        Dim fvc As Double
        Dim gWater As Double = WaterSetDensity(0, MyI)
        Dim lambda1 As Double
        Dim UnReinforced As Boolean
        lambda1 = 0.85
        Dim iAlt As Double = 1
        ' Mode 1 lowers lambda1 to 0.6. Concrete lighter than 2.25 times the water density is
        ' treated as lightweight, and the stress is then multiplied by 0.75.
        Select Case MyW.PlainConcreteCodeMode
            Case 0
                'ACI 318-02 and earlier
            Case 1
                lambda1 = 0.6
                If gConc < gWater * 2.25 Then
                    UnReinforced = True
                    iAlt = 0.75 'lightweight
                End If
        End Select
        fvc = VFrFvc_ACI318(0, MyW.Fc, lambda1, MyU, MyI, True, IsPlainConcrete) * iAlt
        Dim MyXML As New MyXML_Result
        MyXML.Add_SimpleText("Unreinforced concrete wall capacity per ACI 318-19 using concrete " & GREEK_PHI)
        If UnReinforced = True Then
            MyXML.Add_SimpleEqual(GREEK_Lamda, "", "0.75", "light weight concrete")
        Else
            MyXML.Add_SimpleEqual(GREEK_Lamda, "", "1", "normal weight concrete")
        End If
        MyXML.Add_SimpleEqual(GREEK_PHI & "f", "cv", Math.Round(lambda1, 3) & " " & GREEK_Lamda & " 2 (fc.ksi)^0.5 = " & Math.Round(fvc, MyI.RoundF + 2), MyI.UnitF & "/" & MyI.UnitD & "2")
        Dim Vcap As Double
        Av = MyW.Diaphragm(0).A
        ' Piles no wider than half their spacing, or WallType 0, use half the wall area.
        If (D <= 0.5 * S) Or MyW.WallType = 0 Then
            Vcap = Av * fvc / 2
            MyXML.Add_TwoParameterMultiply("V", "cap.ult", "0.5 A", "wall", GREEK_PHI & "f", "cv",
                                   Math.Round(Vcap, MyI.RoundF + 2), MyI.UnitF & "/" & MyI.UnitD & "2 divided by two for non-intersecting walls")
        Else
            'pile intersection area
            '2 time the area of a half circle intersection per ACI 318-11 RULE 21.9.4.4.a
            'fvall ref 3 shall not be greater than fvallU, as ref 2 restricts it to 0.5fvallu
            'semi-ref 4 states intersectin shear of two pile should not exceed value given by ACI 318-11, rules 11.11.1-3 (1.0fc included in area here)
            Dim Alpha As Double
            Dim Pshear As Double
            Dim V4 As Double
            Dim Aint1 As Double
            Dim Vnet As Double
            Dim Aint2 As Double
            Dim Avn As Double
            Dim V As Double
            ' This angle needs 0.5·S/D ≤ 1, which the branch condition ensures. For example, D=36
            ' and S=24 give acos(0.333)≈1.231 rad (70.5°).
            Alpha = Math.Acos(0.5 * S / D)
            MyXML.Add_SimpleEqual(GREEK_ALPHA, "int", "acos(0.5 S/diam)= " & Math.Round(DEG(Alpha), 1), " deg. (half intersection angle)")
            ' Continuing the example with R=18, the length is 2·18·0.9428≈33.9.
            Pshear = R * Math.Sin(Alpha) * 2
            MyXML.Add_TwoParameterMultiply("D", "vc", "2 R", "", "sin(" & GREEK_ALPHA & ".int)", "",
                                   Math.Round(Pshear, MyI.RoundDX), MyI.UnitD & " pile overlap")
            'ref 4
            V4 = Pshear * ConvLD * fvc * 4 * 2
            MyXML.Add_TwoParameterMultiply("V", "cap.u.p", "8 " & GREEK_PHI & "f", "vc", "D", "vc",
                                   Math.Round(V4, MyI.RoundF), " intersecion shear cap for two piles (4 for punching)")
            Aint1 = 0
            ' This simplifies to R²(α − sinα·cosα). With R=18 that is 324·(1.231−0.314)≈297.
            Aint2 = 2 * (0.5 * R * R * Alpha - 0.5 * R * Math.Cos(Alpha) * R * Math.Sin(Alpha))
            MyXML.Add_SimpleEqual("A", "inter", "2 (0.5 R1^2 angle.rad - 0.5 R1 Cos(angle.rad) R1 sin(angle.rad)=" & Math.Round(Aint2, MyI.RoundA) & MyI.UnitA, " half overlap area one pile")
            Avn = PI * R ^ 2
            MyXML.Add_SimpleEqual("A", "pile", Math.Round(Avn, MyI.RoundA) & MyI.UnitA, " single pile area based on radius")
            ' Two full circles minus four times Aint2: 2·1017.9 − 4·297 ≈ 848 in the example.
            Vnet = 2 * Avn - Aint2 * 4
            MyXML.Add_TwoParameterSubtract("A", "net.1", "2 A", "pile", "4 A", "inter",
                                   Math.Round(Vnet, MyI.RoundA), MyI.UnitA & " net concrete area over wall spacing of " & Math.Round(MyW.S, 3) & MyI.UnitL)
            MyXML.Add_SimpleEqual("A", "wall", Math.Round(Av, MyI.RoundA) & MyI.UnitA, " defined wall area from form")
            Av = Math.Min(Av, Vnet)
            MyXML.Add_TwoParameterMinComma("A", "shear", "A", "wall", "A", "net.1",
                                   Math.Round(Av, MyI.RoundA) & MyI.UnitA, " for shear calculation on whole section")
            V = Av * fvc
            MyXML.Add_TwoParameterMultiply("V", "cap.u.2", GREEK_PHI & "f", "cv", "A", "shear",
                                   Math.Round(V, MyI.RoundF), MyI.UnitF & " shear capacity on net area")
            ' The governing capacity is the smaller of the net-area value and the intersection
            ' value V4.
            Vcap = Math.Min(V, V4)
            MyXML.Add_TwoParameterMinComma("V", "cap.u", "V", "cap.u.p", "V", "cap.u.2", Math.Round(Vcap, MyI.RoundF), MyI.UnitF & " critical ultimate shear capacity")
        End If

        ' Every unskipped elevation receives the same capacity on both sides and a copy of the
        ' same report rows.
        For U = 0 To Wres.VultL.GetUpperBound(0)
            If Wres.DoNotUseBaseWall(U, MyN) = True Then Continue For
            Wres.VultL(U, MyN) = Vcap
            Wres.VultR(U, MyN) = Vcap
            Wres.MyXML(U, MyN).MyRow.AddRange(MyXML.MyRow)
        Next

    End Sub


End Module
End Namespace
