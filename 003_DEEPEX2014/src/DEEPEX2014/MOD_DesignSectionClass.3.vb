' Copies one design section's full state into a target section, creating the target when it is
' Nothing. Scalar settings are assigned first. The target is then sized to the source's wall and
' stage counts before per-wall, per-stage and list data are copied into it. Most lists are rebuilt
' by clearing the target list and adding fresh copies, each inside its own Try, so one failed part
' leaves that part empty or partly filled while the rest continues. Any other failure ends the
' copy with an error message box, but the final flag is still assigned.
Imports System.Data.OleDb
Imports System.IO.StringReader
Imports System.Math
Imports MathNet.Numerics.Distributions
Imports System
Imports Microsoft.VisualBasic.FileIO
Imports MathNet.Numerics
Imports System.Drawing.Color
Imports System.Runtime.CompilerServices
Imports System.Security

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection


        ''' <summary>
        ''' Writes this section's data into DS2, which is ByRef so a newly created target reaches
        ''' the caller. CopyNames gates the name. CopyLoadCombinationsB gates load-combination
        ''' settings. OptCopyAnalysisTypeNotLinked copies the link flags. OptDoNotCopyAnalysisType
        ''' keeps the target's analysis type. CopySoilCodeOptionsB decides whether the target's own
        ''' soil-code choices are kept. OptionCopySlopeCodeCase is forwarded to the slope copies and
        ''' OptCopyTags to the support copies. P3 is needed to set retaining-wall paths and train
        ''' embankment points on the target.
        ''' </summary>
        Public Sub Copy_DesignSection(ByRef DS2 As DesignSection, _
                             ByVal CopyMethods As Boolean, _
                              ByVal CopyWalls As Boolean, _
                              ByVal CopyWaters As Boolean, _
                              ByVal CopySurfaces As Boolean, _
                              ByVal CopyLoads As Boolean, _
                              ByVal CopyBLGDindexes As Boolean, _
                              ByVal CopyNames As Boolean, _
                              ByVal CopySoilCodeOptionsB As Boolean, _
                              ByVal CopyLoadCombinationsB As Boolean, _
                              ByVal OptionCopySlopeCodeCase As Boolean, _
                              ByVal OptDoNotCopyAnalysisType As Boolean, _
                              ByRef OptCopyAnalysisTypeNotLinked As Boolean, _
                              ByRef OptCopyTags As Boolean, _
                              ByRef P3 As Project3D_Deep)

            ' Because DS2 is ByRef, a section created here replaces the caller's Nothing
            ' reference.
            If DS2 Is Nothing Then DS2 = New MOD_DesignSectionClass.DesignSection
            Dim i, iW, iSt, nW, numStages, nwalls, N, j As Integer
            ' NewCopy is forwarded to the wall copy and to every per-stage method copy. It turns
            ' False only when the link flags are not copied and the target already keeps wall
            ' friction unlinked.
            Dim NewCopy As Boolean = True
            Try

                If CopyNames Then DS2.Name = Name
                ' When set, the target takes the source's link flags; otherwise the target keeps
                ' its own, which can clear NewCopy.
                If OptCopyAnalysisTypeNotLinked Then
                    DS2.DoNotLinkAnalysisType = DoNotLinkAnalysisType
                    DS2.DoNotLinkWallFriction = DoNotLinkWallFriction
                Else
                    If DS2.DoNotLinkWallFriction Then NewCopy = False
                End If
                DS2.DontUseWalls = DontUseWalls
                ' With OptDoNotCopyAnalysisType set, the target keeps its conventional, spring and
                ' FE choices.
                If OptDoNotCopyAnalysisType = False Then
                    DS2.UseConventional = UseConventional
                    DS2.UseSprings = UseSprings
                    DS2.UseFE = UseFE
                End If

                ' Both info fields of the target receive the source's ProjectInfo, so the defaults
                ' set on the next line are based on it.
                DS2.MyInfo = ProjectInfo
                DS2.ProjectInfo = ProjectInfo

                ' Defaults are applied from the target's info before the source's GlobalXY is
                ' assigned to the same field.
                ModMain.SetDefaultGlobal(DS2.GlobalXY, DS2.MyInfo)
                DS2.GlobalXY = GlobalXY
                DS2.OptionNoTension = OptionNoTension

                DS2.OptUseDistributionSurchargeApproachLEM = OptUseDistributionSurchargeApproachLEM
                DS2.AlgorithmicMethod = AlgorithmicMethod

                DS2.MeshDiscritization = MeshDiscritization
                DS2.FEMenableK0Conditions = FEMenableK0Conditions
                DS2.NL_ANALYSIS_TYPE = NL_ANALYSIS_TYPE

                DS2.AngleFromY = AngleFromY
                DS2.Auto_Redesign_Supports = Auto_Redesign_Supports
                DS2.Auto_Redesign_Toe = Auto_Redesign_Toe
                DS2.Auto_Redesign_Wall = Auto_Redesign_Wall
                DS2.Auto_SoilKp = Auto_SoilKp
                DS2.Auto_SoilKp_Caquot = Auto_SoilKp_Caquot

                DS2.Auto_SoikKo_Paratie = Auto_SoikKo_Paratie
                DS2.AutoTiebackMethod = AutoTiebackMethod
                DS2.AutoTiebackZuser = AutoTiebackZuser
                DS2.UserDrivingSide = UserDrivingSide

                DS2.ProblemType = ProblemType
                DS2.ShapeType = ShapeType
                DS2.IgnoreWallHoopAction = IgnoreWallHoopAction

                DS2.ExcavationLength = ExcavationLength
                DS2.ConsiderSOEeffectOnFootingPiles = ConsiderSOEeffectOnFootingPiles
                DS2.SOEfactorOnFootingPiles = SOEfactorOnFootingPiles
                DS2.EmbankmentEffectOnPiles = EmbankmentEffectOnPiles

                DS2.BoringIndex = BoringIndex
                DS2.SPTindex = SPTindex
                DS2.CPTindex = CPTindex
                DS2.ConcCodeIndex = ConcCodeIndex
                DS2.MySupportConcCodeALL = MySupportConcCodeALL
                DS2.MySupportConcCodeULT = MySupportConcCodeULT
                DS2.MySteelCode = MySteelCode
                DS2.ControlESP = ControlESP

                DS2.CopyParatieDirectory = CopyParatieDirectory
                DS2.MySupportSteelCodeALL = MySupportSteelCodeALL
                DS2.MySupportSteelCodeULT = MySupportSteelCodeULT
                DS2.PARATIE_Iterations = PARATIE_Iterations
                DS2.PARATIE_Mesh = PARATIE_Mesh
                DS2.SizeStandard = SizeStandard
                DS2.UseRightWall = UseRightWall
                DS2.UseSlopeFSforClough = UseSlopeFSforClough
                DS2.UseSoilBonds = UseSoilBonds

                DS2.UseActualKpEquationsInParatie = UseActualKpEquationsInParatie

                DS2.StackDiagramsTypeL = StackDiagramsTypeL
                DS2.StackDiagramsTypeR = StackDiagramsTypeR

                DS2.SteelCodeIndex = SteelCodeIndex
                DS2.ConcCodeIndex = ConcCodeIndex
                DS2.CopyParatieDirectory = CopyParatieDirectory

                DS2.DoNotPerformStructuralDesign = DoNotPerformStructuralDesign
                DS2.ExamineHighSeismicReinfRequire = ExamineHighSeismicReinfRequire
                DS2.UseOnlySteelForSecantPileShearCheck = UseOnlySteelForSecantPileShearCheck

                If CopyLoadCombinationsB Then
                    DS2.UseLoadCombination = UseLoadCombination
                    DS2.LoadCombinationIndex = LoadCombinationIndex
                End If

                DS2.Crack_AllowWidth_LongTerm = Crack_AllowWidth_LongTerm
                DS2.Crack_AllowWidth_ShortTerm = Crack_AllowWidth_ShortTerm

                DS2.CustomSoilLineTablePosition = CustomSoilLineTablePosition
                DS2.UseCustomResultAxisElevation = UseCustomResultAxisElevation
                DS2.CustomAxisElevationDifference = CustomAxisElevationDifference
                DS2.UseCNmethodForSupportStiffness = UseCNmethodForSupportStiffness
                DS2.OptUseDistributionSVEImpactApproachLEM = OptUseDistributionSVEImpactApproachLEM
                DS2.BaseShearDistributionApproach = BaseShearDistributionApproach

                DS2.GravityWallDistributionImpactApproachLEM = GravityWallDistributionImpactApproachLEM

                ' A missing Soil_Equation is created on the source itself so CopyTo has an object
                ' to copy from.
                If Soil_Equation Is Nothing Then Soil_Equation = New MOD_Soil_Equations.Soil_Equations
                Soil_Equation.CopyTo(DS2.Soil_Equation)
                DS2.FE_MeshRefineMent = FE_MeshRefineMent
                DS2.FE_RefineMeshSurfaces = FE_RefineMeshSurfaces
                DS2.FE_TensionCutoffMode = FE_TensionCutoffMode
                DS2.FE_HardeningSoil_Solution = FE_HardeningSoil_Solution
                DS2.FE_UserdefinedMesh = FE_UserdefinedMesh

                DS2.FE_soilmeshDL = FE_soilmeshDL
                DS2.FE_wallmeshN = FE_wallmeshN
                DS2.FE_supportmeshN = FE_supportmeshN
                DS2.FE_MinCohesion = FE_MinCohesion
                DS2.FE_UseMinimumCohesion = FE_UseMinimumCohesion

                DS2.StoreMSELEMsearches = StoreMSELEMsearches
                DS2.STAT_Use = STAT_Use

                DS2.STAT_nITER = STAT_nITER
                DS2.STAT_Confidence = STAT_Confidence
                DS2.STAT_AutoSTRconfidence = STAT_AutoSTRconfidence

                DS2.UseRightWall = UseRightWall

                ' The target must have the same number of walls and stages before any loop below
                ' indexes DS2.Staging(i) or its S(iSt).
                nwalls = GetNumberOfWalls()
                DS2.SetNumberOfWalls(nwalls)

                ' Wall and stage counts are used as inclusive upper indexes in the loops below;
                ' for example, a wall count of 1 addresses walls 0 and 1.
                numStages = GetNumberOfStages()

                DS2.RedimPreserveStaging(numStages)

                InclinoViewer.CopyList(Inclino, DS2.Inclino)

                DS2.MyPlotDate = MyPlotDate
                DS2.UseActiveFactorBelowExcavation = UseActiveFactorBelowExcavation

                DS2.ConsequenceIndex = ConsequenceIndex


                DS2.SPTC_LaggingCheckDepthIncrease = SPTC_LaggingCheckDepthIncrease
                DS2.SPTC_LaggingMode = SPTC_LaggingMode
                DS2.SPTC_FS_MODE = SPTC_FS_MODE
                DS2.SPTC_FS_STANDARD = SPTC_FS_STANDARD
                DS2.SPTC_FS_EXTREME = SPTC_FS_EXTREME
                DS2.PileAbutmentPileMODE = PileAbutmentPileMODE

                postprocessingSectionFEM.CopyList(FEM_sectionLines, DS2.FEM_sectionLines)

                ' If cloning the tag manager fails, the target keeps whatever tag manager it had.
                Try
                    DS2.TagManager = TagManager.Clone
                Catch ex As Exception
                End Try


                ' Wall geometry is copied before the retaining-wall data, because the path set
                ' below is read from the target's wall.
                For i = 0 To nwalls
                    Staging(i).MyWall.Copy(DS2.Staging(i).MyWall, True, NewCopy)
                Next

                ' Have to copy RT_WALL defs
                Try
                    ' For each wall, its retaining-wall definition is copied and its path is
                    ' rebuilt from the target's wall, project info and P3. A failure stops the
                    ' remaining walls in this step only.
                    nwalls = GetNumberOfWalls()
                    For i = 0 To nwalls
                        Dim rtWall As New RT_Wall
                        MOD_RT_WALL.Copy_RT_Wall(Staging(i).RT_Wal, DS2.Staging(i).RT_Wal)
                        MOD_RT_WALL.Set_RT_WallPath(DS2.Staging(i).RT_Wal, DS2.Staging(i).MyWall, DS2.ProjectInfo, P3)
                    Next
                Catch ex As Exception
                End Try

                Try
                    MOD_WallElements.CopyWallElements(WallElements, DS2.WallElements)
                Catch ex As Exception

                End Try

                Try
                    MOD_WaleBeams.CopyWaleBeams(WaleBeams, DS2.WaleBeams, False)
                Catch ex As Exception

                End Try



                Try
                    DS2.UseCustomLineMode = UseCustomLineMode
                    ' Layer lines are rebuilt from scratch. Each new SurfaceLine is added first,
                    ' so index i exists when Copy fills it.
                    DS2.LayerLines.Clear()
                    If LayerLines.Count > 0 Then
                        For i = 0 To LayerLines.Count - 1
                            DS2.LayerLines.Add(New SurfaceLine)
                            LayerLines(i).Copy(LayerLines(i), DS2.LayerLines(i))
                        Next
                    End If
                Catch ex As Exception

                End Try

                numStages = GetNumberOfStages()

                ' When soil-code options are not copied, the target's existing choices are saved
                ' here from wall 0 and then spread to every wall, so the stage copy further down
                ' cannot lose them.
                If CopySoilCodeOptionsB = False Then ' Copy over if this is not done previously during the design section copy


                    Dim nDS_STAGES As Integer

                    ' If the target's stage count cannot be read, -1 skips both the capture and
                    ' the spread.
                    Try
                        nDS_STAGES = DS2.GetNumberOfStages()
                    Catch ex As Exception
                        nDS_STAGES = -1
                    End Try
                    ' Arrays are sized to the larger stage count. For example, if the target had
                    ' stages 0..2 and the source has 0..4, N is 4: stages 0 to 2 keep their own
                    ' values and stages 3 and 4 repeat stage 2's values.
                    N = Math.Max(nDS_STAGES, numStages)

                    Dim soilcode_index(N) As Integer
                    Dim soilcode_Case(N) As Integer
                    Dim soilcode_use(N) As Boolean


                    If nDS_STAGES >= 0 Then
                        For iSt = 0 To nDS_STAGES
                            soilcode_index(iSt) = DS2.Staging(0).S(iSt).SoilCode_Index
                            soilcode_Case(iSt) = DS2.Staging(0).S(iSt).SoilCode_Case
                            soilcode_use(iSt) = DS2.Staging(0).S(iSt).SoilCode_Use
                        Next
                    End If

                    ' Copy over
                    For iW = 0 To GetNumberOfWalls()
                        If nDS_STAGES < 0 Then Continue For
                        ' Min limits this pass to the stages that exist in both the target's old
                        ' layout and the source.
                        For iSt = 0 To Min(nDS_STAGES, numStages)
                            If DS2.Staging(iW).S(iSt) Is Nothing Then DS2.Staging(iW).S(iSt) = New MOD_StageClass.Stage
                            DS2.Staging(iW).S(iSt).SoilCode_Index = soilcode_index(iSt)
                            DS2.Staging(iW).S(iSt).SoilCode_Case = soilcode_Case(iSt)
                            DS2.Staging(iW).S(iSt).SoilCode_Use = soilcode_use(iSt)
                        Next

                        ' New stages beyond the target's old count inherit the last old stage's
                        ' soil code.
                        If numStages > nDS_STAGES Then
                            For iSt = nDS_STAGES + 1 To N
                                If DS2.Staging(iW).S(iSt) Is Nothing Then DS2.Staging(iW).S(iSt) = New MOD_StageClass.Stage
                                DS2.Staging(iW).S(iSt).SoilCode_Index = soilcode_index(nDS_STAGES)
                                DS2.Staging(iW).S(iSt).SoilCode_Case = soilcode_Case(nDS_STAGES)
                                DS2.Staging(iW).S(iSt).SoilCode_Use = soilcode_use(nDS_STAGES)
                            Next
                        End If

                    Next
                End If

                ' For every wall and stage, the activity flags, surfaces, analysis methods and
                ' stage water are copied. Then the wall-level water is copied after its stages.
                For iW = 0 To GetNumberOfWalls()
                    For iSt = 0 To numStages
                        If DS2.Staging(iW).S(iSt) Is Nothing Then DS2.Staging(iW).S(iSt) = New MOD_StageClass.Stage

                        Try
                            ' Stage names come from wall 0 for every wall. If wall 0 lacks that
                            ' stage, the target keeps its name.
                            DS2.Staging(iW).S(iSt).Name = Staging(0).S(iSt).Name
                        Catch ex As Exception

                        End Try

                        DS2.Staging(iW).S(iSt).BaseWallIsActive = Staging(iW).S(iSt).BaseWallIsActive
                        DS2.Staging(iW).S(iSt).AnyWallIsActive = Staging(iW).S(iSt).AnyWallIsActive

                        Staging(iW).S(iSt).CopyStage_Surfaces(
                            DS2.Staging(iW).S(iSt), False, OptDoNotCopyAnalysisType)

                        ' CopySoilCodeOptionsB is passed through here as well, together with the
                        ' analysis-type option and NewCopy.
                        Staging(iW).S(iSt).Copy_Methods(
                                           DS2.Staging(iW).S(iSt), CopySoilCodeOptionsB, True, True, OptDoNotCopyAnalysisType, NewCopy)
                        Staging(iW).S(iSt).CopyStage_WaterData(Staging(iW).S(iSt).Water, DS2.Staging(iW).S(iSt).Water)
                    Next
                    CopyWater(Staging(iW).Water, DS2.Staging(iW).Water, True, False)

                Next

                ' Every stage from 1 on, on every wall, receives cloned entries of the target's
                ' wall 0 stage 0 multiple-code list and its on/off flag. All stages therefore
                ' share stage 0's codes without sharing list objects. With a single stage this
                ' step is skipped.
                Try
                    If numStages > 0 Then
                        For iW = 0 To GetNumberOfWalls()
                            For iSt = 1 To numStages
                                DS2.Staging(iW).S(iSt).MultCode.Clear()
                                DS2.Staging(iW).S(iSt).UseMultipleCodes = DS2.Staging(0).S(0).UseMultipleCodes
                                For i = 0 To DS2.Staging(0).S(0).MultCode.Count - 1
                                    DS2.Staging(iW).S(iSt).MultCode.Add(DS2.Staging(0).S(0).MultCode(i).Clone)
                                Next
                            Next

                        Next
                    End If
                Catch ex As Exception

                End Try

                ' The three settings arrays are resized to the source's upper bound and filled
                ' element by element. If the source array cannot be read, the exception occurs
                ' before ReDim, so the target keeps its old array.
                Try
                    numStages = SurfaceSettings.GetUpperBound(0)
                    ReDim DS2.SurfaceSettings(numStages)
                    For i = 0 To numStages
                        DS2.SurfaceSettings(i) = SurfaceSettings(i)
                    Next
                Catch ex As Exception

                End Try

                Try
                    numStages = LayerLineSettings.GetUpperBound(0)
                    ReDim DS2.LayerLineSettings(numStages)
                    For i = 0 To numStages
                        DS2.LayerLineSettings(i) = LayerLineSettings(i)
                    Next
                Catch ex As Exception

                End Try


                Try
                    numStages = WaterSettings.GetUpperBound(0)
                    ReDim DS2.WaterSettings(numStages)
                    For i = 0 To numStages
                        DS2.WaterSettings(i) = WaterSettings(i)
                    Next
                Catch ex As Exception

                End Try


                Try
                    ' Supports are rebuilt one by one, and OptCopyTags decides whether support
                    ' tags travel with each copy.
                    DS2.Supports.Clear()
                    If Supports.Count > 0 Then
                        nwalls = Supports.Count - 1
                        numStages = Supports(0).IsActive.GetUpperBound(0)
                        For i = 0 To nwalls
                            DS2.Supports.Add(New MOD_Supports.Support)

                            CopySupport(Supports(i), DS2.Supports(i), False, True, OptCopyTags)
                        Next
                    End If
                Catch ex As Exception

                End Try

                Try
                    ' On any failure the target's heel blocks are emptied rather than left partly
                    ' copied.
                    DS2.HeelBlocks.Clear()
                    If HeelBlocks.Count > 0 Then
                        nwalls = HeelBlocks.Count - 1
                        For i = 0 To nwalls
                            DS2.HeelBlocks.Add(New MOD_HeelBlocks.HeelBlock)
                            HeelBlocks(i).CopyTo(DS2.HeelBlocks(i))
                        Next
                    End If
                Catch ex As Exception
                    DS2.HeelBlocks.Clear()
                End Try

                Try
                Catch ex As Exception
                    nwalls = -1
                End Try


                Try
                    ' Soil nails are rebuilt by adding a new nail and copying into it at the same
                    ' index.
                    DS2.SoilNails.Clear()
                    If SoilNails.Count > 0 Then
                        nW = SoilNails.Count - 1
                        For i = 0 To nW
                            DS2.SoilNails.Add(New MOD_SlopeStabl.SoilNail)
                            SoilNails(i).Copy(DS2.SoilNails(i))
                        Next
                    End If
                Catch ex As Exception

                End Try

                Try
                    ' Each new reinforcement is created with fixed constructor values and then
                    ' overwritten by Copy from the source entry.
                    DS2.SoilReinforcements.Clear()
                    If SoilReinforcements.Count > 0 Then
                        nW = SoilReinforcements.Count - 1
                        For i = 0 To nW
                            DS2.SoilReinforcements.Add(New MOD_SoilReinforcement.SoilReinforcement(0, 0, 0, 0, 0, 0, 0, 0, 1))
                            SoilReinforcements(i).Copy(SoilReinforcements(i), DS2.SoilReinforcements(i))
                        Next
                    End If
                Catch ex As Exception

                End Try

                Try
                    ' Each support element is copied into a new object through CopyTo, then added
                    ' to the target list.
                    DS2.SupportElements.Clear()

                    For Each q In SupportElements
                        Dim x As New SupportElement
                        q.CopyTo(x, True)
                        DS2.SupportElements.Add(x)
                    Next
                Catch ex As Exception

                End Try

                Try
                    ' Tunnel instances are added as clones, so the target list holds its own
                    ' objects.
                    DS2.TunnelInstances.Clear()
                    For Each q In TunnelInstances
                        DS2.TunnelInstances.Add(q.Clone(True))
                    Next
                Catch ex As Exception

                End Try

                Try
                    ' The facing list is copied as a whole through the Copy method of a newly
                    ' constructed SoilNailFacing.
                    Dim SNF As New SoilNailFacing(0)
                    SNF.Copy(SoilNailFacings, DS2.SoilNailFacings)
                Catch ex As Exception

                End Try


                Try
                    ' If a surcharge copy fails, the target list is cleared so it never holds a
                    ' partial set. The inner Try guards that cleanup.
                    DS2.Surcharges.Clear()
                    If Surcharges.Count > 0 Then
                        nW = Surcharges.Count - 1
                        For i = 0 To nW
                            DS2.Surcharges.Add(New MOD_StripSurcharges.Surcharge)
                            Surcharges(i).Copy(DS2.Surcharges(i))
                        Next
                    End If
                Catch ex As Exception
                    Try
                        DS2.Surcharges.Clear()
                    Catch ex2 As Exception

                    End Try
                End Try


                Try
                    ' Line loads are copied into freshly added LineLoad objects with False passed
                    ' as the Copy option.
                    DS2.LineLoads.Clear()
                    If LineLoads.Count > 0 Then
                        nW = LineLoads.Count - 1
                        For i = 0 To nW
                            DS2.LineLoads.Add(New LineLoad)
                            LineLoads(i).Copy(DS2.LineLoads(i), False)
                        Next
                    End If
                Catch ex As Exception

                End Try

                Try
                    nwalls = 0
                    ' The source's DEEP_RED copies itself into the target's existing object, so
                    ' DS2.DEEP_RED must already exist.
                    DEEP_RED.Copy(DS2.DEEP_RED)
                Catch ex As Exception
                End Try


                Try
                    ' BuildingUsed is a two-dimensional array copied cell by cell with both upper
                    ' bounds from the source. If anything fails, including a missing source array,
                    ' the target array is set to Nothing.
                    N = BuildingUsed.GetUpperBound(0)
                    nwalls = BuildingUsed.GetUpperBound(1)
                    ReDim DS2.BuildingUsed(N, nwalls)
                    For i = 0 To N
                        For j = 0 To nwalls
                            DS2.BuildingUsed(i, j) = BuildingUsed(i, j)
                        Next
                    Next

                Catch ex As Exception

                    Try
                        DS2.BuildingUsed = Nothing
                    Catch ex2 As Exception

                    End Try

                End Try

                Try
                    ' FootingUsed follows the same rule: it is copied cell by cell, or the target
                    ' is left as Nothing on failure.
                    N = FootingUsed.GetUpperBound(0)
                    nwalls = FootingUsed.GetUpperBound(1)
                    ReDim DS2.FootingUsed(N, nwalls)
                    For i = 0 To N
                        For j = 0 To nwalls
                            DS2.FootingUsed(i, j) = FootingUsed(i, j)
                        Next
                    Next

                Catch ex As Exception
                    Try
                        DS2.FootingUsed = Nothing
                    Catch ex2 As Exception

                    End Try

                End Try

                Try
                    ' Moment loads are cleared and then filled by the shared copy routine of
                    ' MomentLoad.
                    DS2.MomentLoads.Clear()
                    MOD_PARATIE.MomentLoad.Copy(MomentLoads, DS2.MomentLoads)
                Catch ex As Exception

                End Try


                Try
                    ' ReDim Preserve keeps the target's existing slope searches up to N, and
                    ' CopySlopeSearch then writes the source's values into each.
                    ' OptionCopySlopeCodeCase controls whether code cases travel with them.
                    N = SlopeSR.GetUpperBound(0)
                    ReDim Preserve DS2.SlopeSR(N)
                    For i = 0 To N
                        MOD_SlopeStabl.CopySlopeSearch(SlopeSR(i), DS2.SlopeSR(i), OptionCopySlopeCodeCase)
                    Next
                Catch ex As Exception

                End Try

                Try
                    ' Stage slope assumptions are replaced by a cloned list, with the same
                    ' code-case option.
                    DS2.SlopeStageAssumptions = MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.CloneList(SlopeStageAssumptions, OptionCopySlopeCodeCase)
                Catch ex As Exception

                End Try

                Try
                    ' On any failure the soil-change list is emptied instead of being left partly
                    ' copied.
                    DS2.Soil_Changes.Clear()
                    If Soil_Changes.Count > 0 Then
                        N = Soil_Changes.Count - 1
                        For i = 0 To N
                            DS2.Soil_Changes.Add(New SOIL_CHANGE)
                            Soil_Changes(i).Copy(DS2.Soil_Changes(i))
                        Next
                    End If

                Catch ex As Exception
                    DS2.Soil_Changes.Clear()
                End Try


                Try
                    ' Material changes are created with fixed constructor values, overwritten
                    ' through CopyTo, and emptied if any step fails.
                    DS2.MAT_Changes.Clear()
                    If MAT_Changes.Count > 0 Then
                        N = MAT_Changes.Count - 1
                        For i = 0 To N
                            DS2.MAT_Changes.Add(New MaterialChange(CStr(0), 0, 0, 0, 0))
                            MAT_Changes(i).CopyTo(DS2.MAT_Changes(i))
                        Next
                    End If

                Catch ex As Exception
                    DS2.MAT_Changes.Clear()
                End Try


                Try
                    ' Prescribed loads are rebuilt through Copy_Prescribed into new objects.
                    DS2.PrescribedLoads.Clear()
                    If PrescribedLoads.Count > 0 Then
                        Dim nP As Integer = PrescribedLoads.Count - 1
                        For i = 0 To nP
                            DS2.PrescribedLoads.Add(New PrescribedLoad)
                            PrescribedLoads(i).Copy_Prescribed(DS2.PrescribedLoads(i))
                        Next
                    End If

                Catch ex As Exception

                End Try

                Try
                    ' Each train is copied and added first. Its embankment base points are then
                    ' computed against the target section and P3, using the target's walls and
                    ' stages copied above.
                    DS2.Trains.Clear()
                    Dim nT As Integer = Trains.Count - 1
                    For i = 0 To nT
                        Dim train As New TrainTrackLoad

                        Trains(i).CopyTo(train)
                        DS2.Trains.Add(train)
                        DS2.Trains(i).SetEmbankmentBasePTSallStages(DS2, P3)

                    Next
                Catch ex As Exception

                End Try

                Try
                    ' Soil zones and mesh refinements are each replaced by clones of the source
                    ' entries.
                    DS2.SoilZones.Clear()
                    For Each q In SoilZones
                        DS2.SoilZones.Add(q.Clone)
                    Next


                Catch ex As Exception

                End Try

                Try
                    DS2.MeshRefinements.Clear()
                    For Each q In MeshRefinements
                        DS2.MeshRefinements.Add(q.Clone)
                    Next


                Catch ex As Exception

                End Try


                ' The stage count is refreshed on the source as well as on the target.
                Nstages = GetNumberOfStages()
                DS2.Nstages = Nstages


                DS2.EQ_SeismicModeTwoWalls = EQ_SeismicModeTwoWalls
                DS2.UpdateSuAtEveryStage = UpdateSuAtEveryStage


                Try
                    ModelOptOptions.Copy(DS2.ModelOptOptions)
                Catch ex As Exception

                End Try

                Try
                    ' A new list is created so later edits to the target's profile tags do not
                    ' reach the source list.
                    DS2.SuProfileTags = New List(Of String)
                    For Each q In SuProfileTags
                        DS2.SuProfileTags.Add(q)
                    Next
                Catch ex As Exception

                End Try

                Try
                    DS2.StoneColumns = StoneColumn.CloneList(StoneColumns)
                Catch ex As Exception

                End Try

                Try
                    DS2.EquationInclude = EquationInclude.Clone
                Catch ex As Exception

                End Try

                Try
                    DS2.HydCalcSettings = HydCalcSettings.Clone
                Catch ex As Exception

                End Try

                ' Unlike the steps above, this clone has no Try of its own, so a failure goes to
                ' the outer handler.
                DS2.HydFractureLines = SubwayAlignment.CloneList(HydFractureLines, True)

            Catch ex As Exception
                ' A failure outside the guarded steps skips the remaining copy steps and is shown
                ' to the user. Nothing is re-thrown, so the caller cannot tell the copy was
                ' incomplete.
                MsgBox(ex.ToString(), , MyProgName + ": ERROR COPYING DESIGN SECTION")
            End Try
            ' This flag is assigned after the outer Try, so the target receives it even when the
            ' copy failed part way.
            DS2.IgnoreSupportElementChecks = IgnoreSupportElementChecks
        End Sub


    End Class

End Module
End Namespace
