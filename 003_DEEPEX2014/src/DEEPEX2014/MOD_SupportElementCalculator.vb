' Runs pile capacity and lateral analyses for support elements and supports across construction
' stages. Each routine turns the element's per-stage axial and lateral forces into a single load
' group and resolves those loads for the stages. It then sizes result arrays, picks an analysis
' profile from the pile's install method and adjusts its lateral assumptions. Everything then
' goes, with a boring, to a PileAnalysisCalculator. The 3D entry point builds a stripped,
' single-wall clone of a design section placed at the element, then delegates to the all-stages
' routine. Results land either in the element's own result objects or in a new HelicalPileResults
' returned to the caller.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_FEM_Package
Imports DEEPEX2014.MOD_PileSettlementAnalysis
Namespace DEEPEX2014
Module MOD_SupportElementCalculator
    Public Class SupportElementCalculator

        ''' <summary>
        ''' Fills F.MyRes, and then F.MySupport, with geotechnical and structural capacities and
        ''' stress checks for each stage of element F. The stage count comes from DS unless IsFEM3D
        ''' is set, in which case P3.MaxNumberOfStages is used. A pile whose PileInstallMethod is 0
        ''' is left set to 1 after the call.
        ''' </summary>
        Public Sub CalculatePileCapacityAllStages(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef F As MOD_SupportElement.SupportElement, ByRef MySoils As List(Of MODsoils.Soil), ByRef LAT_ANALYSIS_TYPE As Integer, ByRef OPTfromfem As Boolean, ByRef P3 As Project3D_Deep, Optional IsFEM3D As Boolean = False, Optional SkipMNenvelope As Boolean = False)
            Dim NumberOfstages As Integer = DS.GetNumberOfStages
            Dim LG As LoadGroup = PassLoadsToLoadGroup(F)
            Dim MaxMoments As Double()
            Dim MaxShears As Double()
            Call PileAnalysisCalculator.CalculateNHsectionMNenvelopes(DS, MaxMoments, MaxShears, P3, SkipMNenvelope)
            ' Outside FEM3D mode this stays -1, the same value the other routines here pass. In
            ' FEM3D mode both this index and the loop bound become P3.MaxNumberOfStages.
            Dim StageIndexForFEM = -1
            If IsFEM3D = True Then
                StageIndexForFEM = P3.MaxNumberOfStages
                NumberOfstages = StageIndexForFEM
            End If
            Call LG.CalculateAllLoadsAllStages(DS, StageIndexForFEM)

            Dim MyStagetemp As Integer = -1
            ' The loops below run from 0 through NumberOfstages inclusive, so F.IsActive and the
            ' resized result arrays must reach that index.
            Call F.MyRes.Redim_ResultsNstages(NumberOfstages, False, MyStagetemp)

            For i = 0 To NumberOfstages
                F.MyRes.IsActive(i) = F.IsActive(i)
            Next

            LG.Z = F.z1

            If F.MyPile.MyPile.MyPile.PileInstallMethod = 0 Then F.MyPile.MyPile.MyPile.PileInstallMethod = 1  'Category B- Augered

            ' The profile is chosen from the install method and the project's general info, so the
            ' defaulting on the line above must happen first.
            Dim AnalysisProfile As PileAnalysisProfile = PileAnalysisProfile.ReturnApplicableAnalysisProfile(F.MyPile.MyPile.MyPile.PileInstallMethod, PileAnalysisProfiles, P3.GeneralInfo)

            AnalysisProfile.H.LateralAssume.AnalysisType = LAT_ANALYSIS_TYPE
            AnalysisProfile.H.LateralAssume.HeadIsFixedForRotation = F.MyPile.PileIsFixed
            Dim PAC As PileAnalysisCalculator = New PileAnalysisCalculator

            PAC.OptpasfromFEM = OPTfromfem
            PAC.femresults = F.FEMres

            Dim MyBoring As Boring

            ' In FEM3D mode the boring is looked up by both X and Y. When the 3D lookup returns
            ' Nothing, it falls back to the design section's boring at X.
            If IsFEM3D = False Then
                MyBoring = DS.BoringAtX(F.MyPile.MyPile.X, 0, MySoils, P3.Borings, P3, False)
            Else
                MyBoring = P3.GetBoringAtFEM3D(F.MyPile.MyPile.X, F.MyPile.MyPile.Y, 0)
                If MyBoring Is Nothing Then
                    MyBoring = DS.BoringAtX(F.MyPile.MyPile.X, 0, MySoils, P3.Borings, P3, False)
                End If
            End If

            Dim TrapLoads As New TrapLoadGroup
            Dim PYR As New PYred
            PYR.Pred.Add(1.0#)
            ' Any exception from the analysis is swallowed. The copy loop below still runs, so
            ' MySupport then receives whatever MyRes held after the resize.
            Try
                Call PAC.Analyze(P3, MySoils, DS, F.MyPile.MyPile.MyPile, AnalysisProfile.H, F.MyRes, MyBoring, LG, TrapLoads, True, False, Nothing)
            Catch ex As Exception

            End Try

            ' Copies each stage's allowable and ultimate capacities, stress checks and result
            ' flags from the analysis results onto the support data.
            For i = 0 To NumberOfstages
                F.MySupport.PallGEO(i) = F.MyRes.PallGEO(i)
                F.MySupport.PultGEO(i) = F.MyRes.PultGEO(i)
                F.MySupport.PultSTR(i) = F.MyRes.PultSTR(i)
                F.MySupport.PallSTR(i) = F.MyRes.PallSTR(i)
                F.MySupport.StressCheck(i) = F.MyRes.StressCheck(i)
                F.MySupport.StressCheckGEO(i) = F.MyRes.StressCheckGEO(i)
                F.MySupport.StressCheckSTR(i) = F.MyRes.StressCheckSTR(i)
                F.MySupport.ResultsExist(i) = F.MyRes.ResultsExist(i)

            Next

        End Sub

        ''' <summary>
        ''' Builds one load of type 1 with one value per stage, mapping the axial force Fx to FZ and
        ''' the lateral force Flat to FX. With three stage inputs, n is 2 and VAL(0..2) are filled.
        ''' With an empty StageInput, n is -1 and no values are written.
        ''' </summary>
        Public Function PassLoadsToLoadGroup(ByRef F As MOD_SupportElement.SupportElement) As LoadGroup
            Dim LG As New LoadGroup
            Dim n As Integer = F.StageInput.Count - 1
            LG.AddLoad(n)
            LG.MyLoads(0).Type = 1
            For i = 0 To n


                LG.MyLoads(0).VAL(i).FZ = F.MySupport.Fx(i)
                LG.MyLoads(0).VAL(i).FX = F.MySupport.Flat(i)
                LG.MyLoads(0).VAL(i).IsActive = F.IsActive(i)
            Next

            Return LG
        End Function

        ''' <summary>
        ''' Same mapping as the element overload, but the stage count is taken from the upper bound
        ''' of the support's IsActive array rather than from stage inputs.
        ''' </summary>
        Public Shared Function PassLoadsToLoadGroup(ByRef F As MOD_Supports.Support) As LoadGroup
            Dim LG As New LoadGroup
            Dim n As Integer = F.IsActive.GetUpperBound(0)
            LG.AddLoad(n)
            LG.MyLoads(0).Type = 1
            For i = 0 To n

                LG.MyLoads(0).VAL(i).FZ = F.Fx(i)
                LG.MyLoads(0).VAL(i).FX = F.Flat(i)
                LG.MyLoads(0).VAL(i).IsActive = F.IsActive(i)
            Next

            Return LG
        End Function

        ''' <summary>
        ''' Runs a single-stage lateral pushover for stage MyN, switching off soil resistance above
        ''' elevation EL, and returns the results in a new HelicalPileResults. Because F.MyRes is
        ''' resized and flagged here, its previous contents are lost even though the analysis does
        ''' not write to it.
        ''' </summary>
        Public Function PerformePilePushOverAllStagesAtLengthFromTop(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef F As MOD_SupportElement.SupportElement, ByRef MySoils As List(Of MODsoils.Soil), ByRef EL As Double, ByRef MyN As Integer, ByRef P3 As Project3D_Deep, ByRef DR_SIDE As Integer) As MOD_HelicalPileResults.HelicalPileResults

            Dim PileResults As New MOD_HelicalPileResults.HelicalPileResults
            Dim NumberOfstages As Integer = DS.GetNumberOfStages
            Dim LG As LoadGroup = PassLoadsToLoadGroup(F)

            Call LG.CalculateAllLoadsAllStages(DS, -1)

            Dim MyStagetemp As Integer = -1
            Call F.MyRes.Redim_ResultsNstages(DS.GetNumberOfStages, False, MyStagetemp)

            For i = 0 To DS.GetNumberOfStages
                F.MyRes.IsActive(i) = F.IsActive(i)
            Next

            LG.Z = F.z1

            If F.MyPile.MyPile.MyPile.PileInstallMethod = 0 Then F.MyPile.MyPile.MyPile.PileInstallMethod = 1  'Category B- Augered

            Dim AnalysisProfile As PileAnalysisProfile = PileAnalysisProfile.ReturnApplicableAnalysisProfile(F.MyPile.MyPile.MyPile.PileInstallMethod, PileAnalysisProfiles, P3.GeneralInfo)

            AnalysisProfile.H.LateralAssume.AnalysisType = 2
            AnalysisProfile.H.LateralAssume.HeadIsFixedForRotation = F.MyPile.PileIsFixed
            Dim PAC As PileAnalysisCalculator = New PileAnalysisCalculator

            PAC.OptpasfromFEM = False

            Dim MyBoring As Boring

            MyBoring = DS.BoringAtX(F.MyPile.MyPile.X, 0, MySoils, P3.Borings, P3, False)

            Dim PYrred = New PYred

            Dim DpushOver = F.MyPile.MyPile.MyPile.GetDiameterBasic(0, DS.ProjectInfo, P3.HelicalAnchors, P3.NonHelicalSections)
            Dim TrapLoads As TrapLoadGroup
            PYrred.Pred.Add(1.0#)

            Dim EndPushOverDisplacement As Double
            Dim DISTabovePushOver As Double
            ' Vertical drop from the pile top to EL, turned into a length along the pile by
            ' dividing by the sine of the pile angle. For example, Z 10, EL 4 and angle 90 give 6.
            ' At angle 30 the same drop gives 12.
            Dim Dist As Double = F.MyPile.MyPile.Z - EL

            DISTabovePushOver = Dist / Math.Sin(RAD(F.MyPile.MyPile.Angle))
            EndPushOverDisplacement = 1.0#

            ' Four-point p-y multiplier profile: zero resistance down to one diameter above the
            ' pushover depth, rising to full at that depth and staying full to the pile tip. With
            ' DISTabovePushOver 6 and diameter 0.6, the depths are 5.4, 6 and the pile length. The
            ' 0.01 floor keeps the depths positive when EL is at or above the top.
            ReDim AnalysisProfile.H.LateralAssume.PYmult(3)
            AnalysisProfile.H.LateralAssume.PYmult(0).P = 0.0#
            AnalysisProfile.H.LateralAssume.PYmult(0).y = 1
            AnalysisProfile.H.LateralAssume.PYmult(1).D = Math.Max(DISTabovePushOver - DpushOver, 0.01)
            AnalysisProfile.H.LateralAssume.PYmult(1).P = 0.0#
            AnalysisProfile.H.LateralAssume.PYmult(1).y = 1
            AnalysisProfile.H.LateralAssume.PYmult(2).D = Math.Max(DISTabovePushOver, 0.01)
            AnalysisProfile.H.LateralAssume.PYmult(2).P = EndPushOverDisplacement
            AnalysisProfile.H.LateralAssume.PYmult(2).y = 1
            AnalysisProfile.H.LateralAssume.PYmult(3).D = F.MyPile.MyPile.MyPile.GetLength()
            AnalysisProfile.H.LateralAssume.PYmult(3).P = EndPushOverDisplacement
            AnalysisProfile.H.LateralAssume.PYmult(3).y = 1
            AnalysisProfile.H.LateralAssume.UsePYmultipliers = True

            AnalysisProfile.H.LateralAssume.SetDefaultDX(DS.ProjectInfo)
            ' Overrides only the first step of the default discretization, leaving the rest as
            ' SetDefaultDX set them.
            AnalysisProfile.H.LateralAssume.DX(0) = 0.001
            AnalysisProfile.H.LateralAssume.AnalysisType = 2

            ReDim PileResults.IsActive(DS.GetNumberOfStages)
            For i = 0 To DS.GetNumberOfStages
                PileResults.IsActive(i) = F.IsActive(i)
            Next

            PAC.PushOverCustomDepth = DISTabovePushOver
            ' With no distance above the pushover point, the analysis type 2 set earlier is
            ' replaced by 1.
            If DISTabovePushOver = 0.0# Then AnalysisProfile.H.LateralAssume.AnalysisType = 1


            ' TrapLoads is passed without having been created here.
            Call PAC.AnalyzeOneStage(P3, MyN, MySoils, DS, F.MyPile.MyPile.MyPile, AnalysisProfile.H, PileResults, MyBoring, LG, TrapLoads, True, False, Nothing, DR_SIDE)

            Return PileResults

        End Function

        ''' <summary>
        ''' Runs analysis type 0 with a free head for stage MyN of support F, using the DR_Side
        ''' given by the caller. The results go to a new HelicalPileResults. Exceptions from the
        ''' analysis are not caught here, so they reach the caller.
        ''' </summary>
        Public Shared Function PerformSupportPileAnalysisOneStage(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef F As MOD_Supports.Support, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyN As Integer, ByRef parsefromfem As Boolean, ByRef P3 As Project3D_Deep, ByRef DR_Side As Integer) As MOD_HelicalPileResults.HelicalPileResults


            Dim PileResults As New MOD_HelicalPileResults.HelicalPileResults
            Dim NumberOfstages As Integer = DS.GetNumberOfStages
            Dim LG As LoadGroup = PassLoadsToLoadGroup(F)

            Dim MyBoring As Boring = DS.BoringAtX(F.X, 0, MySoils, P3.Borings, P3, False)
            Call LG.CalculateAllLoadsAllStages(DS, -1)

            Dim MyStagetemp As Integer = -1
            Call F.MyPileRes.Redim_ResultsNstages(DS.GetNumberOfStages, False, MyStagetemp)


            For i = 0 To DS.GetNumberOfStages
                F.MyPileRes.IsActive(i) = F.IsActive(i)
            Next


            LG.Z = F.Z

            If F.MyPile.MyPile.MyPile.PileInstallMethod = 0 Then F.MyPile.MyPile.MyPile.PileInstallMethod = 1  'Category B- Augered

            Dim AnalysisProfile As PileAnalysisProfile = PileAnalysisProfile.ReturnApplicableAnalysisProfile(F.MyPile.MyPile.MyPile.PileInstallMethod, PileAnalysisProfiles, P3.GeneralInfo)

            AnalysisProfile.H.LateralAssume.AnalysisType = 0
            AnalysisProfile.H.LateralAssume.HeadIsFixedForRotation = False
            Dim PAC As PileAnalysisCalculator = New PileAnalysisCalculator

            PAC.OptpasfromFEM = parsefromfem
            PAC.femresults = F.FEMres

            Dim TrapLoads As TrapLoadGroup
            Dim DpushOver = F.MyPile.MyPile.MyPile.GetDiameterBasic(0, DS.ProjectInfo, P3.HelicalAnchors, P3.NonHelicalSections)
            Dim PYrred = New PYred
            PYrred.Pred.Add(1.0#)

            Dim EndPushOverDisplacement As Double
            EndPushOverDisplacement = 1.0#

            ' A two-point profile with multiplier 1 over Lfix plus Lfree is built, but
            ' UsePYmultipliers is set to False below.
            ReDim AnalysisProfile.H.LateralAssume.PYmult(1)
            AnalysisProfile.H.LateralAssume.PYmult(0).P = 1.0
            AnalysisProfile.H.LateralAssume.PYmult(0).y = 1
            AnalysisProfile.H.LateralAssume.PYmult(1).D = F.Lfix + F.Lfree
            AnalysisProfile.H.LateralAssume.PYmult(1).P = 1.0
            AnalysisProfile.H.LateralAssume.PYmult(1).y = 1

            AnalysisProfile.H.LateralAssume.UsePYmultipliers = False

            AnalysisProfile.H.LateralAssume.SetDefaultDX(DS.ProjectInfo)
            AnalysisProfile.H.LateralAssume.DX(0) = 0.001

            ReDim PileResults.IsActive(DS.GetNumberOfStages)
            ReDim PileResults.Fx(DS.GetNumberOfStages)
            ReDim PileResults.FxTension(DS.GetNumberOfStages)
            For i = 0 To DS.GetNumberOfStages
                PileResults.IsActive(i) = F.IsActive(i)
                PileResults.Fx(i) = F.Fx(i)
                ' FxTension keeps only non-positive forces. For example, Fx of -50 stays -50,
                ' while Fx of 30 becomes 0.
                PileResults.FxTension(i) = Math.Min(F.Fx(i), 0.0#)
            Next

            ' LuV and the support index are written onto the pile before the analysis. Li(0) must
            ' exist, or the analysis fails and the error is passed to the caller.
            F.MyPile.MyPile.MyPile.LuV = F.LuV
            F.MyPile.MyPile.MyPile.Li(0).NonHelicalIndex = F.Index
            Call PAC.AnalyzeOneStage(P3, MyN, MySoils, DS, F.MyPile.MyPile.MyPile, AnalysisProfile.H, PileResults, MyBoring, LG, TrapLoads, True, False, Nothing, DR_Side)

            Return PileResults

        End Function

        ''' <summary>
        ''' Analyzes each active stage of support F in turn into one shared HelicalPileResults,
        ''' letting the calculator choose the analysis type. A failing stage is skipped silently, so
        ''' later stages still run and the failed stage keeps whatever was already written.
        ''' </summary>
        Public Shared Function PerformSupportPileAnalysisAllStages(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef F As MOD_Supports.Support, ByRef MySoils As List(Of MODsoils.Soil), ByRef UseFem As Boolean, ByRef P3 As Project3D_Deep) As MOD_HelicalPileResults.HelicalPileResults

            Dim PileResults As New MOD_HelicalPileResults.HelicalPileResults
            Dim NumberOfstages As Integer = DS.GetNumberOfStages
            Dim LG As LoadGroup = PassLoadsToLoadGroup(F)

            Dim MyBoring As Boring = DS.BoringAtX(F.X, 0, MySoils, P3.Borings, P3, False)
            Call LG.CalculateAllLoadsAllStages(DS, -1)

            Dim MyStagetemp As Integer = -1
            Call F.MyPileRes.Redim_ResultsNstages(DS.GetNumberOfStages, False, MyStagetemp)

            For i = 0 To DS.GetNumberOfStages
                F.MyPileRes.IsActive(i) = F.IsActive(i)
            Next

            LG.Z = F.Z

            If F.MyPile.MyPile.MyPile.PileInstallMethod = 0 Then F.MyPile.MyPile.MyPile.PileInstallMethod = 1  'Category B- Augered

            Dim AnalysisProfile As PileAnalysisProfile = PileAnalysisProfile.ReturnApplicableAnalysisProfile(F.MyPile.MyPile.MyPile.PileInstallMethod, PileAnalysisProfiles, P3.GeneralInfo)

            AnalysisProfile.H.LateralAssume.AnalysisType = -1 'This detects which stage to do automaticaly
            AnalysisProfile.H.PerformDepthAnalysis = False
            AnalysisProfile.H.LateralAssume.HeadIsFixedForRotation = False
            Dim PAC As PileAnalysisCalculator = New PileAnalysisCalculator

            PAC.OptpasfromFEM = UseFem
            PAC.femresults = F.FEMres

            Dim TrapLoads As TrapLoadGroup
            Dim DpushOver = F.MyPile.MyPile.MyPile.GetDiameterBasic(0, DS.ProjectInfo, P3.HelicalAnchors, P3.NonHelicalSections)
            Dim PYrred = New PYred
            PYrred.Pred.Add(1.0#)

            Dim EndPushOverDisplacement As Double
            EndPushOverDisplacement = 1.0#

            ReDim AnalysisProfile.H.LateralAssume.PYmult(1)
            AnalysisProfile.H.LateralAssume.PYmult(0).P = 1.0
            AnalysisProfile.H.LateralAssume.PYmult(0).y = 1
            AnalysisProfile.H.LateralAssume.PYmult(1).D = F.Lfix + F.Lfree
            AnalysisProfile.H.LateralAssume.PYmult(1).P = 1.0
            AnalysisProfile.H.LateralAssume.PYmult(1).y = 1

            AnalysisProfile.H.LateralAssume.UsePYmultipliers = False

            AnalysisProfile.H.LateralAssume.SetDefaultDX(DS.ProjectInfo)
            AnalysisProfile.H.LateralAssume.DX(0) = 0.001

            ' Unlike the one-stage routine, FxTension is not resized here.
            ReDim PileResults.IsActive(DS.GetNumberOfStages)
            ReDim PileResults.Fx(DS.GetNumberOfStages)
            For i = 0 To DS.GetNumberOfStages
                PileResults.IsActive(i) = F.IsActive(i)
                PileResults.Fx(i) = F.Fx(i)
            Next

            ' DR_Side is read per stage from the staging of the support's own wall, so WallIndex
            ' must be a valid Staging index.
            Dim ii As Integer = F.WallIndex
            For i = 0 To NumberOfstages
                If F.IsActive(i) = True Then

                    Try
                        Dim drside As Integer = DS.Staging(ii).S(i).DR_Side
                        Call PAC.AnalyzeOneStage(P3, i, MySoils, DS, F.MyPile.MyPile.MyPile, AnalysisProfile.H, PileResults, MyBoring, LG, TrapLoads, True, False, Nothing, drside)
                    Catch ex As Exception

                    End Try

                End If

            Next


            Return PileResults

        End Function

        ''' <summary>
        ''' Analyzes a 3D support element against a one-wall copy of design section DSindex, rebuilt
        ''' at the element's start point for every project stage. The soils are copied into a new
        ''' list before use.
        ''' </summary>
        Public Sub CalculatePileCapacityAllStages3D(ByRef F As MOD_SupportElement.SupportElement, ByRef DSindex As Integer, ByRef LAT_ANALYSIS_TYPE As Integer, ByRef OPTfromfem As Boolean, ByRef P3 As Project3D_Deep)

            Dim W As New List(Of MODsoils.Soil)
            MODsoils.Soil.CopyArray(P3.Soils, W, False, False)

            ' Works on a clone, so clearing its element lists and stagings does not change the
            ' project's design section.
            Dim DS As MOD_DesignSectionClass.DesignSection = P3.DesignSections(DSindex).Clone(P3)
            Dim NumberOfstages As Integer = DS.GetNumberOfStages
            Dim TotalNumberOfStages = P3.MaxNumberOfStages
            ' Removes every wall, support, load and reinforcement so that only soils and staging
            ' remain for the pile analysis.
            DS.WallElements.Clear()
            DS.Supports.Clear()
            DS.LineLoads.Clear()
            DS.MomentLoads.Clear()
            DS.Trains.Clear()
            DS.SupportElements.Clear()
            DS.Surcharges.Clear()
            DS.PrescribedLoads.Clear()
            DS.TunnelInstances.Clear()
            DS.SoilReinforcements.Clear()

            ' Stretches the clone's stages to the project total so the per-stage loop below can
            ' index each of them.
            DS.AdjustStages(TotalNumberOfStages, P3)

            DS.MoveToProjectXY(F.x1, F.y1, 0.0)
            If DS.GetNumberOfWalls > 0 Then
                ' GetNumberOfWalls is the last Staging index. This loop counts down to 1, so only
                ' Staging(0) remains.
                For i = DS.GetNumberOfWalls To 1 Step -1
                    DS.Staging.RemoveAt(i)
                Next
            End If
            ' For each stage, sets the ground surface and water level to the 3D project values at
            ' the element's start node.
            For i = 0 To TotalNumberOfStages

                'find the top of pile
                Dim wallsurf As Double = P3.GetSurfaceElevation(F.StartNode.X, F.StartNode.Y, i)
                Dim waterSurf As Double = P3.GetWaterElevation(F.StartNode.X, F.StartNode.Y, i, DS)
                DS.SetLevelSurface(wallsurf, 0, 0, i, i, P3)
                DS.Staging(0).S(i).Water.Z = waterSurf
                DS.Staging(0).S(i).Water.Zexc = waterSurf
            Next

            ' Because the parameter is ByRef, the caller's variable is also set to 0.
            LAT_ANALYSIS_TYPE = 0
            ' IsFEM3D is left False here, so the delegated call takes its stage count from the
            ' adjusted clone and its boring from DS.BoringAtX.
            CalculatePileCapacityAllStages(DS, F, W, LAT_ANALYSIS_TYPE, OPTfromfem, P3)

        End Sub
    End Class
End Module
End Namespace
