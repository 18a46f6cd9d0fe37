Option Explicit On
Imports MathNet.Numerics.LinearAlgebra
Imports GeometryLibNet3D
Imports System.Xml
Imports Newtonsoft.Json
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_WavePressures
Imports DEEPEX2014.MOD_FINITE_ELEMENT
Imports DEEPEX2014.ModLayersCPT
Imports DEEPEX2014.MOD_SoilReinforcement
Imports DEEPEX2014.MOD_UnsaturatedAnalysisSettings
Imports DEEPEX2014.MOD_MinPressuresClass
Imports DEEPEX2014.MOD_SheetPileCorrosion
Imports DEEPEX2014.MOD_ArchingLEM
Imports DEEPEX2014.MOD_Compaction_Pressures
Imports DEEPEX2014.FloodLoads
Imports DEEPEX2014.ModMath
Imports GeometryLibNet3D.MOD_Geometry
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Module MOD_StageClass


    Partial Public Class Stage

        ''' <summary>
        ''' Writes this stage's analysis options as one StageMethods element. Each child element
        ''' name is the key under which a value is stored in the project file, so renaming one
        ''' changes the saved format. Every child object dereferenced without a Nothing check below
        ''' must exist before the call. Otherwise a NullReferenceException is thrown and the writer
        ''' is left inside an unclosed StageMethods element.
        ''' </summary>
        Public Sub WriteMethodsToXML(ByRef w As XmlWriter, ByRef ID As String)
            ' Everything written up to the closing WriteEndElement nests inside this element. The
            ' ID attribute is written first because attributes must come before any child content.
            w.WriteStartElement("StageMethods")
            w.WriteAttributeString("ID", ID)

            ' Scalar options go through CStr, which formats with the current culture. For example,
            ' 0.5 becomes "0.5" under en-US but "0,5" under de-DE. Booleans become "True" or
            ' "False".
            w.WriteElementString("AnalyzeSlopeStability", CStr(AnalyzeSlopeStability))
            w.WriteElementString("Calculate_BasalFS", CStr(Calculate_BasalFS))
            ' Shared helper that writes the whole list under the given element name. Here the list
            ' comes before the name, the same order as RollerLoad.WriteXMLlist and the reverse of
            ' MultCodeUse.WriteXMLlist.
            BasalFSmethod.WriteXMLlist(w, BasalFS_Methods, "BasalFS_Methods")
            w.WriteElementString("WallConditions", CStr(WallConditions))
            w.WriteElementString("PerformConsolidation", CStr(PerformConsolidation))
            w.WriteElementString("PerformStrengthReductionAnalysis", CStr(PerformStrengthReductionAnalysis))
            w.WriteElementString("Clough_Calculate", CStr(Clough_Calculate))
            w.WriteElementString("Converge", CStr(Converge))
            w.WriteElementString("Drive_PressureMethod", CStr(Drive_PressureMethod))
            w.WriteElementString("DriveType_PressuresBelowGrade", CStr(DriveType_PressuresBelowGrade))
            ' Nested structure fields are flattened into elements whose names contain a dot. Dots
            ' are legal in XML names, so no sub-element is created for the structure.
            w.WriteElementString("Drive_ActiveSlopeSettingsBelowGrade.PressureStart", CStr(Drive_ActiveSlopeSettingsBelowGrade.PressureStart))
            w.WriteElementString("Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope", CStr(Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope))
            w.WriteElementString("Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT", CStr(Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT))
            w.WriteElementString("Drive_ActiveSlopeSettingsBelowGrade.UseH", CStr(Drive_ActiveSlopeSettingsBelowGrade.UseH))
            w.WriteElementString("Drive_ActiveSlopeSettingsBelowGrade.mH", CStr(Drive_ActiveSlopeSettingsBelowGrade.mH))
            w.WriteElementString("Bearing_Capacity_Equation", CStr(Bearing_Capacity_Equation))

            ' Driving-side pressure options.
            w.WriteElementString("Drive_Ka_Htri", CStr(Drive_Ka_Htri))
            w.WriteElementString("Drive_Ka_HtriBot", CStr(Drive_Ka_HtriBot))
            w.WriteElementString("Drive_Ka_Mult", CStr(Drive_Ka_Mult))
            w.WriteElementString("Drive_KaKoRat", CStr(Drive_KaKoRat))
            w.WriteElementString("Drive_Use3D", CStr(Drive_Use3D))
            w.WriteElementString("Drive_3DUseSimpleWedge", CStr(Drive_3DUseSimpleWedge))
            w.WriteElementString("Drive_TwoStep_RM1", CStr(Drive_TwoStep_RM1))
            w.WriteElementString("Drive_TwoStep_RM2", CStr(Drive_TwoStep_RM2))
            w.WriteElementString("Drive_TwoStep_PERCENT", CStr(Drive_TwoStep_PERCENT))
            w.WriteElementString("mClay", CStr(mClay))
            w.WriteElementString("Drive_KaTrap_UseHdefinition", CStr(Drive_KaTrap_UseHdefinition))
            w.WriteElementString("Drive_AdaptiveApparent_HtriangType", CStr(Drive_AdaptiveApparent_HtriangType))
            w.WriteElementString("Drive_AdaptiveApparent_HsupBot", CStr(Drive_AdaptiveApparent_HsupBot))
            w.WriteElementString("Drive_AdaptiveApparent_HsupTop", CStr(Drive_AdaptiveApparent_HsupTop))
            w.WriteElementString("Drive_AdaptiveApparent_PressureMethod", CStr(Drive_AdaptiveApparent_PressureMethod))
            w.WriteElementString("Drive_AdaptiveApparent_mKa", CStr(Drive_AdaptiveApparent_mKa))
            w.WriteElementString("Drive_AdaptiveApparent_UsePeckForSu", CStr(Drive_AdaptiveApparent_UsePeckForSu))
            w.WriteElementString("Drive_AdaptiveApparent_mHthrust", CStr(Drive_AdaptiveApparent_mHthrust))
            w.WriteElementString("Drive_UseHfromBrokenSlope", CStr(Drive_UseHfromBrokenSlope))
            w.WriteElementString("Drive_FluidPressureMode", CStr(Drive_FluidPressureMode))
            w.WriteElementString("mDriveFluid_GWT", CStr(mDriveFluid_GWT))
            w.WriteElementString("mDriveFluid_AboveGWT", CStr(mDriveFluid_AboveGWT))

            ' Resisting-side and embedment options follow.
            w.WriteElementString("FixedEarth", CStr(FixedEarth))
            w.WriteElementString("FreeEarth", CStr(FreeEarth))
            w.WriteElementString("UseRowesMomentReduction", CStr(UseRowesMomentReduction))
            w.WriteElementString("FS_STR_Wall", CStr(FS_STR_Wall))
            w.WriteElementString("Multi_Auto", CStr(Multi_Auto))
            w.WriteElementString("Multi_DistributeF", CStr(Multi_DistributeF))
            w.WriteElementString("Multi_Fixed", CStr(Multi_Fixed))
            w.WriteElementString("Mutli_PreviousDx", CStr(Mutli_PreviousDx))
            w.WriteElementString("Resist_PressureMethod", CStr(Resist_PressureMethod))
            w.WriteElementString("Resist_Ko_M", CStr(Resist_Ko_M))
            w.WriteElementString("Resist_KpDIV", CStr(Resist_KpDIV))
            w.WriteElementString("Resist_IgnorePassiveForEmbedmentDepth", CStr(Resist_IgnorePassiveForEmbedmentDepth))
            w.WriteElementString("Resist_IgnorePasssiveDepth", CStr(Resist_IgnorePasssiveDepth))
            w.WriteElementString("RES_PassiveSlopeSettings.PressureStart", CStr(RES_PassiveSlopeSettings.PressureStart))
            w.WriteElementString("RES_PassiveSlopeSettings.DepthToStart", CStr(RES_PassiveSlopeSettings.DepthToStart))
            w.WriteElementString("RES_PassiveSlopeSettings.PassiveSlope", CStr(RES_PassiveSlopeSettings.PassiveSlope))
            w.WriteElementString("RES_PassiveSlopeSettings.PassiveSlopeBelowGWT", CStr(RES_PassiveSlopeSettings.PassiveSlopeBelowGWT))
            w.WriteElementString("RES_Use3D", CStr(RES_Use3D))
            w.WriteElementString("RES_PassiveSofteningDepth", CStr(RES_PassiveSofteningDepth))
            w.WriteElementString("RES_UsePassiveSofteningCohesion", CStr(RES_UsePassiveSofteningCohesion))
            w.WriteElementString("Stage_Duration", CStr(Stage_Duration))
            ' The start and end dates go through FormatToUSDate instead of CStr, so they do not
            ' use CStr's culture-dependent date text.
            w.WriteElementString("Stage_EndDate", FormatToUSDate(Stage_EndDate))
            w.WriteElementString("Stage_Overlap", CStr(Stage_Overlap))
            w.WriteElementString("Stage_StartDate", FormatToUSDate(Stage_StartDate))
            w.WriteElementString("UndrainedAnalysis", CStr(UndrainedAnalysis))
            w.WriteElementString("Use_FS_Embed", CStr(Use_FS_Embed))
            w.WriteElementString("Use_FS_PAS", CStr(Use_FS_PAS))
            w.WriteElementString("Use_FS_ROT", CStr(Use_FS_ROT))
            w.WriteElementString("Use_FS_ROT_NETMETHOD", CStr(Use_FS_ROT_NETMETHOD))
            w.WriteElementString("Use_FS_Circular", CStr(Use_FS_Circular))
            w.WriteElementString("Use_FS_TipWedge", CStr(Use_FS_TipWedge))
            w.WriteElementString("Use_FS_AxialGeotech_ForOpt", CStr(Use_FS_AxialGeotech_ForOpt))
            ' VB identifiers are case-insensitive, so USE_FS_HYD_ForOpt is the same member as
            ' Use_FS_HYD_ForOpt. The element name keeps the casing written here, and XML names are
            ' case-sensitive.
            w.WriteElementString("Use_FS_HYD_ForOpt", CStr(USE_FS_HYD_ForOpt))
            w.WriteElementString("FS_ROT_WALL_CAPACITY_OPTION", CStr(FS_ROT_WALL_CAPACITY_OPTION))
            w.WriteElementString("FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION", "Me.FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION")
            w.WriteElementString("UserWallMCAP", CStr(UserWallMCAP))
            w.WriteElementString("CircularFS_SlopeMethod", CStr(CircularFS_SlopeMethod))
            w.WriteElementString("UseAutoSchedule", CStr(UseAutoSchedule))
            w.WriteElementString("UseCost", CStr(UseCost))
            w.WriteElementString("UseWallAxial", CStr(UseWallAxial))
            w.WriteElementString("IncludeWallWeight", CStr(IncludeWallWeight))
            w.WriteElementString("UseWallFRA", CStr(UseWallFRA))

            w.WriteElementString("UseWallFRP", CStr(UseWallFRP))
            w.WriteElementString("UseWallFS", CStr(UseWallFS))
            w.WriteElementString("UseWallKaC", CStr(UseWallKaC))
            w.WriteElementString("UseWallKpC", CStr(UseWallKpC))
            w.WriteElementString("RESIST_KP_EQUATION_DFR", CStr(RESIST_KP_EQUATION_DFR))

            ' Settlement options.
            w.WriteElementString("SETTL_Calc", CStr(SETTL_Calc))
            w.WriteElementString("SETTL_DcminF", CStr(SETTL_DcminF))
            w.WriteElementString("SETTL_DsF", CStr(SETTL_DsF))
            w.WriteElementString("SETTL_nD", CStr(SETTL_nD))
            w.WriteElementString("SETTL_Spring_Clough", CStr(SETTL_Spring_Clough))
            w.WriteElementString("SETTL_SupportsArePermanent", CStr(SETTL_SupportsArePermanent))
            w.WriteElementString("SETTL_iFP", CStr(SETTL_iFP))
            w.WriteElementString("Clough_Factors", CStr(Clough_Factors))
            w.WriteElementString("SETTL_RAT_CANT", CStr(SETTL_RAT_CANT))
            w.WriteElementString("SETTL_RAT_SUP_INPLACE", CStr(SETTL_RAT_SUP_INPLACE))
            w.WriteElementString("SETTL_RAT_SUP_REMOVED", CStr(SETTL_RAT_SUP_REMOVED))
            w.WriteElementString("STRIP_UseParatie", CStr(STRIP_UseParatie))
            w.WriteElementString("STRIP_BETA", CStr(STRIP_BETA))
            w.WriteElementString("Use_Zcut", CStr(Use_Zcut))
            w.WriteElementString("Zcut", CStr(Zcut))

            w.WriteElementString("WallBeamAnalysisType", CStr(WallBeamAnalysisType))
            w.WriteElementString("WallBeam_NegativeMomentPercent", CStr(WallBeam_NegativeMomentPercent))

            w.WriteElementString("SoilCode_Case", CStr(SoilCode_Case))
            w.WriteElementString("SoilCode_Index", CStr(SoilCode_Index))
            w.WriteElementString("SoilCode_Use", CStr(SoilCode_Use))
            w.WriteElementString("UseMultipleCodes", CStr(UseMultipleCodes))
            ' This helper takes the element name before the list, unlike BasalFSmethod and
            ' RollerLoad.
            MultCodeUse.WriteXMLlist(w, "MultCode", MultCode)
            w.WriteElementString("mElasticLoads", CStr(mElasticLoads))
            w.WriteElementString("UsePassiveInteractionFactor", CStr(UsePassiveInteractionFactor))
            w.WriteElementString("DeadManInteractionFactor", CStr(DeadManInteractionFactor))
            ' Seismic options.
            w.WriteElementString("EQ_ax", CStr(EQ_ax))
            w.WriteElementString("EQ_ay", CStr(EQ_ay))
            w.WriteElementString("EQ_UseCodeAx", CStr(EQ_UseCodeAx))
            w.WriteElementString("EQ_CodeIndex", CStr(EQ_CodeIndex))
            w.WriteElementString("EQ_Hexc", CStr(EQ_Hexc))
            w.WriteElementString("EQ_Method", CStr(EQ_Method))
            w.WriteElementString("EQ_Use", CStr(EQ_Use))
            w.WriteElementString("EQ_B", CStr(EQ_B))
            w.WriteElementString("EQ_kFlag", CStr(EQ_kFlag))
            w.WriteElementString("EQ_Ru", CStr(EQ_Ru))
            w.WriteElementString("EQ_Ubot", CStr(EQ_Ubot))
            w.WriteElementString("EQ_Utop", CStr(EQ_Utop))
            w.WriteElementString("EQ_Zbot", CStr(EQ_Zbot))
            w.WriteElementString("EQ_Ztop", CStr(EQ_Ztop))
            w.WriteElementString("EQ_aHbase", CStr(EQ_aHbase))
            w.WriteElementString("EQ_aMax", CStr(EQ_aMax))
            w.WriteElementString("EQ_DXallowDes", CStr(EQ_DXallowDes))
            w.WriteElementString("EQ_Gamma", CStr(EQ_Gamma))
            w.WriteElementString("EQ_R", CStr(EQ_R))
            w.WriteElementString("EQ_kH", CStr(EQ_kH))
            w.WriteElementString("EQ_Kv_DH", CStr(EQ_Kv_DH))
            w.WriteElementString("EQ_S", CStr(EQ_S))
            w.WriteElementString("EQ_St", CStr(EQ_St))
            w.WriteElementString("EQ_Tc", CStr(EQ_Tc))
            w.WriteElementString("EQ_vMax", CStr(EQ_vMax))
            w.WriteElementString("EQ_VmaxByAmax", CStr(EQ_VmaxByAmax))
            w.WriteElementString("EQ_ZS", CStr(EQ_ZS))
            w.WriteElementString("EQ_Fo", CStr(EQ_Fo))
            w.WriteElementString("EQ_UseCodeAx", CStr(EQ_UseCodeAx))
            ' A String is passed directly without CStr. A Nothing value writes an empty
            ' EQ_SoilType element rather than omitting it.
            w.WriteElementString("EQ_SoilType", EQ_SoilType)
            w.WriteElementString("EQ_WallIsRigid", CStr(EQ_WallIsRigid))
            w.WriteElementString("EQ_Rmethod", CStr(EQ_Rmethod))
            w.WriteElementString("EQ_ITA_alpha", CStr(EQ_ITA_alpha))
            w.WriteElementString("EQ_ITA_beta", CStr(EQ_ITA_beta))
            w.WriteElementString("EQ_ITA_Us", CStr(EQ_ITA_Us))
            w.WriteElementString("EQ_UseWallInertia", CStr(EQ_UseWallInertia))
            w.WriteElementString("EQ_UseCustomHwall", CStr(EQ_UseCustomHwall))
            w.WriteElementString("EQ_Hwall", CStr(EQ_Hwall))
            w.WriteElementString("EQ_HydroDynamic_UsePressures", CStr(EQ_HydroDynamic_UsePressures))
            w.WriteElementString("EQ_UseCustomTrapezoid", CStr(EQ_UseCustomTrapezoid))
            w.WriteElementString("EQ_TrapTopPercent", CStr(EQ_TrapTopPercent))

            w.WriteElementString("EQ_IgnoreFreeWaterHydrodynamic", CStr(EQ_IgnoreFreeWaterHydrodynamic))
            w.WriteElementString("EQ_UseAutoActiveSearchFX_EQ", CStr(EQ_UseAutoActiveSearchFX_EQ))
            w.WriteElementString("EQ_MO_TO_ROCK", CStr(EQ_MO_TO_ROCK))
            w.WriteElementString("MononobeFormulation", CStr(MononobeFormulation))
            w.WriteElementString("UseNetWaterForceMethod", CStr(UseNetWaterForceMethod))
            w.WriteElementString("Use50PerCentLimitStiffProfiles", CStr(Use50PerCentLimitStiffProfiles))
            w.WriteElementString("Use_UserTiebackGEOFS", CStr(Use_UserTiebackGEOFS))
            w.WriteElementString("FS_TiebackGEO", CStr(FS_TiebackGEO))
            w.WriteElementString("TiebackSTRmode", CStr(TiebackSTRmode))
            w.WriteElementString("FS_TiebackSTR", CStr(FS_TiebackSTR))
            w.WriteElementString("PassiveMaxPressure", CStr(PassiveMaxPressure))
            w.WriteElementString("UseMaxPassivePressure", CStr(UseMaxPassivePressure))
            w.WriteElementString("UseElasticityRigidityEquations", CStr(UseElasticityRigidityEquations))
            w.WriteElementString("PARATIE_UseConventionalFS", CStr(PARATIE_UseConventionalFS))
            w.WriteElementString("UseLongTermConditions", CStr(UseLongTermConditions))
            ' WedgeSettings is dereferenced for each field, so it must not be Nothing.
            w.WriteElementString("WedgeSettings.UseWedgeOptimization", CStr(WedgeSettings.UseWedgeOptimization))

            w.WriteElementString("WedgeSettings.WEDGE_ADJUST_FOR_LIMITS", CStr(WedgeSettings.WEDGE_ADJUST_FOR_LIMITS))
            w.WriteElementString("WedgeSettings.Wedge_PAS_DX", CStr(WedgeSettings.Wedge_PAS_DX))
            w.WriteElementString("WedgeSettings.Wedge_ACT_DX", CStr(WedgeSettings.Wedge_ACT_DX))
            w.WriteElementString("WedgeSettings.Wedge_ForceACT", CStr(WedgeSettings.Wedge_ForceACT))
            w.WriteElementString("WedgeSettings.Wedge_ForcePAS", CStr(WedgeSettings.Wedge_ForcePAS))
            w.WriteElementString("WedgeSettings.Wedge_ACTmax", CStr(WedgeSettings.Wedge_ACTmax))
            w.WriteElementString("WedgeSettings.Wedge_ACTmin", CStr(WedgeSettings.Wedge_ACTmin))
            w.WriteElementString("WedgeSettings.Wedge_PASmax", CStr(WedgeSettings.Wedge_PASmax))
            w.WriteElementString("WedgeSettings.Wedge_PASmin", CStr(WedgeSettings.Wedge_PASmin))
            w.WriteElementString("WedgeSettings.WedgeAnalysisType", CStr(WedgeSettings.WedgeAnalysisType))
            w.WriteElementString("WedgeSettings.UsePressureRatingMethod", CStr(WedgeSettings.UsePressureRatingMethod))
            w.WriteElementString("WedgeSettings.THETA", CStr(WedgeSettings.THETA))
            w.WriteElementString("WedgeSettings.UseDistributionAngleActive", CStr(WedgeSettings.UseDistributionAngleActive))
            w.WriteElementString("WedgeSettings.UseActivePressureSmoothing", CStr(WedgeSettings.UseActivePressureSmoothing))
            w.WriteElementString("WedgeSettings.SmoothingErrorValue", CStr(WedgeSettings.SmoothingErrorValue))
            w.WriteElementString("WedgeSettings.SmoothingError", CStr(WedgeSettings.SmoothingError))
            w.WriteElementString("WedgeSettings.CulmansApproach", CStr(WedgeSettings.CulmansApproach))
            w.WriteElementString("WedgeSettings.SmoothPassivePressures", CStr(WedgeSettings.SmoothPassivePressures))
            w.WriteElementString("UseDifferentCenterWaterEL", CStr(UseDifferentCenterWaterEL))
            w.WriteElementString("OptionStoreIntermediateSlopes", CStr(OptionStoreIntermediateSlopes))
            w.WriteElementString("IncludeWallFrictionForClays", CStr(IncludeWallFrictionForClays))
            w.WriteElementString("SlopeCharacterize", CStr(SlopeCharacterize))
            w.WriteElementString("FSslopeMinSuggested", CStr(FSslopeMinSuggested))
            ' CALTRANS_Settings fields are flattened the same dotted way as the wedge settings.
            w.WriteElementString("CALTRANS_Settings.AssumeNegativeDisplacementAtBase", CStr(CALTRANS_Settings.AssumeNegativeDisplacementAtBase))
            w.WriteElementString("CALTRANS_Settings.mTopStrut", CStr(CALTRANS_Settings.mTopStrut))
            w.WriteElementString("CALTRANS_Settings.MultiplyTopStrutForce", CStr(CALTRANS_Settings.MultiplyTopStrutForce))
            w.WriteElementString("CALTRANS_Settings.NegPercentDX", CStr(CALTRANS_Settings.NegPercentDX))
            w.WriteElementString("CALTRANS_Settings.UseCantileverDeflectionMethod", CStr(CALTRANS_Settings.UseCantileverDeflectionMethod))
            w.WriteElementString("CALTRANS_Settings.DoFixDepthPercent", CStr(CALTRANS_Settings.DoFixDepthPercent))
            w.WriteElementString("CALTRANS_Settings.OptModifyWL2", CStr(CALTRANS_Settings.OptModifyWL2))
            w.WriteElementString("CALTRANS_Settings.WLbyVAL", CStr(CALTRANS_Settings.WLbyVAL))

            w.WriteElementString("Calculate_AxialGEO", CStr(Calculate_AxialGEO))
            ' These objects write their own child elements. The second argument is the element
            ' name and the third is a label passed through unchanged. None is checked for Nothing.
            ActiveCFS.WriteToXML(w, "ActiveCFS", "active")
            PassiveCFS.WriteToXML(w, "PassiveCFS", "passive")
            ArchingSettingsNL.WriteToXML(w, "ArchingSettingsNL", "arching")

            SheetPileCorrosionSettings.WriteToXML(w, "SheetPileCorrosionSettings", "corrosion")

            ' Each custom pressure envelope is written under its own element name with a short
            ' tag. UPRESSL and UPRESSR are told apart only by these names.
            WriteCustomPressureEnvelopeToXML(w, "UPRESSL", UPRESSL, "UL")
            WriteCustomPressureEnvelopeToXML(w, "UPRESSR", UPRESSR, "UR")
            WriteCustomPressureEnvelopeToXML(w, "DR_PRESS", DR_PRESS, "DR")
            WriteCustomPressureEnvelopeToXML(w, "RES_PRESS", RES_PRESS, "RES")
            WriteCustomPressureEnvelopeToXML(w, "EQ_PRESS", EQ_Press, "EQ")
            w.WriteElementString("UseSlopeAutoSearchStartSurface", CStr(UseSlopeAutoSearchStartSurface))
            ' The auto-search start surface is optional. When it is Nothing its element is absent
            ' from the file, not written empty.
            If Not SlopeAutoSearchStart Is Nothing Then
                SlopeAutoSearchStart.WriteToXML(w, "SLP", "SlopeAutoSearchStart")
            End If
            ' The custom slope surface list is always written, with "all" passed as the selection
            ' argument.
            SurfaceLine.WriteListToXML(w, CustomSlopeSurface, "CustomSlopeSurface", "all")

            ' Unlike the other optional objects, a missing MinPressureOpts is replaced by a new
            ' default MinDrivingPressures before writing. So a MinPress element is always present,
            ' and the stage keeps the new object after this call.
            If Not MinPressureOpts Is Nothing Then
                MinPressureOpts.WriteToXML(w, "MinPress")
            Else
                MinPressureOpts = New MinDrivingPressures
                MinPressureOpts.WriteToXML(w, "MinPress")
            End If
            ' Roller compaction loads are written as a list under RollerCompact.
            RollerLoad.WriteXMLlist(w, RollerCompact, "RollerCompact")
            ' Finite-element solver controls: algorithm choice, substep method, iteration limits,
            ' relaxation and tolerances.
            w.WriteElementString("UseArcLengthControl", CStr(UseArcLengthControl))
            w.WriteElementString("Algorithm", CStr(Algorithm))
            w.WriteElementString("combineAlgos", CStr(combineAlgos))
            w.WriteElementString("substepMethod", CStr(substepMethod))
            w.WriteElementString("desired_min_it", CStr(desired_min_it))
            w.WriteElementString("desired_max_it", CStr(desired_max_it))
            w.WriteElementString("max_iterations", CStr(max_iterations))
            w.WriteElementString("over_relaxation", CStr(over_relaxation))
            w.WriteElementString("UseCustomFEtolerance", CStr(UseCustomFEtolerance))
            w.WriteElementString("FE_ConvergeTolerance", CStr(FE_ConvergeTolerance))
            w.WriteElementString("FE_resetdisps", CStr(FE_resetdisps))
            w.WriteElementString("FE_InitialSubStepIncrement", CStr(FE_InitialSubStepIncrement))
            w.WriteElementString("FE_SubStepRelativeTolerance", CStr(FE_SubStepRelativeTolerance))
            w.WriteElementString("AnalysisType", CStr(AnalysisType))
            ' Dynamic-analysis time step and step count, followed by the earthquake direction
            ' switches, multipliers and time-history ids.
            w.WriteElementString("dynaDt", CStr(dynaDt))
            w.WriteElementString("dynaN", CStr(dynaN))
            w.WriteElementString("EQanalysisType", CStr(EQanalysisType))
            w.WriteElementString("UseEQx", CStr(UseEQx))
            w.WriteElementString("UseEQz", CStr(UseEQz))
            w.WriteElementString("multiplyEQx", CStr(multiplyEQx))
            w.WriteElementString("multiplyEQz", CStr(multiplyEQz))

            w.WriteElementString("EQxTimeHistoryId", CStr(EQxTimeHistoryId))
            w.WriteElementString("EQzTimeHistoryId", CStr(EQzTimeHistoryId))
            ' Wave settings write their own element named Waves. WaveSettings must not be Nothing.
            WaveSettings.WriteToXml(w, "Waves")

            ' Water is dereferenced here, so a stage without a Water object cannot be written.
            w.WriteElementString("Water.IsTidal", CStr(Water.IsTidal))
            w.WriteElementString("UseCustomFSpiles", CStr(UseCustomFSpiles))
            w.WriteElementString("FS_PILE_SHAFT", CStr(FS_PILE_SHAFT))
            w.WriteElementString("FS_PILE_BEARING", CStr(FS_PILE_BEARING))
            w.WriteElementString("PileSTRcode", CStr(PileSTRcode))
            w.WriteElementString("InclinoReadType", CStr(InclinoReadType))
            w.WriteElementString("FHWA_PECK_SOFT_CLAY_METHOD", CStr(FHWA_PECK_SOFT_CLAY_METHOD))
            ' Inclinometer readings are optional and their element is omitted when Nothing. The
            ' element name is "IclinoRead" as spelled here.
            If Not InclinoRead Is Nothing Then
                InclinoRead.WriteToXML(w, "IclinoRead", True)
            End If
            ' Tunnel options are optional and written under the element name Opts only when
            ' present.
            If Not TunnelOpts Is Nothing Then
                TunnelOpts.WriteToXML(w, "Opts")
            End If
            w.WriteElementString("IncludeRTsoilRESM", CStr(IncludeRTsoilRESM))
            w.WriteElementString("WallModelAsLaggingBetweenWalers", CStr(WallModelAsLaggingBetweenWalers))

            ' Soil reinforcement options and the three MSE envelopes write themselves. None of
            ' these is checked for Nothing.
            SoilReinforcementOpts.WriteToXML(w, "SoilReinforcementOpts", "SoilReinforcementStageParameters")
            w.WriteElementString("PHI_MSE_REINF_STR", CStr(PHI_MSE_REINF_STR))
            ' All three envelopes share the tag "MSEC". They are told apart only by the second
            ' argument, so those names must stay distinct.
            MSEenvelope_Generic.WriteToXML(w, "MSEC", "MSEenvelope_Generic")
            MSEenvelope_Strips.WriteToXML(w, "MSEC", "MSEenvelope_Strips")
            MSEenvelope_WireGrids.WriteToXML(w, "MSEC", "MSEenvelope_WireGrids")

            ' Gravity-wall and MSE sliding, bearing and rotation checks with their factors of
            ' safety.
            w.WriteElementString("GravityWallSupportMoments", CStr(GravityWallSupportMoments))
            w.WriteElementString("MSE_Sliding_METHOD", CStr(MSE_Sliding_METHOD))
            w.WriteElementString("HasMSE_FSsliding", CStr(HasMSE_FSsliding))
            w.WriteElementString("FS_Sliding_MSE", CStr(FS_Sliding_MSE))
            w.WriteElementString("MSE_Bearing_METHOD", CStr(MSE_Bearing_METHOD))
            w.WriteElementString("HasMSE_FSbearing", CStr(HasMSE_FSbearing))
            w.WriteElementString("FS_Bearing_MSE", CStr(FS_Bearing_MSE))
            w.WriteElementString("FS_ROT_MSE", CStr(FS_ROT_MSE))
            w.WriteElementString("GRAV_BEARING_AVERAGE_MULT_SUPPORTS", CStr(GRAV_BEARING_AVERAGE_MULT_SUPPORTS))
            w.WriteElementString("GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT", CStr(GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT))
            w.WriteElementString("MSE_REINF_METHOD", CStr(MSE_REINF_METHOD))
            w.WriteElementString("MSE_ExamineLEMmobilization", CStr(MSE_ExamineLEMmobilization))
            w.WriteElementString("MSE_LEMmob_FS", CStr(MSE_LEMmob_FS))
            w.WriteElementString("MSE_LEMmob_UseMidPoint", CStr(MSE_LEMmob_UseMidPoint))
            w.WriteElementString("MSE_LEMmob_ForceMETHOD", CStr(MSE_LEMmob_ForceMETHOD))
            w.WriteElementString("MSE_CoherentPressureDiagram", CStr(MSE_CoherentPressureDiagram))
            w.WriteElementString("FHWA_UseRotationalFS_ForBasal", CStr(FHWA_UseRotationalFS_ForBasal))
            ' Written directly without CStr, like EQ_SoilType. A Nothing tag gives an empty
            ' element.
            w.WriteElementString("TUNNEL_LOAD_COMB_TAG", TUNNEL_LOAD_COMB_TAG)
            ' Flood settings are optional and omitted when Nothing.
            If Not FloodSettings Is Nothing Then
                FloodSettings.WriteToXML(w, "Flood", "FloodSettings")
            End If
            w.WriteElementString("LimitCantileverShear", CStr(LimitCantileverShear))
            w.WriteElementString("ShearLimitCantileveFactor", CStr(ShearLimitCantileveFactor))
            w.WriteElementString("FHWA_UseWaterThrustInTrapezoid", CStr(FHWA_UseWaterThrustInTrapezoid))
            w.WriteElementString("FHWA_MultiplyWaterByKaMult", CStr(FHWA_MultiplyWaterByKaMult))
            w.WriteElementString("FS_RES_HeelBlocks", CStr(FS_RES_HeelBlocks))
            ' Unsaturated-soil settings are optional and omitted when Nothing.
            If Not UnsatSettings Is Nothing Then
                UnsatSettings.WriteToXML(w, "Unsat", "UnsatSettings")
            End If
            ' Closes StageMethods. Each helper above must leave the writer at the same nesting
            ' depth it found, or this call closes the wrong element.
            w.WriteEndElement()
        End Sub




    End Class

End Module
End Namespace
