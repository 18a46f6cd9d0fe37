' Serializes one design section into a single XML element. WriteToXML opens a DesignSection
' element tagged with a caller-supplied ID. It writes the scalar settings as child elements and
' passes each nested collection to that type's own list writer, using the same XmlWriter. All of
' this output is nested inside the one element, in a fixed order that any reader of the file sees.
' Only the final WriteEndElement closes the section, so each helper called along the way must
' close every element it opens.
Imports DEEPEX2014.SettingsFunctions
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.Corps_of_Engineers
Imports System.Security.Cryptography
Imports DeepExLinkCsharp
Imports DEEPEX2014.LinkModels

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    Partial Public Class DesignSection

        ''' <summary>
        ''' Everything written below, by this method or by the helpers it calls, becomes a child of
        ''' the DesignSection element, because nothing is closed until the last line. The ID comes
        ''' from the argument, not from the instance, so the caller decides how sections are told
        ''' apart in the file.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("DesignSection")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            ' WriteElementString takes text, so any value here that is not already a string is
            ' converted implicitly by Visual Basic, which formats numbers using the current
            ' culture.
            w.WriteElementString("AngleFromY", AngleFromY)
            w.WriteElementString("Nstages", Nstages)
            w.WriteElementString("StageCur", StageCur)
            w.WriteElementString("CalculationState", CalculationState)

            ' The same helper writes two separate info objects, told apart only by the element
            ' names passed in, so ProjectInfo and MyInfo land in distinct elements.
            ProjectInfoToXML(w, ProjectInfo, "ProjectInfo", "ProjectInfo")
            ProjectInfoToXML(w, MyInfo, "MyInfo", "MyInfo")

            w.WriteElementString("UseConventional", UseConventional)
            w.WriteElementString("UseSprings", UseSprings)
            w.WriteElementString("UseFE", UseFE)
            w.WriteElementString("MeshDiscritization", MeshDiscritization)
            w.WriteElementString("FEMcombinealgorithms", FEMcombinealgorithms)
            w.WriteElementString("AlgorithmicMethod", AlgorithmicMethod)
            w.WriteElementString("FEMenableK0Conditions", FEMenableK0Conditions)
            w.WriteElementString("NL_ANALYSIS_TYPE", NL_ANALYSIS_TYPE)
            w.WriteElementString("EmbankmentEffectOnPiles", EmbankmentEffectOnPiles)

            ' Staging is delegated to StageHolder's list writer under the element name Staging,
            ' and the per-stage content is produced there.
            StageHolder.WriteXMLlist(w, "Staging", Me.Staging)

            w.WriteElementString("UseRightWall", UseRightWall)

            ' Each load collection is written by its own type's list writer. Argument order
            ' differs between these helpers, with the name before or after the list, so follow the
            ' specific writer's signature when adding one.
            LineLoad.WriteXMLlist(w, LineLoads, "LineLoads")


            MomentLoad.WriteXMLlist(w, "MomentLoads", MomentLoads, "MomentLoads")

            PrescribedLoad.WriteToXMLlist(w, Me.PrescribedLoads, "PrescribedLoads", "ALL")
            Surcharge.WriteXMLlist(w, "Surcharges", Surcharges)

            Dim SIL As Integer
            Dim SIU As Integer

            ' Slope search settings are the one collection written inline here: a wrapper element
            ' with ID list, a Number child, then one entry per item.
            w.WriteStartElement("SlopeSearchSettings")
            w.WriteAttributeString("ID", "list")
            SIL = -1
            ' Number records the array's upper bound, not its length: three searches give 2, and
            ' an empty array gives -1 with no entries after it. SlopeSR must not be Nothing, since
            ' GetUpperBound is called on it directly.
            SIU = SlopeSR.GetUpperBound(0)
            w.WriteElementString("Number", SIU)

            ' SIL starts at -1 and is increased before each write, so entries are indexed 0, 1, 2
            ' in array order. The last index therefore equals the Number written above.
            For Each SSi In SlopeSR
                SIL = SIL + 1
                WriteSlopeSearchToXML(w, SSi, "SlopeSR", SIL)
            Next
            ' Closes only the SlopeSearchSettings wrapper; the DesignSection element stays open.
            w.WriteEndElement()

            TrainTrackLoad.WriteTrainsToXML(w, Me.Trains, "Trains")
            Support.WriteXMLlist(w, Supports, "Supports")
            WaleBeam.WriteToList(w, WaleBeams, "WaleBeams")

            SupportElement.WriteElementsToXML(w, SupportElements, "SupportElements")

            ' The required-wall array and the ReqWall_IsDetermined boolean array are written back
            ' to back, and each helper receives its own element name and mode string.
            Wall.WriteArrayToXML(w, ReqWall, "ReqWall", "Opt")
            WriteBooleanArrayToXM(w, "ReqWall_IsDetermined", ReqWall_IsDetermined, "ALL")

            ' DEEP_RED writes its own block under the element name Options.
            DEEP_RED.WriteToXML(w, "Options")

            w.WriteElementString("MySteelCode", MySteelCode)
            w.WriteElementString("MySupportSteelCodeALL", MySupportSteelCodeALL)
            w.WriteElementString("MySupportSteelCodeULT", MySupportSteelCodeULT)
            w.WriteElementString("UseServiceConcreteCodeIfApplicable", UseServiceConcreteCodeIfApplicable)
            w.WriteElementString("TimberCodeIndex", TimberCodeIndex)
            w.WriteElementString("GFRPCodeIndex", GFRPCodeIndex)
            WriteDoubleBooleanArrayToXML(w, BuildingUsed, "BuildingsUsed")
            WriteDoubleBooleanArrayToXML(w, FootingUsed, "FootingUsed")
            w.WriteElementString("SteelCodeIndex", SteelCodeIndex)
            w.WriteElementString("ConcCodeIndex", ConcCodeIndex)
            w.WriteElementString("MySupportConcCodeALL", MySupportConcCodeALL)
            w.WriteElementString("MySupportConcCodeULT", MySupportConcCodeULT)
            w.WriteElementString("BoringIndex", BoringIndex)
            w.WriteElementString("SPTindex", SPTindex)
            w.WriteElementString("CPTindex", CPTindex)
            w.WriteElementString("Auto_Redesign_Supports", Auto_Redesign_Supports)
            w.WriteElementString("Auto_Redesign_Wall", Auto_Redesign_Wall)
            w.WriteElementString("Auto_Redesign_Toe", Auto_Redesign_Toe)
            w.WriteElementString("Auto_SoilKp", Auto_SoilKp)
            w.WriteElementString("Auto_SoilKp_Caquot", Auto_SoilKp_Caquot)
            w.WriteElementString("Auto_SoikKo_Paratie", Auto_SoikKo_Paratie)
            w.WriteElementString("PARATIE_Mesh", PARATIE_Mesh)
            w.WriteElementString("PARATIE_Iterations", PARATIE_Iterations)
            w.WriteElementString("STAT_nITER", STAT_nITER)
            w.WriteElementString("STAT_Confidence", STAT_Confidence)
            w.WriteElementString("STAT_Use", STAT_Use)
            w.WriteElementString("STAT_AutoSTRconfidence", STAT_AutoSTRconfidence)
            ' Soil changes and, further down, material changes are list blocks placed between
            ' scalar flags. Their position among the siblings is part of the layout.
            SOIL_CHANGE.WriteToXMLlist(w, Me.Soil_Changes, "Soil_Changes")
            w.WriteElementString("IsCalculated", IsCalculated)
            w.WriteElementString("UseSlopeFSforClough", UseSlopeFSforClough)
            w.WriteElementString("STRmax", STRmax)
            w.WriteElementString("ControlESP", ControlESP)
            w.WriteElementString("UseSoilBonds", UseSoilBonds)
            w.WriteElementString("SizeStandard", SizeStandard)
            w.WriteElementString("CopyParatieDirectory", CopyParatieDirectory)
            MaterialChange.WriteToXMLlist(w, Me.MAT_Changes, "MAT_Changes")
            w.WriteElementString("AutoTiebackMethod", AutoTiebackMethod)
            w.WriteElementString("AutoTiebackZuser", AutoTiebackZuser)
            w.WriteElementString("UseActualKpEquationsInParatie", UseActualKpEquationsInParatie)
            ' Stored warnings are saved along with the inputs, as are IsCalculated above and the
            ' Mmax, Rmax and FSslope values further down.
            Warning.WriteXMLlist(w, MyWarnings, "MyWarnings")
            w.WriteElementString("UpdateBitmapsNow", UpdateBitmapsNow)
            w.WriteElementString("UpdateDetectionPathsNow", UpdateDetectionPathsNow)
            w.WriteElementString("StackDiagramsTypeL", StackDiagramsTypeL)
            w.WriteElementString("StackDiagramsTypeR", StackDiagramsTypeR)
            w.WriteElementString("LinkToDesignSection", LinkToDesignSection)
            w.WriteElementString("LinkIndex", LinkIndex)
            w.WriteElementString("DoNotLinkAnalysisType", DoNotLinkAnalysisType)
            w.WriteElementString("DoNotLinkWallFriction", DoNotLinkWallFriction)
            w.WriteElementString("IncludeInReport", IncludeInReport)
            w.WriteElementString("UseLoadCombination", UseLoadCombination)
            w.WriteElementString("LoadCombinationIndex", LoadCombinationIndex)
            w.WriteElementString("OptionSolveUntilStage", OptionSolveUntilStage)
            w.WriteElementString("OptionSolveUntilStageNumber", OptionSolveUntilStageNumber)
            w.WriteElementString("DoNotPerformStructuralDesign", DoNotPerformStructuralDesign)
            w.WriteElementString("ExamineHighSeismicReinfRequire", ExamineHighSeismicReinfRequire)
            w.WriteElementString("UseOnlySteelForSecantPileShearCheck", UseOnlySteelForSecantPileShearCheck)
            w.WriteElementString("Crack_AllowWidth_ShortTerm", Crack_AllowWidth_ShortTerm)
            w.WriteElementString("Crack_AllowWidth_LongTerm", Crack_AllowWidth_LongTerm)

            SoilNail.WriteToXMLlist(w, Me.SoilNails, "SoilNails")

            WriteBooleanArrayToXM(w, "AllowMultipleWallBeams", AllowMultipleWallBeams, "Array")
            WallElement.WriteToXMLlist(w, WallElements, "WallElements")

            w.WriteElementString("UseCustomLineMode", UseCustomLineMode)
            ' The same SurfaceLine writer serves both layer lines and pore pressure lines; only
            ' the element name differs.
            SurfaceLine.WriteListToXML(w, LayerLines, "LayerLines", "all")
            SurfaceLine.WriteListToXML(w, PorePressureLines, "PorePressureLines", "all")
            w.WriteElementString("UserDrivingSide", UserDrivingSide)
            w.WriteElementString("ProblemType", ProblemType)
            w.WriteElementString("OptionNoTension", OptionNoTension)
            w.WriteElementString("CustomSoilLineTablePosition", CustomSoilLineTablePosition)
            w.WriteElementString("UseCustomResultAxisElevation", UseCustomResultAxisElevation)
            w.WriteElementString("CustomAxisElevationDifference", CustomAxisElevationDifference)
            w.WriteElementString("Mmax", Mmax)
            w.WriteElementString("Rmax", Rmax)
            w.WriteElementString("FSslope", FSslope)
            SoilNailFacing.WriteXMLlist(w, SoilNailFacings, "SoilNailFacings")
            w.WriteElementString("ShapeType", ShapeType)
            w.WriteElementString("ExcavationLength", ExcavationLength)
            w.WriteElementString("IgnoreWallHoopAction", IgnoreWallHoopAction)
            HeelBlock.WriteXMLlist(w, HeelBlocks, "HeelBlocks", "all")

            w.WriteElementString("EQ_SeismicModeTwoWalls", EQ_SeismicModeTwoWalls)
            w.WriteElementString("OptUseDistributionSurchargeApproachLEM", OptUseDistributionSurchargeApproachLEM)
            w.WriteElementString("UpdateSuAtEveryStage", UpdateSuAtEveryStage)
            ' Soil_Equation is written through an instance call with only a mode string, so it
            ' picks its own element name. TagManager below receives only the writer and likewise
            ' picks its own.
            Soil_Equation.WriteToXML(w, "ALL")

            w.WriteElementString("UseCNmethodForSupportStiffness", UseCNmethodForSupportStiffness)
            ModelOptOptions.WriteToXML(w, "ModelOptOptions", "Opt")
            w.WriteElementString("OptUseDistributionSVEImpactApproachLEM", OptUseDistributionSVEImpactApproachLEM)
            w.WriteElementString("BaseShearDistributionApproach", BaseShearDistributionApproach)
            w.WriteElementString("GravityWallDistributionImpactApproachLEM", GravityWallDistributionImpactApproachLEM)
            w.WriteElementString("FE_RefineMeshSurfaces", FE_RefineMeshSurfaces)
            w.WriteElementString("FE_MeshRefineMent", FE_MeshRefineMent)
            w.WriteElementString("FE_TensionCutoffMode", FE_TensionCutoffMode)
            w.WriteElementString("FE_HardeningSoil_Solution", FE_HardeningSoil_Solution)
            w.WriteElementString("FE_UserdefinedMesh", FE_UserdefinedMesh)
            w.WriteElementString("FE_soilmeshDL", FE_soilmeshDL)
            w.WriteElementString("FE_wallmeshN", FE_wallmeshN)
            w.WriteElementString("FE_supportmeshN", FE_supportmeshN)
            w.WriteElementString("FE_UseMinimumCohesion", FE_UseMinimumCohesion)
            w.WriteElementString("FE_MinCohesion", FE_MinCohesion)
            w.WriteElementString("ConsiderSOEeffectOnFootingPiles", ConsiderSOEeffectOnFootingPiles)
            w.WriteElementString("SOEfactorOnFootingPiles", SOEfactorOnFootingPiles)
            ' Tunnel instances are written with no element name argument, so the writer decides
            ' the wrapper name.
            TunnelInstance.WriteTunnelInstancesToXML(w, TunnelInstances)

            SoilZone.WriteXMLlist(w, "SoilZones", Me.SoilZones)

            InclinoViewer.WriteListToXML(w, Inclino, "List")
            InclinometerMomentResult.WriteListToXML(w, Me.InclinoMomentFits, "List", "InclinoMomentFits")

            SlopeStabilityStageAssumptions.WriteXMLlist(w, Me.SlopeStageAssumptions, "SlopeStageAssumptions")

            TopoConnects.WriteToXML(w, "Opts", "TopoConnects")
            ' SensorConnects is written only when it is set, so a saved section may lack this
            ' element. TopoConnects is called without such a check and must be set before saving.
            If Not SensorConnects Is Nothing Then SensorConnects.WriteToXML(w, "Opts", "SensorConnects")

            w.WriteElementString("UseActiveFactorBelowExcavation", UseActiveFactorBelowExcavation)
            ' SuProfileTags goes through the general string list helper with mode list.
            WriteStringListToXML(w, "SuProfileTags", SuProfileTags, "list")

            SoilReinforcement.WriteXMLLIST(w, SoilReinforcements, "List", "SoilReinforcements")

            w.WriteElementString("ConsequenceIndex", ConsequenceIndex)

            StoneColumn.WriteXMLlist(w, StoneColumns, "List", "StoneColumns")
            TagManager.WriteToXML(w)
            EquationInclude.WriteToXML(w, "Opts", "EquationInclude")
            w.WriteElementString("StoreMSELEMsearches", StoreMSELEMsearches)

            ' Mesh refinement zones use MeshZone's list writer, with the element name passed
            ' before the list.
            MeshZone.WriteXMLlist(w, "MeshRefinements", MeshRefinements)

            w.WriteElementString("SPTC_LaggingCheckDepthIncrease", SPTC_LaggingCheckDepthIncrease)
            w.WriteElementString("SPTC_LaggingMode", SPTC_LaggingMode)
            w.WriteElementString("SPTC_FS_STANDARD", SPTC_FS_STANDARD)
            w.WriteElementString("SPTC_FS_EXTREME", SPTC_FS_EXTREME)
            w.WriteElementString("PileAbutmentPileMODE", PileAbutmentPileMODE)

            ' Hydraulic fracture lines are stored through SubwayAlignment's list writer and are
            ' skipped entirely when the list is Nothing.
            If HydFractureLines IsNot Nothing Then SubwayAlignment.WriteXMLlist(w, HydFractureLines, "HydFractureLines")

            ' HydCalcSettings writes itself under the element name HydCalcSettings with mode
            ' General.
            HydCalcSettings.WriteToXML(w, "General", "HydCalcSettings")
            w.WriteElementString("IgnoreSupportElementChecks", IgnoreSupportElementChecks)

            w.WriteElementString("DontUseWalls", DontUseWalls)
            ' Closes the DesignSection element opened at the top. If any helper above left an
            ' element open, this call would close that element instead of the section.
            w.WriteEndElement()

        End Sub



    End Class


End Module
End Namespace
