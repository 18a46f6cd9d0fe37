' Computes structural capacities of helical and non-helical pile shafts by design code. For one
' stress point it builds a SteelBeam from the anchor shaft, adding any external pipe and concrete
' fill and reducing both for steel thickness loss. It then builds a BeamLoad from the stage's
' axial load and the point's moment and shear envelopes, applies an LRFD load factor if needed,
' runs the steel-beam checks, and writes the capacities and stress ratio back to the stress point
' and the stage results. SetMPlsForNonHelicalSections fills the shared MPLwithConc and
' MPLwithoutConcrete arrays, which the all-points routine then passes to each point's calculation.
' Other routines cap the tension capacity by a mechanical connection and add up the axial
' capacities of steel, concrete and bars.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator

        ''' <summary>
        ''' calculates structural capacity for pile using codes Begin_CalculateStressPoint_Structural(section capacity of helical pile shaft
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub CalculateStructuralCapacityWithCodesStressPoint(ByRef MyN As Integer, ByRef SP As Helical_Pile, ByRef DS As DesignSection, ByRef H() As Helical_Anchor, ByRef MyXL As MyXML_Result, ByRef STRP As StressPoint, ByRef iSTRP As Integer, ByRef MyAxLoads As LoadGroup, ByRef RES As HelicalPileResults)

            Dim CHK_BM As Beam_Check
            Dim M1 As SteelBeam
            Dim Bm1 As BeamLoad
            Dim SteelCalc2 As SteelBeamCalculator
            Dim MyMes1 As String

            Dim LF As Double
            Dim StrM As Double

            'Begin_CalculateStressPoint_Structural
            M1 = New SteelBeam
            Bm1 = New BeamLoad

            With MyXL
                ' Each stress point opens its report block with its elevation, rounded to three
                ' decimals, and its index, so the lines that follow can be traced to one point.
                .Add_SimpleText("Structural calculations at El." & Round(STRP.Z(iSTRP), 3) & " point " & iSTRP)
            End With

            ' SECTION_TYPE selects the overload that turns the section type into the external-pipe
            ' and concrete flags. The beam properties therefore follow the section type stored at
            ' this point, not the pile as a whole.
            PassToSteelBeam(M1, H(SP.Index), MyN, STRP.PYpileRES(iSTRP).SECTION_TYPE, RES, DS.ProjectInfo)

            ' Only a strictly positive compressive total takes this branch. A zero axial load
            ' falls through to the tension branch.
            If MyAxLoads.TotalLoadZcomp(MyN) > 0.0 Then

                With MyXL
                    .Add_SimpleText("Pile is in compression for stage " & MyN)
                End With
                With MyXL
                    .Add_SimpleEqual("F", "comp", Round(MyAxLoads.TotalLoadZcomp(MyN), Project3D.GeneralInfo.RoundF), Project3D.GeneralInfo.UnitF)
                End With


                ' PassLoadToBeamLoad also sets Mx from the load group, but the lines below replace
                ' it with the larger absolute end moment at this point.
                PassLoadToBeamLoad(MyAxLoads, Bm1, MyN, False)

                ' Each bending and shear component is the larger absolute value of the top and
                ' bottom results at the point, so the sign and the end that governs do not matter.
                Bm1.Mx = Max(Abs(STRP.PYpileRES(iSTRP).MTOP_XX), Abs(Abs(STRP.PYpileRES(iSTRP).MBOT_XX)))
                Bm1.Myy = Max(Abs(STRP.PYpileRES(iSTRP).MTOP_YY), Abs(STRP.PYpileRES(iSTRP).MBOT_YY))
                Bm1.Vx = Max(Abs(STRP.PYpileRES(iSTRP).VTOP_XX), Abs(STRP.PYpileRES(iSTRP).VBOT_XX))
                Bm1.Vy = Max(Abs(STRP.PYpileRES(iSTRP).VTOP_YY), Abs(STRP.PYpileRES(iSTRP).VBOT_YY))
            Else
                With MyXL
                    .Add_SimpleText("Pile is in tension for stage " & MyN)
                End With
                With MyXL
                    ' The compressive total is negated so that a tensile load is reported as a
                    ' positive number.
                    .Add_SimpleEqual("F", "tension", Round(-MyAxLoads.TotalLoadZcomp(MyN), Project3D.GeneralInfo.RoundF), Project3D.GeneralInfo.UnitF)
                End With
                PassLoadToBeamLoad(MyAxLoads, Bm1, MyN, True)
                Bm1.Mx = Max(Abs(STRP.PYpileRES(iSTRP).MTOP_XX), Abs(Abs(STRP.PYpileRES(iSTRP).MBOT_XX)))
                Bm1.Myy = Max(Abs(STRP.PYpileRES(iSTRP).MTOP_YY), Abs(STRP.PYpileRES(iSTRP).MBOT_YY))
                Bm1.Vx = Max(Abs(STRP.PYpileRES(iSTRP).VTOP_XX), Abs(STRP.PYpileRES(iSTRP).VBOT_XX))
                Bm1.Vy = Max(Abs(STRP.PYpileRES(iSTRP).VTOP_YY), Abs(STRP.PYpileRES(iSTRP).VBOT_YY))

            End If

            ' LF stays 1.0 unless the code is LRFD and the stage asks for the wall factor. The
            ' capacity division further down is skipped in that case.
            LF = 1.0
            'add load factor for wall if needed
            If SteelCodes(DS.SteelCodeIndex).IsLRFD And DS.Stages(MyN).UseWallFS Then
                LF = DS.Stages(MyN).FS_STR_Wall
                ' Scaling every load component, dead-load parts and torsion included, lets the
                ' code check run on factored loads.
                MultiplyBeamLoadsByFactor(Bm1, LF)
                With MyXL
                    .Add_SimpleEqual("Multiply loads by load factor LF", "user", Round(LF, 3), " since design code is LRFD")
                End With

            End If

            CHK_BM = New Beam_Check
            ' Sets the unbraced lengths from the stage's Lunbraced value. The block below may
            ' shrink them to a small value.
            PassBeamCheckOptions(CHK_BM, MyN, DS, RES) 'included in structural beam checks,

            ' Rare condition: Pile shaft IS a composite pipe, check option is set so that we consider only external unbraced length for buckling, 
            ' that is we don't need internal bracing and the unbraced length is small.
            'If helical without external and option to allow un-braceb moded unchecked (small unbraced length)

            If H(SP.Index).HasExternalPipe And SP.UnbracedMainShaftDoNotUse = True Then
                Dim DoesCheck As Boolean = False
                ' Only HELICAL, CONCRETE and STEEL points get the small length. PIPESTEEL and
                ' COMPOSITESTEEL points, which carry the external pipe, keep the stage unbraced
                ' length for buckling.
                Select Case STRP.PYpileRES(iSTRP).SECTION_TYPE
                    Case SectionType.HELICAL
                        DoesCheck = True
                    Case SectionType.CONCRETE
                        DoesCheck = True
                    Case SectionType.STEEL
                        DoesCheck = True
                End Select

                If DoesCheck Then
                    ' A length of 0.01 instead of zero keeps a nonzero length in the buckling
                    ' checks while making buckling practically irrelevant.
                    CHK_BM.Lb = 0.01
                    CHK_BM.Ltotal = 0.01
                    CHK_BM.Lx = 0.01
                    CHK_BM.Ly = 0.01
                    With MyXL
                        .Add_SimpleText("User preferences set to consider unbraced-buckling length only on section with external casing:")
                    End With
                    With MyXL
                        .Add_SimpleEqual("Unbraced length on main shaft without external casing L", "b.main", Round(0.01, 3), Project3D.GeneralInfo.UnitL & " set as a small value.")
                    End With
                End If
            End If

            SteelCalc2 = New SteelBeamCalculator

            SteelCalc2.Analyze_SteelBeamComb(M1, Bm1, CHK_BM, MyMes1, SteelCodes(DS.SteelCodeIndex), DS.ProjectInfo.UnitSystem, 0, False, MyXL, DS.ProjectInfo)
            ' The stress ratio from the combined analysis is stored before Mall_SteelBeam runs,
            ' because that call also writes to CHK_BM.StressCheck.
            StrM = CHK_BM.StressCheck

            ' Mall_SteelBeam returns the x-axis moment capacity. It also fills the y-axis moment,
            ' axial and shear capacities in CHK_BM, which are read on the following lines.
            STRP.PYpileRES(iSTRP).McapXX = SteelCalc2.Mall_SteelBeam(M1, SteelCodes(DS.SteelCodeIndex), CHK_BM, Bm1.P, DS.ProjectInfo.UnitSystem, Bm1.Mx, Bm1.Myy, False, 0, MyXL, Bm1.Vx, DS.ProjectInfo, Bm1.Vy)
            ' A helical shaft has the same section about both axes, so the y-axis moment capacity
            ' is taken to equal the x-axis one.
            If SP.isHelical Then CHK_BM.MaY = CHK_BM.MaX
            STRP.PYpileRES(iSTRP).McapYY = CHK_BM.MaY
            STRP.PYpileRES(iSTRP).Pcap = CHK_BM.Pa
            STRP.PYpileRES(iSTRP).VcapBOT = CHK_BM.VcapXX
            ' The top and bottom shear capacities get the same value because one section property
            ' set applies over the whole point.
            STRP.PYpileRES(iSTRP).VcapTOP = CHK_BM.VcapXX
            STRP.PYpileRES(iSTRP).VcapBOTYY = CHK_BM.VcapYY
            STRP.PYpileRES(iSTRP).VcapTOPYY = CHK_BM.VcapYY

            'reduce if Fs<1.0 (LRFD)
            If LF <> 1.0 Then
                ' Loads were multiplied by LF, so the capacities are divided by it to put them on
                ' the same basis as the unfactored demands. For example, with LF = 1.5 a moment
                ' capacity of 300 becomes 200. The stress ratio is left as it is.
                STRP.PYpileRES(iSTRP).McapXX *= (1.0 / LF)
                STRP.PYpileRES(iSTRP).McapYY *= (1.0 / LF)
                STRP.PYpileRES(iSTRP).Pcap *= (1.0 / LF)
                STRP.PYpileRES(iSTRP).VcapBOT *= (1.0 / LF)
                STRP.PYpileRES(iSTRP).VcapTOP = STRP.PYpileRES(iSTRP).VcapBOT
                STRP.PYpileRES(iSTRP).VcapBOTYY *= (1.0 / LF)
                STRP.PYpileRES(iSTRP).VcapTOPYY = STRP.PYpileRES(iSTRP).VcapBOTYY
            End If
            ' The point keeps the larger of the two stress ratios: the one from the combined
            ' analysis and the one left after the capacity call.
            STRP.PYpileRES(iSTRP).StressCheck = Max(CHK_BM.StressCheck, StrM)
            ' RES.StressCheckSTR holds, for each stage, the largest ratio over all stress points
            ' processed so far.
            RES.StressCheckSTR(MyN) = Max(Max(RES.StressCheckSTR(MyN), CHK_BM.StressCheck), StrM)

            'End_CalculateStressPoint_Structural
        End Sub

        'stores MPL for all load stages for non-helicat shaft segments
        Public Sub CalculateStructuralCapacityWithCodesStressPointNH_AllPTS(ByRef MyN As Integer, ByRef SP As Helical_Pile, ByRef DS As DesignSection, ByRef H() As Helical_Anchor, ByRef MyXML1() As MyXML_Result, ByRef STRP As StressPoint, UseMobilizedAxialB As Boolean, ByRef RES As HelicalPileResults, ByRef MyAxLoads As LoadGroup, ByRef HA As Helical_Analysis_Settings, ByRef P3 As Project3D_Deep)

            ' N is the upper bound of the stress-point coordinates. MyXML1 must have at least N +
            ' 1 slots.
            Dim N As Integer = STRP.X.GetUpperBound(0)
            'section capacity of helical shaft
            For i As Integer = 0 To N
                ' Each point gets its own new report object, so earlier contents in these slots
                ' are discarded.
                MyXML1(i) = New MyXML_Result
                ' The arrays passed here are the shared ones sized and filled by
                ' SetMPlsForNonHelicalSections. That routine must run first for them to match the
                ' current sections.
                CalculateStructuralCapacityWithCodesStressPointNH(MyN, SP, DS, H, MyXML1(i), STRP, i, HA.UseMobAxialForSTRcheckAxial, RES, MyAxLoads, False, MPLwithConc, MPLwithoutConcrete, P3)
            Next

        End Sub

        'only calculates and stores MPL for all load stages for non-helicat shaft segments
        Public Sub SetMPlsForNonHelicalSections(ByRef DS As DesignSection)
            ' With no non-helical sections, NNHS is -1, both arrays become empty and the loop does
            ' nothing.
            Dim NNHS As Integer = Project3D.NonHelicalSections.Count - 1
            ReDim MPLwithConc(0 To NNHS)
            ReDim MPLwithoutConcrete(0 To NNHS)

            Dim RCsolver1 As New MOD_RCsolver_Calculations.RCsolver
            'used to determine phi material for composite sections.
            'type A 1.0, B = 0.815
            Dim MyConcreteCode As ConcreteCode = ConcreteCodes(DS.ConcCodeIndex)
            Dim CXXX As Integer
            ' ACI selects solver code 2 and EC2 selects 0. Any other concrete code leaves CXXX at
            ' its default of 0.
            If MyConcreteCode.IsACI Then
                CXXX = 2
            ElseIf MyConcreteCode.IsEC2 Then
                CXXX = 0
            End If
            RCsolver1.Code_Selected = CXXX


            Dim SecConcrete As ConcreteSection
            ' A single phiC value is computed once and applied to every section.
            Dim phiC As Double = GFRP_DesignCode.Return_PHI_MAT(True, True)
            For i As Integer = 0 To NNHS
                ' Pipe-steel and composite-steel sections are skipped, so their MPL entries stay
                ' at 0. Concrete sections without steel beams also keep 0.
                If Project3D.NonHelicalSections(i).SectionType = SectionType.PIPESTEEL Then Continue For
                If Project3D.NonHelicalSections(i).SectionType = SectionType.COMPOSITESTEEL Then Continue For
                SecConcrete = New ConcreteSection(0)

                SecConcrete = Project3D.NonHelicalSections(i).getConcreteSection
                If SecConcrete.HasSteelBeams Then
                    'recalculates the reinforcement layer areas from "cover and size" info
                    'mostly updates => UPDATE_SectionAreasFromReinforcementArea
                    SecConcrete.SetReinforcementLayerAreas()
                    Dim SecXXX As New MyXML_Result
                    Dim BMLoad As New BeamLoad

                    ' The solver writes both plastic-moment results straight into slot i of the
                    ' shared arrays. The report object and beam load are throwaways created for
                    ' this call.
                    RCsolver1.CompositeSectionSetMplMpls(SecConcrete, MyConcreteCode, SecXXX, BMLoad, False, False, 0.0,
                                                               False, DS.ProjectInfo, False, MPLwithConc(i), MPLwithoutConcrete(i), phiC, Project3D.RebarSteel, Project3D.Concrete)
                End If
            Next

        End Sub

        Public Sub PassToSteelBeam(ByRef B As SteelBeam, ByRef H As Helical_Anchor, ByRef MyN As Integer, ByRef RES As HelicalPileResults, ByRef SP As Helical_Pile, ByRef MyI As ProjectInformation)

            B.Type = 1
            B.D = H.Dp
            ' The base modulus is scaled by the ratio of the unit-conversion entries when the unit
            ' system index is above 1. Otherwise it is used as is.
            B.E = 29000.0
            If MyI.UnitSystem > 1 Then
                ' UnitConvert is indexed at UnitSystem - 1, so the index must point to an existing
                ' entry.
                B.E *= (UnitConvert(0).E / UnitConvert(MyI.UnitSystem - 1).E)
            End If

            B.tP = H.Tp
            B.A = H.A
            B.Ixx = H.I
            B.Iyy = B.Ixx
            B.J = H.J
            B.Sxx = H.Sxx
            B.Syy = B.Sxx
            B.Zxx = H.Zxx
            B.Zyy = H.Zxx
            B.Fy = H.Fy
            B.rT = H.r
            B.rX = B.rT
            B.rY = B.rT
            ' Thickness loss reduces the shaft diameter by half the loss and the wall by the full
            ' loss, with the wall clamped at 0. For example, a loss of 0.1 turns D = 3.5, tP = 0.3
            ' into 3.45 and 0.2.
            If RES.TlossSteel(MyN) > 0.0 Then
                B.D -= (RES.TlossSteel(MyN) / 2.0)
                B.tP -= RES.TlossSteel(MyN)
                B.tP = Max(B.tP, 0.0)
            End If
            ' Section type 2 gets web and flange thickness equal to the wall. Section type 1 gets
            ' a web of half the diameter. Both use the full diameter as flange width.
            If H.SectionType = 2 Then
                B.tw = B.tP
                B.tf = B.tP
                B.bf = B.D
            ElseIf H.SectionType = 1 Then
                B.tw = B.D / 2.0
                B.tf = B.tw
                B.bf = B.D
            End If

            Dim pA As Double
            Dim pD As Double
            Dim pT As Double
            Dim pInertia As Double
            ' In this overload the pipe counts only when the anchor has one and the pile's
            ' external length is positive.
            If H.HasExternalPipe And SP.Lexternal > 0.0 Then
                pA = H.ExternalPipe.A
                pD = H.ExternalPipe.Dp
                pT = H.ExternalPipe.Tp
                pInertia = H.ExternalPipe.I

                If RES.TlossSteel(MyN) > 0.0 Then
                    ' The pipe gets the opposite treatment to the shaft: half the loss comes off
                    ' the wall and the full loss off the diameter. Area and inertia are then
                    ' recomputed from the reduced dimensions.
                    pT -= (RES.TlossSteel(MyN) / 2.0)
                    pT = Max(pT, 0.0)
                    pD -= RES.TlossSteel(MyN)
                    pA = PipeA(pD, pT, 10)
                    pInertia = PipeI(pD, pT, 10)

                    If pT = 0.0 Then
                        ' When corrosion removes the whole pipe wall, the shaft diameter is used
                        ' for the section modulus below.
                        pD = B.D

                    End If
                End If

                B.A = H.A + pA
                If pT > 0.0 Then
                    ' The concrete between the shaft and the pipe's inner face is added as
                    ' transformed steel area. This is the inner circle area minus the shaft area,
                    ' times Ec/E. For example, pD = 10 and pT = 0.5 give an inner area of 63.6
                    ' before subtracting H.A.
                    B.A += (((PI / 4.0) * (pD - 2.0 * pT) ^ 2.0) - H.A) * H.Ec / B.E
                End If

                ' The inertia adds pipe and shaft steel only. The concrete fill raises the area
                ' but not the bending stiffness.
                B.Ixx = pInertia + H.I
                B.Iyy = B.Ixx
                B.J = B.Ixx + B.Iyy
                ' The section modulus uses the outer pipe radius. The plastic modulus is at least
                ' this elastic value.
                B.Sxx = B.Ixx / (0.5 * pD)
                B.Syy = B.Sxx
                B.Zxx = Max(B.Sxx, H.ExternalPipe.Zxx)
                If B.A > 0.0 Then
                    ' The radius of gyration uses the transformed area, so concrete fill lowers r.
                    ' It is skipped when the area is not positive, and the earlier value is kept.
                    B.rX = Sqrt(B.Iyy / B.A)
                End If

                B.rY = B.rX
                B.rT = B.rX
            End If


        End Sub

        Public Sub PassToSteelBeam(ByRef B As SteelBeam, ByRef H As Helical_Anchor, ByRef MyN As Integer, ByRef SEC_TYP As Integer, ByRef RES As HelicalPileResults, ByRef MyI As ProjectInformation)
            'converts SEC_TYP to optHasExternalPipe And OptConsiderConcrete
            'Determines if the layer Has Pipe and fills it with concrete
            Dim optHasExternalPipe As Boolean
            Dim OptConsiderConcrete As Boolean

            ' HELICAL leaves both flags false, and so does any type not listed. CONCRETE and STEEL
            ' add concrete only. PIPESTEEL adds the pipe only. COMPOSITESTEEL adds both.
            Select Case SEC_TYP

                Case SectionType.HELICAL

                Case SectionType.CONCRETE
                    OptConsiderConcrete = True

                Case SectionType.STEEL
                    OptConsiderConcrete = True


                Case SectionType.PIPESTEEL
                    optHasExternalPipe = True

                Case SectionType.COMPOSITESTEEL
                    OptConsiderConcrete = True
                    optHasExternalPipe = True

            End Select

            PassToSteelBeam(B, H, MyN, optHasExternalPipe, OptConsiderConcrete, RES, MyI)

        End Sub

        Public Sub PassToSteelBeam(ByRef B As SteelBeam, ByRef H As Helical_Anchor, ByRef MyN As Integer, OptHasExternalPipe As Boolean, OptConsiderConcrete As Boolean, ByRef RES As HelicalPileResults, ByRef MyI As ProjectInformation)
            'For a specific pile section loads this subroutine calculates properties for the steelbeam

            B.Type = 1
            B.D = H.Dp
            B.E = 29000.0
            If MyI.UnitSystem > 1 Then
                B.E *= (UnitConvert(0).E / UnitConvert(MyI.UnitSystem - 1).E)
            End If

            B.tP = H.Tp
            B.A = H.A
            B.Ixx = H.I
            B.Iyy = B.Ixx
            B.J = H.J
            B.Sxx = H.Sxx
            B.Syy = B.Sxx
            B.Zxx = H.Zxx
            B.Zyy = H.Zxx
            B.Fy = H.Fy
            B.rT = H.r
            B.rX = B.rT
            B.rY = B.rT
            If RES.TlossSteel(MyN) > 0.0 Then
                B.D -= (RES.TlossSteel(MyN) / 2.0)
                B.tP -= RES.TlossSteel(MyN)
                B.tP = Math.Max(B.tP, 0.0)
            End If
            If H.SectionType = 2 Then
                B.tw = B.tP
                B.tf = B.tP
                B.bf = B.D
            ElseIf H.SectionType = 1 Then
                B.tw = B.D / 2.0
                B.tf = B.tw
                B.bf = B.D
            End If


            ' Unlike the overload taking a Helical_Pile, this branch depends only on the flag and
            ' not on the pile's external length.
            If OptHasExternalPipe Then
                Dim pA As Double = H.ExternalPipe.A
                Dim pD As Double = H.ExternalPipe.Dp
                Dim pT As Double = H.ExternalPipe.Tp
                Dim pInertia As Double = H.ExternalPipe.I

                'if there is thickness loss for steel add here
                If RES.TlossSteel(MyN) > 0.0 Then
                    pT -= (RES.TlossSteel(MyN) / 2.0)
                    pT = Math.Max(pT, 0.0)
                    pD -= RES.TlossSteel(MyN)
                    pA = PipeA(pD, pT, 10)
                    pInertia = PipeI(pD, pT, 10)


                    If pT = 0.0 Then
                        pD = B.D

                    End If
                End If

                'if concrete furing inside external pipe consider its properties  on design of shaft

                If OptConsiderConcrete And pT > 0.0 Then
                    ' With concrete and a remaining pipe wall, the section is shaft plus pipe plus
                    ' transformed concrete annulus, the same as in the other overload.
                    B.A = H.A + pA
                    B.A += (((PI / 4.0) * (pD - 2.0 * pT) ^ 2.0) - H.A) * H.Ec / B.E
                    B.Ixx = pInertia + H.I
                ElseIf pT = 0.0 Then
                    ' If corrosion has consumed the pipe wall, only the bare shaft is left.
                    B.A = H.A
                    B.Ixx = H.I
                Else 'there is no concrete consideration for helical shaft
                    ' A pipe without concrete is designed as the pipe alone. The shaft inside is
                    ' not counted.
                    B.A = pA
                    B.Ixx = pInertia
                End If

                B.Iyy = B.Ixx
                B.J = B.Ixx + B.Iyy
                B.Sxx = B.Ixx / (0.5 * pD)
                B.Syy = B.Sxx
                B.Zxx = Math.Max(B.Sxx, H.ExternalPipe.Zxx)
                If B.A > 0.0 Then
                    B.rX = Math.Sqrt(B.Iyy / B.A)
                End If
                B.rY = B.rX
                B.rT = B.rX
            Else


                ' Without a pipe, concrete is added only for a helical-type anchor, as the inner
                ' core area from Dp minus two walls, transformed by Ec/E. Inertia and moduli stay
                ' as steel.
                If H.SectionType = SectionType.HELICAL Then
                    If OptConsiderConcrete Then
                        Dim AC As Double = (PI / 4.0) * (H.Dp - (H.Tp * 2.0)) ^ 2.0
                        'consider only concerete on steel section
                        B.A = H.A + AC * H.Ec / B.E

                    End If
                End If
            End If
        End Sub

        Public Sub CalculatePipePropertiesFromDimensions(ByRef B As SteelBeam, ByRef Dp As Double, ByRef Tp As Double)
            B.D = Dp
            B.tP = Tp
            ' These properties are computed with 6 as the third argument, while the corroded pipe
            ' above uses 10.
            B.A = PipeA(Dp, Tp, 6)
            B.Sxx = PipeSxx(Dp, Tp, 6)
            B.Zxx = PipeZ(Dp, Tp, 6)
            B.Ixx = PipeI(Dp, Tp, 6)
            If B.A > 0.0 Then
                ' A zero area gives r = 0 instead of a division by zero. The section is symmetric,
                ' so the x values are copied to y.
                B.rT = Sqrt(B.Ixx / B.A)
            Else
                B.rT = 0.0
            End If
            B.Iyy = B.Ixx
            B.Syy = B.Sxx
            B.Zyy = B.Zxx
            B.rX = B.rT
            B.rY = B.rT

        End Sub

        ''' <summary>
        ''' Only the axial force and Mx are set here. Myy, shears and torsion keep whatever the
        ''' BeamLoad already holds.
        ''' </summary>
        Public Sub PassLoadToBeamLoad(ByRef L1 As LoadGroup, ByRef L2 As BeamLoad, ByRef MyN As Integer, ByRef OptTension As Boolean)
            If OptTension = False Then
                L2.P = L1.TotalLoadZcomp(MyN)
            Else
                L2.P = L1.TotalLoadZtension(MyN)
            End If
            L2.Mx = L1.TotalLoadMx(MyN)

        End Sub

        Public Sub MultiplyBeamLoadsByFactor(ByRef L1 As BeamLoad, ByRef F As Double)
            L1.Mx *= F
            L1.MxDL *= F
            L1.Myy *= F
            L1.MyDL *= F
            L1.P *= F
            L1.T *= F
            L1.Vx *= F
            L1.Vy *= F
        End Sub

        Public Sub PassBeamCheckOptions(ByRef BM_Check As Beam_Check, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef RES As HelicalPileResults)
            BM_Check.Ltotal = RES.Lunbraced(MyN)
            BM_Check.Ly = BM_Check.Ltotal
            BM_Check.Lx = BM_Check.Ltotal
            BM_Check.Lb = BM_Check.Ltotal
            ' Effective-length and moment coefficients are all 1.0, self-weight is excluded and
            ' the first steel grade is used, so only the unbraced length changes between stages.
            BM_Check.Kx = 1.0
            BM_Check.Ky = 1.0
            BM_Check.IncludeWeight = False
            BM_Check.SteelCode = DS.SteelCodeIndex
            BM_Check.SteelIndex = 0
            BM_Check.UseAngleA = False
            BM_Check.AnA = 0.0
            BM_Check.AnB = 0.0
            BM_Check.Cb = 1.0
            BM_Check.CmX = 1.0
            BM_Check.CmY = 1.0
        End Sub

        Public Sub CheckMechanicalStrength(ByRef SP As Helical_Pile, ByRef HA As Helical_Anchor, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef SC As Steel_Code, ByRef MyXL As MyXML_Result, ByRef RES As HelicalPileResults, ByRef HAA As Helical_Analysis_Settings)

            ' The mechanical cap applies only when the stage's Fx is negative, and only to anchors
            ' that have a mechanical connection.
            If RES.Fx(MyN) < 0.0 Then

                If HA.HasMechanicalConnection Then


                    With MyXL
                        .Add_SimpleText("Pile has a mechanical connection (bolts etc) for tension.")
                        Dim PULT_MECH As Double = HA.QyMechanical
                        .Add_SimpleEqual("Nominal mechanical capacity P", "mech", Round(PULT_MECH, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                        Dim alpha As Double = SC.Rtb
                        ' The factor from the steel code is overwritten by the helical analysis
                        ' setting. The value reported is that setting before the cap at 1.0.
                        alpha = HAA.MyTB.AllSTR
                        .Add_SimpleEqual("Design stress factor " & GREEK_ALPHA, "des", Round(alpha, 3), " defined at helical section.")
                        alpha = Math.Min(alpha, 1.0)

                        ' For example, alpha = 0.5 and QyMechanical = 100 give 50. A structural
                        ' design capacity of 80 would then drop to 50.
                        Dim PALL_Mech As Double = alpha * HA.QyMechanical
                        .Add_TwoParameterMultiply("Design mechanical capacity P", "CAP.MECH.DES", GREEK_ALPHA, "des", "P", "mech", Round(PALL_Mech, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                        If PALL_Mech < RES.PallSTR(MyN) Then
                            .Add_SimpleText("Structural pile capacity controlled from mechanical strength.")
                            .Add_SimpleEqual("P", "DES.STR", Round(PALL_Mech, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                        Else
                            .Add_SimpleText("Mechanical strength does not control structural pile capacity.")
                        End If

                        ' Both design and ultimate structural capacities can only be lowered here,
                        ' never raised.
                        RES.PallSTR(MyN) = Math.Min(RES.PallSTR(MyN), PALL_Mech)
                        RES.PultSTR(MyN) = Math.Min(RES.PultSTR(MyN), PULT_MECH)
                    End With
                End If
            End If


        End Sub


        ''' <summary>
        ''' Axial capacity of one non-helical pile section by the structural codes: a steel section
        ''' (SectionType 3) gives Fy·Ra·A of its steel member plus the concrete areas A_Conc_Int and
        ''' A_Conc_Ext at the design concrete strength; any other section is taken through its
        ''' concrete section by AxialCapacityUltCSECWithPileSTRcode. With OptUseFS the value is
        ''' divided by FS to give a design value.
        ''' </summary>
        Public Function AxialCapacityUltStructuralCodes(ByRef P3 As Project3D_Deep, ByRef SP As Helical_Pile, ByRef NHsection As Object, ByRef LoadType As Integer, ByRef C As ConcreteCode, ByRef S As Steel_Code,
                                                        ByRef MyI As ProjectInformation, ByRef TD As TimberDesignCode, ByVal OptUseFS As Boolean, ByVal FS As Double,
                                                        ByVal IsConfinedInRockB As Boolean, ByVal A_Conc_Int As Double, ByVal A_Conc_Ext As Double) As Double
            Dim FAxial As Double
            ' NHsection is late-bound, so SectionType, getSteelSection and getConcreteSection are
            ' resolved at run time.
            If NHsection.SectionType = 3 Then
                Dim BM As SteelBeam = NHsection.getSteelSection
                FAxial = BM.Fy * S.Ra * BM.A * MyI.ConvFY
                ' Concrete is added only for non-negative load types and a positive total concrete
                ' area.
                If LoadType >= 0 And (A_Conc_Int + A_Conc_Ext) > 0 Then
                    Dim CSEC As ConcreteSection = NHsection.getConcreteSection
                    Dim FY, ExtraLoadConcreteFac As Double
                    ' ReturnDesignFyFc writes the design concrete strength into FY by reference.
                    ' That value then multiplies the combined internal and external concrete area.
                    C.ReturnDesignFyFc(CSEC.Fc, FY, CSEC.Fy, ExtraLoadConcreteFac, False, 6)
                    FAxial += FY * (A_Conc_Int + A_Conc_Ext) * MyI.ConvFY
                End If
            Else
                FAxial = AxialCapacityUltCSECWithPileSTRcode(SP, LoadType, C, S, MyI, NHsection.getConcreteSection, P3.Concrete, P3.RebarSteel)
            End If
            ' A non-positive FS leaves the ultimate value undivided. For example, 600 with FS = 2
            ' gives 300.
            If OptUseFS And FS > 0 Then FAxial /= FS
            Return FAxial
        End Function
        Public Function AxialCapacityUltCSECWithPileSTRcode(ByRef SP As Helical_Pile, ByRef LoadType As Integer, ByRef C As ConcreteCode, ByRef S As Steel_Code, ByRef MyI As ProjectInformation, ByRef CSEC As ConcreteSection, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial) As Double
            'Gives the ultimate axial capacity of the concrete  section needed for static helical pile analysis
            Dim FAxial As Double
            Dim AC As Double
            Dim [AS] As Double

            Dim FY As Double
            Dim FSY As Double

            Dim ExtraLoadConcreteFac As Double

            ' Ac_net holds the total longitudinal bar area, which is used both to find the net
            ' concrete area and for the bar term at the end.
            Dim Ac_net As Double = CSEC.ReturnTotalLongBarArea
            AC = CSEC.ReturnNetConcreteArea(Ac_net, Concrete, RebarSteel, MyI)

            ' FY receives the design concrete strength and ExtraLoadConcreteFac the stress applied
            ' to the bar area.
            C.ReturnDesignFyFc(CSEC.Fc, FY, CSEC.Fy, ExtraLoadConcreteFac, False, 6)

            'concrete
            If LoadType >= 0 Then
                ' A negative load type leaves out the concrete term, so only steel members and
                ' bars carry axial load.
                FAxial += (FY * AC) * MyI.ConvFY
            End If


            If CSEC.HasSteelBeams Then
                If CSEC.SteelBMS.Count > 0 Then
                    'Define Steel and bar contributions
                    For i As Integer = 0 To CSEC.SteelBMS.Count - 1
                        ' Internal and external steel members contribute in the same way, as Fy
                        ' times Ra times area.
                        If CSEC.SteelBMS(i).IsInternal = False Then
                            FSY = CSEC.SteelBMS(i).BM.Fy * S.Ra
                            [AS] = CSEC.SteelBMS(i).BM.A
                            FAxial += (FSY * [AS]) * MyI.ConvFY
                        Else
                            FSY = CSEC.SteelBMS(i).BM.Fy * S.Ra
                            [AS] = CSEC.SteelBMS(i).BM.A
                            FAxial += (FSY * [AS]) * MyI.ConvFY
                        End If
                    Next
                End If
            End If

            'added top bars
            If Ac_net > 0.0 Then
                ' For example, a bar area of 4 with a factor of 50 adds 200 before unit
                ' conversion.
                FAxial += (ExtraLoadConcreteFac * Ac_net) * MyI.ConvFY
            End If

            Return FAxial
        End Function
    End Class
End Module
End Namespace
