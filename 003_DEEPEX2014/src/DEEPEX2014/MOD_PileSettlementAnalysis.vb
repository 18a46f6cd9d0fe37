Namespace DEEPEX2014
Partial Public Module MOD_PileSettlementAnalysis

    ''' <summary>
    ''' Module-level flag shared by every calculator. When False, the per-stage lateral runs are
    ''' skipped, and so are the final structural check, the second ratio pass and the response-list
    ''' update.
    ''' </summary>
    Public EnableLateralPileAnalysis As Boolean = True

    Function StressPointDistanceFromStart(ByRef i As Integer, ByRef SP As MOD_HelicalPileResults.StressPoint) As Double

        Return Math.Sqrt((SP.X(0) - SP.X(i)) ^ 2 + (SP.Z(0) - SP.Z(i)) ^ 2 + (SP.Y(0) - SP.Y(i)) ^ 2)

    End Function

    ''' <summary>
    ''' Distance is measured from the pile's own X, Y, Z, not from stress point 0, so the two
    ''' results differ whenever the first stress point is offset from the pile coordinates.
    ''' </summary>
    Function StressPointDistanceFromPileStart(ByRef HP As MOD_PILE_DEEPFND.Helical_Pile, ByRef STRP As MOD_HelicalPileResults.StressPoint, ByRef i As Integer) As Double

        Return Math.Sqrt((HP.X - STRP.X(i)) ^ 2 + (HP.Z - STRP.Z(i)) ^ 2 + (HP.Y - STRP.Y(i)) ^ 2)

    End Function

    ''' <summary>
    ''' Symmetric in i1 and i2, so swapping the indices gives the same result.
    ''' </summary>
    Function StressPointDistanceFromNodes(ByRef i1 As Integer, ByRef i2 As Integer, ByRef SP As MOD_HelicalPileResults.StressPoint) As Double

        Return Math.Sqrt((SP.X(i1) - SP.X(i2)) ^ 2 + (SP.Z(i1) - SP.Z(i2)) ^ 2 + (SP.Y(i1) - SP.Y(i2)) ^ 2)
    End Function
    ''' <summary>
    ''' Two overloads that differ only in the plate type passed. Both use the plate's X, Y, Z, so
    ''' the two must stay identical.
    ''' </summary>
    Function StressPointDistanceToHelicalPlate(ByRef i1 As Integer, ByRef P As MOD_Helical.HelicPlateResults, ByRef SP As MOD_HelicalPileResults.StressPoint) As Double

        Return Math.Sqrt((SP.X(i1) - P.X) ^ 2 + (SP.Z(i1) - P.Z) ^ 2 + (SP.Y(i1) - P.Y) ^ 2)
    End Function
    Function StressPointDistanceToHelicalPlate(ByRef i1 As Integer, ByRef P As MOD_Helical.HelicPlatePositioned, ByRef SP As MOD_HelicalPileResults.StressPoint) As Double

        Return Math.Sqrt((SP.X(i1) - P.X) ^ 2 + (SP.Z(i1) - P.Z) ^ 2 + (SP.Y(i1) - P.Y) ^ 2)
    End Function

#Region "Pile Analysis Calculator"

    Partial Class PileAnalysisCalculator


        Public IsCalculated As Boolean
        Public OptpasfromFEM As Boolean = False
        Public OptpasFromFEM3DEEPEX As Boolean = False 'default to no
        Public femresults() As supportElement_FEMresults
        Public PushOverCustomDepth As Double
        Public PerformLateralAnalysis As Boolean = True
        Public MPLwithConc() As Double
        Public MPLwithoutConcrete() As Double
        Public MaxMeshPile As Integer = 50 'max mesh
        Public minmeshPile As Integer = 25 'min mesh

        'Steel surface camber types
        Public Const Type_Steel_ZincCoated As Integer = 0 'Steel is modeled with 1.43" of surface camber. Used to model ZINC Coated steel.
        Public Const Type_Steel_Bare As Integer = 1 'Steel is modeled with 0.24" of surface camber. Used to model BARE steel. 
        Public Const Type_Steel_PowderCoated As Integer = 2 'Steel is modeled with 0.07" of surface camber. Used to model powder coated steel

        ''' <summary>
        ''' Dispatches on OptpasFromFEM3DEEPEX. The FEM3D path ignores MyAxLoads and MyTrapLoads and
        ''' builds its own load group from the stress-point results already stored in RES.
        ''' </summary>
        Public Function Analyze(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile _
                              , ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByRef MyB As MOD_BoringClass.Boring _
                              , ByRef MyAxLoads As MOD_LoadGroup.LoadGroup, ByRef MyTrapLoads As MOD_TrapLoadGroup.TrapLoadGroup, ByVal OptionLimitSVEtoTopOfPile As Boolean, ByVal OptAnalyzeNHcapacityEnvelopes As Boolean, Optional ByVal Preduction As List(Of Double) = Nothing) As Integer

            If Me.OptpasFromFEM3DEEPEX = False Then
                Return Me.Analyze_BASE(P3, MySoils, DS, SP, HA, RES, MyB, MyAxLoads, MyTrapLoads, OptionLimitSVEtoTopOfPile, OptAnalyzeNHcapacityEnvelopes, Preduction)
            Else
                Return Me.Analyze_FEM3D_DEEPEX(P3, MySoils, DS, SP, HA, RES, MyB, OptionLimitSVEtoTopOfPile, OptAnalyzeNHcapacityEnvelopes, Preduction)
            End If

        End Function

        ''' <summary>
        ''' Full run over all stages: loads, NH envelopes, axial capacity, structural capacity,
        ''' first ratio pass, settlement, plate copy, torque, lateral or FEM stresses, then the
        ''' final critical values. Returns the code from the last lateral call, or 0 if none ran.
        ''' </summary>
        Public Function Analyze_BASE(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile _
                                  , ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByRef MyB As MOD_BoringClass.Boring _
                                  , ByRef MyAxLoads As MOD_LoadGroup.LoadGroup, ByRef MyTrapLoads As MOD_TrapLoadGroup.TrapLoadGroup, ByVal OptionLimitSVEtoTopOfPile As Boolean, ByVal OptAnalyzeNHcapacityEnvelopes As Boolean, Optional ByVal Preduction As List(Of Double) = Nothing) As Integer

            ' Each soil is copied into a new Soil, and the later steps receive MyS. The capacity,
            ' settlement and torque routines therefore never get the caller's MySoils list.
            Dim MyS As New List(Of MODsoils.Soil)
            For i = 0 To MySoils.Count - 1
                MyS.Add(New MODsoils.Soil(False))
                MySoils(i).CopyTo(MyS(i), False, False)
            Next
            Dim MPL() As Double, MPLwithConcrete() As Double
            Dim nStages As Integer
            Dim HasLateralLoad As Boolean 'no need to do lateral pile analysis for uplift only case
            Dim PerformLateralAnalysis As Integer
            nStages = DS.GetNumberOfStages
            ' In the FEM3D case the stage count comes from the project rather than the design
            ' section, so every stage array must follow P3.MaxNumberOfStages.
            If Me.OptpasFromFEM3DEEPEX Then nStages = P3.MaxNumberOfStages
            IsCalculated = False
            'first calculate loads on the pile:
            MyAxLoads.CalculateAllLoadsAllStages(DS, -1) '-1 denotes calculate all loads
            'calculate the nh section capacity if it is an NH section. Should already be calculated in most cases, but maybe for structural needs to be done..
            If OptAnalyzeNHcapacityEnvelopes = True Or Me.OptpasfromFEM Or OptpasFromFEM3DEEPEX Then
                ' MPL and MPLwithConcrete are only filled in this branch. Otherwise they reach the
                ' structural and lateral calls below still unassigned.
                Me.CalculateNHsectionMNenvelopes(DS, MPL, MPLwithConcrete, P3, False)
            End If
            'next calculate the axial capacity of the pile and install torque:
            If HA.PerformDepthAnalysis = False Then
                CalculateSupportCapacities(DS, SP, MyS, RES.MyXML, RES, MyB, nStages, HA, OptionLimitSVEtoTopOfPile, P3)
            Else
                CalculateSupportCapacitiesDepthAnalysis(DS, SP, MyS, RES.MyXML, RES, MyB, nStages, HA, MyAxLoads, OptionLimitSVEtoTopOfPile, P3)
            End If

            'next calculate the structural capacity of the pile:
            If SP.isHelical = True Then CalculateStructuralCapAllStages(SP, DS, P3.HelicalAnchors, RES, MyAxLoads, HA)

            ' This first pass runs before any lateral results exist. The pass with True further
            ' down repeats it once the lateral or FEM stresses are in RES.
            Call CalculateRatiosAndPassLoads(MyAxLoads, RES.MyXML, DS, False, SP, RES, HA) 'initially assume no lateral loads on the pile for structural design
            RES.DetermineCriticalLoadsAndStages() 'critical loads and stages are determined based on plate loads
            ' Set before settlement, torque and lateral work, so it marks only that capacities and
            ' structural loads are done.
            IsCalculated = True 'pile capacities and structural loads are calculated.. Now only need to calculate settlement

            'next calculate settlement curves:
            If Me.OptpasfromFEM = False Then
                ' Skipped when forces come from a finite element model; settlement is then neither
                ' computed nor passed to DS.
                PerformSettlementAnalysis(MyS, SP, DS, HA, RES, P3.Concrete, P3.RebarSteel, P3.Borings, P3.HelicalAnchors, P3.NonHelicalSections, P3.Timber)
                'pass max values in RES to those to DS:
                Call SettlementAnalysis_PassCriticalValuesToDS(RES, HA)
                'set Lateral Response & Axial response class files for sizing users:
                SetStressRatios_PYresponseList(DS, RES, MyAxLoads)
            End If


            'Population of helical plate spatial global coordinates 
            If RES.MyPlates IsNot Nothing Then
                ' SP.MyPlates is resized to the plate count in RES. Each entry gets a new
                ' HelicPlateResults that is then filled by Copy, so SP never holds the same
                ' objects as RES.
                Dim npl As Integer = RES.MyPlates.GetUpperBound(0)
                ReDim Preserve SP.MyPlates(npl)
                For i = 0 To npl
                    SP.MyPlates(i) = New MOD_Helical.HelicPlateResults
                    RES.MyPlates(i).Copy(SP.MyPlates(i))
                Next i
            End If
            ' Cleared before the optional torque step below.
            RES.TorqueIsCalculated = False
            If SP.isHelical Then
                ' A negative TorqueFactorProfile skips the torque analysis even when
                ' PerformTorqueAnalysis is set.
                If HA.TorqueFactorProfile >= 0 And HA.PerformTorqueAnalysis Then
                    CalculateInstallationTorqueDepthAnalysis(DS, MyS, SP, HA, RES, OptionLimitSVEtoTopOfPile, P3)
                End If
            End If
            'next perform a lateral pile analysis if necessary:
            'by default assume no lateral analysis will be performed
            If OptpasfromFEM Then
                'this is already applied in FEM calculations:
                For i = 0 To RES.IsActive.GetUpperBound(0)
                    'first reinitialize the PY result array:
                    RES.Redim_LateralStageResults(RES.LateralPY(i), HA)
                    ' Redim_LateralStageResults runs for inactive stages too, so their lateral
                    ' results are reset even though nothing is computed for them.
                    If RES.IsActive(i) = True Then
                        ' femresults(i) must hold a result for every active stage index i.
                        Me.FemtoPileresults(i, RES.StressPoints(i))
                        Me.CalculateStructuralCapacityWithCodesStressPoints(i, SP, DS, P3.HelicalAnchors, RES.StressPoints(i), HA, RES, MyAxLoads, False, MPL, MPLwithConcrete, P3)
                    End If
                Next
            Else
                'next perform a lateral pile analysis if necessary:
                'option 1: perform no lateral analysis
                'option 2: perform a detailed lateral pile analysis at each stage. This is expensive, so consider using the approximate method
                'option 3: perform an approximate stress analysis for each stage. This is the preferred method.
                For i = 0 To RES.IsActive.GetUpperBound(0)
                    'first reinitialize the PY result array:
                    RES.Redim_LateralStageResults(RES.LateralPY(i), HA)
                    If RES.IsActive(i) = True Then
                        If MOD_PileSettlementAnalysis.EnableLateralPileAnalysis Then
                            'reassess whether we need to perform a lateral pile analysis. If there are no lateral components of load for example then no need..
                            Dim AType As Integer = HA.LateralAssume.AnalysisType
                            ' May switch P-y multipliers on for this stage from Preduction. It
                            ' always resets them first, so one stage's reduction does not carry
                            ' into the next.
                            AdjustPYfactorsForLatAnalysis(Preduction, HA, i, SP.GetLength())
                            Select Case HA.LateralAssume.AnalysisType
                                Case 0 'no analysis requested! Nothing to do
                                Case 1 To 2 'either approximate or complete PY analysis requested by the user. 
                                    ' The return value of this requested analysis is discarded;
                                    ' only the return of the following call is kept and checked.
                                    Me.PerformLateralAnalysisOneStage(i, HA.LateralAssume.AnalysisType, False, DS, SP, HA, RES, MyAxLoads, MyTrapLoads, False, MPL, MPLwithConcrete, P3, 0)

                            End Select
                            ' Runs for every active stage whatever the analysis type. Its return
                            ' code is what the method returns and what ends the loop.
                            PerformLateralAnalysis = Me.PerformLateralAnalysisOneStage(i, 0, True, DS, SP, HA, RES, MyAxLoads, MyTrapLoads, False, MPL, MPLwithConcrete, P3, 0)
                            ' Restores the analysis type read before the two calls, so every stage
                            ' starts from the same setting.
                            HA.LateralAssume.AnalysisType = AType
                            ' A return of -3 stops the remaining stages, but the final checks
                            ' after the loop still run.
                            If PerformLateralAnalysis = -3 Then Exit For 'there was a FAT error!
                        Else
                            'no lateral loading on pile:
                            If MyAxLoads.TotalLoadXmax(i) = 0 Then
                                'do nothing
                            Else
                                HasLateralLoad = True
                            End If
                        End If

                    End If
                Next i
            End If
            'last calculate the structural stress on the pile. By default assume that no lateral analysis is carried out.
            If MOD_PileSettlementAnalysis.EnableLateralPileAnalysis Then
                ' Stages run from 0 to nStages inclusive, so the stage arrays in RES need nStages
                ' + 1 entries.
                For i = 0 To nStages
                    RES.DetermineCriticalStructuralCheck(i)
                Next
                Call CalculateRatiosAndPassLoads(MyAxLoads, RES.MyXML, DS, True, SP, RES, HA) 'note: option passed later based on if lateral analysis performed or not
                'set Lateral Response & Axial response class files for sizing users:
                SetStressRatios_PYresponseList(DS, RES, MyAxLoads)
            End If

            'perform a final check on critical values:
            RES.DetermineCriticalLoadsAndStages() 'reinitializes: RES.StressCheckMaxSTR = 0
            'determine max and min values for all stages:
            RES.SetMaxMinValuesFromAllStages()

            ' Holds the code from the last active stage that ran, or 0 when no lateral call was
            ' made.
            Return PerformLateralAnalysis
        End Function


        ''' <summary>
        ''' FEM3D path: the stored stress-point forces become the loads, and no settlement, torque
        ''' or lateral analysis is run.
        ''' </summary>
        Public Function Analyze_FEM3D_DEEPEX(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile _
                                  , ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByRef MyB As MOD_BoringClass.Boring _
                                  , ByVal OptionLimitSVEtoTopOfPile As Boolean, ByVal OptAnalyzeNHcapacityEnvelopes As Boolean, Optional ByVal Preduction As List(Of Double) = Nothing) As Integer

            Dim MyS As New List(Of MODsoils.Soil)
            For i = 0 To MySoils.Count - 1
                MyS.Add(New MODsoils.Soil(False))
                MySoils(i).CopyTo(MyS(i), False, False)
            Next

            Dim nStages As Integer

            Dim PerformLateralAnalysis As Integer 'no need to do lateral pile analysis for uplift only case
            Dim MPL() As Double, MPLwithConcrete() As Double

            nStages = P3.MaxNumberOfStages
            IsCalculated = False
            '~~> First convert the FEM result to a load group
            Dim myAxLoads As New MOD_LoadGroup.LoadGroup
            ' A single load is built per stage from the bottom values of stress segment 0: the
            ' shears become FX and FY, PaxialBot becomes FZ, and the bottom moments become Mxx and
            ' Myy.
            Dim myFemLoad As New MOD_TrapLoadGroup.BasicLoad
            ' Stages are reset before the loop, which writes VAL(0) to VAL(nStages).
            myFemLoad.ResetStages(nStages)
            myFemLoad.Type = 1

            For i = 0 To nStages
                myFemLoad.VAL(i).IsActive = RES.IsActive(i)
                myFemLoad.VAL(i).FX = RES.StressPoints(i).PYpileRES(0).VBOT_XX
                myFemLoad.VAL(i).FY = RES.StressPoints(i).PYpileRES(0).VBOT_YY
                myFemLoad.VAL(i).FZ = RES.StressPoints(i).PYpileRES(0).PaxialBot
                myFemLoad.VAL(i).Mxx = RES.StressPoints(i).PYpileRES(0).MBOT_XX
                myFemLoad.VAL(i).Myy = RES.StressPoints(i).PYpileRES(0).MBOT_YY
            Next

            'Makesure there is No Input structural check from 1D beam
            RES.StressCheckMaxSTR = 0
            ' The load group holds only this FEM load, so no user loads enter the ratio or
            ' structural checks on this path.
            myAxLoads.MyLoads = New List(Of MOD_TrapLoadGroup.BasicLoad)
            myAxLoads.MyLoads.Add(New MOD_TrapLoadGroup.BasicLoad)
            myFemLoad.CopyTo(myAxLoads.MyLoads(0))

            ' Passes nStages where the other paths pass -1 for all loads.
            myAxLoads.CalculateAllLoadsAllStages(DS, nStages)

            If OptAnalyzeNHcapacityEnvelopes = True Or Me.OptpasfromFEM Or OptpasFromFEM3DEEPEX Then
                'exception case here, we use pre-evaluated regressive concrete capacities
                If Me.MPLwithConc IsNot Nothing Then
                    Mod_Math.Array_Copy(Me.MPLwithoutConcrete, MPL)
                    Mod_Math.Array_Copy(Me.MPLwithConc, MPLwithConcrete)
                Else
                    Me.CalculateNHsectionMNenvelopes(DS, MPL, MPLwithConcrete, P3, False)
                End If
            End If

            ' Depth-analysis results are cleared because this path never runs a depth analysis.
            RES.FdepthCOMP = Nothing
            RES.FdepthCOMP_ULT = Nothing
            RES.FdepthTEN = Nothing
            RES.FdepthTEN_ULT = Nothing
            RES.Zdepth = Nothing
            ' Receives MySoils itself rather than the copied MyS.
            Me.CalculateCapacitiesBaseFEM3D(DS, P3.HelicalAnchors, MySoils, RES.MyXML, SP, RES, nStages, HA, OptionLimitSVEtoTopOfPile, P3)

            If SP.isHelical = True Then Me.CalculateStructuralCapAllStages(SP, DS, P3.HelicalAnchors, RES, myAxLoads, HA)
            Call Me.CalculateRatiosAndPassLoads(myAxLoads, RES.MyXML, DS, False, SP, RES, HA) 'initially assume no lateral loads on the pile for structural design
            RES.DetermineCriticalLoadsAndStages() 'critical loads and stages are determined based on plate loads
            IsCalculated = True 'pile capacities and structural loads are calculated..

            'Population of helical plate spatial global coordinates 
            If RES.MyPlates IsNot Nothing Then
                Dim npl As Integer = RES.MyPlates.GetUpperBound(0)
                ReDim Preserve SP.MyPlates(npl)
                For i = 0 To npl
                    SP.MyPlates(i) = New MOD_Helical.HelicPlateResults
                    RES.MyPlates(i).Copy(SP.MyPlates(i))
                Next i
            End If
            RES.TorqueIsCalculated = False

            'By default, FEM 3D only does axial.
            'this is already applied in FEM calculations:

            For i = 0 To RES.IsActive.GetUpperBound(0)
                'first reinitialize the PY result array:
                RES.Redim_LateralStageResults(RES.LateralPY(i), HA)
                If RES.IsActive(i) = True Then
                    ' Runs for each active stage with whatever is already in RES.StressPoints(i);
                    ' FemtoPileresults is not called on this path.
                    CalculateStructuralCapacityWithCodesStressPoints(i, SP, DS, P3.HelicalAnchors, RES.StressPoints(i), HA, RES, myAxLoads, False, MPL, MPLwithConcrete, P3)
                End If
            Next

            If MOD_PileSettlementAnalysis.EnableLateralPileAnalysis Then
                For i = 0 To nStages
                    RES.DetermineCriticalStructuralCheck(i)
                Next
                Call CalculateRatiosAndPassLoads(myAxLoads, RES.MyXML, DS, True, SP, RES, HA) 'note: option passed later based on if lateral analysis performed or not
                'set Lateral Response & Axial response class files for sizing users:
                SetStressRatios_PYresponseList(DS, RES, myAxLoads)
            End If

            'perform a final check on critical values:
            RES.DetermineCriticalLoadsAndStages() 'reinitializes: RES.StressCheckMaxSTR = 0
            'determine max and min values for all stages:
            RES.SetMaxMinValuesFromAllStages()

            ' No lateral call is made on this path, so this is always 0.
            Return PerformLateralAnalysis
        End Function


        ''' <summary>
        ''' Capacities, structural capacity and settlement are computed for every stage, but the FEM
        ''' or lateral step and the critical structural check run only for stage MyN.
        ''' OverrideDriveSide is passed only to the lateral calls.
        ''' </summary>
        Public Function AnalyzeOneStage(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyN As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile _
                                  , ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByRef MyB As MOD_BoringClass.Boring _
                                  , ByRef MyAxLoads As MOD_LoadGroup.LoadGroup, ByRef MyTrapLoads As MOD_TrapLoadGroup.TrapLoadGroup, ByVal OptionLimitSVEtoTopOfPile As Boolean, ByVal OptAnalyzeNHcapacityEnvelopes As Boolean, Optional ByVal Preduction As List(Of Double) = Nothing, Optional ByVal OverrideDriveSide As Integer = 0) As Integer

            Dim MyS As New List(Of MODsoils.Soil)
            For i = 0 To MySoils.Count - 1
                MyS.Add(New MODsoils.Soil(False))
                MySoils(i).CopyTo(MyS(i), False, False)
            Next
            Dim MPL() As Double, MPLwithConcrete() As Double
            Dim nStages As Integer, PerformLateralAnalysis As Integer
            Dim HasLateralLoad As Boolean 'no need to do lateral pile analysis for uplift only case
            nStages = DS.GetNumberOfStages
            IsCalculated = False
            MyAxLoads.CalculateAllLoadsAllStages(DS, -1) '-1 denotes calculate all loads
            If OptAnalyzeNHcapacityEnvelopes = True Then
                Me.CalculateNHsectionMNenvelopes(DS, MPL, MPLwithConcrete, P3, False)
            End If
            'calculate the allowable capacity of the pile
            If HA.PerformDepthAnalysis = False Then
                CalculateSupportCapacities(DS, SP, MyS, RES.MyXML, RES, MyB, nStages, HA, OptionLimitSVEtoTopOfPile, P3)
            Else
                CalculateSupportCapacitiesDepthAnalysis(DS, SP, MyS, RES.MyXML, RES, MyB, nStages, HA, MyAxLoads, OptionLimitSVEtoTopOfPile, P3)
            End If
            'next calculate structural capacity:
            If SP.isHelical = True Then CalculateStructuralCapAllStages(SP, DS, P3.HelicalAnchors, RES, MyAxLoads, HA)
            'calculate ratios and loads..
            Call CalculateRatiosAndPassLoads(MyAxLoads, RES.MyXML, DS, False, SP, RES, HA) 'initially assume no lateral loads on the pile for structural design
            RES.DetermineCriticalLoadsAndStages() 'critical loads and stages are determined based on plate loads
            IsCalculated = True

            If Me.OptpasfromFEM = False Then
                PerformSettlementAnalysis(MyS, SP, DS, HA, RES, P3.Concrete, P3.RebarSteel, P3.Borings, P3.HelicalAnchors, P3.NonHelicalSections, P3.Timber)
                'pass max values in RES to those to DS:
                Call SettlementAnalysis_PassCriticalValuesToDS(RES, HA)
                'set Lateral Response & Axial response class files for sizing users:
                SetStressRatios_PYresponseList(DS, RES, MyAxLoads)
            End If
            'Population of helical plate spatial global coordinates 
            If RES.MyPlates IsNot Nothing Then
                Dim npl As Integer = RES.MyPlates.GetUpperBound(0)
                ReDim Preserve SP.MyPlates(npl)
                For i = 0 To npl
                    SP.MyPlates(i) = New MOD_Helical.HelicPlateResults
                    RES.MyPlates(i).Copy(SP.MyPlates(i))
                Next i
            End If
            RES.TorqueIsCalculated = False
            If SP.isHelical Then
                If HA.TorqueFactorProfile >= 0 And HA.PerformTorqueAnalysis Then
                    CalculateInstallationTorqueDepthAnalysis(DS, MyS, SP, HA, RES, OptionLimitSVEtoTopOfPile, P3)
                End If
            End If
            'by default assume no lateral analysis will be performed

            Dim perform As Integer
            ' MyN must be a valid stage index for RES.IsActive, RES.LateralPY and
            ' RES.StressPoints.
            perform = MyN
            If Me.OptpasfromFEM Then
                'first reinitialize the PY result array:
                RES.Redim_LateralStageResults(RES.LateralPY(perform), HA)
                If RES.IsActive(perform) = True Then
                    Call FemtoPileresults(perform, RES.StressPoints(perform))
                    Dim AssumeZero As New MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings(DS.ProjectInfo)
                    HA.CopyTo(AssumeZero, DS.ProjectInfo)
                    AssumeZero.UseMobAxialForSTRcheckAxial = True

                    Call Me.CalculateStructuralCapacityWithCodesStressPoints(perform, SP, DS, P3.HelicalAnchors, RES.StressPoints(perform), AssumeZero, RES, MyAxLoads, False, MPL, MPLwithConcrete, P3)

                End If
            Else
                'next perform a lateral pile analysis if necessary:
                'option 1: perform no lateral analysis
                'option 2: perform a detailed lateral pile analysis at each stage. This is expensive, so consider using the approximate method
                'option 3: perform an approximate stress analysis for each stage. This is the preferred method.

                'first reinitialize the PY result array:
                RES.Redim_LateralStageResults(RES.LateralPY(perform), HA)
                If RES.IsActive(perform) = True Then
                    If MOD_PileSettlementAnalysis.EnableLateralPileAnalysis Then
                        'reassess whether we need to perform a lateral pile analysis. If there are no lateral components of load for example then no need..
                        Dim AType As Integer = HA.LateralAssume.AnalysisType

                        AdjustPYfactorsForLatAnalysis(Preduction, HA, perform, SP.GetLength())

                        Select Case HA.LateralAssume.AnalysisType
                            Case 0 'no analysis requested! Nothing to do
                            Case 1 To 2 'either approximate or complete PY analysis requested by the user. 
                                'perform the analysis..
                                PerformLateralAnalysis = Me.PerformLateralAnalysisOneStage(perform, HA.LateralAssume.AnalysisType, False, DS, SP, HA, RES, MyAxLoads, MyTrapLoads, False, MPL, MPLwithConcrete, P3, OverrideDriveSide)

                        End Select
                        ' This call always runs and overwrites the return code of the requested
                        ' analysis above.
                        PerformLateralAnalysis = Me.PerformLateralAnalysisOneStage(perform, 0, True, DS, SP, HA, RES, MyAxLoads, MyTrapLoads, False, MPL, MPLwithConcrete, P3, OverrideDriveSide)
                        HA.LateralAssume.AnalysisType = AType

                    Else
                        'no lateral loading on pile:
                        If MyAxLoads.TotalLoadXmax(perform) = 0 Then
                        Else
                            HasLateralLoad = True
                        End If
                    End If
                End If
            End If

            'last calculate the structural stress on the pile. By default assume that no lateral analysis is carried out.
            If MOD_PileSettlementAnalysis.EnableLateralPileAnalysis = True Then
                ' Only stage MyN gets a critical structural check here; the other stages keep
                ' their earlier values.
                RES.DetermineCriticalStructuralCheck(perform)

                Call CalculateRatiosAndPassLoads(MyAxLoads, RES.MyXML, DS, True, SP, RES, HA) 'note: option passed later based on if lateral analysis performed or not
                SetStressRatios_PYresponseList(DS, RES, MyAxLoads)
            End If

            'perform a final check on critical values:
            RES.DetermineCriticalLoadsAndStages() 'reinitializes: RES.StressCheckMaxSTR = 0
            'determine max and min values for all stages:
            RES.SetMaxMinValuesFromAllStages()

            Return PerformLateralAnalysis
        End Function

        ''' <summary>
        ''' Preduction is indexed by stage. A stage past the end of the list uses the last entry,
        ''' and a value of 1 leaves multipliers off. For example, Preduction {1, 0.8} at stage 3
        ''' uses index 1 and applies 0.8.
        ''' </summary>
        Private Sub AdjustPYfactorsForLatAnalysis(ByRef Preduction As List(Of Double), ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef MyN As Integer, PileLength As Double)
            ' Reset on every call, so an empty or missing list, or a factor of 1, always leaves
            ' multipliers off.
            HA.LateralAssume.UsePYmultipliers = False
            If Preduction Is Nothing Then Exit Sub
            If Preduction.Count = 0 Then Exit Sub
            Dim i As Integer = Preduction.Count - 1
            If MyN <= i Then i = MyN
            If Not Preduction(i) = 1 Then
                HA.LateralAssume.UsePYmultipliers = True
                HA.SetPYMult(Preduction(i), 1, PileLength)
            End If

        End Sub
        ''' <summary>
        ''' For every segment of the stress point, this fills axial force, moment, shear,
        ''' displacement and reaction in the XX direction from femresults(id), looked up by the
        ''' segment's X and Z only.
        ''' </summary>
        Public Sub FemtoPileresults(ByVal id As Integer, ByRef stress As MOD_HelicalPileResults.StressPoint)
            For s = 0 To stress.PYpileRES.GetUpperBound(0)
                femresults(id).getN(stress.PYpileRES(s).Paxial, stress.PYpileRES(s).PaxialBot, stress.X(s), stress.Z(s))
                femresults(id).getM(stress.PYpileRES(s).MTOP_XX, stress.PYpileRES(s).MBOT_XX, stress.X(s), stress.Z(s))
                femresults(id).getQ(stress.PYpileRES(s).VTOP_XX, stress.PYpileRES(s).VBOT_XX, stress.X(s), stress.Z(s))
                Me.femresults(id).getDx(stress.PYpileRES(s).DX, stress.X(s), stress.Z(s))
                Me.femresults(id).getHreaction(stress.PYpileRES(s).HReaction_XX, stress.X(s), stress.Z(s))
            Next
        End Sub
        '''<summary>
        '''  Helper to set 1D Pileresult out of the 3D Runtime and 2D Standalone Models resultset 
        '''</summary>
        Public Shared Sub FemResultsToPileResults(ByRef iD As Integer, ByRef stress As MOD_HelicalPileResults.StressPoint, ByRef femResults() As supportElement_FEMresults)
            ' Shared twin of FemtoPileresults that takes the result array as a parameter. Both
            ' must stay in step.
            For s = 0 To stress.PYpileRES.GetUpperBound(0)
                femResults(iD).getN(stress.PYpileRES(s).Paxial, stress.PYpileRES(s).PaxialBot, stress.X(s), stress.Z(s))
                femResults(iD).getM(stress.PYpileRES(s).MTOP_XX, stress.PYpileRES(s).MBOT_XX, stress.X(s), stress.Z(s))
                femResults(iD).getQ(stress.PYpileRES(s).VTOP_XX, stress.PYpileRES(s).VBOT_XX, stress.X(s), stress.Z(s))
                femResults(iD).getDx(stress.PYpileRES(s).DX, stress.X(s), stress.Z(s))
                femResults(iD).getHreaction(stress.PYpileRES(s).HReaction_XX, stress.X(s), stress.Z(s))
            Next
        End Sub


        ''' <summary>
        ''' Non-depth capacity run. It clears the depth-analysis arrays first so results from an
        ''' earlier depth run do not remain.
        ''' </summary>
        Public Sub CalculateSupportCapacities(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile, ByRef tempSoils As List(Of MODsoils.Soil) _
                                              , ByRef MyXL() As MOD_XmlResults.MyXML_Result, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByRef MyB As MOD_BoringClass.Boring, ByRef nStages As Integer, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef OptionLimitSVEtopOfPile As Boolean, ByRef p3 As MOD_3D_Project.Project3D_Deep)

            RES.FdepthCOMP = Nothing
            RES.FdepthCOMP_ULT = Nothing
            RES.FdepthTEN = Nothing
            RES.FdepthTEN_ULT = Nothing
            RES.Zdepth = Nothing

            CalculateCapacitiesBase(DS, p3.HelicalAnchors, MyB, tempSoils, MyXL, SP, RES, nStages, HA, OptionLimitSVEtopOfPile, p3)

        End Sub

        ''' <summary>
        ''' Depth analysis: helical piles and non-helical (NH) piles go to separate routines that
        ''' share the same arguments.
        ''' </summary>
        Public Sub CalculateSupportCapacitiesDepthAnalysis(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile, ByRef tempSoils As List(Of MODsoils.Soil) _
                          , ByRef MyXL() As MOD_XmlResults.MyXML_Result, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByRef MyB As MOD_BoringClass.Boring, ByRef nStages As Integer, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings _
                          , ByRef MyAxLoads As MOD_LoadGroup.LoadGroup, ByRef OptionLimitSVEtopOfPile As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            'perform a depth analysis calculation.
            RES.FdepthCOMP = Nothing
            RES.FdepthCOMP_ULT = Nothing
            RES.FdepthTEN = Nothing
            RES.FdepthTEN_ULT = Nothing
            RES.Zdepth = Nothing

            If SP.isHelical Then
                CalculateSupportCapacityDepthAnalysis(tempSoils, SP, HA.MaxDepth, HA.DeltaDepth, RES, HA, DS, MyAxLoads, OptionLimitSVEtopOfPile, P3)
            Else
                CalculateSupportCapacityDepthAnalysisNH(tempSoils, SP, HA.MaxDepth, HA.DeltaDepth, RES, HA, DS, MyAxLoads, OptionLimitSVEtopOfPile, P3)
            End If


        End Sub
        ''' <summary>
        ''' Fills the per-stage XML results, plate results, unbraced lengths and capacities. Stages
        ''' run from 0 to nST inclusive.
        ''' </summary>
        Public Sub CalculateCapacitiesBase(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef HP() As MOD_Helical.Helical_Anchor, ByRef MyB As MOD_BoringClass.Boring _
                , ByRef MySoils As List(Of MODsoils.Soil), ByRef MyXL() As MOD_XmlResults.MyXML_Result, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile, ByRef RES As MOD_HelicalPileResults.HelicalPileResults _
                , ByRef nST As Integer, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByVal OptionLimitSVEtoTopOfPile As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'returns the max and min values for all stages analyzed:
            'integer variable indicates which stage has the largest corrosion allowance on the pile.
            'first determine unbraced lengths. Must start here because this information is needed
            'to calculate structural resistance
            Dim nSTos As Integer = nST, i As Integer
            ' MyXL is ByRef, so this new array replaces the one the caller passed in.
            ReDim MyXL(nSTos) 'holds xml results
            For i = 0 To nSTos
                MyXL(i) = New MOD_XmlResults.MyXML_Result
            Next
            ' Stays at -1 for non-helical piles, so RES is sized with no plate results.
            Dim npos As Integer = -1
            If SP.isHelical Then
                ' Plate positions are generated before the plate results, and both use the anchor
                ' at HP(SP.Index).
                SP.GeneratePlatePositions(P3.HelicalAnchors)
                SP.GeneratePlateResults(HP(SP.Index))
                npos = SP.MyPlates.GetUpperBound(0)
            End If
            ' RES must be sized before SetupHelicalPlateRes and CalculateUnbracedLengths write
            ' into it.
            RES.Redim_ResultsNstages(nST, True, npos)
            SP.SetupHelicalPlateRes(RES)
            CalculateUnbracedLengths(DS, nST, SP, RES)
            ' Zeroed before the stage loops, whose capacity routines receive SP.
            SP.PileWeight = 0
            If SP.isHelical Then
                For i = 0 To nSTos
                    'first calculate all the corrosion factors that will be applied for each loading stage:
                    CalculateCorrosionThickness(i, HP(SP.Index), HA, SP, RES, DS.ProjectInfo)
                    CalculateCapacities_Helical(P3, DS, SP, HA, i, HP, MyB, MySoils, MyXL(i), RES, OptionLimitSVEtoTopOfPile, False) 'default do not calculate settlement
                Next i
            Else 'NH type pile
                For i = 0 To nSTos
                    CalculateCapacities_NH(DS, i, HP, MyB, MySoils, MyXL(i), HA, SP, RES, OptionLimitSVEtoTopOfPile, P3)
                Next
            End If


        End Sub

    End Class
#End Region

End Module
End Namespace
