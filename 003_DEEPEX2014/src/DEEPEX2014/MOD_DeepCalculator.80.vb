' Runs the full calculation of one design section: it prepares and checks the section, builds
' working copies of the soils, runs the staged limit-equilibrium analysis for every wall, may
' optimise toe embedment and redesign, then runs the nonlinear spring, finite element and tunnel
' analyses, and ends with supports, wales, envelopes, slope, settlement, cost and warning steps.
' Control moves through labels rather than loops. CALC_EXTRACTION restarts the stage analysis
' after an embedment optimisation, for each statistical iteration, and for each selected soil code
' reached through Loc_MultipleCodes. Locals declared above those labels, such as TSoils,
' WALL_NDsave, PASS, IOPT, abort_ and the composite and OPTsupF arrays, keep their values across
' the repeats and so carry state between passes. FINISH_DAMMIT begins the post-analysis steps
' shared by all modes, and RER removes the section from ToBeCalculatedDS.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Calculates design section DS, whose position in the project's section list is DSindex.
        ''' TXT_Up, TXT_Msg and PBAR receive progress and summary output, PBARbase offsets the
        ''' progress count, and MyScratch may be Nothing, which is why every log call is guarded.
        ''' AskOptimizationFailed only matters when an embedment optimisation fails, and
        ''' PerformSoilParameterCalibration only matters on the finite element path.
        ''' </summary>
        Shared Sub CalculateALLnew(ByRef P3 As Project3D_Deep, ByRef MyScratch As ScratchWriter, ByRef DS As DesignSection, ByRef TXT_Up As TextBox, ByRef TXT_Msg As TextBox, ByRef DSindex As Integer, ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef MyFRM As FormMainNew, ByVal CheckNonHelicalEnvelopes As Boolean, Optional ByVal AskOptimizationFailed As Boolean = True, Optional ByVal PerformSoilParameterCalibration As Boolean = False)
            ' Local flag that starts False on every call. It becomes True only when the
            ' statistical iteration count is reached; on the passes after that the working soils
            ' are reset from the project soils instead of being regenerated, and stage statistics
            ' are no longer collected.
            Dim Calculate_IS_Running As Boolean = False
            Dim COMBO_ColNum As Integer
            Dim si As Integer
            ' Separate boring object, filled from the section's project boring in the next step,
            ' and passed to the support-element, seepage, slope, mobilisation and
            ' tunnel-settlement calculations.
            Dim MyBoring = New Boring(False, False)
            ' Index of the user soil code for the current pass. It is assigned only when a
            ' multiple-code pass picks a code, so single-code sections pass the Integer default 0
            ' to every analysis call that takes it.
            Dim SC_ii As Integer
            Dim msg As String

            Dim PASS3_MULTIPLECODES_CHECK As Boolean = False

            'SUPPORT REACTION MATRICES FOR MULTIPLE CODES
            Dim OPTsupF_1(,), OPTsupF_2(,), OPTsupF_3(,) As Double
            ' Per-code support reaction matrices, dimensioned (last support index,
            ' GetNumberOfStages) only when multiple codes are active. Calculate_RsupportMaxMin
            ' updates them after each code pass, and Copy_EnvelopesToSupportReactions turns them
            ' into final reactions after the last pass.
            Dim COMPOSITE_R_st1(,), COMPOSITE_R_st2(,), COMPOSITE_R_st3(,) As Double

            'COMPOSITE WALL ENVELOPES
            Dim COMPOSITE_M_st1(,), COMPOSITE_VP_st1(,), COMPOSITE_VN_st1(,), COMPOSITE_MindexP_st1(,) As Double
            ' Composite envelopes for the left wall (st1) and, below, the right wall (st2). They
            ' are declared before the code-loop label, so whatever
            ' Calculate_CompositeWallEnvelopes stores in them survives into the next soil-code
            ' pass.
            Dim COMPOSITE_B_st1(), COMPOSITE_Ven_st1(), COMPOSITE_Men_st1(), COMPOSITE_venx_st1(), COMPOSITE_xmen_st1() As Double
            Dim COMPOSITE_M_st2(,), COMPOSITE_VP_st2(,), COMPOSITE_VN_st2(,), COMPOSITE_MindexP_st2(,) As Double
            Dim COMPOSITE_B_st2(), COMPOSITE_Ven_st2(), COMPOSITE_Men_st2(), COMPOSITE_venx_st2(), COMPOSITE_xmen_st2() As Double

            ' Fills MyBoring from the section's boring; the two False arguments are the same ones
            ' used for every CopyTo call in this routine.
            P3.Borings(DS.BoringIndex).CopyTo(MyBoring, False, False)

            'TURN OFF AUTO PASSIVE SEARCH FOR CALCULATION LEM
            MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = False

            ' Elevations are rounded before any geometry, mesh or water level is derived from
            ' them, so every later step sees the rounded values.
            DS.RoundDesignSectionElevations(3, P3)
            Wall.PerformGFRPconsistencyChecks(P3.WallSections)
            Dim tMYmAIN As String
            ' The empty Catch means a failure while linking or examining dimensions leaves DS as
            ' it is, and the calculation continues.
            Try
                If DS.LinkToDesignSection = True Then
                    ' A section whose LinkIndex points to itself skips both the copy and
                    ' ExamineWallBottomAndModelDimensions.
                    If Not DS.LinkIndex = DSindex Then
                        If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("Design section " & DSindex & " Is linked To design section " & DS.LinkIndex & ". Copy dimensions And settings To currend DS (Not design approaches).")
                        Dim TempBOO As Boolean = True
                        ' TempBOO holds the negation of DoNotLinkAnalysisType, and both values are
                        ' passed to Copy_DesignSection side by side.
                        If DS.DoNotLinkAnalysisType = True Then TempBOO = False
                        ' The copy from the linked section into DS comes before the dimension
                        ' examination, so the examination works on the copied geometry.
                        P3.DesignSections(DS.LinkIndex).Copy_DesignSection(DS, True, True, True, True, True, True, False, False, False, False, DS.DoNotLinkAnalysisType, TempBOO, True, P3)
                        DS.ExamineWallBottomAndModelDimensions(P3)
                    End If
                Else
                    DS.ExamineWallBottomAndModelDimensions(P3)
                End If
            Catch EXH As Exception
            End Try


            'INITIALIZE UNSATURATED RESULTS
            DS.UnsatResults = New List(Of UnsaturatedResults)


            'ADDED TO ENSURE CHECKS FOR EACH DESIGN SECTION ARE PERFORMED JUST BEFORE CALCULATION - This is done here
            DS.PassWaterUseCustomConsistencyChecks()
            ' Flood water elevations are set after the custom water consistency checks, so they
            ' apply to the checked water settings.
            DS.SetWaterElevationsForFloods()

            ' A fresh list each call, so FEM surface settlement results from a previous
            ' calculation never mix with this one.
            DS.FemSurfaceSettlementResults = New List(Of TunnelSettlementResults2D)

            DS.SetGlobalXYcoordinatesForAllWalls(P3)


            DS.ApplyOnlyLEM()
            DS.PassWallInstanceToResultsAllWalls(P3)

            'RESET OTHER CALCULATION RESULTS
            DS.ResetOtherResults()
            DS.SupportElementConsistencyCheck()


            'RESET MSEFS AND MSES
            DS.ResetMSEFS()

            'reset PRev SP results
            ResetSupportElementResults(DS, False, P3)

            'LET HELIX INDEX EXAMINE
            If CheckNonHelicalEnvelopes = True Then
                ' Runs only when the caller requests it through CheckNonHelicalEnvelopes.
                Call CalculateNonHelicalPileEnvelopes(DS, P3)
            End If

            'This must be called otherwise AASHTO 17 GSBTW2 WALL FRICTION may be causing issues with generating the stage results
            MOD_DeepCommandCenter.DeepCommandCenter.Apply_AASHTO17_GSBTW2_WallFriction(DS, True)

            'LetS SEE IF FINITE ELEMENTS And PILE PILE ABUTMENTS ARE INCLUDED
            Dim CHECK_FM As Boolean = CheckFM(DS)
            ' Each Check flag is True when the section uses a feature whose module is not enabled.
            ' They are evaluated here but acted on only after more preparation steps have already
            ' changed DS.
            Dim CHECK_ABT As Boolean = CheckABT(DS)
            Dim CHECK_GRV As Boolean = CheckGRV(DS)
            Dim CHECK_QUAY As Boolean = CheckQuayModule(DS)
            Dim CHECK_EXTR As Boolean = CheckEXTR(DS, P3)
            Dim CHECK_MSER As Boolean = CheckMSER(DS)

            Dim CHECK_AREASTAGE As Boolean
            Dim AREASTAGE_MSG As String
            ' ExamineSameSurfaceZeroStage returns True and fills AREASTAGE_MSG when the zero stage
            ' fails its check. The section name is then appended, the message is shown unless
            ' IgnoreCalcMessages is set, and control jumps to RER: nothing is analysed, but the
            ' section still leaves the queue.
            CHECK_AREASTAGE = DS.ExamineSameSurfaceZeroStage(AREASTAGE_MSG)
            If CHECK_AREASTAGE = True Then
                AREASTAGE_MSG = AREASTAGE_MSG + lstr(5260) + DS.Name + lstr(5261)
                If IgnoreCalcMessages = False Then MsgBox(AREASTAGE_MSG, MsgBoxStyle.OkOnly, lstr(5262))
                GoTo RER
            End If

            Dim message As String = "Finite element analysis module not enabled. Please contact MelsaTor to purchase module"
            Dim PAR_MSG As String = "Pile abutment analysis module not enabled. Please contact MelsaTor to purchase."
            Dim GRV_MSG As String = "Gravity wall analysis module not enabled. Please contact MelsaTor to purchase."
            Dim EXTR_MSG As String = "HoloDeepEX module required to consider extruded structures from Google. Please contact MelsaTor to purchase."
            Dim ME_MSER As String = "MSE walls and reinforcements module not enabled. Please contact MelsaTor to purchase module"


            ' Applies PAR_EnableLEMiRequired to the section before concrete parameters, wall
            ' activations and water settings are prepared.
            Call PAR_EnableLEMiRequired(DS)


            'PASS CONCRETE PARAMETERS
            PassAllConcreteMaterialParameters(P3.Concrete, P3.GeneralInfo, ConcreteCodes(DS.ConcCodeIndex))

            ' Stage wall activations are set here and set again after a successful embedment
            ' optimisation, because the optimisation changes the wall.
            DS.SetStageWallActivations()

            'CLEAR LEM ROUGH ROCK SURFACE
            EraseIntermediateSlopeSurfaces(DS)

            'PASS LININGS TO THE WATER OBJECT SO CALCULATION DO NOT INCLUDE LINEINGS
            Pass_LininingBooleansOnModeL(DS)

            'PERFORM BEAM WATER FLOW ADJUSTMENTS IF NEEDED
            DS.ExamineCustomSurfaceWaterSettings(msg)
            ' Wall element integrity and code compatibility are examined after the water settings,
            ' and all of it happens before any result array is sized.
            WallElementsIntegrityCheck(DS, msg, P3)
            DS.ExamineCodeCompatibility()
            DS.PassDeadmanImpactFactorsToBothWalls()

            ' Clears the XML calculation data for this section, and auto passive search is reset
            ' in the next call, so no earlier run feeds into this one.
            ResetXMLcalcsForDS(DS)

            ActivePassiveAutoSearchResetCalc(DS)

            'rt wall CONVERSION
            DS.PassRTwallTypeFromSections(P3)

            'SET WALE SPACING TO 1
            DS.SetWaleSupportSpacingToOne()

            'SOIL ZONE
            Call DS.SetSoilZoneSettings()

            Call DS.SetStoneColumnSettings()

            ' A model without walls still needs wall entries. Each wall index from 0 to
            ' GetNumberOfWalls gets a length of 0.5 and 4 elements, which the later mesh and
            ' result-sizing steps then use.
            If DS.DontUseWalls = True Then
                Call DeepCommandCenters.SetNoWallModel(DS, True, P3)
                For i = 0 To DS.GetNumberOfWalls()
                    DS.Staging(i).MyWall.L = 0.5
                    DS.Staging(i).MyWall.Nd = 4
                Next
            End If

            ' First sizing of support results, called with False. They are sized again with True
            ' once the soil springs for wall 0 exist.
            REDIM_Support_Results(DS.GetNumberOfStages, DS.Supports, False, P3.Slabs, P3.GeneralInfo)
            Call CheckAnalysisStabilityWarning502()
            ' A spring analysis with NL_ANALYSIS_TYPE 1 also switches on the conventional
            ' analysis, so both the limit-equilibrium stage loop and the nonlinear run execute for
            ' such sections.
            If DS.UseSprings = True Then If DS.NL_ANALYSIS_TYPE = 1 Then DS.UseConventional = True

            Dim tab3 As String = ControlChars.Tab
            Dim tab2 As String = ControlChars.Tab & ControlChars.Tab

            ' Resets STRmax before any analysis runs.
            DS.STRmax = 0
            ' Each missing-module check ends the call with Exit Sub. Unlike GoTo RER, this leaves
            ' DSindex in ToBeCalculatedDS, and the preparation steps above have already modified
            ' DS.
            If CHECK_FM = True Then MsgBox(message, MsgBoxStyle.OkOnly, MyProgName + ":  FEM Module not enabled") : Exit Sub
            If CHECK_ABT = True Then MsgBox(PAR_MSG, MsgBoxStyle.OkOnly, MyProgName + ":  Abutment Module not enabled") : Exit Sub
            If CHECK_GRV = True Then MsgBox(GRV_MSG, MsgBoxStyle.OkOnly, MyProgName + ":  Gravity Wall Module not enabled") : Exit Sub
            If CHECK_QUAY = True Then MsgBox(GRV_MSG, MsgBoxStyle.OkOnly, MyProgName + ":  Marine-Quay Wall Module note enabled") : Exit Sub

            If CHECK_EXTR = True Then MsgBox(EXTR_MSG, MsgBoxStyle.OkOnly, MyProgName + ":  HoloDeepEX Module note enabled") : Exit Sub
            If CHECK_MSER = True Then MsgBox(ME_MSER, MsgBoxStyle.OkOnly, MyProgName + ":  MSE-Walls and Quay Walls Module note enabled") : Exit Sub


            'FIRST PASS IS GENERATING stage and DETERMINING needed WALL Embemdent
            'SECOND PASS IS CALCULATING Capacity and Other stage forces fo results print
            'INITIALIZE
            Dim Nstages As Integer = DS.GetNumberOfStages
            ' Counts embedment optimisation attempts. It is declared above the repeat labels and
            ' is only ever incremented, so toe optimisation runs at most once per call, even
            ' across statistical and soil-code passes.
            Dim PASS As Integer = 1 'ASSUME True
            Dim Redesign As DEEP_Redesign = DS.DEEP_RED
            ' Statistical iteration counter. It starts at 0 and is advanced after each full pass
            ' when STAT_Use is set.
            Dim IOPT As Integer = 0 'GO OUT AND DETERMINE EMBEDMENT
            Dim DONE_OPT As Boolean = False
            Dim WALL_NDsave As New List(Of Integer)
            Dim ProInfo_Temp As New ProjectInformation
            ' Highest stage index, passed as the base index to the wall capacity calculations.
            Dim baseindex As Integer = DS.GetNumberOfStages
            ' Guard for the pre-warning tests. It is declared before the repeat labels and set
            ' True on first use, so the tests run only once per call.
            Dim abort_ As Boolean = False


            ' Working soil code for the analysis calls. It is reset here, and on each
            ' multiple-code pass its first stage settings and consequence factors are replaced by
            ' those of the chosen user code.
            Dim DRCODES As New General_SoilCode
            Reset_SoilCode(DRCODES)

            'CALL TEST IF CUSTOM SOIL SPRINGS EXIST
            WallElementClassicalWarning(DS)
            'CHECK FOR MULTIPLE SOIL CODES
            PassZeroStageMultipleCodeSettingsToAllStages(DS)

            'ADDEED TO ENSURE WALL MATIRL is passed
            DS.PassToDS_WallSec_Mat(P3.Steel, P3.RebarSteel, P3.Concrete, P3)

            Dim nDesign As Integer
            Dim AxisymDesignIsOK As Boolean = True
            ' In silent mode AxisymDesignIsOK starts False before it is handed to
            ' CheckAxisymWallProp.
            If RunInSilentMode = True Then AxisymDesignIsOK = False

            ' When CheckAxisymWallProp returns True, the calculation stops at RER unless
            ' IgnoreWallHoopAction is set.
            If DS.CheckAxisymWallProp(AxisymDesignIsOK, P3) = True Then
                If DS.IgnoreWallHoopAction = False Then GoTo RER
            End If
            ' Automatic tieback sizing runs only for an unlinked section whose AutoTiebackMethod
            ' is 0 or higher; linked sections go straight on with the supports they already have.
            If DS.AutoTiebackMethod >= 0 And DS.LinkToDesignSection = False Then DS.AutoSizeTiebackSupports(P3.Soils, P3.Borings(DS.BoringIndex), DS.AutoTiebackMethod, DS.UseCustomLineMode, P3)

            DS.PassUserCodeSelectionsToAllStages()

            'redimmension wall to number of stages
            If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                ' ReqWall and ReqWall_IsDetermined get one entry per wall index from 0 to
                ' GetNumberOfWalls in both branches. A Boolean array is all False after ReDim, and
                ' required wall properties are only filled in for statistical runs near the end.
                nDesign = DS.GetNumberOfWalls
                ReDim DS.ReqWall_IsDetermined(nDesign)
                ReDim DS.ReqWall(nDesign)

                DS.ReqWall_IsDetermined(nDesign) = False
                DS.ReqWall_IsDetermined(nDesign) = False

            Else
                ReDim DS.ReqWall_IsDetermined(DS.GetNumberOfWalls)
                ReDim DS.ReqWall(DS.GetNumberOfWalls)
                DS.ReqWall_IsDetermined(0) = False
            End If
            ' The PARATIE clay peak limit is applied to the boring's soils only for spring
            ' analysis.
            If DS.UseSprings = True Then PARATIE_CLAY_FcvFpeakLimit(P3.Borings(DS.BoringIndex), P3.Soils)

            'EXAMINE WARNING CODE
            Dim Warning_Code As Integer = 0
            ' Any positive warning code from ExamineVersionLimitations ends the calculation at RER
            ' without analysing.
            Warning_Code = ExamineVersionLimitations(DS, TXT_Msg, P3)
            If Warning_Code > 0 Then GoTo RER
            '******************************************************
            'TEMPORARY SOILS
            Dim PS As ProjectInformation = DS.ProjectInfo
            ' Working soils, one per project soil with the same index. Every analysis below reads
            ' TSoils; statistical generation, calibration and code passes overwrite them, while
            ' P3.Soils stays the source for each reset.
            Dim TSoils As New List(Of Soil)
            For i = 0 To P3.Soils.Count - 1
                TSoils.Add(New Soil(False))
                P3.Soils(i).CopyTo(TSoils(i), False, False)
            Next

            ' Soil nail elements are set up and facing results are reset before facing capacities
            ' are calculated, so the capacities use fresh nail data.
            SoilNails_SetElementsAll(DS)
            SoilNailsFacing_ResetResults(DS)
            SoilNailFacings_CalculateCapacities(DS, DSindex, P3)
            ' Last statistical iteration index, used to size stage statistics; for example,
            ' STAT_nITER = 10 gives dcc = 9, covering iterations 0 to 9.
            Dim dcc As Integer = DS.STAT_nITER - 1
            Dim dws As Integer
            For dws = 0 To DS.GetNumberOfWalls
                SetUP_AllStageStatistics(DS.Staging(dws).S, dcc, DS.Supports, DS.STAT_Use)
                ' Records each wall's element count before spring meshing or statistical passes
                ' change it. It is restored at the start of every statistical pass and before each
                ' further soil-code pass in spring mode.
                WALL_NDsave.Add(DS.Staging(dws).MyWall.Nd)
            Next


            Dim ColNUMcurrent As Integer = -1
            Dim SCODEnum As New List(Of Integer)
            Dim MoreThanOneSoilCode As Boolean = False
            ' One entry per stage index. A value of -1 marks a stage with no code chosen, and the
            ' array is reset to -1 again at the start of every analysis pass.
            Dim OPT_SoilCode(DS.GetNumberOfStages) As Integer
            For i = 0 To OPT_SoilCode.GetUpperBound(0)
                OPT_SoilCode(i) = -1
            Next

            COMBO_ColNum = 0
            ' The multiple-code selection is read only from stage 0 of wall 0, which the earlier
            ' stage-zero copy spread to the other stages.
            If DS.Staging(0).S(0).UseMultipleCodes = True Then
                For i = 0 To DS.Staging(0).S(0).MultCode.Count - 1
                    ' Counts the enabled code entries and records their user-code indexes in
                    ' SCODEnum in list order. For example, with three entries of which the first
                    ' and third are enabled, COMBO_ColNum becomes 2 and SCODEnum holds those two
                    ' UserCodeIndex values.
                    If DS.Staging(0).S(0).MultCode.Item(i).UseCode = True Then COMBO_ColNum += 1 : SCODEnum.Add(DS.Staging(0).S(0).MultCode.Item(i).UserCodeIndex)
                Next
                Dim FirstCodeIndex As Integer
                For i = UserSoilCodes.Count - 1 To 0 Step -1
                    If DS.Staging(0).S(0).Mult_Codes(i) = True Then FirstCodeIndex = i
                Next
                ' Composite envelopes and the code-pass loop at the end are used only when at
                ' least two codes are enabled.
                If COMBO_ColNum > 1 Then MoreThanOneSoilCode = True
                Try

                    ' Reaction matrices are sized supports by stages; a failure while sizing them
                    ' is swallowed, which leaves them unsized.
                    ReDim Preserve OPTsupF_1(DS.Supports.Count - 1, DS.GetNumberOfStages)
                    ReDim Preserve OPTsupF_2(DS.Supports.Count - 1, DS.GetNumberOfStages)
                    ReDim Preserve OPTsupF_3(DS.Supports.Count - 1, DS.GetNumberOfStages)

                    ReDim Preserve COMPOSITE_R_st1(DS.Supports.Count - 1, DS.GetNumberOfStages)
                    ReDim Preserve COMPOSITE_R_st2(DS.Supports.Count - 1, DS.GetNumberOfStages)
                    ReDim Preserve COMPOSITE_R_st3(DS.Supports.Count - 1, DS.GetNumberOfStages)
                Catch EX As Exception
                End Try
            End If


' Re-entered after each soil-code pass while ColNUMcurrent shows that more codes remain.
Loc_MultipleCodes:
            If DS.Staging(0).S(0).UseMultipleCodes = True Then
                ' Each visit scans SCODEnum from the start and takes the first index still flagged
                ' in Mult_Codes. Its first stage settings and consequence factors are cloned into
                ' DRCODES, and ColNUMcurrent counts the visits; that count, not the code chosen,
                ' decides when the code loop ends.
                For Each CodeIndex In SCODEnum
                    If DS.Staging(0).S(0).Mult_Codes(CodeIndex) = True Then
                        DRCODES.S(0) = UserSoilCodes(CodeIndex).S(0).Clone
                        DRCODES.ConsequenceFactors = ConsequenceFactor.CloneList(UserSoilCodes(CodeIndex).ConsequenceFactors)
                        ColNUMcurrent += 1 : SC_ii = CodeIndex
                        If Not MyScratch Is Nothing Then MyScratch.WriteMSG("    1.1.A. User defined code applied For this design section, number " & SC_ii & ", name: " & DRCODES.Name)
                        GoTo CALC_EXTRACTION
                    End If
                Next

                ' When no listed code is flagged, all analysis is skipped and only the
                ' end-of-calculation steps run.
                GoTo FINISH_DAMMIT

            End If

' Start of one analysis pass. It is reached directly for single-code sections, and re-entered
' after embedment optimisation, for each statistical iteration and for each soil code.
CALC_EXTRACTION:

            Dim cIII As Integer
            ' Re-dimensioned and filled with -1 every pass, so every pass starts with no code
            ' chosen for any stage.
            ReDim OPT_SoilCode(DS.GetNumberOfStages)
            For cIII = 0 To OPT_SoilCode.GetUpperBound(0)
                OPT_SoilCode(cIII) = -1
            Next

            Try
                ' Every support is marked as not a pile at the start of each pass.
                For cCOupleIndicies = 0 To DS.Supports.Count - 1
                    DS.Supports(cCOupleIndicies).IsPile = False
                Next
            Catch EX As Exception
            End Try

            'GENERATE STATISTICAL SOLID SOIL
            'CALCULATE SOIL STATISTICS FROM SOILS
            If DS.STAT_Use = True And Calculate_IS_Running = False Then SOIL_AllSoilsStatistical(P3.Soils, TSoils, 0)
            ' On the passes after the statistical iterations, the working soils are copied back
            ' from the project soils, so those passes use the unmodified parameters.
            If Calculate_IS_Running = True Then
                For i = 0 To P3.Soils.Count - 1
                    P3.Soils(i).CopyTo(TSoils(i), False, False)
                Next
            End If


            ' Before each statistical pass, every wall's element count is restored from
            ' WALL_NDsave, so spring meshing always starts from the values recorded before the
            ' first pass.
            If DS.STAT_Use = True Then
                Dim ZIi As Integer
                For ZIi = 0 To DS.GetNumberOfWalls
                    DS.Staging(ZIi).MyWall.Nd = WALL_NDsave(ZIi)
                Next
                Try
                    Calc_Message = "Statistical Analysis:" & ControlChars.CrLf
                    Update_TXTbox(TXT_Up, Calc_Message)
                    If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG(Calc_Message)

                    ' The iteration number is appended to the same message, so the progress box
                    ' and log show the heading followed by the iteration.
                    Calc_Message = Calc_Message & "Iteration " & IOPT
                    Update_TXTbox(TXT_Up, Calc_Message)
                    If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG(Calc_Message)
                Catch EX As Exception
                End Try
            End If

            Dim tz As Integer = 0
            ' Target element length for spring meshing. If wall 0 has no elements, it gets 100 and
            ' the length becomes L/100 instead; for example, a 20-unit wall gives 0.2.
            Dim Floop As Double = DS.PARATIE_Mesh
            If Not (DS.Staging(0).MyWall.Nd > 0) Then
                DS.Staging(0).MyWall.Nd = 100
                Floop = DS.Staging(0).MyWall.L / DS.Staging(0).MyWall.Nd
            End If

            ' In spring mode every wall's element count becomes CInt(L/Floop), so all walls share
            ' one element length. For example, a 15-unit wall with Floop 0.2 gets 75 elements, and
            ' CInt rounds a value of exactly 12.5 to 12.
            If DS.UseSprings = True Then
                For ZIi = 0 To DS.GetNumberOfWalls()
                    'FORCE EQUAL WALL ELEMENT MESH POINTS
                    DS.Staging(ZIi).MyWall.Nd = CInt(DS.Staging(ZIi).MyWall.L / Floop)
                Next
            End If


            'Wall ELEMENT NUMBER
            Dim NdConven(DS.GetNumberOfWalls) As Integer
            ' Element counts for pure conventional analysis are kept here and restored at the end
            ' for RT walls.
            If DS.UseConventional = True And Not DS.UseSprings = True Then
                For ZIi = 0 To DS.GetNumberOfWalls()
                    NdConven(ZIi) = DS.Staging(ZIi).MyWall.Nd
                Next
            End If
            If DS.UseConventional = True Then ResetWallElements(DS)


            ' For each wall, elevations are set, result arrays are sized to the stage count and
            ' dxSlave is cleared. Wall element elevations for every wall are then set through the
            ' first wall element, and any failure there is swallowed.
            For zii = 0 To DS.GetNumberOfWalls
                SetUpWallElevationsNew(DS.Supports, DS.Staging(zii), P3.Borings(DS.BoringIndex), DS, zii, True, P3)
                RedimensionWallParameters(DS.Staging(zii).Wres, DS.GetNumberOfStages, DS, True, zii, zii, DS.Staging(zii).MyWall, P3)
                DS.Staging(zii).Wres.dxSlave = Nothing
                Try
                    If Not DS.WallElements Is Nothing Then
                        DS.WallElements(0).SetElevationsAllElements(DS, zii)
                    End If
                Catch EX4 As Exception
                End Try


            Next

            Try
                ' Sets groundwater elevations on wall 0's water object for stages 1 to Nstages; an
                ' exception here is ignored.
                Set_GroundWaterEL(DS.Staging(0).Water, 1, DS.Nstages, DS, 0)

            Catch EXB As Exception
            End Try


            ' Only conventional analysis needs the limit-equilibrium water pressures and vertical
            ' stresses that follow.
            If DS.UseConventional = True Then
                If Not DS.UseFE = True Then
                    Dim ZIi As Integer
                    ' When the section does not use finite elements, a single FEM ground flow runs
                    ' if any stage of wall 0 uses the FEM velocity water mode; Exit For stops
                    ' after the first such stage.
                    For ZIi = 0 To DS.Staging(0).S.Count - 1
                        If DS.Staging(0).S(ZIi).Water.Mode = BearingMode.FEM_UsingVelocities Then
                            DS.PerformFEMonlygroundflow(DSindex, DS, TSoils, MyScratch)
                            Exit For
                        End If
                    Next
                End If


                ' Computes water pressures and vertical stresses for all stages of wall 0 from the
                ' working soils and current code, with tz at 0.
                CalculateLEM_WaterPressuresAndVerticalStressesAllStages(DS.Staging(0).Wres, DS, DS.Staging(0).S, DS.Staging(0).Water, P3.Borings(DS.BoringIndex), TSoils, DRCODES, DS.UseCustomLineMode, tz, PS, DS.Staging(0).MyWall, MyScratch, P3)

            End If

            ' Soil spring strengths for wall 0 are set up in every analysis mode, using the
            ' working soils and the current pass's code.
            SetUp_SoilSpringStrengths(P3.Borings(DS.BoringIndex), DS.Staging(0).Wres, DS.Staging(0).S, DS.Staging(0).Water, TSoils, DRCODES, DS, True, 0, DS.UseCustomLineMode, True, DS.Staging(0).MyWall, MyScratch, P3.Borings, P3.Soils, P3.SPT_Records, P3.CPTlogs, P3)



            ' An RT wall receives soil pressures only for stages where its base wall is active.
            ' The loop reuses tz as the stage index, and tz is set back to 0 before the stage
            ' analysis.
            If DS.Staging(0).MyWall.UseRT_Wall = True Then
                For tz = 0 To DS.GetNumberOfStages
                    If DS.Staging(0).S(tz).BaseWallIsActive = True Then
                        Place_RT_Wal_SoilP(tz, P3.Borings(DS.BoringIndex), DS.Staging(0).S(tz), DS.Staging(0).MyWall, DS.Staging(0).RT_Wal, TSoils, DRCODES, DS.ProjectInfo.UnitSystem, DS, DS.UseCustomLineMode, P3)

                    End If
                Next
            End If



            'PLACE SOIL CHANGE COMAND IS SPECIFIED
            Try
                If Not DS.Soil_Changes.Count = 0 Then
                    If DS.Soil_Changes.Count - 1 >= 0 Then

                        Calc_Message = "Updating Wall 0 change soil property commands" : Update_TXTbox(TXT_Up, Calc_Message) : If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    " & Calc_Message)
                        ' Applies the section's change-soil-property commands to wall 0's springs.
                        ' This is the one Try that rethrows, so a failure here ends the whole call
                        ' before RER is reached.
                        MODIFY_WALLsprings_Change(0, DS.Staging(0).Wres, DS.Soil_Changes, DS.Staging(0).S, DS.ProjectInfo.UnitSystem, TSoils, DS.ProjectInfo, P3.Soils)
                    End If
                End If

            Catch EX2 As Exception
                Throw
            End Try

            'RESET SUPPORT RESULTS
            REDIM_Support_Results(DS.GetNumberOfStages, DS.Supports, True, P3.Slabs, P3.GeneralInfo)
            ' Support wall indexes are checked against the wall count, then wall 0's springs are
            ' set to at-rest and reset before the stage analysis.
            Check_Support_WallIndexes(DS.Supports, DS.GetNumberOfWalls)
            SetUp_SoilSprings_AtRest(0, DS.Staging(0).Wres)
            Reset_SoilSprings(0, DS.Staging(0).Wres)

            'ADJUST SINGLE WALL INDEX VALUES WILL WORK FOR MULTI WALL
            LineLoad_WallIndexes(DS.LineLoads, DS, DS.UseRightWall)
            ' Line load, surcharge and area surcharge indexes are mapped to the walls; the
            ' right-wall flag decides how single-wall indexes are assigned.
            Surcharge_WallIndexes(DS.Surcharges, DS, DS.UseRightWall)
            Try
                If Not P3.UniformAreaSurcharges Is Nothing Then P3.UniformAreaSurcharges(0).PlaceWallIndexes(P3.UniformAreaSurcharges, DS)
            Catch EX3 As Exception
            End Try


            'PERFORM WARNING CHECKS
            Try
                ' abort_ is set before the tests run, so a later pass through CALC_EXTRACTION
                ' skips them even if they threw.
                If Not abort_ = True Then
                    abort_ = True

                    Call PerformPreWarningTests(DS, StandardWarnings, DSindex, True, P3)
                End If

            Catch EX4 As Exception
            End Try

            ' Soil reinforcement elements are set for the current code SC_ii, and thrust methods
            ' and inclined wall angles are applied before the stage analysis uses them.
            soilrEINF_SetElementsAll(DS, DRCODES, SC_ii, P3)
            MOD_DesignSections.ThrustMode_ApplySettingsToDS(DS, ThrustModeAuto, ThrustUserMode, Global_KaMethod, Global_KpMethod, False, 0)
            DS.SetInclinedWallAngles()

            ' Footings with piles are analysed with the working soils before the wall stages run.
            AnalyzeAllFootingsWithPiles(DS, DSindex, P3.Footings, TSoils, P3)

            tz = 0
            Dim twE As Integer
            ' Stage loop for wall 0. Before analysing each stage, its result x-coordinate is set
            ' to wall 0's X.
            For twE = 0 To DS.GetNumberOfStages
                DS.Staging(0).Wres.RES.x = DS.MyWall(0).X

                If DS.UseConventional = True Then
                    If Not (MyScratch Is Nothing) Then
                        MyScratch.WriteMSG("    2.1.A." & twE & " CONVENTIONAL ANALYSIS FOR LEFT WALL (stage " & twE & ") .", twE, P3)
                    End If
                    ' Each stage is marked as not converged before CalculateStage, so a stage that
                    ' fails keeps False.
                    DS.Staging(0).S(twE).SpringIsCalculated = False ' SET TO READ FAILURE AT BEGINNIG OF CALC
                    CalculateStage(twE, DS.Staging(0).Wres, DS.Staging(0).S(twE), DS.Supports, DS.Water(0, twE), P3.Borings(DS.BoringIndex), PS, tz, TSoils, DRCODES, DS, TXT_Up, -1, DSindex, TXT_Msg, PBAR, PBARbase, DS.UseCustomLineMode, MyFRM, False, DS.OptUseDistributionSurchargeApproachLEM, DS.Staging(0).MyWall, DS.GetWallSection(0, P3), MyScratch, P3)
                End If

                'SET MUTLIPLE CODE RESULTS
                If DS.Staging(0).S(twE).UseMultipleCodes = True Then
                    ' For multiple codes, spring analysis records inclusion 0 now; after a
                    ' successful nonlinear run it is set again from each stage's convergence flag.
                    ' Conventional analysis records -1.
                    If DS.UseSprings = True Then
                        DS.Staging(0).S(twE).Mult_CodesIsIncludedSet(SC_ii, 0)
                        PASS3_MULTIPLECODES_CHECK = True
                    ElseIf DS.UseConventional = True Then
                        DS.Staging(0).S(twE).Mult_CodesIsIncludedSet(SC_ii, -1)
                    End If
                End If
            Next

            'CALCULATE PILE PILE ABUTMENTS
            AnalysisAbutmentPiles(DS, DSindex, TSoils, 0, P3)

            'GET WALL LIST FROM TOP TO LOW El
            Dim wallList As List(Of Integer) = DS.WallListFromTopToLowEL()

            ' Walls 1 onward are analysed after wall 0, each with its own x-coordinate, the same
            ' code and the same working soils.
            Dim az As Integer
            For az = 1 To DS.GetNumberOfWalls
                DS.Staging(az).Wres.RES.x = DS.MyWall(az).X
                AnalyzeLEMspecificWall(DS, az, TSoils, DRCODES, SC_ii, DSindex, PS, TXT_Up, TXT_Msg, PBAR, PBARbase, MyFRM, MyScratch, P3)
            Next

            ' Without conventional analysis, the impact, reaction, redesign and optimisation steps
            ' are skipped, and the pass goes straight to the nonlinear and FE steps.
            If DS.UseConventional = False Then GoTo NORED
            If DS.GetNumberOfWalls > 0 Then

                Try
                    ' With more than one wall, interaction stresses are calculated in wallList
                    ' order (from the top to the lowest elevation); failures are swallowed.
                    CalculateImpactStresses(SC_ii, DS.Supports, TSoils, PS, DRCODES, DS, TXT_Up, OPT_SoilCode, DSindex, TXT_Msg, PBAR, PBARbase, DS.UseCustomLineMode, tab2, MyFRM, True, DS.OptUseDistributionSurchargeApproachLEM,
                                            wallList, MyScratch, P3)
                Catch EX As Exception
                End Try
            End If

            If DS.UseConventional = True Then
                ' Final support reactions are placed from the conventional stage results for all
                ' stages.
                Place_SupportReactions_FINAL(DS.Supports, DS.GetNumberOfStages)

                Dim CheckNegativeSupportReactions As Boolean = False


                ' Negative support reactions are checked for an oval section built from two walls,
                ' or for a section with a right wall, and only when springs are not used.
                If DS.ShapeType = DesignSectionShapeType.Oval_fromTwoWalls Then
                    Dim SPP As New Support_New()
                    SPP.AdjustReactionForOutOfPlane(DS.Supports)
                    If DS.UseSprings = False Then CheckNegativeSupportReactions = True
                End If

                If DS.UseRightWall = True And DS.UseSprings = False Then
                    CheckNegativeSupportReactions = True
                End If
                If CheckNegativeSupportReactions = True Then UpdateSupportChecks(DS, TXT_Up, 0, SC_ii, DRCODES, DSindex, DS.UseCustomLineMode, msg, tab2, MyScratch, P3)
            End If
            'RIGHT WALL
            If DS.UseRightWall = True Then

                ' Deadman safety factors for the right wall are examined only after a conventional
                ' analysis.
                If DS.UseConventional = True Then ExamineDeadManWallSafetyFactors(DS, True, P3.Borings(DS.BoringIndex), SC_ii, 0, tMYmAIN, tab3, False, True, TSoils, P3)

            End If


            'WE ARE NOW READY TO DETERMINE FACTORS OF SAFETY NEEDED
            'EMBEDMENT if NOT DONE FOR STATISTICAL DEEP EXCAVATION
            If DS.STAT_Use = True Then GoTo NORED
            ' Toe optimisation and automatic redesign run only for non-statistical conventional
            ' analysis.
            If Not DS.UseConventional = True Then GoTo NORED


            ' Wall capacities are calculated from the last wall down to wall 0 before the toe
            ' rotation safety factor is recalculated with them.
            If DesignSectionUsesWallCapacityForFSrotLEM(DS) = True Then
                Try
                    Dim XCTWALL As Integer
                    For XCTWALL = DS.GetNumberOfWalls To 0 Step -1
                        Calculate_DesignSectionWallCapacities(DS, DRCODES, baseindex, XCTWALL, TXT_Up, DSindex, SC_ii, DS.UseCustomLineMode, DS.DoNotPerformStructuralDesign, P3.WallSections, False, MyScratch, P3)
                    Next
                Catch EX As Exception
                End Try


                'this is just inserted for designers who want to see how the wall capacity is calculated and to
                'ensure no abrupt chnage in wall interaction - 10.11.2018
                Recalculate_ToeFS_Rotation_LEM(DS)
            End If
            'CHECK IF WE NEED EMBEDMENT
            If DS.DEEP_RED.Use_Toe_FS = True And PASS < 2 And DS.UseSprings = False Then
                tz = 0 'START FROM BEGINING
                Dim Optimizer As New DeepCalculationManager
                ' Optimises wall 0's toe embedment starting from stage 0; the returned flag tells
                ' whether a required embedment was found.
                DONE_OPT = Optimizer.Optimize_ToeEmbedment(P3.Borings(DS.BoringIndex), DS.DEEP_RED, tz, TSoils, DRCODES, DS, TXT_Up, OPT_SoilCode(tz), DSindex, TXT_Msg, PBAR, PBARbase, DS.UseCustomLineMode, MyFRM, OPT_SoilCode, TSoils, MyScratch, P3)

                ''CHECK IF WE NEED TO OPTIMIZE case 2
                If DS.Staging.Count = 2 Then
                    If DS.SecondWallCanOptEmbed Then
                        Dim DONE_OPTxc2 As Boolean = Optimizer.Optimize_ToeEmbedment(P3.Borings(DS.BoringIndex), DS.DEEP_RED, 1, TSoils, DRCODES, DS, TXT_Up, OPT_SoilCode(1), DSindex, TXT_Msg, PBAR, PBARbase, DS.UseCustomLineMode, MyFRM, OPT_SoilCode, TSoils, MyScratch, P3)
                    End If
                End If

                ' PASS becomes 2, so the re-run pass skips optimisation whether or not it
                ' succeeded.
                PASS = PASS + 1
                ' After success, stage wall activations are reset for the new embedment and the
                ' stage analysis repeats from CALC_EXTRACTION.
                If DONE_OPT = True Then DS.SetStageWallActivations() : GoTo CALC_EXTRACTION

                Beep()
                tMYmAIN = "DeepEX failed to find required embedment within project coordinates" & ControlChars.CrLf
                Update_TXTbox(TXT_Msg, tMYmAIN)

                ' The failure message box needs IgnoreCalcMessages False, AskOptimizationFailed
                ' True and silent mode off; the text box and log are always updated.
                If IgnoreCalcMessages = False Then If AskOptimizationFailed = True Then If RunInSilentMode = False Then MsgBox(lstr(5263), MsgBoxStyle.OkOnly, lstr(5264))
                If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG(tMYmAIN)

                ' After a failed optimisation the pass is still repeated once, with whatever wall
                ' the optimiser left.
                GoTo CALC_EXTRACTION
            End If

            ' SkipRedesignRoutines skips the automatic limit-equilibrium redesign.
            If ModMain.SkipRedesignRoutines = True Then GoTo NORED

            PerformAutoDesignLEM(DS, TXT_Up, Redesign, SC_ii, TXT_Msg, MyScratch, P3)


' Nonlinear, FEM and tunnel analysis starts here, for both conventional and non-conventional
' passes.
NORED:

            'SHOW WARNING STAGE 5 ficient soil spring stiffness

            Try
                ' Any exception in the spring, FEM, tunnel or capacity steps of this block
                ' silently abandons the rest of the block, and the calculation continues with
                ' wales.
                MOD_DrawDeepEX2D.Show_SpringNONLEVEL = False

                If MOD_DrawDeepEX2D.Show_SpringNONLEVEL = True Then
                    Nstages = -1
                    For zc1 = 0 To DS.GetNumberOfWalls()
                        For yc = 0 To DS.GetNumberOfStages
                            Try
                                If DS.BaseWallIsActive(zc1, yc) = True Then
                                    DS.Staging(zc1).Wres.RES.iExc(yc) = Find_iExc(DS.Staging(0).Wres, DS.Staging(zc1).S(yc))
                                    If CheckIsLevel(DS.Staging(zc1).S(yc), DS.Staging(zc1).Wres, -1, 2, DS.Staging(zc1).Wres.RES.iExc(yc)) = True Then Nstages += 1
                                    If CheckIsLevel(DS.Staging(zc1).S(yc), DS.Staging(zc1).Wres, 1, 2, DS.Staging(zc1).Wres.RES.iExc(yc)) = True Then Nstages += 1
                                End If
                            Catch EXc345 As Exception
                            End Try


                        Next
                    Next

                    If Nstages >= 0 Then
                        If RunInSilentMode = False Then
                            Dim yes As MsgBoxResult = MsgBox("Non-level ground can not be captured directly by spring analysis" & ControlChars.CrLf & "Do you want to show this warning again?", MsgBoxStyle.YesNo, MyProgName + ": WARNING SPRING ANALYSIS")
                            Calc_Message = "For non-level ground please note that analysis makes simplification assumptions." & ControlChars.CrLf
                            If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    " & Calc_Message)
                            Update_TXTbox(TXT_Up, Calc_Message)
                            tMYmAIN = Calc_Message
                            Update_TXTbox(TXT_Msg, tMYmAIN)
                            If Not yes = MsgBoxResult.Yes And MOD_DrawDeepEX2D.Show_SpringNONLEVEL = True Then MOD_DrawDeepEX2D.Show_SpringNONLEVEL = False
                        End If
                    End If
                End If


                If DS.UseSprings = True Then

                    ' Output location for the nonlinear model: by default under ParentDirectory's
                    ' TempFiles folder, named PARATIE_DES followed by the section index.
                    Dim NL_IsCalculated As Boolean = False
                    Dim istemp As Boolean = True
                    tMYmAIN = ParentDirectory & "TempFiles\" & PARATIE_DES & DSindex

                    If WriteTemporaryFilesInMyDocuments = True Then
                        tMYmAIN = PARATIE_TemporaryDirectory & PARATIE_DES & DSindex
                        ' istemp is True here, so when files go to the documents area each section
                        ' gets its own subfolder; for section 2 the name is PARATIE_DES & "2"
                        ' inside folder "2".
                        If istemp = True Then tMYmAIN = PARATIE_TemporaryDirectory & DSindex & "\" & PARATIE_DES & DSindex
                    End If

                    Dim TempA As Integer
                    TempA = 0
                    ' When the conventional analysis also ran, the nonlinear progress starts after
                    ' one step per stage and wall. For example, stages 0 to 4 and walls 0 to 1
                    ' give 5 × 2 = 10, added to PBARbase.
                    If DS.UseConventional = True Then TempA = (DS.GetNumberOfStages + 1) * (DS.GetNumberOfWalls + 1)
                    TempA = PBARbase + TempA

                    Update_TXTbox(TXT_Msg, "Generate NL Model, Design Section: " & DSindex & ", " & DS.Name & ControlChars.CrLf)
                    If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    " & "Generate NL Model, Design Section: " & DSindex & ", " & DS.Name, twE, P3)
                    ' Writes and runs the nonlinear model; True means results were produced and
                    ' stage convergence flags were set.
                    NL_IsCalculated = PARATIE_RunFile(tMYmAIN, PARATIE_DES & DSindex, TSoils, SC_ii, DS, TXT_Up, DSindex, PBAR, TempA, DS.UseCustomLineMode, MyFRM, MyScratch, DSindex, P3, istemp)
                    Dim SPP As New Support_New()

                    ' As in the conventional branch, an oval section from two walls has its
                    ' reactions adjusted out of plane, and thermal loads are then passed to
                    ' supports for all stages.
                    If DS.ShapeType = DesignSectionShapeType.Oval_fromTwoWalls Then
                        SPP.AdjustReactionForOutOfPlane(DS.Supports)
                    End If

                    SPP.PassThermalLoadsToSupportsAllStages(DS.Supports, True, P3)

                    ' Code inclusion for each stage follows its convergence. The right wall uses
                    ' wall 0's flag, so both walls share one inclusion per stage.
                    If NL_IsCalculated = True Then
                        For woe = 0 To DS.GetNumberOfStages
                            DS.Staging(0).S(woe).Mult_CodesIsIncludedSet(SC_ii, DS.Staging(0).S(woe).SpringIsCalculated)
                            If DS.UseRightWall = True Then DS.Staging(1).S(woe).Mult_CodesIsIncludedSet(SC_ii, DS.Staging(0).S(woe).SpringIsCalculated)
                        Next
                    End If

                    ' Builds a per-stage summary stating for each stage whether the nonlinear
                    ' analysis converged.
                    tMYmAIN = "NL Analysis Summary" & ControlChars.CrLf
                    For woe = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(woe).SpringIsCalculated = False Then
                            tMYmAIN = tMYmAIN + ("NL Analysis, Stage Number " & woe & " name: " & DS.Staging(0).S(woe).Name & " did not converge - Results not available." & ControlChars.CrLf)
                        Else
                            tMYmAIN = tMYmAIN + ("NL Analysis, Stage Number " & woe & ", name: " & DS.Staging(0).S(woe).Name & " converged - Results available." & ControlChars.CrLf)
                        End If

                    Next
                    Update_TXTbox(TXT_Msg, tMYmAIN)
                    If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    " & tMYmAIN)
                End If

                ' UseTEMP stays True unless FEM runs; it is passed to the wall capacity
                ' calculations below.
                Dim UseTEMP As Boolean = True
                If DS.UseFE = True And Enable_FEM = True Then
                    UseTEMP = False
                    DS.PerformFEM(DSindex, DS, TSoils, MyScratch)
                    Dim Sup As New Support_New()
                    Sup.PassThermalLoadsToSupportsAllStages(DS.Supports, True, P3)

                    ' Calibration results replace the working soils and FEM is re-run only when
                    ' the calibration returns soils and the user accepts them in the comparison
                    ' form.
                    If PerformSoilParameterCalibration = True Then
                        Dim BestFitness As Double = 0
                        Dim CalibratedSoils As List(Of Soil) = MOD_InclinometerCalibration.PerformInclinometerCalibrationInAnalysis(DS, P3, TSoils, MyScratch, DSindex, BestFitness)
                        If Not CalibratedSoils Is Nothing Then
                            Dim FitnessMsg As String = ": Best fitness error is: " & Math.Round(BestFitness, 5) & DS.ProjectInfo.UnitL
                            Dim SoilCompare As New FRM_SoilComparison(P3.Soils, CalibratedSoils, FitnessMsg)
                            If SoilCompare.GetVals = True Then
                                Soil.CopyArray(CalibratedSoils, TSoils, True, False)
                                DS.PerformFEM(DSindex, DS, TSoils, MyScratch)
                            End If
                        End If
                    End If
                End If

                ' Tunnels are analysed here only when FEM is enabled but the section does not use
                ' FE. Each instance is matched to its section by tag, and only circular tunnels
                ' are analysed.
                If DS.UseFE = False And Enable_FEM = True Then
                    For zc = 0 To DS.TunnelInstances.Count - 1
                        Dim Tunnel As TunnelSection = TunnelSection.ReturnBasedOnTag(DS.TunnelInstances(zc).SectionTag, P3.TunnelSections)
                        If Tunnel.SHAPE_TYPE = TunnelTypeSelect.Circl_Tunnel Then
                            Dim NLtunnel As New NLcircularTunnel(DS.TunnelInstances(zc).x, DS.TunnelInstances(zc).z, Tunnel.r, DS.TunnelInstances(zc).getAnalysisSection(DS.Nstages + 1, Project3D.TunnelSections, True), DS)
                            Dim FFium As List(Of Double) = New List(Of Double)
                            ' Stage-by-stage stiffness factors adjust the lining before the
                            ' analysis is prepared, and tunnel surcharges are calculated before
                            ' analyze runs.
                            FFium = DS.TunnelInstances(zc).ReturnApplicableStiffnessAdjustmentFactorsForAllStages(DS.GetNumberOfStages, DS, P3)
                            NLtunnel.TunnelSection.adjustLiningStiffness(FFium)

                            NLtunnel.PrepAnalysis(DS.TunnelInstances(zc).TunnelResults)

                            Call CalculateTunnelSurcharges(DS, zc, False, P3)
                            NLtunnel.analyze(DS.TunnelInstances(zc).TunnelResults)
                        End If
                    Next

                    ' Segmental joint results are set, joint stresses are calculated for all
                    ' stages, and the other TBM segment checks run after that, in this order.
                    DS.SetSegmentalJointResultsForAllTunnels(P3)
                    'CALCULATE STRESSES DURING SEGMENTAL JONT FOR ALL STAGES FOR TUNNEL INSTANCE
                    SegmentalJointCalculator.CalculateStressesForAllStagesForAllTunnelInstances(DS.TunnelInstances, Nothing, DS.ProjectInfo)

                    'AFTER ALL STAGES HAVE BEEN COMPLETED TUNNELS NEED TO PERFORM OTHER CHECKS
                    DS.SetTBMsegmentalOtherChecksForAllTunnels(P3)
                End If

                ' Tunnel results, and support element results when FE is used, are amplified by
                ' their factors only when FEM is enabled.
                If Enable_FEM = True Then
                    If DS.TunnelInstances.Count > 0 Then
                        AmplifyTunnelResultsDueToFactors(DS, True)
                    End If
                    If DS.UseFE = True Then
                        If DS.SupportElements.Count > 0 Then AmplifySupportElementResultsDueToFactors(DS, True)
                    End If
                End If

                ' Reactions of inactive supports are reset before net loads and wall capacities
                ' are calculated.
                ResetSupportInactiveReactions(DS)

                ' Net loads on all walls are needed only when FE or springs produced the results.
                If DS.UseFE = True Or DS.UseSprings = True Then CalculateNetLoadsOnAllWalls(DS)

                ' Capacities are calculated from the last wall down to wall 0, using the UseTEMP
                ' setting from the FEM step.
                For att = DS.GetNumberOfWalls To 0 Step -1
                    Calculate_DesignSectionWallCapacities(DS, DRCODES, baseindex, att, TXT_Up, DSindex, SC_ii, DS.UseCustomLineMode, DS.DoNotPerformStructuralDesign, P3.WallSections, UseTEMP, MyScratch, P3)
                Next
            Catch EXg As Exception
            End Try


            'CONSIDER WALE DESIGN
            Try
                ' With no wale beams, the wale step is skipped; otherwise all wales are solved
                ' through the first wale with the section's steel and concrete codes.
                If DS.WaleBeams.Count = 0 Then GoTo NoWalesPile

                If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    4.1.A. WALE BEAM RESULTS")


                DS.WaleBeams.Item(0).SolveWaleBeams(DS.WaleBeams, DS, P3.WaleSections, SC_ii, DSindex, SteelCodes(DS.SteelCodeIndex), ConcreteCodes(DS.ConcCodeIndex), MyScratch, P3)
            Catch EXZ5 As Exception
            End Try
NoWalesPile:

            Try
                ' Support element capacities are calculated with MyBoring and the working soils;
                ' failures are swallowed.
                CalculateSupportElementCapacities(DS, DRCODES, MyBoring, TSoils, DSindex, DS.UseCustomLineMode, False, msg, tab2, DS.UseFE, P3)
            Catch EX3 As Exception
            End Try


            Try
                ' Heel block failures are shown with the exception text unless IgnoreCalcMessages
                ' is set.
                HeelBlocks_Analyze(DS, TSoils, SC_ii, P3)
            Catch ex As Exception
                If IgnoreCalcMessages = False Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly, lstr(5271))
            End Try


            ' Envelopes for the section are calculated before pile axial checks and slope analysis
            ' use them.
            CalculateEnvelopes(DS, DSindex, True, True, MyScratch, P3)
            Try
                ' Geotechnical axial capacity of the walls uses the first pile setting, and its
                ' UseBonds value is passed as the approval flag.
                Dim IS_aPPROVAL As Boolean = PileSettings(0).UseBonds
                PileSettings(0).WallAxial_CalcGeoAxial(DS, PileSettings(0), TSoils, P3.Borings(DS.BoringIndex), IS_aPPROVAL, MyScratch, P3)
                PileSettings(0).WallAxial_SetLocalRatEnvelopes(DS)

            Catch EX3H As Exception
            End Try

            'CALCULATE SEEPAGE FLOW
            CalcWaterFlowNetFE(DS, SC_ii, MyBoring, TSoils, MyScratch, P3)

            ' Slope stability for the section runs first, followed by the MSE and LEM mobilisation
            ' analysis using the same boring, soils and code.
            CalculateSlopeDS(DS, TXT_Up, TSoils, DRCODES, MyFRM, MyScratch, False, P3, MyBoring)
            ' Slope Mobilization
            SlidingSurface.AnalyzeSlopeStabilityMobilizationMSE_LEM(DS, MyBoring, TSoils, P3, DRCODES, SC_ii)

            If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG(ControlChars.CrLf & tab3 & "6.1.A Calculate all factors for Clough etc for all stages")
            msg = ""
            ' Clough factors and settlements are calculated for all stages after the envelopes and
            ' slope results exist.
            CalculateCloughAndSettlements(DS, TXT_Up, TSoils, DRCODES, tab3, tab2, DSindex, MyScratch, P3)

            'COMBINED SETTLEMENTS

            If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                ' Left and right wall settlements are combined only when a right wall is present.
                Calc_Message = "Calculate combined settlements between left and right walls for all stages." & ControlChars.CrLf
                Update_TXTbox(TXT_Up, Calc_Message)
                If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    " & "7.1.C Calculate combined settlements between left and right walls for all stages.")

                Combine_Settlements_DS(DS, True)
            End If


            ' Stage statistics are collected for each wall on statistical iterations only, not on
            ' the final runs that use the unmodified soils.
            If DS.STAT_Use = True And Calculate_IS_Running = False Then
                Calc_Message = "Determine stage statistics. Statistical analysis complete." & ControlChars.CrLf
                Update_TXTbox(TXT_Up, Calc_Message)
                If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    8.1.A " & Calc_Message)
                Dim czi As Integer
                For czi = 0 To DS.GetNumberOfWalls
                    CALC_StageStatistics(DS.Staging(czi).S, DS.Staging(czi).Wres, DS.Supports, IOPT, DS.UseSprings, MyScratch, DS)
                Next
            End If


            'INCREMENT TO NEXT ANALYSIS ITERATION
            If DS.STAT_Use = True Then
                ' Trace with STAT_nITER = 3: passes with IOPT 0, 1 and 2 use statistical soils;
                ' after the third, IOPT reaches 3 and Calculate_IS_Running is set. The pass with
                ' IOPT 3 ends at 4, which is not greater than 4, so one more pass runs; that one
                ' ends at 5 and continues below.
                IOPT = IOPT + 1
                If IOPT = DS.STAT_nITER Then Calculate_IS_Running = True : GoTo CALC_EXTRACTION
                If Not IOPT > DS.STAT_nITER + 1 Then GoTo CALC_EXTRACTION
            End If

            If DS.STAT_Use = True Then

                Calc_Message = "Calculating confidence levels for statistical analysis." & ControlChars.CrLf
                Update_TXTbox(TXT_Up, Calc_Message)
                If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    8.1.B " & Calc_Message)

                For ci = 0 To DS.GetNumberOfWalls
                    ' Confidence levels are calculated per wall from the collected statistics and
                    ' STAT_Confidence.
                    CALC_ConfidenceLevels(DS.Staging(ci).S, DS.Staging(ci).Wres, DS.Supports, DS.STAT_Confidence, DS)

                Next

                For ci = 0 To DS.GetNumberOfWalls
                    Try
                        ' Nstages is reused as the element bound. For example, Nd = 100 with a
                        ' moment array bound of 80 gives 80, so both moment envelopes and Nd are
                        ' cut to 80 before the envelope is recalculated.
                        Nstages = Math.Min(DS.Staging(ci).MyWall.Nd, DS.Staging(ci).Wres.RES.M.GetUpperBound(0))
                        ReDim Preserve DS.Staging(ci).Wres.RES.MenvN(Nstages)
                        ReDim Preserve DS.Staging(ci).Wres.RES.MenvP(Nstages)
                        DS.Staging(ci).MyWall.Nd = Nstages
                        If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    8.1.C. Recalculate moment envelope for wall " & ci)
                        Calculate_Menvelope(DS.Staging(ci).Wres, DS, False, False, DS.Staging(ci).S, DS.GetWallSection(ci, P3), MyScratch, ci, P3)
                    Catch exb As Exception

                    End Try

                Next

            End If


            'CALCULATE COMPOSITE ENVELOPES AFTER WE EXCLUDE INDIVIDUAL PASSES
            If DS.Staging(0).S(0).UseMultipleCodes = True And MoreThanOneSoilCode = True Then


                Try
                    If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    9.1.A. Calculate composite results for left wall")
                    ' Combines the current pass's left wall results into the composite arrays kept
                    ' across code passes.
                    Calculate_CompositeWallEnvelopes(DS.Staging(0).Wres, COMPOSITE_M_st1, COMPOSITE_VP_st1, COMPOSITE_VN_st1, COMPOSITE_B_st1, COMPOSITE_MindexP_st1, False, COMPOSITE_Ven_st1, COMPOSITE_Men_st1, COMPOSITE_venx_st1,
                                                               COMPOSITE_xmen_st1, DS.Staging(0).S, DS, 0, DS.Staging(0).MyWall, P3)
                Catch EXB9 As Exception
                End Try

                If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                    Try
                        If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    9.1.B. Calculate composite results for right wall")

                        Calculate_CompositeWallEnvelopes(DS.Staging(1).Wres, COMPOSITE_M_st2, COMPOSITE_VP_st2, COMPOSITE_VN_st2, COMPOSITE_B_st2, COMPOSITE_MindexP_st2, False, COMPOSITE_Ven_st2, COMPOSITE_Men_st2, COMPOSITE_venx_st2,
                                                               COMPOSITE_xmen_st2, DS.Staging(1).S, DS, 1, DS.Staging(1).MyWall, P3)
                    Catch EXB9 As Exception
                    End Try

                End If

                Try
                    ' Support maxima and minima for the current pass are combined into the
                    ' per-code reaction matrices.
                    Calculate_RsupportMaxMin(DS.Supports, DS.Staging(0).S, OPTsupF_1, OPTsupF_2, OPTsupF_3, COMPOSITE_R_st1, COMPOSITE_R_st2, COMPOSITE_R_st3, DS.UseSprings)
                Catch EXX As Exception
                End Try


                ' While passes remain, spring sections restore element counts, the working soils
                ' are copied back from the project soils, and the next code pass starts from
                ' Loc_MultipleCodes.
                If ColNUMcurrent < SCODEnum.Count - 1 Then 'FOR UP TO CURRENT STAGE

                    If DS.UseSprings = True Then
                        For i55 = 0 To DS.GetNumberOfWalls
                            DS.Staging(i55).MyWall.Nd = WALL_NDsave(i55)
                        Next
                    End If

                    For si = 0 To P3.Soils.Count - 1
                        P3.Soils(si).CopyTo(TSoils(si), False, False)
                    Next


                    GoTo Loc_MultipleCodes
                End If

                'MOVE RESULTS TO ORIGINAL PLACE AFTERE DSIGN GUIDE VALUE ARE READY
                If ColNUMcurrent = SCODEnum.Count - 1 Then
                    Try
                        Copy_Results_ToWall(DS.Staging(0).Wres, COMPOSITE_M_st1, COMPOSITE_B_st1, COMPOSITE_VP_st1, COMPOSITE_VN_st1, COMPOSITE_MindexP_st1, True, DS.Staging(0).S, True, DS, 0, DS.Staging(0).MyWall, P3)
                        Copy_Results_ToStageFS(DS.Staging(0).S, COMPOSITE_xmen_st1, COMPOSITE_venx_st1, COMPOSITE_Ven_st1, COMPOSITE_Men_st1)

                        If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                            Copy_Results_ToWall(DS.Staging(1).Wres, COMPOSITE_M_st2, COMPOSITE_B_st2, COMPOSITE_VP_st2, COMPOSITE_VN_st2, COMPOSITE_MindexP_st2, True, DS.Staging(1).S, True, DS, 1, DS.Staging(1).MyWall, P3)
                            Copy_Results_ToStageFS(DS.Staging(1).S, COMPOSITE_xmen_st2, COMPOSITE_venx_st2, COMPOSITE_Ven_st2, COMPOSITE_Men_st2)
                        End If

                        'REDO MOMENT ENVELOPE WITHOUT SIGN
                        For si = 0 To DS.GetNumberOfWalls
                            Try
                                ' Same trimming as in the statistical branch: Nd becomes the
                                ' smaller of Nd and the moment array's bound before the final
                                ' envelope is calculated.
                                Nstages = Math.Min(DS.Staging(si).MyWall.Nd, DS.Staging(si).Wres.RES.M.GetUpperBound(0))
                                ReDim Preserve DS.Staging(si).Wres.RES.MenvN(Nstages)
                                ReDim Preserve DS.Staging(si).Wres.RES.MenvP(Nstages)
                                DS.Staging(si).MyWall.Nd = Nstages
                                If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("   9.2.A Last calculation of wall moment envelope " & si)
                                Calculate_Menvelope(DS.Staging(si).Wres, DS, False, False, DS.Staging(si).S, DS.GetWallSection(si, P3), MyScratch, si, P3)
                            Catch exb As Exception
                            End Try
                        Next


                    Catch EX3 As Exception
                    End Try


                    Try
                        'CALCULATES THE SUPPORT REACTIONS BASED ON 
                        'MAX VALUES OR MIN VALUES
                        Copy_EnvelopesToSupportReactions(DS.Supports, DS.Staging(0).S, OPTsupF_1, OPTsupF_2, OPTsupF_3, COMPOSITE_R_st1, COMPOSITE_R_st2, COMPOSITE_R_st3, DS)
                    Catch EX As Exception
                    End Try
                    Try
                        If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("   9.2.C Calculate support envelopes")
                        Calculate_RsupportEnvelopes(DS.Supports, DS, MyScratch)
                    Catch EX3 As Exception
                    End Try

                    'CALCULATE SOIL NAIL RESULTS
                    Try
                        If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("   9.3.A Calculate soil nail envelopes")
                        ' Soil nail envelopes are calculated and their initial global envelopes
                        ' are set through the first nail; with no nails, the swallowed exception
                        ' skips this.
                        DS.SoilNails.Item(0).Calculate_Envelopes(DS.SoilNails, DS, MyScratch)
                        DS.SoilNails.Item(0).SetInitialGlobalEnvelopes(DS.SoilNails)

                    Catch exs As Exception

                    End Try

                    'CALCULATE SOIL REINFORCEMENTS RESULTS
                    Try
                        If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("   9.3.B Calculate soil reinforcement envelopes")
                        ' Soil reinforcement envelopes are handled the same way as soil nails.
                        DS.SoilReinforcements.Item(0).Calculate_Envelopes(DS.SoilReinforcements, DS, MyScratch)
                        DS.SoilReinforcements.Item(0).SetInitialGlobalEnvelopes(DS.SoilReinforcements)

                    Catch exs As Exception

                    End Try

                    'ADDED HERE TO UPDATE ALL EVENTS AFTER FE MODULE HAS BEEN CALCULATED
                    Try
                        Dim UseTEMPR As Boolean = True

                        ' Wall capacities are recalculated with the composite results; UseTEMPR
                        ' follows the same rule as UseTEMP.
                        If DS.UseFE = True Then UseTEMPR = False
                        If DS.UseFE = True Or DS.UseSprings = True Then CalculateNetLoadsOnAllWalls(DS)

                        For att = DS.GetNumberOfWalls To 0 Step -1
                            If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("    10.1.A. Calculate wall capacity for wall " & att)
                            Calculate_DesignSectionWallCapacities(DS, DRCODES, baseindex, att, TXT_Up, DSindex, SC_ii, DS.UseCustomLineMode, DS.DoNotPerformStructuralDesign, P3.WallSections, UseTEMPR, MyScratch, P3)
                        Next
                    Catch EXR As Exception
                    End Try

                    Try
                        ' Wall element envelopes are set through the first element after the
                        ' composite results are in place.
                        DS.WallElements.Item(0).SetEnvelopes(DS.WallElements, DS)
                    Catch EX As Exception
                    End Try
                End If

            End If

' Reached after every analysis path, and directly when no flagged soil code is found.
FINISH_DAMMIT:

            'FINISHED CALCULATION NOW
            DS.IsCalculated = True
            ' Both the section flag and the shared IsCalculated flag are set before the
            ' post-calculation steps, so they are True even if a later step fails.
            IsCalculated = True

            'CALCULATE BUCKLING HOOP
            MOD_Walls.CalculateBucklingHoop_DesignSection(DS, MyScratch, P3)


            'EXPENSE TRACKING CAN BE DONE HERE
            Try
                GenerateExpenseTracking(ExpenseTrack, Expenses)
            Catch ex As Exception
                tMYmAIN = lstr(5272)
                ' An expense tracking error is shown with the exception text unless
                ' IgnoreCalcMessages is set, and it is always written to the message box and log.
                If IgnoreCalcMessages = False Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly, lstr(5272))
                tMYmAIN = tMYmAIN & ControlChars.CrLf
                Update_TXTbox(TXT_Msg, tMYmAIN)
                If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG("        EXPENSE TRACKING CALCULATION ERROR")
            End Try

            'do performing calculate
            Try
                ' Cost calculations for the section run after the analysis results exist; failures
                ' are swallowed.
                COST_PerformAllCalculationsForDesignSection(DS, TXT_Up, TXT_Msg, DRCODES, TSoils, MyScratch, P3)
            Catch ex As Exception

            End Try

            ''''''''********************REQUIRED WALL PROPERTIES**************************
            If DS.STAT_Use = True Then
                Try


                    For ci = 0 To DS.GetNumberOfWalls
                        ' Required wall properties are determined per wall only for statistical
                        ' runs, using the confidence-based strength settings.
                        DS.ReqWall_IsDetermined(ci) = DET_ReqWall(DS.Staging(ci).Wres, DS.Staging(ci).S, DS.ReqWall(ci), DS.Supports, DS.DEEP_RED, DS.ProjectInfo, DS.STAT_AutoSTRconfidence, DS, SC_ii, ci, DS.GetWallSection(ci, P3), DS.Staging(ci).MyWall, MyScratch, P3)
                    Next
                Catch ex As Exception

                End Try
                ''''''''********************REQUIRED WALL PROPERTIES**************************
            End If


            'WT2 apparent envelope
            Try
                ' The total apparent envelope is generated from wall 0's first entry for the whole
                ' section.
                DS.Staging(0).Wres.TotalApparentEnv(0).GenerateForDS(DS)
            Catch ex As Exception
            End Try

            'CALCUALTE TUNNEL DEFORMATIONS LOADED BY EXCAVATION INDEPENDENTLY
            Try
                ' Tunnel settlements caused by the excavation are calculated for all stages and
                ' then superimposed on the section's settlements.
                TunnelSettlementCalculator.CalculateTunnelSettlementsAllStages(DS, MyBoring, TSoils, P3)
                TunnelSettlementCalculator.SuperImposeOnDesignSectionSettlements(DS)
            Catch exd As Exception
            End Try

            'Perform post analysis warning
            Try
                ' Post-analysis warnings are checked after all results are available.
                Call PerformPostAnalysisWarningChecks(DS, DS.MyWarnings, StandardWarnings, DSindex, P3)
            Catch ex As Exception
            End Try


            'HERE CALCULATE TO TIP RESISTANCE
            Try
                ' Tip resistances are calculated for wall 0 only in spring analysis.
                If DS.UseSprings = True Then DS.CalculateTipResistances(0, TSoils, MyBoring, P3)
            Catch ex As Exception
            End Try

            'benefit of surrounding soil stiffness
            Try
                AnalyzeAllFootingsWithPilesForSOEimpact(DS, DSindex, P3.Footings, TSoils, P3)
            Catch ex As Exception
            End Try

            'CALCULATE HYD FRACTURE FOR ALL LINES DESIGN SECTION
            Try
                ' Hydraulic fracture checks for all lines run only when that feature is enabled.
                If Enable_HDD = True Then DS.HydCalcSettings.CalculateForHYDfractureForAllLinesOnDS(DS, TSoils, P3, DSindex)
            Catch ex As Exception

            End Try


            'SET CALC_EVENT_IS_READ BEFORE COMMIT EVENT LET'S RECORD THAT RANGED LIMITS NEED TO BE RE CALCULATED
            Try
                ' Records the calculation state of the section so that ranged limits are
                ' recalculated.
                Examine_CalculationStateDesignSection(DS)
            Catch EX As Exception
            End Try


            Try
                ' For pure conventional analysis, RT walls get back the element counts saved
                ' before the wall elements were reset.
                If DS.UseConventional = True And DS.UseSprings = False And DS.UseFE = False Then
                    'WAIT UNTIL END OF COMPLETION
                    For zc1 = 0 To DS.GetNumberOfWalls
                        If DS.Staging(zc1).MyWall.UseRT_Wall = True Then
                            DS.Staging(zc1).MyWall.Nd = NdConven(zc1)
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try

' Exit point for the early GoTo RER paths and the normal end. The section leaves ToBeCalculatedDS
' here, which does not happen on the Exit Sub module checks or the rethrown soil-change error.
RER:
            ToBeCalculatedDS.Remove(DSindex)

        End Sub


    End Class
End Module
End Namespace
