' Computes one pile section's geotechnical capacities and records each step in the XML report; a
' second method tags every result node with a shaft section type. SetAllStressPointsNH first fills
' the stress points from the boring and soils, then optionally changes them from bond settings, an
' SPT record and a CPT log. It then sets the shaft diameter and design shear, and adds up ultimate
' and design shaft and tip resistance for compression and tension. The results are written into
' HRES at slot MyN. The critical capacity is the smaller of the individual-plate and cylinder
' values, and pile weight can be added for tension. PassSectionTypeToStressPoints writes an
' integer code into each PYpileRES node from grout and external-pipe settings, measured by
' distance from node 0.
imports DEEPEX2014.MODsoils
imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.Moditerationslideanalysis
Imports DEEPEX2014.MOD_GEO_plasticity_eq
Imports DEEPEX2014.MOD_PileDeflectionAnalysis
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_FEMprofile
Imports DEEPEX2014.MOD_LimitLine
Imports DEEPEX2014.MOD_CurrentDeep
Imports DEEPEX2014.MOD_PileCapacity
Imports DEEPEX2014.MODcanam2014
Imports DEEPEX2014.Mod_QuayWall

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator

#Region "Section Adjustments and dshaft"
        ''' <summary>
        ''' Fills STRP for section MyN and writes every capacity result into slot MyN of HRES. The
        ''' order of steps matters: each step reads the values the earlier steps left in STRP and
        ''' HRES. Design values come from ultimate values divided by FS_Shaft. When the soil code
        ''' has AASHTO definitions, they come from ultimate values times resistance factors instead.
        ''' </summary>
        Sub SetAllStressPointsNH(MyN As Integer, MyB As Boring, nF As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseSoilBonds As Boolean, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef tempECHO As String, ByRef STRP As StressPoint, FS_Shaft As Double, FS_Bearing As Double, ByRef MyXL As MyXML_Result, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults, OptionLimitSVEtoTopOfPile As Boolean, ByRef P3 As Project3D_Deep)

            Dim IsCylinderMode As Boolean = False

            ' Base properties must come first, because the bond, SPT and CPT adjustments below
            ' change what this call put into STRP.
            Call SetStressPointBasicProperties(MyN, MyB, nF, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, DS, UseSoilBonds, UseCustomLineMode, UseSlopeCodeB, tempECHO, STRP, False, HP, HRES, OptionLimitSVEtoTopOfPile, optpasfromFEM, HP.AnglePlan, P3)

            'adjust side for bond lengths (not for vibro, impact or driven piles)
            If HP.PileInstallMethod = 3 Or HP.PileInstallMethod = 1 Then Call DrilledPile_AdjustSideForBonds(MyN, MyB, nF, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, DS, UseSoilBonds, UseCustomLineMode, UseSlopeCodeB, tempECHO, STRP, HA, HP, P3.NonHelicalSections)
            ' Micropiles (install method 4) get bond-based side values only when soil bonds are
            ' enabled for concrete. Methods 1 and 3 take the drilled-pile routine above.
            If HP.PileInstallMethod = 4 And HP.UseSoilBondsForConcrete Then Call MicroPile_AdjustSideForBonds(MyN, MyB, nF, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, DS, UseSoilBonds, UseCustomLineMode, UseSlopeCodeB, tempECHO, STRP, HA, HP, P3.NonHelicalSections)

            'adjust soil properties with SPT for input option
            Dim tmpSptIndex As Integer = -1
            ' Each level of nesting guards against a missing list, an empty list or an index out
            ' of range. If any check fails, tmpSptIndex stays -1.
            If Not P3.SPT_Records Is Nothing Then
                If P3.SPT_Records.Count > 0 Then
                    If DS.SPTindex >= 0 Then
                        If DS.SPTindex <= P3.SPT_Records.Count - 1 Then
                            ' Only reached when SPTindex is already within range, so the Min keeps
                            ' it unchanged. For example, index 2 with 5 records gives 2.
                            tmpSptIndex = Math.Min(DS.SPTindex, P3.SPT_Records.Count - 1)
                            Call AdjustStressPointsFromSPTrecord(MyN, DS, P3.SPT_Records(DS.SPTindex), tempUserCode, STRP, HA.SoilFrictionFromSPT, HA, HP, HRES, P3)
                        End If
                        ' Lateral parameters are estimated from the same record only when the
                        ' LateralAssume option asks for it.
                        If DS.SPTindex <= P3.SPT_Records.Count - 1 Then
                            'assume phi and k.nq based on SPT input
                            If HA.LateralAssume.EstimatePropertiesFromSPTOrCPT Then Call AdjustStressPointsLateralAnalysisParameters(MyN, DS, P3.SPT_Records(DS.SPTindex), STRP, HA)
                        End If
                    End If
                End If
            End If

            'adjust soil properties with CPT for input option
            Dim tmpcptIndex As Integer = -1
            ' A negative CPTindex means no CPT log is used, so no CPT adjustment runs.
            If DS.CPTindex >= 0 Then
                If Not P3.CPTlogs Is Nothing Then
                    If DS.CPTindex <= P3.CPTlogs.Count - 1 Then
                        Call AdjustStressPointsFromCPTlog(MyN, DS, P3.CPTlogs(DS.CPTindex), tempUserCode, STRP, HA.SoilFrictionFromSPT, HP, HA, P3)
                    End If
                End If
            End If

            ' Receives tmpSptIndex, which is -1 when no valid SPT record was applied above.
            Call SetStressPointSHeffect(MyN, MyB, MySoils, tempUserCode, DS, UseSoilBonds, UseCustomLineMode, UseSlopeCodeB, tempECHO, STRP, HP.isHelical, tmpSptIndex, HP, HA, P3.NonHelicalSections, P3)
            Call Set_Dshaft_AtStressPointsNH(STRP, HP, P3.NonHelicalSections)
            ' Design shear is set after the shaft diameter, and both are set before the CPT
            ' sleeve-friction override below.
            Call SetStressPointDesignShearNH(MyN, STRP, UseSoilBonds, DS, HA, tempECHO, P3.HelicalAnchors(HP.Index), MyXL, HP, P3.NonHelicalSections)

            'adjust for CPT sleeve friction if applicable
            If DS.CPTindex >= 0 Then
                If Not P3.CPTlogs Is Nothing Then
                    If DS.CPTindex <= P3.CPTlogs.Count - 1 Then
                        ' A CPT side method of 0 or less keeps the design shear from the previous
                        ' step.
                        If HA.CPT_fsSideMethod > 0 Then
                            Call AdjustStressPointDesignShearFromCPTlog(HA.CPT_fsSideMethod, MyN, DS, P3.CPTlogs(DS.CPTindex), tempUserCode, STRP, HA.CPT_fs_PercentToUpper, HP, HA, P3.NonHelicalSections)
                        End If
                    End If
                End If
            End If

            'set ulimate shaft resistance in NH analysis
            HRES.FXshaftGEO_ULT(MyN) = Return_ShaftGEoNH(DS, STRP, HP, P3.NonHelicalSections)

            'set cylinder properties

            'initialize
            Dim I As Integer = 0
            Dim H As Double = 0.0 'height of cylinder in plate mode

            ' For helical piles, H is the straight-line distance in the X-Z plane from the first
            ' plate to stress point 0. For example, a plate at (0, 6) and a top at (0, 0) give H =
            ' 6. Otherwise H stays 0.
            If HP.isHelical Then H = Math.Sqrt((HP.MyPlates(I).X - STRP.X(0)) ^ 2 + (HP.MyPlates(I).Z - STRP.Z(0)) ^ 2)


            HRES.FXshaftCylinderGEO_ULT(MyN) = 0.0
            ' This records the plate-mode ultimate shaft value just returned by Return_ShaftGEoNH.
            Call MyXL.Add_SimpleEqual("R", "GEO.SHAFT_PL.ULT", Math.Round(HRES.FXshaftGEO_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " (Shaft resistance for plate mode)")

            If IsCylinderMode Then 'calculate shaft resistance for cylinder failure mode

                Call MyXL.Add_SimpleEqual("L", "CYL.1", Math.Round(H, 3) & DS.ProjectInfo.UnitL, " length from tip to top plate for shaft resistance in cylinder mode.")

                Call MyXL.Add_SimpleEqual("R", "GEO.SHAFT_CYL.ULT", Math.Round(HRES.FXshaftCylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " (Shaft resistance for cylinder mode)")

            End If

            'vertical bearing for cylinder
            HRES.FXcylinderGEO_ULT(MyN) = 0.0

            If IsCylinderMode Then
                Call MyXL.Add_SimpleEqual("R", "GEO.CYL.ULT", Math.Round(HRES.FXcylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " (Cylinder body ultimate geotechnical strength)")
            End If

            ' Cylinder results are set to zero here, so the cylinder sums below contain only the
            ' cylinder shaft and the tip.
            HRES.FXcylinderGEO(MyN) = 0.0
            If IsCylinderMode Then Call MyXL.Add_TwoParameterFractionExtended("R", "GEO.CYL.DES", "R", "GEO.CYL.ULT", "", "FS", "SHAFT.GEO", "", Math.Round(HRES.FXcylinderGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, Math.Round(HRES.FXcylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), 1.0, 1.0, Math.Round(FS_Shaft, 3))
            HRES.FXcylinderGEO_Tension(MyN) = HRES.FXcylinderGEO(MyN)

            'set design shaft capacities for individual plate design mode
            HRES.FXshaftGEO(MyN) = HRES.FXshaftGEO_ULT(MyN) / FS_Shaft

            ' This logs design = ultimate / FS_Shaft. For example, 200 ultimate with FS_Shaft = 2
            ' gives 100. FS_Shaft is expected to be non-zero.
            Call MyXL.Add_TwoParameterFractionExtended("R", "GEO.SHAFT.DES", "R", "GEO.SHAFT.ULT", "", "FS", "SHAFT.GEO", "", Math.Round(HRES.FXshaftGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, Math.Round(HRES.FXshaftGEO_ULT(MyN), DS.ProjectInfo.RoundF), 1.0, 1.0, Math.Round(FS_Shaft, 3))

            'set design shaft cylinder capacities for cylinder design mode
            HRES.FXshaftCylinderGEO(MyN) = HRES.FXshaftCylinderGEO_ULT(MyN) / FS_Shaft
            If IsCylinderMode Then Call MyXL.Add_TwoParameterFractionExtended("R", "GEO.SHAFT_CYL.DES", "R", "GEO.SHAFT_CYL.ULT", "", "FS", "SHAFT.GEO", "", Math.Round(HRES.FXshaftCylinderGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, Math.Round(HRES.FXshaftCylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), 1.0, 1.0, Math.Round(FS_Shaft, 3))

            'set shaft capacities for tension
            HRES.FXshaftTensionGEO(MyN) = HRES.FXshaftGEO(MyN)
            ' Tension shaft values start equal to the compression values. Only the AASHTO branch
            ' makes them different.
            HRES.FXshaftCylinderGEOtension(MyN) = HRES.FXshaftCylinderGEO(MyN)

            ' S is never assigned in this method, so it keeps the Double default of 0. Every sum
            ' below is therefore shaft plus tip in compression, and shaft alone in tension.
            Dim S As Double
            I = 0

            'Friction Mantle Method
            HRES.FXcylinderMethod(MyN) = HRES.FXcylinderGEO(MyN) + HRES.FXshaftCylinderGEO(MyN) + HRES.MyTipPlate.CAPGEO(MyN)
            HRES.FXcylinderMethod_ULT(MyN) = HRES.FXcylinderGEO_ULT(MyN) + HRES.FXshaftCylinderGEO_ULT(MyN) + HRES.MyTipPlate.CAPGEOULT(MyN)
            HRES.FXcylinderMethod_Tension(MyN) = HRES.FXcylinderGEO(MyN) + HRES.FXshaftCylinderGEOtension(MyN)
            HRES.FXcylinderMethod_Tension_ULT(MyN) = HRES.FXcylinderGEO_ULT(MyN) + HRES.FXshaftCylinderGEO_ULT(MyN)

            Call MyXL.Add_SimpleText("Calculate tip bearing capacities:")

            'Individual Plate Methods
            HRES.FXindividualPlate(MyN) = S + HRES.FXshaftGEO(MyN) + HRES.MyTipPlate.CAPGEO(MyN)

            Call MyXL.Add_SimpleText("Geotechnical Design capacity for compression:")
            Call MyXL.Add_TwoParameterAdd("R", "SHAFT.DES", "R", "GEO.SHAFT.DES", "Q", "GEO.TIP.DES", Math.Round(HRES.FXindividualPlate(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, Math.Round(HRES.FXshaftGEO(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.MyTipPlate.CAPGEO(MyN), DS.ProjectInfo.RoundF))

            Call MyXL.Add_SimpleText("Calculate ultimate geotechnical capacity in compression:")
            HRES.FXindividualPlate_ULT(MyN) = S + HRES.FXshaftGEO_ULT(MyN) + HRES.MyTipPlate.CAPGEOULT(MyN)

            Call MyXL.Add_SimpleText("Ultimate capacity for individual failure mode in compression:")
            Call MyXL.Add_TwoParameterAdd("R", "SHAFT.ULT", "R", "GEO.SHAFT.ULT", "Q", "GEO.TIP.ULT", Math.Round(HRES.FXindividualPlate_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, Math.Round(HRES.FXshaftGEO_ULT(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.MyTipPlate.CAPGEOULT(MyN), DS.ProjectInfo.RoundF))

            Call MyXL.Add_SimpleText("Calculate capacities for individual plate mode in tension:")
            Call MyXL.Add_SimpleText("Calculate design capacity:")
            HRES.FXindividualPlateTension(MyN) = S + HRES.FXshaftTensionGEO(MyN)
            Call MyXL.Add_SimpleEqual("R", "SHAFT.DES.TENSION", Math.Round(HRES.FXindividualPlateTension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

            Call MyXL.Add_SimpleText("Calculate ultimate capacity:")
            HRES.FXindividualPlateTension_ULT(MyN) = S + HRES.FXshaftGEO_ULT(MyN)
            Call MyXL.Add_SimpleEqual("R", "SHAFT.ULT.TENSION", Math.Round(HRES.FXindividualPlateTension_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)


            'disable
            Call MyXL.Add_SimpleText("Note: Cylinder failure mode not calculated for regular pile types (applies to helical piles)")
            ' Each cylinder result is replaced with the matching individual-plate value plus
            ' 0.001. The Math.Min calls that set the critical capacities therefore always return
            ' the individual-plate value. For example, 150 versus 150.001 picks 150.
            HRES.FXcylinderMethod(MyN) = HRES.FXindividualPlate(MyN) + 0.001
            HRES.FXcylinderMethod_ULT(MyN) = HRES.FXindividualPlate_ULT(MyN) + 0.001
            HRES.FXcylinderMethod_Tension(MyN) = HRES.FXindividualPlateTension(MyN) + 0.001
            HRES.FXcylinderMethod_Tension_ULT(MyN) = HRES.FXindividualPlateTension_ULT(MyN) + 0.001
            HRES.FXshaftCylinderGEO(MyN) = HRES.FXshaftCylinderGEO(MyN)
            HRES.FXshaftCylinderGEO_ULT(MyN) = HRES.FXshaftCylinderGEO_ULT(MyN)

            'limit friction for sliding
            Dim phicvFRIC_Comp As Double = 1
            ' The resistance factors default to 1 and are changed only inside the AASHTO branch.
            Dim phicvFRIC_Tension As Double = 1
            Dim phicvFRIC_CompSLIDE As Double
            Dim phicvFRIC_TensionSLIDE As Double
            Dim phicvFRICunload_CompSLIDE As Double
            Dim phicvFRICunload_TensionSLIDE As Double

            'account for AASHTO option
            If tempUserCode.HasAASHTOdefs Then

                ' tpa selects the AASHTO resistance set in PileR_AASHTO used by all three factor
                ' calls.
                Dim tpa As Integer = HP.ReturnAASHTOpileType()
                Dim FRICMETHOD As Integer = HA.Shaft_Friction_Method

                'IS/DS
                I = 0
                ' This fills the compression and tension resistance factors from the stress
                ' points, the pile type and the shaft friction method.
                Call ReturnEquivalentPhi_AASHTOtype(phicvFRIC_Comp,
                                                    phicvFRIC_Tension, STRP, tempUserCode.PileR_AASHTO(tpa), tpa, FRICMETHOD)

                ' The same routine with the extra H argument fills the sliding factors.
                Call ReturnEquivalentPhi_AASHTOtype(phicvFRIC_CompSLIDE, phicvFRIC_TensionSLIDE, STRP, tempUserCode.PileR_AASHTO(tpa), tpa, FRICMETHOD, H)
                Call ReturnEquivalentPhi_AASHTOtype(phicvFRICunload_CompSLIDE, phicvFRICunload_TensionSLIDE, STRP, tempUserCode.PileR_AASHTO(tpa), tpa, FRICMETHOD, H)

                ' With AASHTO, the design shaft value is ultimate times the factor instead of
                ' ultimate divided by FS_Shaft. For example, 200 × 0.45 = 90.
                HRES.FXshaftGEO(MyN) = HRES.FXshaftGEO_ULT(MyN) * phicvFRIC_Comp
                HRES.FXshaftTensionGEO(MyN) = HRES.FXshaftGEO_ULT(MyN) * phicvFRIC_Tension
                HRES.FXindividualPlate(MyN) = S + HRES.FXshaftGEO(MyN) + HRES.MyTipPlate.CAPGEO(MyN)
                HRES.FXindividualPlateTension(MyN) = S + HRES.FXshaftTensionGEO(MyN)
                ' The cylinder values are offset by 0.001 again so the Min below still picks the
                ' recomputed individual-plate values. The compression ultimate cylinder value set
                ' at 156 already exceeds its individual value, because the ultimate values do not
                ' change here.
                HRES.FXcylinderMethod_Tension(MyN) = HRES.FXindividualPlateTension(MyN) + 0.001
                HRES.FXcylinderMethod_Tension_ULT(MyN) = HRES.FXindividualPlateTension_ULT(MyN) + 0.001

                'plate
                HRES.FXcylinderMethod(MyN) = HRES.FXindividualPlate(MyN) + 0.001

            End If


            '******************** CRITICAL CAPACITY ************************
            'individual plate place
            HRES.PallGEO(MyN) = Math.Min(HRES.FXindividualPlate(MyN), HRES.FXcylinderMethod(MyN))
            ' Each critical value is the smaller of the two failure modes, taken separately for
            ' design and ultimate, in compression and tension.
            HRES.PallGEOtension(MyN) = Math.Min(HRES.FXindividualPlateTension(MyN), HRES.FXcylinderMethod_Tension(MyN))
            HRES.PultGEO(MyN) = Math.Min(HRES.FXindividualPlate_ULT(MyN), HRES.FXcylinderMethod_ULT(MyN))
            HRES.PultGEOtension(MyN) = Math.Min(HRES.FXindividualPlateTension_ULT(MyN), HRES.FXcylinderMethod_Tension_ULT(MyN))

            ' Both branches log the same four values; only the wording of the labels differs.
            If IsCylinderMode Then
                Call MyXL.Add_SimpleText("The critical design geotechnical capacity in compression is:")
                Call MyXL.Add_SimpleEqual("R", "GEO.DES.COMP", Math.Round(HRES.PallGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                Call MyXL.Add_SimpleText("The critical ultimate geotechnical capacity in compression is: ")
                Call MyXL.Add_SimpleEqual("R", "GEO.ULT.COMP", Math.Round(HRES.PultGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                Call MyXL.Add_SimpleText("The critical design geotechnical capacity in tension is determined from:")
                Call MyXL.Add_SimpleEqual("R", "GEO.DES.TENSION", Math.Round(HRES.PallGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                Call MyXL.Add_SimpleText("The critical ultimate geotechnical capacity in tension is:")
                Call MyXL.Add_SimpleEqual("R", "GEO.ULT.TENSION", Math.Round(HRES.PultGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            Else
                Call MyXL.Add_SimpleText("The critical design geotechnical capacity in compression is:")
                Call MyXL.Add_SimpleEqual("R", "GEO.DES.COMP", Math.Round(HRES.PallGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                Call MyXL.Add_SimpleText("The ultimate design geotechnical capacity in compression is:")
                Call MyXL.Add_SimpleEqual("R", "GEO.ULT.COMP", Math.Round(HRES.PultGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                Call MyXL.Add_SimpleText("The critical design geotechnical capacity in tension is:")
                Call MyXL.Add_SimpleEqual("R", "GEO.DES.TENSION", Math.Round(HRES.PallGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                Call MyXL.Add_SimpleText("The ultimate design geotechnical capacity in tension is:")
                Call MyXL.Add_SimpleEqual("R", "GEO.ULT.TENSION", Math.Round(HRES.PultGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            End If

            ' FS_GEO is the ratio of ultimate to design capacity. For example, 300 / 100 = 3. When
            ' the design capacity is zero or negative, the ratio cannot be formed, so FS_Bearing
            ' is used.
            If HRES.PallGEO(MyN) > 0.0 Then
                HRES.FS_GEO(MyN) = HRES.PultGEO(MyN) / HRES.PallGEO(MyN)
            Else
                HRES.FS_GEO(MyN) = FS_Bearing
            End If

            'get pile self weight if applicable for tension and set to global (for now doesnt change over time - input only)
            HP.PileWeight = PileWeight_NH(MyN, 0, DS.ProjectInfo, HP, HRES, P3)
            ' Pile weight is stored on HP every time, but it is added to tension resistance only
            ' when IncludePileWeight is positive.
            If HA.IncludePileWeight > 0 Then
                Call MyXL.Add_SimpleText("Resistance will also include pile self weight for tension according to user settings")
                ' The factors default to FS_Shaft. They are overridden only when stage 0 of this
                ' section uses a soil code or multiple codes.
                Dim FLP As Double = FS_Shaft
                Dim FLPFav As Double = FS_Shaft
                If DS.Staging(0).S(MyN).SoilCode_Use Or DS.Staging(0).S(MyN).UseMultipleCodes Then
                    FLP = tempUserCode.S(0).F_LP
                    FLPFav = tempUserCode.S(0).F_LPfavor
                    ' With AASHTO definitions the dead-load range replaces the code load factors,
                    ' and the design tension takes the weight times the minimum of that range.
                    If tempUserCode.HasAASHTOdefs Then
                        FLP = tempUserCode.S(0).FS_DeadLoad.ValMax
                        ' For example, ValMin = 0.9 gives FLPFav = 1.111, so a pile weight of 10
                        ' adds 9 to the design tension.
                        FLPFav = 1.0 / tempUserCode.S(0).FS_DeadLoad.ValMin
                    End If
                End If
                Call MyXL.Add_SimpleEqual("PILE", "WEIGHT", Math.Round(HP.PileWeight, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                ' Ultimate tension gets the full weight, while design tension gets the weight
                ' divided by FLPFav. With FLPFav = FS_Shaft = 2, a weight of 10 adds 5.
                HRES.PultGEOtension(MyN) += HP.PileWeight
                Call MyXL.Add_TwoParameterAdd("R", "GEO.ULT.TENSION.W", "R", "GEO.ULT.TENSION", "PILE", "WEIGHT", Math.Round(HRES.PultGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                HRES.PallGEOtension(MyN) += HP.PileWeight / FLPFav

                Call MyXL.Add_TwoParameterAdd("R", "GEO.ALL.TENSION.W", "R", "GEO.ULT.TENSION", Math.Round(1.0 / FLPFav, 3) & " x PILE", "WEIGHT", Math.Round(HRES.PallGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            End If

        End Sub

        ''' <summary>
        ''' Writes one integer code into every PYpileRES node: 0 by default, 1 for a grouted shaft,
        ''' 2 when the grout is wider than Dp, 3 for an external pipe and 4 for an external pipe
        ''' with grout. Later steps override earlier ones, so the external-pipe step, which runs
        ''' last, takes precedence. If the array has no nodes, its upper bound is -1 and every loop
        ''' is skipped.
        ''' </summary>
        Public Sub PassSectionTypeToStressPoints(ByRef STRP As StressPoint, ByRef MyN As Integer, ByRef HA As Helical_Anchor, ByRef HP As Helical_Pile)

            'pass section type to STRP for raw results

            Dim tmpN As Integer = STRP.PYpileRES.GetUpperBound(0)
            Dim I As Integer = 0

            'set default for here
            Dim MyType As Integer = 0

            'enumerate sides
            If HA.SectionType = 0 Or HA.SectionType = 2 Then
                ' A grouted-shaft code is set only for section types 0 and 2. Any other section
                ' type keeps 0 on every node before the external-pipe step.
                If HP.ShaftIsGrouted Then
                    MyType = 1
                    If HP.ShaftGroutDiameter > HA.Dp Then MyType = 2
                End If
            End If

            Dim Ldist As Double = 0

            'assign to all nodes
            For I = 0 To tmpN
                STRP.PYpileRES(I).SECTION_TYPE = MyType
            Next

            'now loop over and check if shaftgrout/drilled out is only partial
            If HP.ShaftGroutLimitLength And HP.ShaftIsGrouted Then
                ' The grouted length is Lfree + Lfix minus the grout offset. For example, 2 + 8 −
                ' 1 = 9.
                Dim MyL As Double = HP.Lfree + HP.Lfix - HP.ShaftGrout_Offset
                For I = 0 To tmpN
                    Ldist = Math.Sqrt((STRP.X(0) - STRP.X(I)) ^ 2 + (STRP.Z(0) - STRP.Z(I)) ^ 2)
                    ' A node is measured by its straight-line X-Z distance from node 0. If it lies
                    ' past the grouted length, its code goes back to 0; for example, a node at 9.5
                    ' with a grouted length of 9 becomes 0.
                    If Ldist > MyL Then
                        STRP.PYpileRES(I).SECTION_TYPE = 0
                    End If
                Next

            End If

            'set external steel layer if this pile has an external steel pipe (there are also internal assumptions so this implementation will allow removal of the helical length)
            If HA.HasExternalPipe Then
                Dim MyL As Double = HP.Lexternal
                MyType = 3
                ' Inside the pipe length, the pipe code replaces any grout code set above: 3 on
                ' its own, or 4 when the shaft is also grouted.
                If HP.ShaftIsGrouted Then MyType = 4
                For I = 0 To tmpN
                    Ldist = Math.Sqrt((STRP.X(0) - STRP.X(I)) ^ 2 + (STRP.Z(0) - STRP.Z(I)) ^ 2)
                    ' Nodes exactly at Lexternal count as inside the pipe. Nodes beyond it keep
                    ' their earlier code.
                    If Ldist <= MyL Then
                        STRP.PYpileRES(I).SECTION_TYPE = MyType
                    End If
                Next
            End If


        End Sub

#End Region

    End Class
End Module
End Namespace
