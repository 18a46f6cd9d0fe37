' Loads a DesignSection's saved settings and collections from a list of XML nodes, matching each
' node by its local name and handing nested nodes to the static readers of the item types. The
' object's lists and calculator settings are emptied or replaced first, so the read rebuilds them
' from the file alone. After the loop, values that depend on the whole file are derived: heel
' block points are reset, support tags are made unique, graph defaults are applied, a minimum FE
' cohesion is supplied when the file lacks one, and wall element indices are bounded by the wall
' count.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    Partial Public Class DesignSection
        ''' <summary>
        ''' Reads every child node in wn in document order. Unknown names are skipped, and a name
        ''' that appears twice keeps the last value. Scalar tags assign InnerText straight to typed
        ''' members and rely on VB's implicit string conversion, so text that cannot be converted
        ''' throws, except for STRmax. The order of some tags matters: ProjectInfo should come
        ''' before MyInfo and ModelOptOptions, and within SlopeSearchSettings, Number should come
        ''' before its SlopeSR entries.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            ' Runs before anything is read, so data series settings start from their defaults and
            ' the file's values can then override them.
            SetDataSeriesSettings()
            ' These collections are emptied or recreated here because their readers below fill the
            ' list they are given. Without this reset, items from an earlier read of this object
            ' would remain alongside the new ones.
            FEM_sectionLines.Clear()
            SoilZones.Clear()
            SlopeStageAssumptions = New List(Of MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions)
            SuProfileTags = New List(Of String)
            SoilReinforcements.Clear()
            StoneColumns.Clear()
            HydFractureLines.Clear()
            ' A fresh calculator is created so that the HydCalcSettings tag reads into default
            ' values. When the tag is absent, the section keeps these defaults.
            HydCalcSettings = New MOD_MicroTunnelHYDcalculator.MicroTunnelHydraulicFractureCalculator

            ' Set only when an FE_MinCohesion tag is found. After the loop it decides whether the
            ' minimum cohesion defaults have to be supplied.
            Dim WasRead As Boolean = False

            For Each n As XmlNode In wn
                Dim s As String
                s = n.LocalName
                Select Case s
                    Case "Name" : Name = n.InnerText
                    Case "AngleFromY" : AngleFromY = n.InnerText
                    Case "Nstages" : Nstages = n.InnerText
                    Case "StageCur" : StageCur = n.InnerText
                    Case "CalculationState" : CalculationState = n.InnerText
                    Case "ProjectInfo" : Call MODprojectInfo.ProjectInfoFromXML(n, ProjectInfo)
                    Case "MyInfo" : Call MODprojectInfo.ProjectInfoFromXML(n, MyInfo)
                        ' MyInfo takes its Left, Right, Top and Bottom from ProjectInfo as
                        ' ProjectInfo stands at this point. If the ProjectInfo tag comes later in
                        ' the file, these bounds are whatever ProjectInfo held before that tag was
                        ' read.
                        MyInfo.Left = ProjectInfo.Left
                        MyInfo.Right = ProjectInfo.Right
                        MyInfo.Top = ProjectInfo.Top
                        MyInfo.Bottom = ProjectInfo.Bottom
                    Case "UseConventional" : UseConventional = n.InnerText
                    Case "UseSprings" : UseSprings = n.InnerText
                    Case "UseFE" : UseFE = n.InnerText

                    Case "MeshDiscritization" : MeshDiscritization = n.InnerText
                    Case "FEMcombinealgorithms" : FEMcombinealgorithms = n.InnerText

                    Case "AlgorithmicMethod" : AlgorithmicMethod = n.InnerText
                    Case "FEMenableK0Conditions" : FEMenableK0Conditions = n.InnerText
                    Case "NL_ANALYSIS_TYPE" : NL_ANALYSIS_TYPE = n.InnerText
                    Case "EmbankmentEffectOnPiles" : EmbankmentEffectOnPiles = n.InnerText

                    ' Collection tags pass their child nodes and the target list to the item
                    ' type's shared ReadXMLlist, which fills that list.
                    Case "Staging" : Dim wn2 As XmlNodeList = n.ChildNodes : Call StageHolder.ReadXMLlist(wn2, Staging)
                    Case "UseRightWall" : UseRightWall = n.InnerText
                    Case "LineLoads" : Dim wn2 As XmlNodeList = n.ChildNodes : Call LineLoad.ReadXMLlist(wn2, LineLoads)
                    Case "MomentLoads" : Dim wn2 As XmlNodeList = n.ChildNodes : Call MomentLoad.ReadXMLlist(wn2, MomentLoads)
                    Case "PrescribedLoads" : Dim wn2 As XmlNodeList = n.ChildNodes : Call PrescribedLoad.ReadXMLlist(wn2, PrescribedLoads)
                    Case "Surcharges" : Dim wn2 As XmlNodeList = n.ChildNodes : Call Surcharge.ReadXMLlist(wn2, Surcharges)

                    Case "SlopeSearchSettings"
                        ' icount starts at -1 so the first SlopeSR child is stored at index 0.
                        ' Each SlopeSR child moves it up by one.
                        Dim icount As Integer = -1
                        For Each nc As XmlNode In n.ChildNodes
                            Select Case nc.LocalName
                                Case "Number"
                                    ' Number is the upper bound passed to ReDim, so the array
                                    ' holds Number + 1 slots. For example, Number = 2 gives
                                    ' SlopeSR(0) to SlopeSR(2), enough for three SlopeSR children.
                                    ' A negative Number leaves the existing array in place.
                                    Dim ni As Integer = nc.InnerText
                                    If ni >= 0 Then ReDim SlopeSR(ni)
                                Case "SlopeSR"
                                    icount += 1
                                    Dim wn2 As XmlNodeList = nc.ChildNodes
                                    ' The entry is read into the slot at icount. If there are more
                                    ' SlopeSR children than slots, or no Number tag sized the
                                    ' array, the index falls outside the array.
                                    Call ReadSlopeSearchXML(wn2, SlopeSR(icount))
                            End Select
                        Next
                    Case "Trains" : Call TrainTrackLoad.ReadTrainsFromXML(n, Trains)
                    Case "Supports" : Dim wn2 As XmlNodeList = n.ChildNodes : Call Support.ReadXMLlist(wn2, Supports)
                    Case "WaleBeams" : Dim wn2 As XmlNodeList = n.ChildNodes : Call WaleBeam.ReadXMLList(wn2, WaleBeams)
                    Case "SupportElements" : Dim wn2 As XmlNodeList = n.ChildNodes : Call SupportElement.ReadXMLlist(wn2, SupportElements)
                    ' Wall.ReadArrayFromXML receives the ReqWall node itself rather than its
                    ' children, and fills the ReqWall array.
                    Case "ReqWall" : Wall.ReadArrayFromXML(n, ReqWall)
                    Case "ReqWall_IsDetermined" : ReadBooleanArrayFromXML(n, ReqWall_IsDetermined)
                    Case "DEEP_Redesign" : Dim wn2 As XmlNodeList = n.ChildNodes : Call DEEP_RED.ReadXML(wn2)
                    Case "MySteelCode" : MySteelCode = n.InnerText
                    Case "MySupportSteelCodeALL" : MySupportSteelCodeALL = n.InnerText
                    Case "MySupportSteelCodeULT" : MySupportSteelCodeULT = n.InnerText
                    Case "UseServiceConcreteCodeIfApplicable" : UseServiceConcreteCodeIfApplicable = n.InnerText
                    Case "TimberCodeIndex" : TimberCodeIndex = n.InnerText
                    Case "GFRPCodeIndex" : GFRPCodeIndex = n.InnerText
                    Case "BuildingsUsed" : Dim wn2 As XmlNodeList = n.ChildNodes : Call ReadDoubleBooleanArrayToXML(wn2, BuildingUsed)
                    Case "FootingUsed" : Dim wn2 As XmlNodeList = n.ChildNodes : Call ReadDoubleBooleanArrayToXML(wn2, FootingUsed)
                    Case "SteelCodeIndex" : SteelCodeIndex = n.InnerText
                    Case "ConcCodeIndex" : ConcCodeIndex = n.InnerText
                    Case "MySupportConcCodeALL" : MySupportConcCodeALL = n.InnerText
                    Case "MySupportConcCodeULT" : MySupportConcCodeULT = n.InnerText
                    Case "BoringIndex" : BoringIndex = n.InnerText
                    Case "SPTindex" : SPTindex = n.InnerText
                    Case "CPTindex" : CPTindex = n.InnerText
                    Case "Auto_Redesign_Supports" : Auto_Redesign_Supports = n.InnerText
                    Case "Auto_Redesign_Wall" : Auto_Redesign_Wall = n.InnerText
                    Case "Auto_Redesign_Toe" : Auto_Redesign_Toe = n.InnerText
                    Case "Auto_SoilKp" : Auto_SoilKp = n.InnerText
                    Case "Auto_SoilKp_Caquot" : Auto_SoilKp_Caquot = n.InnerText
                    Case "Auto_SoikKo_Paratie" : Auto_SoikKo_Paratie = n.InnerText
                    Case "PARATIE_Mesh" : PARATIE_Mesh = n.InnerText
                    Case "PARATIE_Iterations" : PARATIE_Iterations = n.InnerText
                    Case "STAT_nITER" : STAT_nITER = n.InnerText
                    Case "STAT_Confidence" : STAT_Confidence = n.InnerText
                    Case "STAT_Use" : STAT_Use = n.InnerText
                    Case "STAT_AutoSTRconfidence" : STAT_AutoSTRconfidence = n.InnerText
                    Case "Soil_Changes" : Dim wn2 As XmlNodeList = n.ChildNodes : Call SOIL_CHANGE.ReadXMLlist(wn2, Soil_Changes)
                    Case "IsCalculated" : IsCalculated = n.InnerText
                    Case "UseSlopeFSforClough" : UseSlopeFSforClough = n.InnerText
                    Case "STRmax"
                        Dim stemp As String = n.InnerText
                        ' STRmax is the only scalar here with a fallback. Text that cannot be
                        ' converted sets it to 100 instead of aborting the whole read.
                        Try : STRmax = stemp : Catch ex As Exception : STRmax = 100 : End Try
                    Case "ControlESP" : ControlESP = n.InnerText
                    Case "UseSoilBonds" : UseSoilBonds = n.InnerText
                    Case "SizeStandard" : SizeStandard = n.InnerText

                    Case "CopyParatieDirectory" : CopyParatieDirectory = n.InnerText
                    Case "MAT_Changes" : Dim wn2 As XmlNodeList = n.ChildNodes : Call MaterialChange.ReadXMLlist(wn2, MAT_Changes)
                    Case "AutoTiebackMethod" : AutoTiebackMethod = n.InnerText
                    Case "AutoTiebackZuser" : AutoTiebackZuser = n.InnerText
                    Case "UseActualKpEquationsInParatie" : UseActualKpEquationsInParatie = n.InnerText
                    Case "MyWarnings" : Dim wn2 As XmlNodeList = n.ChildNodes : Call Warning.ReadXMLlist(wn2, MyWarnings)
                    Case "UpdateBitmapsNow" : UpdateBitmapsNow = n.InnerText
                    Case "UpdateDetectionPathsNow" : UpdateDetectionPathsNow = n.InnerText
                    Case "StackDiagramsTypeL" : StackDiagramsTypeL = n.InnerText
                    Case "StackDiagramsTypeR" : StackDiagramsTypeR = n.InnerText
                    Case "LinkToDesignSection" : LinkToDesignSection = n.InnerText
                    Case "LinkIndex" : LinkIndex = n.InnerText
                    Case "DoNotLinkAnalysisType" : DoNotLinkAnalysisType = n.InnerText
                    Case "DoNotLinkWallFriction" : DoNotLinkWallFriction = n.InnerText
                    Case "IncludeInReport" : IncludeInReport = n.InnerText
                    Case "UseLoadCombination" : UseLoadCombination = n.InnerText
                    Case "LoadCombinationIndex" : LoadCombinationIndex = n.InnerText
                    Case "OptionSolveUntilStage" : OptionSolveUntilStage = n.InnerText
                    Case "OptionSolveUntilStageNumber" : OptionSolveUntilStageNumber = n.InnerText
                    Case "DoNotPerformStructuralDesign" : DoNotPerformStructuralDesign = n.InnerText
                    Case "ExamineHighSeismicReinfRequire" : ExamineHighSeismicReinfRequire = n.InnerText
                    Case "UseOnlySteelForSecantPileShearCheck" : UseOnlySteelForSecantPileShearCheck = n.InnerText
                    Case "Crack_AllowWidth_ShortTerm" : Crack_AllowWidth_ShortTerm = n.InnerText
                    Case "Crack_AllowWidth_LongTerm" : Crack_AllowWidth_LongTerm = n.InnerText
                    Case "SoilNails" : Dim wn2 As XmlNodeList = n.ChildNodes : Call SoilNail.ReadXMLlist(wn2, SoilNails)
                    Case "AllowMultipleWallBeams" : ReadBooleanArrayFromXML(n, AllowMultipleWallBeams)
                    Case "WallElements" : Dim wn2 As XmlNodeList = n.ChildNodes : Call WallElement.ReadXMLlist(wn2, WallElements)
                    Case "UseCustomLineMode" : UseCustomLineMode = n.InnerText
                    Case "LayerLines" : Dim wn2 As XmlNodeList = n.ChildNodes : Call SurfaceLine.ReadXMLlist(wn2, LayerLines)
                    Case "PorePressureLines" : Dim wn2 As XmlNodeList = n.ChildNodes : Call SurfaceLine.ReadXMLlist(wn2, PorePressureLines)
                    Case "UserDrivingSide" : UserDrivingSide = n.InnerText
                    Case "ProblemType" : ProblemType = n.InnerText
                    Case "OptionNoTension" : OptionNoTension = n.InnerText
                    Case "CustomSoilLineTablePosition" : CustomSoilLineTablePosition = n.InnerText
                    Case "UseCustomResultAxisElevation" : UseCustomResultAxisElevation = n.InnerText
                    Case "CustomAxisElevationDifference" : CustomAxisElevationDifference = n.InnerText
                    Case "Mmax" : Mmax = n.InnerText    'not used, just for MSEL
                    Case "Rmax" : Rmax = n.InnerText    'not used, just for MSEL
                    Case "FSslope" : FSslope = n.InnerText 'not used, just for MSEL
                    Case "SoilNailFacings" : Dim wn2 As XmlNodeList = n.ChildNodes : Call SoilNailFacing.ReadXMLlist(wn2, SoilNailFacings)
                    Case "ShapeType" : ShapeType = n.InnerText
                    Case "IgnoreWallHoopAction" : IgnoreWallHoopAction = n.InnerText
                    Case "ExcavationLength" : ExcavationLength = n.InnerText
                    Case "HeelBlocks" : Dim wn2 As XmlNodeList = n.ChildNodes : Call HeelBlock.ReadXMLlist(wn2, HeelBlocks)
                    Case "EQ_SeismicModeTwoWalls" : EQ_SeismicModeTwoWalls = n.InnerText
                    Case "OptUseDistributionSurchargeApproachLEM" : OptUseDistributionSurchargeApproachLEM = n.InnerText
                    Case "UpdateSuAtEveryStage" : UpdateSuAtEveryStage = n.InnerText
                    Case "Soil_Equations" : Call Soil_Equation.ReadXML(n)
                    Case "UseCNmethodForSupportStiffness" : UseCNmethodForSupportStiffness = n.InnerText
                    ' The options reader is given ProjectInfo as it stands when this tag is
                    ' reached, so a ProjectInfo tag that appears later in the file does not affect
                    ' it.
                    Case "ModelOptOptions" : Dim wn2 As XmlNodeList = n.ChildNodes : Call ModelOptOptions.ReadXML(wn2, ProjectInfo)
                    ' The same value is also copied into GravityWallDistributionImpactApproachLEM.
                    ' This gives files without their own gravity wall tag a value, and a
                    ' GravityWallDistributionImpactApproachLEM tag read later replaces the copy.
                    Case "OptUseDistributionSVEImpactApproachLEM" : OptUseDistributionSVEImpactApproachLEM = n.InnerText : GravityWallDistributionImpactApproachLEM = OptUseDistributionSVEImpactApproachLEM
                    Case "BaseShearDistributionApproach" : BaseShearDistributionApproach = n.InnerText
                    Case "GravityWallDistributionImpactApproachLEM" : GravityWallDistributionImpactApproachLEM = n.InnerText
                    Case "FE_RefineMeshSurfaces" : FE_RefineMeshSurfaces = n.InnerText
                    Case "FE_MeshRefineMent" : FE_MeshRefineMent = n.InnerText
                    Case "FE_TensionCutoffMode" : FE_TensionCutoffMode = n.InnerText
                    Case "FE_HardeningSoil_Solution" : FE_HardeningSoil_Solution = n.InnerText
                    Case "ConsiderSOEeffectOnFootingPiles" : ConsiderSOEeffectOnFootingPiles = n.InnerText
                    Case "SOEfactorOnFootingPiles" : SOEfactorOnFootingPiles = n.InnerText
                    Case "FE_UserdefinedMesh" : FE_UserdefinedMesh = n.InnerText
                    Case "FE_soilmeshDL" : FE_soilmeshDL = n.InnerText
                    Case "FE_wallmeshN" : FE_wallmeshN = n.InnerText
                    Case "FE_supportmeshN" : FE_supportmeshN = n.InnerText
                    Case "FE_UseMinimumCohesion" : FE_UseMinimumCohesion = n.InnerText
                    ' Reading this tag marks the minimum cohesion as supplied by the file, so the
                    ' defaults applied after the loop are skipped.
                    Case "FE_MinCohesion" : FE_MinCohesion = n.InnerText : WasRead = True
                    Case "TunnelInstances" : Dim wn2 As XmlNodeList = n.ChildNodes : Call TunnelInstance.ReadTunnelInstancesToXML(wn2, TunnelInstances)
                    Case "SoilZones" : Dim wn2 As XmlNodeList = n.ChildNodes : Call SoilZone.ReadXMLlist(wn2, SoilZones)
                    Case "InclinoViewerList" : Dim wn2 As XmlNodeList = n.ChildNodes : Call InclinoViewer.ReadXMLList(wn2, Inclino)
                    Case "InclinoMomentFits" : Dim wn2 As XmlNodeList = n.ChildNodes : Call InclinometerMomentResult.ReadXMLList(wn2, InclinoMomentFits)
                    Case "SlopeStageAssumptions" : Dim wn2 As XmlNodeList = n.ChildNodes : Call SlopeStabilityStageAssumptions.ReadXMLlist(wn2, SlopeStageAssumptions)
                    Case "TopoConnects" : Dim wn2 As XmlNodeList = n.ChildNodes : Call TopoPointConnectorDS.ReadXML(wn2, TopoConnects)
                    Case "SensorConnects" : Dim wn2 As XmlNodeList = n.ChildNodes : Call SensorConnects.ReadXML(wn2)
                    Case "UseActiveFactorBelowExcavation" : UseActiveFactorBelowExcavation = n.InnerText
                    ' SuProfileTags was recreated as an empty list before the loop, so the list
                    ' holds only the tags from this node.
                    Case "SuProfileTags" : Call ReadStringListFromXML(n, SuProfileTags)
                    Case "SoilReinforcements" : Dim wn2 As XmlNodeList = n.ChildNodes : Call SoilReinforcement.ReadXMLLIST(wn2, SoilReinforcements)

                    Case "ConsequenceIndex" : ConsequenceIndex = n.InnerText
                    Case "StoneColumns" : Dim wn2 As XmlNodeList = n.ChildNodes : Call StoneColumn.ReadXMLlist(wn2, StoneColumns)

                    Case "TagManager" : Dim wn2 As XmlNodeList = n.ChildNodes : TagManager.ReadFromXML(wn2)
                    Case "EquationInclude" : Dim wn2 As XmlNodeList = n.ChildNodes : Call EquationInclude.ReadXML(wn2)
                    Case "StoreMSELEMsearches" : StoreMSELEMsearches = n.InnerText
                    Case "MeshRefinements" : Dim wn2 As XmlNodeList = n.ChildNodes : Call MeshZone.ReadXMLlist(wn2, MeshRefinements)

                    Case "SPTC_LaggingCheckDepthIncrease" : SPTC_LaggingCheckDepthIncrease = n.InnerText
                    Case "SPTC_LaggingMode" : SPTC_LaggingMode = n.InnerText
                    Case "SPTC_FS_STANDARD" : SPTC_FS_STANDARD = n.InnerText
                    Case "SPTC_FS_EXTREME" : SPTC_FS_EXTREME = n.InnerText
                    Case "PileAbutmentPileMODE" : PileAbutmentPileMODE = n.InnerText
                    ' The hydraulic fracture lines list was cleared before the loop. This reader
                    ' gets the child nodes directly and fills that list.
                    Case "HydFractureLines" : Call SubwayAlignment.ReadXMLlist(n.ChildNodes, HydFractureLines)
                    ' Reads into the calculator created before the loop, not into a new one.
                    Case "HydCalcSettings" : Call HydCalcSettings.ReadXML(n.ChildNodes)
                    Case "IgnoreSupportElementChecks" : IgnoreSupportElementChecks = n.InnerText
                    Case "DontUseWalls" : DontUseWalls = n.InnerText

                End Select
            Next
            'new 02/03/21
            For Each HB As HeelBlock In HeelBlocks
                ' Heel block points are reset only after the whole file is read, so each block
                ' works from its fully loaded state.
                HB.ResetPoints()
            Next

            ' This runs after Supports, SupportElements and the TagManager have all been read. The
            ' whole section is passed so that duplicate support tags and counters can be adjusted
            ' across all of them.
            If TagManager IsNot Nothing Then Call TagManager.AdjustAllSupportTagAndCounterIfNotUnique(Me)

            ' Applies default graph settings from Project3D once loading is done, after every file
            ' value has been assigned.
            SetDefaultGraphSettingsEtc(Project3D)
            'new to handle e-1015
            If WasRead = False Then
                FE_UseMinimumCohesion = True
                ' The choice of base value depends on ProjectInfo.UnitSystem, while the scaling
                ' below depends on Project3D.GeneralInfo.UnitSystem. The two checks are
                ' independent of each other.
                Select Case ProjectInfo.UnitSystem
                    Case Is <> 1
                        ' For a unit system other than 1, the base value is 0.5. When Project3D's
                        ' unit system is above 2, it is multiplied by the stress converter from
                        ' system 2 to that system, so system 2 or below keeps 0.5 as it is.
                        FE_MinCohesion = 0.5
                        If Project3D.GeneralInfo.UnitSystem > 2 Then FE_MinCohesion = FE_MinCohesion * DetermineUnitConvertorStress(2, Project3D.GeneralInfo.UnitSystem)
                    Case 1
                        ' For unit system 1, the value is set to 30 directly and is not scaled.
                        FE_MinCohesion = 30
                End Select
            End If
            ' Wall element indices from the file are capped at the number of walls, so a stored
            ' index can never exceed it. For example, with 2 walls, an element saved with
            ' WallIndex 3 becomes 2, while index 1 stays 1.
            If WallElements IsNot Nothing Then
                For Each we As WallElement In WallElements
                    we.WallIndex = Math.Min(we.WallIndex, GetNumberOfWalls())
                Next
            End If
        End Sub

    End Class

End Module
End Namespace
