' Sizes each support's per-stage result arrays and computes one stage's design results for every
' support in a list. Update_SupportDesign first gets load and resistance factors from
' SetDesignFactorsForSupport. It then resets each support's stage slots and sends each active
' support to a calculation chosen by its Type. The stage index MyN must lie within arrays already
' sized by REDIM_Support_Parameters, or by the per-support fallbacks for the few arrays that may
' still be Nothing.
Imports DEEPEX2014.MODprestress

Namespace DEEPEX2014

    Partial Module MOD_Supports

        Public Sub REDIM_Support_Parameters(ByVal N As Integer, ByRef MySP As Support)
            'N is the Number of stages 
            ReDim Preserve MySP.IsActive(N)
            ReDim Preserve MySP.Prestress(N)
            ReDim Preserve MySP.IsFixedatEnd(N)
            ReDim Preserve MySP.IsFixedatWall(N)
            ReDim Preserve MySP.IsPrestressed(N)
            ReDim Preserve MySP.wL(N)
            ReDim Preserve MySP.ThermalE(N)
            ReDim Preserve MySP.Temperature(N)
            ReDim Preserve MySP.PaccidentH(N)
            ReDim Preserve MySP.PaccidentY(N)
            ReDim Preserve MySP.TreatSlabAsPlug(N)
            ReDim Preserve MySP.AutoLength(N)
            ReDim Preserve MySP.Fx(N)
            ReDim Preserve MySP.FxBasic(N)
            ReDim Preserve MySP.RmaxDYNAMIC(N)
            ReDim Preserve MySP.RminDYNAMIC(N)
            ReDim Preserve MySP.FxST(N)
            ReDim Preserve MySP.FxEND(N)
            ReDim Preserve MySP.Pall(N)
            ReDim Preserve MySP.Pthermal(N)
            ReDim Preserve MySP.PallGEO(N)
            ReDim Preserve MySP.PallSTR(N)
            ReDim Preserve MySP.Pult(N)
            ReDim Preserve MySP.PultGEO(N)
            ReDim Preserve MySP.PultSTR(N)
            ReDim Preserve MySP.ResultsExist(N)
            ReDim Preserve MySP.StressCheck(N)
            ReDim Preserve MySP.StressCheckGEO(N)
            ReDim Preserve MySP.StressCheckSTR(N)
            ReDim Preserve MySP.MxALL(N)
            ReDim Preserve MySP.MxULT(N)
            ReDim Preserve MySP.MyALL(N)
            ReDim Preserve MySP.MyULT(N)
            ReDim Preserve MySP.FS_ULT(N)
            ReDim Preserve MySP.FS_GEO(N)
            ReDim Preserve MySP.ML(N)
            ReDim Preserve MySP.MR(N)
            ReDim Preserve MySP.MCFactored(N)
            ReDim Preserve MySP.MLfactored(N)
            ReDim Preserve MySP.MRfactored(N)
            ReDim Preserve MySP.MxULTtop(N)
            ReDim Preserve MySP.VL(N)
            ReDim Preserve MySP.VR(N)
            ReDim Preserve MySP.VLfactored(N)
            ReDim Preserve MySP.VRfactored(N)
            ReDim Preserve MySP.VultL(N)
            ReDim Preserve MySP.VultR(N)
            ReDim Preserve MySP.uBottom(N)
            ReDim Preserve MySP.CapGEOcalc(N)
            ReDim Preserve MySP.CapSTRcalc(N)
            ReDim Preserve MySP.Rnormal(N)
            ReDim Preserve MySP.MyXML(N)
            Dim i As Integer
            ' Every slot 0..N gets a fresh result object, so XML rows stored for existing stages
            ' are replaced too, not only those for added stages.
            For i = 0 To N
                MySP.MyXML(i) = New MOD_XmlResults.MyXML_Result
            Next

            ' Brings the soil reinforcement parameter list to exactly N+1 entries. For example,
            ' Count 3 with N=5 adds defaults at indices 3, 4 and 5; Count 8 with N=5 removes
            ' indices 7 and then 6.
            Dim SoilReinfStageN As Integer = MySP.SoilReinfStageParam.Count - 1
            Dim D As Integer = N
            If SoilReinfStageN < D Then
                For M As Integer = SoilReinfStageN + 1 To N
                    MySP.SoilReinfStageParam.Add(New MOD_SoilReinforcement.SoilReinforcementStageParameters())
                Next
            ElseIf SoilReinfStageN > D Then
                ' Removal runs from the top index downward, so each RemoveAt index is still valid
                ' after the previous removal.
                For M As Integer = SoilReinfStageN To D + 1 Step -1
                    MySP.SoilReinfStageParam.RemoveAt(M)
                Next
            End If
        End Sub


        ''' <summary>
        ''' Calculates the capacity for a single support
        ''' The pile resistance factors for skin friction are used for the pile capacity
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="MySP"></param>
        ''' <param name="MyW">Wall</param>
        ''' <param name="MyB">Boring</param>
        ''' <param name="MyU"></param>
        ''' <param name="MySoils"></param>
        ''' <param name="tempUserCode">Soil Code</param>
        ''' <remarks></remarks>
        Public Sub Update_SupportDesign(ByVal MyN As Integer, ByRef MySP As List(Of MOD_Supports.Support), ByRef MyW As MOD_WallTemplate.WallInstance, ByRef MyB As MOD_BoringClass.Boring, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DSindex As Integer, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' An empty support list leaves every argument untouched.
            If MySP.Count = 0 Then Exit Sub
            'external variables

            'calculates and update Support Load and Results
            'Preesure for bearing capacity calculations at tip
            Dim Ht As String
            Dim Hb As String
            ' These starting values are overwritten by SetDesignFactorsForSupport.
            Dim M_Anch As Double = 1
            Dim Temp_AnchT As Double = 1
            Dim Temp_AnchP As Double = 1
            Dim MoveAnch As Boolean = False
            Dim Brs_Factor_ALL_M As Double = 1.6
            Dim Brs_Factor_ALL_V As Double = 1.2
            Dim FS_GeoTB As Double = 1
            Dim FS_Shaft As Double = 1
            Dim FS_GeoBond As Double = 1
            Dim Temp_AnchS As Double = 1
            Dim FS_ShaftHelical As Double = 1
            Dim Use_MfactorsB As Boolean
            Dim ExtraHTML_Phrase As String
            ' Arguments bind by position. MoveAnch receives the multiple-code/soil-code flag, and
            ' Brs_Factor_ALL_M and Brs_Factor_ALL_V receive the live and dead load factors.
            ' FS_Shaft receives the helical shaft factor, Temp_AnchS the bearing factor,
            ' FS_ShaftHelical the wall design-approach factor, and Use_MfactorsB the UseDA_FS_STR
            ' value.
            SetDesignFactorsForSupport(DS, MyN, tempUserCode, M_Anch, Temp_AnchT, Temp_AnchP, MoveAnch, Brs_Factor_ALL_M, Brs_Factor_ALL_V, FS_GeoTB, FS_Shaft, FS_GeoBond, Temp_AnchS, FS_ShaftHelical, Use_MfactorsB)
            For t = 0 To MySP.Count - 1
                ' Each support's stage slot is cleared before branching, so an inactive support or
                ' an unmatched Type never keeps results from an earlier run of this stage.
                MySP(t).MyXML(MyN).MyRow.Clear()
                ' Supports whose arrays were never allocated get them here, sized to match
                ' IsActive, so the MyN writes below stay in range.
                If MySP(t).uBottom Is Nothing Then ReDim MySP(t).uBottom(MySP(t).IsActive.GetUpperBound(0))
                MySP(t).uBottom(MyN) = 0
                ' A value of -1 marks a geotechnical or structural check that was not computed.
                ' Only the wale and pile branches replace it.
                MySP(t).StressCheckGEO(MyN) = -1
                MySP(t).StressCheckSTR(MyN) = -1
                MySP(t).StressCheck(MyN) = 0
                If MySP(t).CapGEOcalc Is Nothing Then ReDim MySP(t).CapGEOcalc(MySP(t).IsActive.GetUpperBound(0))
                If MySP(t).CapSTRcalc Is Nothing Then ReDim MySP(t).CapSTRcalc(MySP(t).IsActive.GetUpperBound(0))
                MySP(t).CapGEOcalc(MyN) = " "
                MySP(t).CapSTRcalc(MyN) = " "
                If MySP(t).IsActive(MyN) = True Then
                    'it exists, so we can update its values

                    M_Anch = 1.0F
                    ExtraHTML_Phrase = ""
                    ' Only when the factor flag is set does the support's IsPermanent choose
                    ' between the temporary and permanent anchor factors. The chosen factor is
                    ' also recorded as a note for the tieback output.
                    If MoveAnch = True Then
                        If MySP(t).IsPermanent = False Then
                            M_Anch = Temp_AnchT
                            ExtraHTML_Phrase = "* Support is temporary, code specified factor M_Anch = " & Math.Round(M_Anch, 3)
                        Else
                            M_Anch = Temp_AnchP
                            ExtraHTML_Phrase = "* Support is permanent, code specified factor M_Anch = " & Math.Round(M_Anch, 3)
                        End If
                    End If

                    ' Tiebacks, struts and rakers are delegated whole to Support_New. Types 4 and
                    ' 5 only get zero capacities, and any Type value not listed matches no case
                    ' and keeps the reset values.
                    Select Case MySP(t).Type
                        Case Is = 0 'tieback
                            Dim TBS As New Support_New
                            TBS.PerformTiebackChecks(MySP(t), t, MyN, DS, FS_GeoBond, tempUserCode, UseSlopeCodeB, M_Anch, FS_Shaft, Temp_AnchS, DS.MyWall(MySP(t).WallIndex), MySoils, MyB, UseCustomLineMode, tempECHO, MySpaceS, ExtraHTML_Phrase, P3)
                        Case Is = 1 'Strut
                            Dim StrutS As New Support_New
                            StrutS.PerformStrutSTRchecks(MySP(t), MyN, t, DS, Use_MfactorsB, FS_ShaftHelical, P3)
                        Case Is = 2
                            Dim RakerS As New Support_New
                            RakerS.PerformRakerSTRchecks(MySP(t), MyN, t, DS, Use_MfactorsB, FS_ShaftHelical, P3)
                        Case Is = 3 'slab
                            Dim Index As Integer = MySP(t).Index
                            MySP(t).ResultsExist(MyN) = True
                            ' uBottom is computed before the moments and output files for this
                            ' stage.
                            MySP(t).uBottom(MyN) = Slab_CalculateUbottom(MyN, MySP(t), DS, P3)

                            'dynamic Strength Calculations
                            'design moment will have applied a factor going from the static case (excludes dynamic response) to the dynamic case
                            'ULT capacity always ULT
                            Dim FSfactorForDynamic As Double = 1
                            ' The factor starts at 1, is replaced by the stage-0 wall factor when
                            ' UseWallFS is on, and finally by FS_ShaftHelical when Use_MfactorsB
                            ' is set. For example, FS_STR_Wall 1.5 with Use_MfactorsB off gives
                            ' 1.5.
                            If DS.Staging(0).S(MyN).UseWallFS = True Then FSfactorForDynamic = DS.Staging(0).S(MyN).FS_STR_Wall
                            If Use_MfactorsB Then
                                FSfactorForDynamic = FS_ShaftHelical
                            End If
                            MySP(t).FS_ULT(MyN) = FSfactorForDynamic

                            'to move the stress and stress templates to the center....
                            Dim HFOOTING As Double = P3.Slabs(Index).Bf / DS.ProjectInfo.ConvLD
                            Dim FEMsolution As Boolean = False
                            ' The finite-element path is taken only when FE analysis is on, FEMres
                            ' exists, and this stage's x array has more than one entry (upper
                            ' bound above 0). Otherwise the non-FEM routine is used.
                            If DS.UseFE Then
                                If MySP(t).FEMres Is Nothing = False Then
                                    If MySP(t).FEMres(MyN).x.GetUpperBound(0) > 0 Then
                                        FEMsolution = True
                                    End If
                                End If
                            End If
                            If FEMsolution Then
                                SlabSupportFactoredMomentsShearsFEM(MySP(t), MyN, P3.Slabs(MySP(t).Index), Brs_Factor_ALL_M, Brs_Factor_ALL_V, DS.ProjectInfo, P3.Concrete)

                            Else
                                SlabSupportFactoredMomentsShears(MySP(t), MyN, P3.Slabs(MySP(t).Index), Brs_Factor_ALL_M, Brs_Factor_ALL_V, DS.ProjectInfo, P3.Slabs, P3.Concrete)

                            End If
                            Dim Smember As New Support_New
                            ' Output for this slab stage is written into the support's own XML
                            ' result slot for MyN.
                            Smember.GenerateFiles_SlabSupportOneStage(DS, t, P3.Concrete, P3.RebarSteel, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), Ht, DSindex, Hb, MyN, True, FSfactorForDynamic, MySP(t).MyXML(MyN), P3.Slabs, MySP(t))

                        Case Is = 4 'strip
                            MySP(t).ResultsExist(MyN) = True
                            MySP(t).PultGEO(MyN) = 0
                            MySP(t).PallGEO(MyN) = 0
                            MySP(t).PallSTR(MyN) = 0
                            MySP(t).PultSTR(MyN) = 0
                            MySP(t).StressCheck(MyN) = 0
                            MySP(t).M(MyN) = 0
                        Case Is = 5 'reinf masonry
                            MySP(t).ResultsExist(MyN) = True
                            MySP(t).PultGEO(MyN) = 0
                            MySP(t).PallGEO(MyN) = 0
                            MySP(t).PallSTR(MyN) = 0
                            MySP(t).PultSTR(MyN) = 0
                            MySP(t).StressCheck(MyN) = 0
                            MySP(t).M(MyN) = 0
                        Case Is = 6 'wale beam
                            MySP(t).ResultsExist(MyN) = True
                            MySP(t).PultGEO(MyN) = 0
                            MySP(t).PallGEO(MyN) = 0
                            MySP(t).PallSTR(MyN) = 0
                            MySP(t).PultSTR(MyN) = 0
                            MySP(t).StressCheck(MyN) = 0
                            ' Unlike the other types, the wale sets StressCheckSTR to 0 here,
                            ' replacing the -1 marker before the capacity call.
                            MySP(t).StressCheckSTR(MyN) = 0
                            MySP(t).M(MyN) = 0
                            Dim MySlabFS_STR As Double = 1.0F
                            ' The factor is chosen in the same order as for slabs and is stored as
                            ' FS_ULT before use.
                            If DS.Staging(0).S(MyN).UseWallFS = True Then MySlabFS_STR = DS.Staging(0).S(MyN).FS_STR_Wall
                            'to move the stress and stress templates to the center....
                            If Use_MfactorsB Then MySlabFS_STR = FS_ShaftHelical
                            MySP(t).FS_ULT(MyN) = MySlabFS_STR

                            ' Loads and moments are computed before capacity, because
                            ' CalculateCapacity receives the same support after the load step.
                            WaleSupports(MySP(t).Index).CalculateSupportLoadsAndMoments(MySP(t), MyN, P3.WaleSections, MySlabFS_STR, DS)
                            WaleSupports(MySP(t).Index).CalculateCapacity(MySP(t), P3.WaleSections, MyN, DSindex, t, SteelCodes(DS.MySupportSteelCodeALL), ConcreteCodes(DS.ConcCodeIndex), P3.Concrete, P3.Steel, P3.RebarSteel, DS.ProjectInfo, DS, MySlabFS_STR, P3.HydraulicWalers)

                        Case Is = 7 'piles ,caissons and drilled shafts

                            'this is a complex one with lots of tings happening

                            Dim MyPlug As MOD_HelicalPileResults.HelicalPileResults

                            ' The side index comes from the staging of the support's own wall, not
                            ' stage 0, and its sign is reversed before the pile analysis.
                            Dim tempSide As Integer = -DS.Staging(MySP(t).WallIndex).S(MyN).DR_Side
                            MyPlug = (MOD_SupportElementCalculator.SupportElementCalculator.PerformSupportPileAnalysisOneStage(DS, MySP(t), MySoils, MyN, DS.UseFE, P3, tempSide))
                            'if the load is compression....
                            If MySP(t).Fx(MyN) >= 0 Then
                                MySP(t).PallGEO(MyN) = MyPlug.PallGEO(MyN)
                                MySP(t).PultGEO(MyN) = MyPlug.PultGEO(MyN)
                            Else 'this is if the load is tension....
                                MySP(t).PallGEO(MyN) = MyPlug.PallGEOtension(MyN)
                                MySP(t).PultGEO(MyN) = MyPlug.PultGEOtension(MyN)
                            End If
                            MySP(t).PultSTR(MyN) = MyPlug.PultSTR(MyN)
                            MySP(t).PallSTR(MyN) = MyPlug.PallSTR(MyN)
                            MySP(t).StressCheck(MyN) = MyPlug.StressCheck(MyN)
                            MySP(t).StressCheckGEO(MyN) = MyPlug.StressCheckGEO(MyN)
                            MySP(t).StressCheckSTR(MyN) = MyPlug.StressCheckSTR(MyN)
                            MySP(t).ResultsExist(MyN) = MyPlug.ResultsExist(MyN)
                            ' The allowable X moment comes from the McapXX of the first stress
                            ' point for this stage.
                            MySP(t).MxALL(MyN) = MyPlug.StressPoints(MyN).PYpileRES(0).McapXX 'when concrete governs....
                            MySP(t).MyALL(MyN) = MyPlug.MyALL(MyN)
                            ' The full pile results for this stage are copied into the support's
                            ' MyPileRes after the summary values.
                            MyPlug.CopyStageResults(MySP(t).MyPileRes, MyN)
                        Case 8, 9, 10 'vertical, horizontal and wystine soil reinforcement
                            ' The support computes its own capacities and writes into its XML
                            ' slot. ResultsExist is set only after that call returns.
                            MySP(t).SetSoilReinforcementCapacities(MyN, DS, tempUserCode, P3, MyB, MySP(t).MyXML(MyN))
                            MySP(t).ResultsExist(MyN) = True

                    End Select

                Else
                    ' Inactive supports get zero loads, capacities and moments. ResultsExist is
                    ' not changed, and the GEO and STR checks keep the -1 marker set above.
                    MySP(t).Pall(MyN) = 0
                    MySP(t).Pult(MyN) = 0
                    MySP(t).PultGEO(MyN) = 0
                    MySP(t).PallGEO(MyN) = 0
                    MySP(t).PallSTR(MyN) = 0
                    MySP(t).PultSTR(MyN) = 0
                    MySP(t).StressCheck(MyN) = 0
                    MySP(t).M(MyN) = 0
                    MySP(t).MxALL(MyN) = 0
                    MySP(t).MxULT(MyN) = 0
                    MySP(t).MyALL(MyN) = 0
                    MySP(t).MyULT(MyN) = 0
                    MySP(t).Rnormal(MyN) = 0
                End If
            Next

        End Sub

        ''' <summary>
        ''' GEt the Load and Resistance Factors that apply to this support
        ''' </summary>
        ''' <param name="DS"></param>
        ''' <param name="MyN"></param>
        ''' <param name="M_Anch"></param>
        ''' <param name="M_AnchT"></param>
        ''' <param name="M_AnchP"></param>
        ''' <param name="Use_MfactorsB"></param>
        ''' <param name="FS_LiveLoad"></param>
        ''' <param name="FS_DeadLoad"></param>
        ''' <param name="FS_GeoTB"></param>
        ''' <param name="FS_ShaftHelical"></param>
        ''' <param name="FS_GeoBond"></param>
        ''' <param name="tempUserCode">Soil Code</param>
        ''' <remarks></remarks>
        Public Sub SetDesignFactorsForSupport(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef M_Anch As Double, ByRef M_AnchT As Double, ByRef M_AnchP As Double, ByRef Use_MfactorsB As Boolean, ByRef FS_LiveLoad As Double, ByRef FS_DeadLoad As Double, ByRef FS_GeoTB As Double, ByRef FS_ShaftHelical As Double, ByRef FS_GeoBond As Double, ByRef FS_Bearing As Double, ByRef MyDesignApproachFSTR As Double, ByRef UseDA_FS_STR As Double)
            'use default values
            M_Anch = 1.0F
            ' These defaults remain for any factor that the branches below do not reach, or when
            ' an exception stops the Try block early.
            M_AnchT = 1.0F
            M_AnchP = 1.0F
            Use_MfactorsB = False
            FS_LiveLoad = 1.6
            FS_DeadLoad = 1.2
            FS_GeoTB = 1.0F
            FS_ShaftHelical = 1.0F
            FS_GeoBond = 1.0F
            FS_Bearing = 1.0F

            ' The load factors always come from the selected concrete code, replacing the 1.6 and
            ' 1.2 defaults.
            FS_LiveLoad = MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex).FS_Live
            FS_DeadLoad = MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex).FS_Dead

            MyDesignApproachFSTR = 1.0F
            'use design case factors if multiple codes are used
            If DS.Staging(0).S(MyN).UseMultipleCodes Or DS.Staging(0).S(MyN).SoilCode_Use Then

                M_AnchT = tempUserCode.S(0).F_ANCH_T
                M_AnchP = tempUserCode.S(0).F_ANCH_P

                FS_LiveLoad = tempUserCode.S(0).F_LV
                FS_DeadLoad = tempUserCode.S(0).F_LP
                Use_MfactorsB = True
                UseDA_FS_STR = tempUserCode.S(0).UseWallFS
                MyDesignApproachFSTR = tempUserCode.S(0).F_Wall
                FS_GeoBond = tempUserCode.S(0).F_Qskin
                ' A wall factor of zero or less falls back to 1, so it never zeroes the structural
                ' factor.
                If MyDesignApproachFSTR <= 0 Then MyDesignApproachFSTR = 1
            End If

            ' Any exception is swallowed, so factors set before the failure keep their new values
            ' and the rest keep their defaults, with no error reported to the caller.
            Try
                If DS.Staging(0).S(MyN).SoilCode_Use = True Then
                    ' The bearing and shaft factors come from row 2 of PileR, at the column given
                    ' by the RcombPiles of the selected soil code case.
                    FS_Bearing = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileR(2).GammaB(SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).RcombPiles)
                    FS_ShaftHelical = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).PileR(2).GammaST(SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).RcombPiles)
                End If

                ' This runs after the soil-code lookup, so when both flags are set, column 0 of
                ' tempUserCode's pile factors wins.
                If DS.Staging(0).S(MyN).UseMultipleCodes Then
                    FS_Bearing = tempUserCode.PileR(2).GammaB(0)
                    FS_ShaftHelical = tempUserCode.PileR(2).GammaST(0)
                End If
            Catch ex As Exception

            End Try


        End Sub

    End Module


End Namespace
