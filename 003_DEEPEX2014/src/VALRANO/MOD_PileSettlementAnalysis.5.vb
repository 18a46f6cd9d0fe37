' Computes the geotechnical compression and tension capacity of one non-helical pile section and
' writes each step to the XML calculation report. It first prepares the soil stress points along
' the shaft in a fixed order: base properties, bond adjustments, SPT and CPT corrections,
' shielding factors, shaft diameters and design shear. It then sums the ultimate shaft resistance
' from those points, reduces it to design values by a safety factor or by AASHTO resistance
' factors, and adds tip bearing for compression. Results are stored in the HelicalPileResults
' arrays at index MyN, and pile self weight can be added to tension at the end.
Imports DEEPEX2014.MOD_3D_Layout_General
Imports DEEPEX2014.MOD_3D_OpenSees_Pile
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_CorrelationSoil
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_HelicalAnchorAnalysisSettings
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_HelicalPileAnalysisSettings
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_TorqueUC
Imports DEEPEX2014.MOD_PileHammer
Imports DEEPEX2014.MOD_Drivability
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_OpenSees_Results
Imports DEEPEX2014.MOD_ConstitutiveModels
Imports DEEPEX2014.MOD_SiteResponse
Imports DEEPEX2014.MOD_LimitStates
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MOD_SPT
Imports DEEPEX2014.MOD_ImportCPT
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_PIle_Advanced

Namespace DEEPEX2014

    Partial Module MOD_PileSettlementAnalysis


        Partial Public Class PileAnalysisCalculator


            ''' <summary>
            ''' Fills STRP for section MyN and then derives capacities from it, so every
            ''' stress-point adjustment must finish before Return_ShaftGEoNH reads the points. HRES,
            ''' HP and MyXL are updated in place: capacity arrays at index MyN, the pile weight, and
            ''' report lines in the order the calculation runs.
            ''' </summary>
            Public Sub SetAllStressPointsNH_FEM3D(ByVal MyN As Integer, ByVal MyB As Boring, ByVal nF As Integer, _
                                         ByRef MySoils As List(Of Soil), _
                                         ByRef tempUserCode As General_SoilCode, _
                                         ByRef DS As DesignSection, ByRef UseSoilBonds As Boolean, _
                                         ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef tempECHO As String, _
                                         ByRef STRP As StressPoint, _
                                           ByVal FS_Shaft As Double, ByVal FS_Bearing As Double, _
                                           ByRef MyXL As MyXML_Result, _
                                            ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, _
                                           ByRef HRES As HelicalPileResults, ByVal OptionLimitSVEtoTopOfPile As Boolean, _
                                           ByRef P3 As Project3D_Deep)

                ' Local switch for the cylinder failure mode report lines; with the value False,
                ' only the individual plate mode appears in the report.
                Dim useCYLIND As Boolean = False

                Dim mYstages As Integer = Math.Min(MyN, DS.GetNumberOfStages())

                SetStressPointBasicProperties_FEM3D(MyN, MyB, nF, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, _
                                     DS, UseSoilBonds, UseCustomLineMode, UseSlopeCodeB, tempECHO, STRP, _
                                     False, HP, HRES, OptionLimitSVEtoTopOfPile, Me.OptpasfromFEM, HP.AnglePlan, P3)

                '2) Reduce properties or skin resistance due to presence of soil bonds 

                If HP.PileInstallMethod = 3 Or HP.PileInstallMethod = 1 Then
                    'drilled shafts / Auger Grout Pier
                    DrilledPile_AdjustSideForBonds(MyN, MyB, nF, _
                                     DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, _
                                     DS, UseSoilBonds, UseCustomLineMode, UseSlopeCodeB, tempECHO, STRP, HA, HP, P3.NonHelicalSections)
                End If
                ' Micro piles get the bond reduction only when UseSoilBondsForConcrete is set,
                ' while install methods 1 and 3 above always get it.
                If HP.PileInstallMethod = 4 Then
                    'micro pile / tubes a manchette
                    If HP.UseSoilBondsForConcrete Then
                        MicroPile_AdjustSideForBonds(MyN, MyB, nF, _
                                 DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, _
                                 DS, UseSoilBonds, UseCustomLineMode, UseSlopeCodeB, tempECHO, STRP, HA, HP, P3.NonHelicalSections)
                    End If
                End If


                '3) Set SPT values or friction values for this pile
                Dim tempIndex As Integer = -1


                ' SPT corrections run only when a record list exists, is not empty and DS.SPTindex
                ' points inside it. tempIndex stays -1 otherwise, and that -1 is what the
                ' shielding step later receives when there is no SPT record.
                If Not P3.SPT_Records Is Nothing Then
                    If P3.SPT_Records.Count > 0 Then
                        If DS.SPTindex >= 0 Then
                            If DS.SPTindex <= P3.SPT_Records.Count - 1 Then
                                tempIndex = Math.Min(DS.SPTindex, P3.SPT_Records.Count - 1)
                                AdjustStressPointsFromSPTrecord(MyN, DS, P3.SPT_Records(DS.SPTindex), tempUserCode, STRP, HA.SoilFrictionFromSPT, HA, HP, HRES, P3)
                            End If
                            If DS.SPTindex <= P3.SPT_Records.Count - 1 Then
                                ' Lateral analysis parameters come from the same SPT record, and
                                ' only when the user asked for them to be estimated from SPT or
                                ' CPT.
                                If HA.LateralAssume.EstimatePropertiesFromSPTOrCPT = True Then
                                    AdjustStressPointsLateralAnalysisParameters(MyN, DS, P3.SPT_Records(DS.SPTindex), STRP, HA)
                                End If
                            End If
                        End If
                    End If
                End If

                Dim tempIndexCPT As Integer = -1
                ' The CPT log is applied only for an index from 0 to Count - 1, so a negative
                ' index or a missing list leaves the stress points as they are.
                If DS.CPTindex >= 0 Then
                    If Not P3.CPTlogs Is Nothing Then
                        If DS.CPTindex <= P3.CPTlogs.Count - 1 Then
                            AdjustStressPointsFromCPTlog(MyN, DS, P3.CPTlogs(DS.CPTindex), tempUserCode, STRP, HA.SoilFrictionFromSPT, HP, HA, P3)
                        End If
                    End If
                End If


                '4) Set stress/friction reduction factors based in Shielded vs Exposed pile conditions
                '     REM // --- Also, look for bearing layer and make sure RFs are 0.75 within these layers. 
                '     REM //this has to be done before calculating skin resistance second time for drilled pile capacity
                '     REM //or before calculating uplift capacity 
                SetStressPointSHeffect_FEM3D(MyN, MyB, MySoils, tempUserCode, DS, UseSoilBonds, UseCustomLineMode, UseSlopeCodeB, tempECHO, STRP, _
                                          HP.isHelical, tempIndex, HP, HA, P3.NonHelicalSections, P3)

                'OK, 5) Set project discretization stress values 
                Set_Dshaft_AtStressPointsNH(STRP, HP, P3.NonHelicalSections)

                'OK, 6) Set Shear Resistance based on lowest of shear S/P and lateral loading 
                SetStressPointDesignShearNH(MyN, STRP, UseSoilBonds, DS, HA, tempECHO, P3.HelicalAnchors(HP.Index), MyXL, HP, P3.NonHelicalSections)


                ' Runs after the design shear step so the CPT side-friction method works on shear
                ' values that have already been set. A method value of 0 or less skips it.
                If Not DS.CPTindex < 0 Then
                    If Not P3.CPTlogs Is Nothing Then
                        If Not DS.CPTindex > P3.CPTlogs.Count - 1 Then
                            If HA.CPT_fsSideMethod > 0 Then
                                AdjustStressPointDesignShearFromCPTlog(HA.CPT_fsSideMethod, MyN, DS, P3.CPTlogs(DS.CPTindex), tempUserCode, STRP, HA.CPT_fs_PercentToUpper, HP, HA, P3.NonHelicalSections)
                            End If
                        End If
                    End If
                End If

                ' Ultimate shaft resistance is summed from the fully adjusted stress points. Every
                ' later shaft, tension and cylinder value in this routine derives from this
                ' number.
                HRES.FXshaftGEO_ULT(MyN) = Return_ShaftGEoNH(DS, STRP, HP, P3.NonHelicalSections)

                'for the moment, must not consider weight of plate:
                Dim KnodeIndexReference As Integer = 0 'the lowest value of K is equal to Ktop since Ktop = 1 always
                Dim LengthFromTipToNode As Double = 0.0# 'this is not the technical length, since if we use uniform soil properties, the tension loading will always be at the tip
                ' Only helical piles get a length, namely the distance in the X-Z plane from the
                ' first plate to the first stress point. For example, a plate at X 0, Z 10 and a
                ' point at X 3, Z 6 give sqrt(9 + 16) = 5. Regular piles keep 0.
                If HP.isHelical Then
                    LengthFromTipToNode = Math.Sqrt((HP.MyPlates(KnodeIndexReference).X - STRP.X(0)) ^ 2 + (HP.MyPlates(KnodeIndexReference).Z - STRP.Z(0)) ^ 2)
                End If
                ' The cylinder-mode shaft resistance starts equal to the plate-mode value, because
                ' no separate cylinder surface is computed here.
                HRES.FXshaftCylinderGEO_ULT(MyN) = HRES.FXshaftGEO_ULT(MyN)
                'the length between the last soil reaction node and top K plate position should be also known for a total of two end conditions

                MyXL.Add_SimpleEqual("R", "GEO.SHAFT_PL.ULT", _
                                     Math.Round(HRES.FXshaftGEO_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " (Shaft resistance for plate mode)")
                ' Cylinder length and shaft lines are written only when the cylinder switch is on.
                If useCYLIND Then

                    MyXL.Add_SimpleEqual("L", "CYL.1", Math.Round(LengthFromTipToNode, 3) & DS.ProjectInfo.UnitL, " length from tip to top plate for shaft resistance in cylinder mode.")
                    MyXL.Add_SimpleEqual("R", "GEO.SHAFT_CYL.ULT", _
                          Math.Round(HRES.FXshaftCylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " (Shaft resistance for cylinder mode)")


                End If
                If useCYLIND Then
                    MyXL.Add_SimpleEqual("R", "GEO.CYL.ULT", _
                                         Math.Round(HRES.FXcylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " (Cylinder body ultimate geotechnical strength)")
                    MyXL.Add_TwoParameterFractionExtended("R", "GEO.CYL.DES", "R", "GEO.CYL.ULT", "", "FS", "SHAFT.GEO", "", _
                        Math.Round(HRES.FXcylinderGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, _
                        Math.Round(HRES.FXcylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), 1.0#, 1.0#, Math.Round(FS_Shaft, 3))
                End If

                ' Design shaft resistance is the ultimate value divided by the shaft safety
                ' factor. For example, 300 ultimate with FS 2 gives 150. An FS of zero yields
                ' Infinity.
                HRES.FXshaftGEO(MyN) = HRES.FXshaftGEO_ULT(MyN) / FS_Shaft
                MyXL.Add_TwoParameterFractionExtended("R", "GEO.SHAFT.DES", "R", "GEO.SHAFT.ULT", "", "FS", "SHAFT.GEO", "", _
                    Math.Round(HRES.FXshaftGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, _
                    Math.Round(HRES.FXshaftGEO_ULT(MyN), DS.ProjectInfo.RoundF), 1.0#, 1.0#, Math.Round(FS_Shaft, 3))

                ' The cylinder shaft design value uses the same safety factor, which keeps it
                ' equal to the plate-mode design value.
                HRES.FXshaftCylinderGEO(MyN) = HRES.FXshaftCylinderGEO_ULT(MyN) / FS_Shaft
                If useCYLIND Then
                    MyXL.Add_TwoParameterFractionExtended("R", "GEO.SHAFT_CYL.DES", "R", "GEO.SHAFT_CYL.ULT", "", "FS", "SHAFT.GEO", "", _
                        Math.Round(HRES.FXshaftCylinderGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, _
                        Math.Round(HRES.FXshaftCylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), 1.0#, 1.0#, Math.Round(FS_Shaft, 3))
                End If
                ' The cylinder body itself contributes nothing to design or tension capacity for
                ' these pile types.
                HRES.FXcylinderGEO(MyN) = 0.0#
                HRES.FXcylinderGEO_Tension(MyN) = 0.0#


                'for now, update code because pile without tip above soft layers:
                HRES.FXshaftTensionGEO(MyN) = HRES.FXshaftGEO(MyN)

                ' Tension shaft values are taken equal to compression shaft values, so no separate
                ' uplift reduction is applied at this point.
                HRES.FXshaftCylinderGEOtension(MyN) = HRES.FXshaftCylinderGEO(MyN)

                Dim KcylinderFinal As Integer = 0 ' The shaft resistance for a complete cylinder body is always related to the 
                'tip of the pile (because the full adhesion failure surface at warrant)
                HRES.FXcylinderMethod(MyN) = HRES.FXcylinderGEO(MyN) + HRES.FXshaftCylinderGEO(MyN) + HRES.MyTipPlate.CAPGEO(MyN)
                HRES.FXcylinderMethod_ULT(MyN) = HRES.FXcylinderGEO_ULT(MyN) + HRES.FXshaftCylinderGEO_ULT(MyN) + HRES.MyTipPlate.CAPGEOULT(MyN)
                HRES.FXcylinderMethod_Tension(MyN) = HRES.FXcylinderGEO(MyN) + HRES.FXshaftCylinderGEOtension(MyN)
                HRES.FXcylinderMethod_Tension_ULT(MyN) = HRES.FXcylinderGEO_ULT(MyN) + HRES.FXshaftCylinderGEO_ULT(MyN)

                MyXL.Add_SimpleText("Calculate tip bearing capacities:")

                ' Compression design capacity is shaft plus tip. For example, 150 shaft plus 80
                ' tip gives 230.
                HRES.FXindividualPlate(MyN) = HRES.FXshaftGEO(MyN) + HRES.MyTipPlate.CAPGEO(MyN)
                MyXL.Add_SimpleText("Geotechnical Design capacity for compression:")
                MyXL.Add_TwoParameterAdd("R", "SHAFT.DES", "R", "GEO.SHAFT.DES", "Q", "GEO.TIP.DES", _
                            Math.Round(HRES.FXindividualPlate(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, _
                            Math.Round(HRES.FXshaftGEO(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.MyTipPlate.CAPGEO(MyN), DS.ProjectInfo.RoundF))

                MyXL.Add_SimpleText("Calculate ultimate geotechnical capacity in compression:")
                ' The ultimate compression capacity is built the same way from the unfactored
                ' shaft and tip values.
                HRES.FXindividualPlate_ULT(MyN) = HRES.FXshaftGEO_ULT(MyN) + HRES.MyTipPlate.CAPGEOULT(MyN)
                MyXL.Add_SimpleText("Ultimate capacity for individual failure mode in compression:")
                MyXL.Add_TwoParameterAdd("R", "SHAFT.ULT", "R", "GEO.SHAFT.ULT", "Q", "GEO.TIP.ULT", _
                                         Math.Round(HRES.FXindividualPlate_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, _
                            Math.Round(HRES.FXshaftGEO_ULT(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.MyTipPlate.CAPGEOULT(MyN), DS.ProjectInfo.RoundF))
                'redo calculations for tension:
                'buoyancy forces are omited in tension
                MyXL.Add_SimpleText("Calculate capacities for individual plate mode in tension:")
                MyXL.Add_SimpleText("Calculate design capacity:")

                ' Tension capacity has no tip term, because uplift is resisted by the shaft alone.
                HRES.FXindividualPlateTension(MyN) = 0.0 + HRES.FXshaftTensionGEO(MyN)
                MyXL.Add_SimpleEqual("R", "SHAFT.DES.TENSION", Math.Round(HRES.FXindividualPlateTension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                MyXL.Add_SimpleText("Calculate ultimate capacity:")
                ' Ultimate tension uses the unfactored compression shaft value.
                HRES.FXindividualPlateTension_ULT(MyN) = 0.0 + HRES.FXshaftGEO_ULT(MyN)
                MyXL.Add_SimpleEqual("R", "SHAFT.ULT.TENSION", Math.Round(HRES.FXindividualPlateTension_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)


                MyXL.Add_SimpleText("Note: Cylinder failure mode not calculated for regular pile types (applies to helical piles)")
                ' Each cylinder value is set 0.001 above the matching individual-plate value, so
                ' the Math.Min calls further down always pick the individual-plate mode. For
                ' example, 230 against 230.001 gives 230.
                HRES.FXcylinderMethod(MyN) = HRES.FXindividualPlate(MyN) + 0.001
                HRES.FXcylinderMethod_ULT(MyN) = HRES.FXindividualPlate_ULT(MyN) + 0.001
                HRES.FXcylinderMethod_Tension(MyN) = HRES.FXindividualPlateTension(MyN) + 0.001
                HRES.FXcylinderMethod_Tension_ULT(MyN) = HRES.FXindividualPlateTension_ULT(MyN) + 0.001

                ' These self-assignments leave the cylinder shaft values unchanged.
                HRES.FXshaftCylinderGEO(MyN) = HRES.FXshaftCylinderGEO(MyN)
                HRES.FXshaftCylinderGEO_ULT(MyN) = HRES.FXshaftCylinderGEO_ULT(MyN)



                ' Both resistance factors start at 1.0, so if the AASHTO routine leaves them
                ' unchanged, design shaft resistance equals the ultimate value.
                Dim Factor1 As Double = 1.0#
                Dim Factor2 As Double = 1.0#
                '// AASHTO Values:
                Dim FS1_tempA As Double = 0.0#
                Dim FS1_tempC As Double = 0.0#
                Dim FS2_tempA As Double = 0.0#
                Dim FS2_tempC As Double = 0.0#

                ' With AASHTO definitions, the design values from the safety factor above are
                ' replaced by the ultimate shaft resistance times resistance factors chosen by
                ' pile type and shaft friction method.
                If tempUserCode.HasAASHTOdefs = True Then
                    ' The pile type number selects the AASHTO resistance set in
                    ' tempUserCode.PileR_AASHTO. HA.Shaft_Friction_Method is passed along with it.
                    Dim MyPiletype As Integer = HP.ReturnAASHTOpileType()
                    Dim MyFrictionMethod As Integer = HA.Shaft_Friction_Method
                    KcylinderFinal = 0 ' note: cylinder take the lowest node for the xhelical to include all shaft interactions.
                    '//for geo (new April 2021)
                    ReturnEquivalentPhi_AASHTOtype(Factor1, Factor2, STRP, tempUserCode.PileR_AASHTO(MyPiletype), MyPiletype, MyFrictionMethod)

                    ' These calls also pass the tip-to-plate length. Their outputs go into the FS1
                    ' and FS2 variables, not into Factor1 and Factor2, which are the only factors
                    ' used below.
                    ReturnEquivalentPhi_AASHTOtype(FS1_tempA, FS1_tempC, STRP, tempUserCode.PileR_AASHTO(MyPiletype), MyPiletype, _
                                                   MyFrictionMethod, LengthFromTipToNode)

                    ReturnEquivalentPhi_AASHTOtype(FS2_tempA, FS2_tempC, STRP, tempUserCode.PileR_AASHTO(MyPiletype), MyPiletype, _
                                                        MyFrictionMethod, LengthFromTipToNode)

                    'GEO RESISTANCE:
                    HRES.FXshaftGEO(MyN) = HRES.FXshaftGEO_ULT(MyN) * Factor1
                    ' Tension design uses its own factor on the same ultimate shaft value. For
                    ' example, 300 with 0.45 gives 135.
                    HRES.FXshaftTensionGEO(MyN) = HRES.FXshaftGEO_ULT(MyN) * Factor2

                    ' Compression and tension totals are rebuilt from the factored shaft values,
                    ' so the AASHTO factors reach the final capacities.
                    HRES.FXindividualPlate(MyN) = HRES.FXshaftGEO(MyN) + HRES.MyTipPlate.CAPGEO(MyN)

                    HRES.FXindividualPlateTension(MyN) = 0.0 + HRES.FXshaftTensionGEO(MyN)

                    ' Cylinder values are reset to 0.001 above the rebuilt individual values,
                    ' keeping the individual mode governing. The ultimate tension value is not
                    ' refactored, so it still matches the earlier one.
                    HRES.FXcylinderMethod_Tension(MyN) = HRES.FXindividualPlateTension(MyN) + 0.001
                    HRES.FXcylinderMethod_Tension_ULT(MyN) = HRES.FXindividualPlateTension_ULT(MyN) + 0.001
                    HRES.FXcylinderMethod(MyN) = HRES.FXindividualPlate(MyN) + 0.001

                End If

                ' Governing capacities take the smaller of the two failure modes. With the offsets
                ' above, the individual-plate values are the ones used.
                HRES.PallGEO(MyN) = Math.Min(HRES.FXindividualPlate(MyN), HRES.FXcylinderMethod(MyN))
                HRES.PallGEOtension(MyN) = Math.Min(HRES.FXindividualPlateTension(MyN), HRES.FXcylinderMethod_Tension(MyN))

                HRES.PultGEO(MyN) = Math.Min(HRES.FXindividualPlate_ULT(MyN), HRES.FXcylinderMethod_ULT(MyN))
                HRES.PultGEOtension(MyN) = Math.Min(HRES.FXindividualPlateTension_ULT(MyN), HRES.FXcylinderMethod_Tension_ULT(MyN))
                ' Both branches write the same four result keys, so the report always contains the
                ' design and ultimate compression and tension capacities. Only the wording of the
                ' text lines differs.
                If useCYLIND Then

                    MyXL.Add_SimpleText("The critical design geotechnical capacity in compression is:")

                    MyXL.Add_SimpleEqual("R", "GEO.DES.COMP", Math.Round(HRES.PallGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                    MyXL.Add_SimpleText("The critical ultimate geotechnical capacity in compression is: ")
                    MyXL.Add_SimpleEqual("R", "GEO.ULT.COMP", Math.Round(HRES.PultGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)


                    MyXL.Add_SimpleText("The critical design geotechnical capacity in tension is determined from:")
                    MyXL.Add_SimpleEqual("R", "GEO.DES.TENSION", Math.Round(HRES.PallGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                    MyXL.Add_SimpleText("The critical ultimate geotechnical capacity in tension is:")
                    MyXL.Add_SimpleEqual("R", "GEO.ULT.TENSION", Math.Round(HRES.PultGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                Else
                    'suppress calculations based in the cylinder failure mode.
                    MyXL.Add_SimpleText("The critical design geotechnical capacity in compression is:")
                    MyXL.Add_SimpleEqual("R", "GEO.DES.COMP", Math.Round(HRES.PallGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                    MyXL.Add_SimpleText("The ultimate design geotechnical capacity in compression is:")
                    MyXL.Add_SimpleEqual("R", "GEO.ULT.COMP", Math.Round(HRES.PultGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                    MyXL.Add_SimpleText("The critical design geotechnical capacity in tension is:")
                    MyXL.Add_SimpleEqual("R", "GEO.DES.TENSION", Math.Round(HRES.PallGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                    MyXL.Add_SimpleText("The ultimate design geotechnical capacity in tension is:")
                    MyXL.Add_SimpleEqual("R", "GEO.ULT.TENSION", Math.Round(HRES.PultGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                End If

                ' The overall geotechnical factor is ultimate over design. For example, 460 / 230
                ' gives 2. A zero or negative design capacity falls back to FS_Bearing instead of
                ' dividing.
                If HRES.PallGEO(MyN) > 0.0# Then
                    HRES.FS_GEO(MyN) = HRES.PultGEO(MyN) / HRES.PallGEO(MyN)
                Else
                    HRES.FS_GEO(MyN) = FS_Bearing
                End If


                ' Pile weight is computed and stored on HP whether or not it is later added to the
                ' tension capacity.
                HP.PileWeight = PileWeight_NH(MyN, 0, DS.ProjectInfo, HP, HRES, P3)

                ' Self weight is added only to tension, and only when the user setting is above
                ' zero.
                If HA.IncludePileWeight > 0 Then
                    MyXL.Add_SimpleText("Resistance will also include pile self weight for tension according to user settings")
                    ' Without soil code settings, the shaft safety factor is used for the weight
                    ' as well.
                    Dim FS_LoadDirectionSign As Double = FS_Shaft
                    Dim FS_LoadDirectionSign2 As Double = FS_Shaft
                    ' Code factors come from the first factor set of tempUserCode. They are used
                    ' when stage 0 of section MyN is set to use a soil code or multiple codes.
                    If DS.Staging(0).S(MyN).SoilCode_Use Or DS.Staging(0).S(MyN).UseMultipleCodes Then
                        'assign using geo code:
                        FS_LoadDirectionSign = tempUserCode.S(0).F_LP
                        ' The favorable load factor is the divisor applied to the weight in design
                        ' tension.
                        FS_LoadDirectionSign2 = tempUserCode.S(0).F_LPfavor
                        If tempUserCode.HasAASHTOdefs = True Then

                            ' In AASHTO mode, the minimum dead-load factor is stored inverted, so
                            ' dividing the weight by it multiplies the weight by ValMin.
                            FS_LoadDirectionSign = tempUserCode.S(0).FS_DeadLoad.ValMax
                            FS_LoadDirectionSign2 = 1.0# / tempUserCode.S(0).FS_DeadLoad.ValMin

                        End If
                    End If
                    MyXL.Add_SimpleEqual("PILE", "WEIGHT", Math.Round(HP.PileWeight, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                    ' The ultimate tension capacity gets the full pile weight.
                    HRES.PultGEOtension(MyN) += HP.PileWeight
                    MyXL.Add_TwoParameterAdd("R", "GEO.ULT.TENSION.W", "R", "GEO.ULT.TENSION", "PILE", "WEIGHT", Math.Round(HRES.PultGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                    ' Ultimate tension gets the full weight, design tension gets the weight
                    ' divided by the favorable factor. For example, weight 20 with FS 2 adds 10,
                    ' and with AASHTO definitions the weight is multiplied by the minimum dead load
                    ' factor, so 0.9 adds 18. A zero non-AASHTO factor gives Infinity.
                    HRES.PallGEOtension(MyN) += HP.PileWeight / FS_LoadDirectionSign2 '2 load per pile does not apply because we are designing for the extreme case
                    ' The report shows the weight multiplier as 1 / factor, rounded to three
                    ' places, next to the resulting design tension.
                    MyXL.Add_TwoParameterAdd("R", "GEO.ALL.TENSION.W", "R", "GEO.ULT.TENSION", Math.Round(1 / FS_LoadDirectionSign2, 3) & " x PILE", "WEIGHT", Math.Round(HRES.PallGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                End If


            End Sub

        End Class

    End Module

End Namespace
