' Saves the per-stage analysis options of Stage to XML and restores them. WriteMethodsToXML emits
' one StageMethods element whose children are mostly flat name and value pairs, with nested option
' objects, pressure envelopes and lists handed to their own writers in between. ReadMethodsXML
' takes the child nodes of such an element and dispatches on each node's local name, converting
' the text back into the same Stage members. The two methods share only the member set and the
' element names. Reading does not depend on element order, but both methods need several child
' objects to exist before they run.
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
            ' ReadMethodsXML receives only a node list and matches child element names, so it does
            ' not read this attribute back.
            w.WriteAttributeString("ID", ID)

            ' Scalar options go through CStr, which formats with the current culture. For example,
            ' 0.5 becomes "0.5" under en-US but "0,5" under de-DE. Booleans become "True" or
            ' "False".
            w.WriteElementString("AnalyzeSlopeStability", CStr(AnalyzeSlopeStability))
            ' The flag and the method list are stored as separate elements. On load the flag is
            ' converted from its text, while the list is rebuilt by BasalFSmethod.ReadXMLlist from
            ' the children of BasalFS_Methods, so one can be present without the other.
            w.WriteElementString("Calculate_BasalFS", CStr(Calculate_BasalFS))
            ' Shared helper that writes the whole list under the given element name. Here the list
            ' comes before the name, the same order as RollerLoad.WriteXMLlist and the reverse of
            ' MultCodeUse.WriteXMLlist.
            BasalFSmethod.WriteXMLlist(w, BasalFS_Methods, "BasalFS_Methods")
            ' Each plain option is one element whose text is the member name. ReadMethodsXML
            ' matches the same text in a Case label. If the two ever differ, the value is still
            ' written but is skipped on load, and the member keeps whatever it held before.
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
            ' ReadMethodsXML assigns these dotted names back into
            ' Drive_ActiveSlopeSettingsBelowGrade one field at a time. A file that lacks one of
            ' them leaves that single field unchanged rather than resetting the whole group.
            w.WriteElementString("Drive_ActiveSlopeSettingsBelowGrade.mH", CStr(Drive_ActiveSlopeSettingsBelowGrade.mH))
            w.WriteElementString("Bearing_Capacity_Equation", CStr(Bearing_Capacity_Equation))

            ' Driving-side pressure options.
            w.WriteElementString("Drive_Ka_Htri", CStr(Drive_Ka_Htri))
            w.WriteElementString("Drive_Ka_HtriBot", CStr(Drive_Ka_HtriBot))
            w.WriteElementString("Drive_Ka_Mult", CStr(Drive_Ka_Mult))
            w.WriteElementString("Drive_KaKoRat", CStr(Drive_KaKoRat))
            w.WriteElementString("Drive_Use3D", CStr(Drive_Use3D))
            w.WriteElementString("Drive_3DUseSimpleWedge", CStr(Drive_3DUseSimpleWedge))
            ' The two-step values are three independent elements. Neither this method nor the
            ' reader checks them against each other or against Drive_PressureMethod, so any such
            ' rule lives in the code that uses them.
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
            ' The fluid-pressure mode and its two multipliers are saved whatever the mode is.
            ' Switching modes after a reload therefore still finds the multipliers that were set
            ' earlier.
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
            ' The element name keeps the member's spelling, Mutli, and the reader's Case label
            ' uses the same spelling, so a rename has to change the member, this string and that
            ' label together.
            w.WriteElementString("Mutli_PreviousDx", CStr(Mutli_PreviousDx))
            w.WriteElementString("Resist_PressureMethod", CStr(Resist_PressureMethod))
            w.WriteElementString("Resist_Ko_M", CStr(Resist_Ko_M))
            w.WriteElementString("Resist_KpDIV", CStr(Resist_KpDIV))
            w.WriteElementString("Resist_IgnorePassiveForEmbedmentDepth", CStr(Resist_IgnorePassiveForEmbedmentDepth))
            ' Saved even when Resist_IgnorePassiveForEmbedmentDepth is False. The name keeps the
            ' member's triple s, matched exactly by the reader's Case.
            w.WriteElementString("Resist_IgnorePasssiveDepth", CStr(Resist_IgnorePasssiveDepth))
            ' The reader writes these four dotted names into RES_PassiveSlopeSettings in place, in
            ' the same way as the driving-side slope settings above.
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
            ' Stage_Overlap sits between the two dates here. This order does not matter, because
            ' ReadMethodsXML dispatches each element by name.
            w.WriteElementString("Stage_Overlap", CStr(Stage_Overlap))
            ' ReadMethodsXML turns both dates back with CDate, which parses with the culture
            ' active at load time. The text produced by FormatToUSDate must be accepted by CDate
            ' under that culture, or loading throws.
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
            w.WriteElementString("FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION", CStr(FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION))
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
            ' Settlement inputs are written even when SETTL_Calc is False, so turning settlement
            ' back on after a reload reuses the values entered before.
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
            ' Zcut is saved whether or not Use_Zcut is set. A cut value entered and later disabled
            ' is still restored, and comes back into effect when the flag is turned on again.
            w.WriteElementString("Zcut", CStr(Zcut))

            w.WriteElementString("WallBeamAnalysisType", CStr(WallBeamAnalysisType))
            w.WriteElementString("WallBeam_NegativeMomentPercent", CStr(WallBeam_NegativeMomentPercent))

            w.WriteElementString("SoilCode_Case", CStr(SoilCode_Case))
            ' The index is written as plain number text and read back by implicit conversion with
            ' no range check, so it is restored exactly as stored.
            w.WriteElementString("SoilCode_Index", CStr(SoilCode_Index))
            w.WriteElementString("SoilCode_Use", CStr(SoilCode_Use))
            ' UseMultipleCodes and the MultCode list are separate elements. The list is written
            ' whether or not the flag is set, and on load MultCodeUse.ReadXMLlist fills it from
            ' the children of MultCode.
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
            ' All seismic inputs are written regardless of EQ_Use, so disabling and re-enabling
            ' seismic analysis after a reload keeps every coefficient.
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
            ' EQ_Hwall is stored even when EQ_UseCustomHwall is False, so a custom wall height
            ' survives a save and load while switched off.
            w.WriteElementString("EQ_Hwall", CStr(EQ_Hwall))
            w.WriteElementString("EQ_HydroDynamic_UsePressures", CStr(EQ_HydroDynamic_UsePressures))
            w.WriteElementString("EQ_UseCustomTrapezoid", CStr(EQ_UseCustomTrapezoid))
            ' The trapezoid top percentage is likewise kept regardless of EQ_UseCustomTrapezoid.
            w.WriteElementString("EQ_TrapTopPercent", CStr(EQ_TrapTopPercent))

            w.WriteElementString("EQ_IgnoreFreeWaterHydrodynamic", CStr(EQ_IgnoreFreeWaterHydrodynamic))
            w.WriteElementString("EQ_UseAutoActiveSearchFX_EQ", CStr(EQ_UseAutoActiveSearchFX_EQ))
            w.WriteElementString("EQ_MO_TO_ROCK", CStr(EQ_MO_TO_ROCK))
            w.WriteElementString("MononobeFormulation", CStr(MononobeFormulation))
            w.WriteElementString("UseNetWaterForceMethod", CStr(UseNetWaterForceMethod))
            w.WriteElementString("Use50PerCentLimitStiffProfiles", CStr(Use50PerCentLimitStiffProfiles))
            w.WriteElementString("Use_UserTiebackGEOFS", CStr(Use_UserTiebackGEOFS))
            ' The user geotechnical tieback factor is saved independently of Use_UserTiebackGEOFS,
            ' and the structural factor independently of TiebackSTRmode.
            w.WriteElementString("FS_TiebackGEO", CStr(FS_TiebackGEO))
            w.WriteElementString("TiebackSTRmode", CStr(TiebackSTRmode))
            w.WriteElementString("FS_TiebackSTR", CStr(FS_TiebackSTR))
            ' The limit value is written before its on/off flag. Because the reader matches by
            ' name, this order carries no meaning.
            w.WriteElementString("PassiveMaxPressure", CStr(PassiveMaxPressure))
            w.WriteElementString("UseMaxPassivePressure", CStr(UseMaxPassivePressure))
            w.WriteElementString("UseElasticityRigidityEquations", CStr(UseElasticityRigidityEquations))
            w.WriteElementString("PARATIE_UseConventionalFS", CStr(PARATIE_UseConventionalFS))
            w.WriteElementString("UseLongTermConditions", CStr(UseLongTermConditions))
            ' WedgeSettings is dereferenced for each field, so it must not be Nothing.
            w.WriteElementString("WedgeSettings.UseWedgeOptimization", CStr(WedgeSettings.UseWedgeOptimization))

            ' ReadMethodsXML assigns each WedgeSettings field in place through these dotted names,
            ' so WedgeSettings must also exist before a stage is loaded.
            w.WriteElementString("WedgeSettings.WEDGE_ADJUST_FOR_LIMITS", CStr(WedgeSettings.WEDGE_ADJUST_FOR_LIMITS))
            w.WriteElementString("WedgeSettings.Wedge_PAS_DX", CStr(WedgeSettings.Wedge_PAS_DX))
            w.WriteElementString("WedgeSettings.Wedge_ACT_DX", CStr(WedgeSettings.Wedge_ACT_DX))
            w.WriteElementString("WedgeSettings.Wedge_ForceACT", CStr(WedgeSettings.Wedge_ForceACT))
            w.WriteElementString("WedgeSettings.Wedge_ForcePAS", CStr(WedgeSettings.Wedge_ForcePAS))
            ' The active and passive wedge limits are four separate numbers. Neither method checks
            ' that each minimum is below its maximum.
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
            ' As with the wedge settings, the reader assigns into CALTRANS_Settings directly, so
            ' that object must exist when one of these elements is read.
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
            ' On load the two calculators are recognised as ActiveCFS and PassiveCFS. A new
            ' ActivePassivePressureCalculator is created for either one that is Nothing, and then
            ' its ReadXML runs.
            PassiveCFS.WriteToXML(w, "PassiveCFS", "passive")
            ArchingSettingsNL.WriteToXML(w, "ArchingSettingsNL", "arching")

            ' ReadMethodsXML recognises this block as SheetPileCorrosionSettings and creates a new
            ' SheetPileCorrosion first when the member is Nothing.
            SheetPileCorrosionSettings.WriteToXML(w, "SheetPileCorrosionSettings", "corrosion")

            ' Each custom pressure envelope is written under its own element name with a short
            ' tag. UPRESSL and UPRESSR are told apart only by these names.
            WriteCustomPressureEnvelopeToXML(w, "UPRESSL", UPRESSL, "UL")
            ' ReadCustomPressureEnvelopeXML receives the whole matching node together with the
            ' same member. Each element name passed here must therefore equal a Case label in the
            ' reader for the envelope to come back into the right member.
            WriteCustomPressureEnvelopeToXML(w, "UPRESSR", UPRESSR, "UR")
            WriteCustomPressureEnvelopeToXML(w, "DR_PRESS", DR_PRESS, "DR")
            WriteCustomPressureEnvelopeToXML(w, "RES_PRESS", RES_PRESS, "RES")
            ' The member is spelled EQ_Press, while the element and the reader's Case label are
            ' both EQ_PRESS.
            WriteCustomPressureEnvelopeToXML(w, "EQ_PRESS", EQ_Press, "EQ")
            ' The flag is written even when SlopeAutoSearchStart is Nothing, so it can be True in
            ' the file while no start surface follows.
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
            ' Algorithm, combineAlgos and substepMethod are written as text and restored by
            ' implicit conversion. No check of the chosen combination happens in either method.
            w.WriteElementString("Algorithm", CStr(Algorithm))
            w.WriteElementString("combineAlgos", CStr(combineAlgos))
            w.WriteElementString("substepMethod", CStr(substepMethod))
            ' The desired minimum and maximum iteration counts are stored independently of
            ' max_iterations. Neither method checks that min does not exceed max or that both stay
            ' within max_iterations.
            w.WriteElementString("desired_min_it", CStr(desired_min_it))
            w.WriteElementString("desired_max_it", CStr(desired_max_it))
            w.WriteElementString("max_iterations", CStr(max_iterations))
            w.WriteElementString("over_relaxation", CStr(over_relaxation))
            w.WriteElementString("UseCustomFEtolerance", CStr(UseCustomFEtolerance))
            ' The custom tolerance is saved whatever UseCustomFEtolerance holds, so a tolerance
            ' entered and then disabled is restored with the stage.
            w.WriteElementString("FE_ConvergeTolerance", CStr(FE_ConvergeTolerance))
            w.WriteElementString("FE_resetdisps", CStr(FE_resetdisps))
            w.WriteElementString("FE_InitialSubStepIncrement", CStr(FE_InitialSubStepIncrement))
            w.WriteElementString("FE_SubStepRelativeTolerance", CStr(FE_SubStepRelativeTolerance))
            w.WriteElementString("AnalysisType", CStr(AnalysisType))
            ' Dynamic-analysis time step and step count, followed by the earthquake direction
            ' switches, multipliers and time-history ids.
            w.WriteElementString("dynaDt", CStr(dynaDt))
            ' Time step and step count are written as plain numbers. Their product is not stored
            ' and is not checked against any time-history length.
            w.WriteElementString("dynaN", CStr(dynaN))
            w.WriteElementString("EQanalysisType", CStr(EQanalysisType))
            w.WriteElementString("UseEQx", CStr(UseEQx))
            w.WriteElementString("UseEQz", CStr(UseEQz))
            w.WriteElementString("multiplyEQx", CStr(multiplyEQx))
            w.WriteElementString("multiplyEQz", CStr(multiplyEQz))

            ' The time-history ids are written even when UseEQx or UseEQz is False, so the
            ' selection survives while a direction is switched off.
            w.WriteElementString("EQxTimeHistoryId", CStr(EQxTimeHistoryId))
            w.WriteElementString("EQzTimeHistoryId", CStr(EQzTimeHistoryId))
            ' Wave settings write their own element named Waves. WaveSettings must not be Nothing.
            WaveSettings.WriteToXml(w, "Waves")

            ' Water is dereferenced here, so a stage without a Water object cannot be written.
            w.WriteElementString("Water.IsTidal", CStr(Water.IsTidal))
            ' Shaft and bearing factors are kept even when UseCustomFSpiles is False.
            w.WriteElementString("UseCustomFSpiles", CStr(UseCustomFSpiles))
            w.WriteElementString("FS_PILE_SHAFT", CStr(FS_PILE_SHAFT))
            w.WriteElementString("FS_PILE_BEARING", CStr(FS_PILE_BEARING))
            w.WriteElementString("PileSTRcode", CStr(PileSTRcode))
            ' InclinoReadType is a plain element and is written even when InclinoRead is Nothing
            ' and no readings follow below.
            w.WriteElementString("InclinoReadType", CStr(InclinoReadType))
            w.WriteElementString("FHWA_PECK_SOFT_CLAY_METHOD", CStr(FHWA_PECK_SOFT_CLAY_METHOD))
            ' Inclinometer readings are optional and their element is omitted when Nothing. The
            ' element name is "IclinoRead" as spelled here.
            If Not InclinoRead Is Nothing Then
                ' On load, the reader always builds a fresh InclinometerMomentResult for its
                ' element rather than reusing InclinoRead, so readings held before loading are
                ' replaced.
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
            ' PHI_MSE_REINF_STR is a scalar option written between the reinforcement block and the
            ' envelopes, and it is read back by name like the others.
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
            ' The sliding factor is stored whatever HasMSE_FSsliding holds. The bearing pair below
            ' follows the same pattern.
            w.WriteElementString("FS_Sliding_MSE", CStr(FS_Sliding_MSE))
            w.WriteElementString("MSE_Bearing_METHOD", CStr(MSE_Bearing_METHOD))
            w.WriteElementString("HasMSE_FSbearing", CStr(HasMSE_FSbearing))
            w.WriteElementString("FS_Bearing_MSE", CStr(FS_Bearing_MSE))
            w.WriteElementString("FS_ROT_MSE", CStr(FS_ROT_MSE))
            w.WriteElementString("GRAV_BEARING_AVERAGE_MULT_SUPPORTS", CStr(GRAV_BEARING_AVERAGE_MULT_SUPPORTS))
            w.WriteElementString("GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT", CStr(GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT))
            w.WriteElementString("MSE_REINF_METHOD", CStr(MSE_REINF_METHOD))
            w.WriteElementString("MSE_ExamineLEMmobilization", CStr(MSE_ExamineLEMmobilization))
            ' The mobilization factor and its two sub-options are written even when
            ' MSE_ExamineLEMmobilization is False.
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
                ' The reader calls ReadXML on the existing FloodSettings without creating one.
                ' Writing tolerates Nothing, but loading a file that contains flood settings needs
                ' the object to exist already.
                FloodSettings.WriteToXML(w, "Flood", "FloodSettings")
            End If
            w.WriteElementString("LimitCantileverShear", CStr(LimitCantileverShear))
            w.WriteElementString("ShearLimitCantileveFactor", CStr(ShearLimitCantileveFactor))
            w.WriteElementString("FHWA_UseWaterThrustInTrapezoid", CStr(FHWA_UseWaterThrustInTrapezoid))
            w.WriteElementString("FHWA_MultiplyWaterByKaMult", CStr(FHWA_MultiplyWaterByKaMult))
            w.WriteElementString("FS_RES_HeelBlocks", CStr(FS_RES_HeelBlocks))
            ' Unsaturated-soil settings are optional and omitted when Nothing.
            If Not UnsatSettings Is Nothing Then
                ' As with flood settings, the reader calls ReadFromXML on UnsatSettings without
                ' creating it, so it must exist before loading when the file holds this block.
                UnsatSettings.WriteToXML(w, "Unsat", "UnsatSettings")
            End If
            ' Closes StageMethods. Each helper above must leave the writer at the same nesting
            ' depth it found, or this call closes the wrong element.
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads back the StageMethods element written by WriteMethodsToXML, by the same element names.
        ''' Unknown elements are ignored and absent ones keep their values.
        ''' </summary>
        Public Sub ReadMethodsXML(ByRef wn As System.Xml.XmlNodeList)
            ' wn is expected to hold the children of one StageMethods element. Each node is
            ' handled on its own, so element order is irrelevant, and when a name appears twice
            ' the later value wins.
            For Each xn As System.Xml.XmlNode In wn
                ' LocalName drops any namespace prefix. Text, whitespace and comment nodes have
                ' names such as #text, match no Case, and are skipped like any other unknown
                ' element.
                Select Case xn.LocalName
                    ' InnerText is a String, and assigning it to a typed member converts it
                    ' implicitly, with numbers parsed under the current culture. Text that cannot
                    ' convert, including an empty element for a numeric or Boolean member, throws
                    ' and ends the loop. Members matched before it keep their new values, and
                    ' later ones are left unchanged.
                    Case "AnalyzeSlopeStability" : AnalyzeSlopeStability = xn.InnerText
                    Case "Calculate_BasalFS" : Calculate_BasalFS = xn.InnerText
                    Case "WallConditions" : WallConditions = xn.InnerText
                    Case "PerformConsolidation" : PerformConsolidation = xn.InnerText
                    Case "PerformStrengthReductionAnalysis" : PerformStrengthReductionAnalysis = xn.InnerText
                    Case "Clough_Calculate" : Clough_Calculate = xn.InnerText
                    Case "Converge" : Converge = xn.InnerText
                    Case "Drive_PressureMethod" : Drive_PressureMethod = xn.InnerText
                    Case "DriveType_PressuresBelowGrade" : DriveType_PressuresBelowGrade = xn.InnerText
                    ' Dotted names write one field of the settings member in place, so
                    ' Drive_ActiveSlopeSettingsBelowGrade must be usable at this point.
                    Case "Drive_ActiveSlopeSettingsBelowGrade.PressureStart" : Drive_ActiveSlopeSettingsBelowGrade.PressureStart = xn.InnerText
                    Case "Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope" : Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope = xn.InnerText
                    Case "Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT" : Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT = xn.InnerText
                    Case "Drive_ActiveSlopeSettingsBelowGrade.UseH" : Drive_ActiveSlopeSettingsBelowGrade.UseH = xn.InnerText
                    Case "Drive_ActiveSlopeSettingsBelowGrade.mH" : Drive_ActiveSlopeSettingsBelowGrade.mH = xn.InnerText
                    Case "Bearing_Capacity_Equation" : Bearing_Capacity_Equation = xn.InnerText
                    Case "Drive_Ka_Htri" : Drive_Ka_Htri = xn.InnerText
                    Case "Drive_Ka_HtriBot" : Drive_Ka_HtriBot = xn.InnerText
                    Case "Drive_Ka_Mult" : Drive_Ka_Mult = xn.InnerText
                    Case "Drive_KaKoRat" : Drive_KaKoRat = xn.InnerText
                    Case "Drive_Use3D" : Drive_Use3D = xn.InnerText
                    Case "Drive_3DUseSimpleWedge" : Drive_3DUseSimpleWedge = xn.InnerText
                    Case "Drive_TwoStep_RM1" : Drive_TwoStep_RM1 = xn.InnerText
                    Case "Drive_TwoStep_RM2" : Drive_TwoStep_RM2 = xn.InnerText
                    Case "Drive_TwoStep_PERCENT" : Drive_TwoStep_PERCENT = xn.InnerText
                    Case "mClay" : mClay = xn.InnerText
                    Case "Drive_KaTrap_UseHdefinition" : Drive_KaTrap_UseHdefinition = xn.InnerText
                    Case "Drive_AdaptiveApparent_HtriangType" : Drive_AdaptiveApparent_HtriangType = xn.InnerText
                    Case "Drive_AdaptiveApparent_HsupBot" : Drive_AdaptiveApparent_HsupBot = xn.InnerText
                    Case "Drive_AdaptiveApparent_HsupTop" : Drive_AdaptiveApparent_HsupTop = xn.InnerText
                    Case "Drive_AdaptiveApparent_PressureMethod" : Drive_AdaptiveApparent_PressureMethod = xn.InnerText
                    Case "Drive_AdaptiveApparent_mKa" : Drive_AdaptiveApparent_mKa = xn.InnerText
                    Case "Drive_AdaptiveApparent_UsePeckForSu" : Drive_AdaptiveApparent_UsePeckForSu = xn.InnerText
                    Case "Drive_AdaptiveApparent_mHthrust" : Drive_AdaptiveApparent_mHthrust = xn.InnerText
                    Case "Drive_UseHfromBrokenSlope" : Drive_UseHfromBrokenSlope = xn.InnerText
                    Case "Drive_FluidPressureMode" : Drive_FluidPressureMode = xn.InnerText
                    Case "mDriveFluid_GWT" : mDriveFluid_GWT = xn.InnerText
                    Case "mDriveFluid_AboveGWT" : mDriveFluid_AboveGWT = xn.InnerText
                    Case "FixedEarth" : FixedEarth = xn.InnerText
                    Case "FreeEarth" : FreeEarth = xn.InnerText
                    Case "UseRowesMomentReduction" : UseRowesMomentReduction = xn.InnerText
                    Case "FS_STR_Wall" : FS_STR_Wall = xn.InnerText
                    Case "Multi_Auto" : Multi_Auto = xn.InnerText
                    Case "Multi_DistributeF" : Multi_DistributeF = xn.InnerText
                    Case "Multi_Fixed" : Multi_Fixed = xn.InnerText
                    Case "Mutli_PreviousDx" : Mutli_PreviousDx = xn.InnerText
                    Case "Resist_PressureMethod" : Resist_PressureMethod = xn.InnerText
                    Case "Resist_Ko_M" : Resist_Ko_M = xn.InnerText
                    Case "Resist_KpDIV" : Resist_KpDIV = xn.InnerText
                    Case "Resist_IgnorePassiveForEmbedmentDepth" : Resist_IgnorePassiveForEmbedmentDepth = xn.InnerText
                    Case "Resist_IgnorePasssiveDepth" : Resist_IgnorePasssiveDepth = xn.InnerText
                    Case "RES_PassiveSlopeSettings.PressureStart" : RES_PassiveSlopeSettings.PressureStart = xn.InnerText
                    Case "RES_PassiveSlopeSettings.DepthToStart" : RES_PassiveSlopeSettings.DepthToStart = xn.InnerText
                    Case "RES_PassiveSlopeSettings.PassiveSlope" : RES_PassiveSlopeSettings.PassiveSlope = xn.InnerText
                    Case "RES_PassiveSlopeSettings.PassiveSlopeBelowGWT" : RES_PassiveSlopeSettings.PassiveSlopeBelowGWT = xn.InnerText
                    Case "RES_Use3D" : RES_Use3D = xn.InnerText
                    Case "RES_PassiveSofteningDepth" : RES_PassiveSofteningDepth = xn.InnerText
                    Case "RES_UsePassiveSofteningCohesion" : RES_UsePassiveSofteningCohesion = xn.InnerText
                    ' Duration and overlap convert implicitly like other numbers, while the two
                    ' dates further down go through an explicit CDate.
                    Case "Stage_Duration" : Stage_Duration = xn.InnerText
                    Case "Stage_Overlap" : Stage_Overlap = xn.InnerText
                    Case "UndrainedAnalysis" : UndrainedAnalysis = xn.InnerText
                    Case "Use_FS_Embed" : Use_FS_Embed = xn.InnerText
                    Case "Use_FS_PAS" : Use_FS_PAS = xn.InnerText
                    Case "Use_FS_ROT" : Use_FS_ROT = xn.InnerText
                    Case "Use_FS_ROT_NETMETHOD" : Use_FS_ROT_NETMETHOD = xn.InnerText
                    Case "Use_FS_Circular" : Use_FS_Circular = xn.InnerText
                    Case "Use_FS_TipWedge" : Use_FS_TipWedge = xn.InnerText
                    Case "Use_FS_AxialGeotech_ForOpt" : Use_FS_AxialGeotech_ForOpt = xn.InnerText
                    Case "Use_FS_HYD_ForOpt" : USE_FS_HYD_ForOpt = xn.InnerText
                    Case "FS_ROT_WALL_CAPACITY_OPTION" : FS_ROT_WALL_CAPACITY_OPTION = xn.InnerText
                    Case "FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION" : FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION = xn.InnerText
                    Case "UserWallMCAP" : UserWallMCAP = xn.InnerText
                    Case "CircularFS_SlopeMethod" : CircularFS_SlopeMethod = xn.InnerText
                    Case "UseAutoSchedule" : UseAutoSchedule = xn.InnerText
                    Case "UseCost" : UseCost = xn.InnerText
                    Case "UseWallAxial" : UseWallAxial = xn.InnerText
                    Case "IncludeWallWeight" : IncludeWallWeight = xn.InnerText
                    Case "UseWallFRA" : UseWallFRA = xn.InnerText
                    Case "UseWallFRP" : UseWallFRP = xn.InnerText
                    Case "UseWallFS" : UseWallFS = xn.InnerText
                    Case "UseWallKaC" : UseWallKaC = xn.InnerText
                    Case "UseWallKpC" : UseWallKpC = xn.InnerText
                    Case "RESIST_KP_EQUATION_DFR" : RESIST_KP_EQUATION_DFR = xn.InnerText
                    Case "SETTL_Calc" : SETTL_Calc = xn.InnerText
                    Case "SETTL_DcminF" : SETTL_DcminF = xn.InnerText
                    Case "SETTL_DsF" : SETTL_DsF = xn.InnerText
                    Case "SETTL_nD" : SETTL_nD = xn.InnerText
                    Case "SETTL_Spring_Clough" : SETTL_Spring_Clough = xn.InnerText
                    Case "SETTL_SupportsArePermanent" : SETTL_SupportsArePermanent = xn.InnerText
                    Case "SETTL_iFP" : SETTL_iFP = xn.InnerText
                    Case "Clough_Factors" : Clough_Factors = xn.InnerText
                    Case "SETTL_RAT_CANT" : SETTL_RAT_CANT = xn.InnerText
                    Case "SETTL_RAT_SUP_INPLACE" : SETTL_RAT_SUP_INPLACE = xn.InnerText
                    Case "SETTL_RAT_SUP_REMOVED" : SETTL_RAT_SUP_REMOVED = xn.InnerText
                    Case "STRIP_UseParatie" : STRIP_UseParatie = xn.InnerText
                    Case "STRIP_BETA" : STRIP_BETA = xn.InnerText
                    Case "Use_Zcut" : Use_Zcut = xn.InnerText
                    Case "Zcut" : Zcut = xn.InnerText
                    Case "WallBeamAnalysisType" : WallBeamAnalysisType = xn.InnerText
                    Case "WallBeam_NegativeMomentPercent" : WallBeam_NegativeMomentPercent = xn.InnerText
                    Case "SoilCode_Case" : SoilCode_Case = xn.InnerText
                    Case "SoilCode_Index" : SoilCode_Index = xn.InnerText
                    Case "SoilCode_Use" : SoilCode_Use = xn.InnerText
                    Case "UseMultipleCodes" : UseMultipleCodes = xn.InnerText
                    Case "mElasticLoads" : mElasticLoads = xn.InnerText
                    Case "UsePassiveInteractionFactor" : UsePassiveInteractionFactor = xn.InnerText
                    Case "DeadManInteractionFactor" : DeadManInteractionFactor = xn.InnerText
                    Case "EQ_ax" : EQ_ax = xn.InnerText
                    Case "EQ_ay" : EQ_ay = xn.InnerText
                    Case "EQ_UseCodeAx" : EQ_UseCodeAx = xn.InnerText
                    Case "EQ_CodeIndex" : EQ_CodeIndex = xn.InnerText
                    Case "EQ_Hexc" : EQ_Hexc = xn.InnerText
                    Case "EQ_Method" : EQ_Method = xn.InnerText
                    Case "EQ_Use" : EQ_Use = xn.InnerText
                    Case "EQ_B" : EQ_B = xn.InnerText
                    Case "EQ_kFlag" : EQ_kFlag = xn.InnerText
                    Case "EQ_Ru" : EQ_Ru = xn.InnerText
                    Case "EQ_Ubot" : EQ_Ubot = xn.InnerText
                    Case "EQ_Utop" : EQ_Utop = xn.InnerText
                    Case "EQ_Zbot" : EQ_Zbot = xn.InnerText
                    Case "EQ_Ztop" : EQ_Ztop = xn.InnerText
                    Case "EQ_aHbase" : EQ_aHbase = xn.InnerText
                    Case "EQ_aMax" : EQ_aMax = xn.InnerText
                    Case "EQ_DXallowDes" : EQ_DXallowDes = xn.InnerText
                    Case "EQ_Gamma" : EQ_Gamma = xn.InnerText
                    Case "EQ_R" : EQ_R = xn.InnerText
                    Case "EQ_kH" : EQ_kH = xn.InnerText
                    Case "EQ_Kv_DH" : EQ_Kv_DH = xn.InnerText
                    Case "EQ_S" : EQ_S = xn.InnerText
                    Case "EQ_St" : EQ_St = xn.InnerText
                    Case "EQ_Tc" : EQ_Tc = xn.InnerText
                    Case "EQ_vMax" : EQ_vMax = xn.InnerText
                    Case "EQ_VmaxByAmax" : EQ_VmaxByAmax = xn.InnerText
                    Case "EQ_ZS" : EQ_ZS = xn.InnerText
                    Case "EQ_Fo" : EQ_Fo = xn.InnerText
                    Case "EQ_WallIsRigid" : EQ_WallIsRigid = xn.InnerText
                    Case "EQ_Rmethod" : EQ_Rmethod = xn.InnerText
                    Case "EQ_ITA_alpha" : EQ_ITA_alpha = xn.InnerText
                    Case "EQ_ITA_beta" : EQ_ITA_beta = xn.InnerText
                    Case "EQ_ITA_Us" : EQ_ITA_Us = xn.InnerText
                    Case "EQ_UseWallInertia" : EQ_UseWallInertia = xn.InnerText
                    Case "EQ_UseCustomHwall" : EQ_UseCustomHwall = xn.InnerText
                    Case "EQ_Hwall" : EQ_Hwall = xn.InnerText
                    Case "EQ_HydroDynamic_UsePressures" : EQ_HydroDynamic_UsePressures = xn.InnerText
                    Case "EQ_UseCustomTrapezoid" : EQ_UseCustomTrapezoid = xn.InnerText
                    Case "EQ_TrapTopPercent" : EQ_TrapTopPercent = xn.InnerText
                    Case "EQ_IgnoreFreeWaterHydrodynamic" : EQ_IgnoreFreeWaterHydrodynamic = xn.InnerText
                    Case "EQ_UseAutoActiveSearchFX_EQ" : EQ_UseAutoActiveSearchFX_EQ = xn.InnerText
                    Case "EQ_MO_TO_ROCK" : EQ_MO_TO_ROCK = xn.InnerText
                    Case "MononobeFormulation" : MononobeFormulation = xn.InnerText
                    Case "UseNetWaterForceMethod" : UseNetWaterForceMethod = xn.InnerText
                    Case "Use50PerCentLimitStiffProfiles" : Use50PerCentLimitStiffProfiles = xn.InnerText
                    Case "Use_UserTiebackGEOFS" : Use_UserTiebackGEOFS = xn.InnerText
                    Case "FS_TiebackGEO" : FS_TiebackGEO = xn.InnerText
                    Case "TiebackSTRmode" : TiebackSTRmode = xn.InnerText
                    Case "FS_TiebackSTR" : FS_TiebackSTR = xn.InnerText
                    Case "PassiveMaxPressure" : PassiveMaxPressure = xn.InnerText
                    Case "UseMaxPassivePressure" : UseMaxPassivePressure = xn.InnerText
                    Case "UseElasticityRigidityEquations" : UseElasticityRigidityEquations = xn.InnerText
                    Case "PARATIE_UseConventionalFS" : PARATIE_UseConventionalFS = xn.InnerText
                    Case "UseLongTermConditions" : UseLongTermConditions = xn.InnerText
                    ' Each WedgeSettings case dereferences the member, so a Nothing WedgeSettings
                    ' makes the first of these elements throw.
                    Case "WedgeSettings.UseWedgeOptimization" : WedgeSettings.UseWedgeOptimization = xn.InnerText
                    Case "WedgeSettings.WEDGE_ADJUST_FOR_LIMITS" : WedgeSettings.WEDGE_ADJUST_FOR_LIMITS = xn.InnerText
                    Case "WedgeSettings.Wedge_PAS_DX" : WedgeSettings.Wedge_PAS_DX = xn.InnerText
                    Case "WedgeSettings.Wedge_ACT_DX" : WedgeSettings.Wedge_ACT_DX = xn.InnerText
                    Case "WedgeSettings.Wedge_ForceACT" : WedgeSettings.Wedge_ForceACT = xn.InnerText
                    Case "WedgeSettings.Wedge_ForcePAS" : WedgeSettings.Wedge_ForcePAS = xn.InnerText
                    Case "WedgeSettings.Wedge_ACTmax" : WedgeSettings.Wedge_ACTmax = xn.InnerText
                    Case "WedgeSettings.Wedge_ACTmin" : WedgeSettings.Wedge_ACTmin = xn.InnerText
                    Case "WedgeSettings.Wedge_PASmax" : WedgeSettings.Wedge_PASmax = xn.InnerText
                    Case "WedgeSettings.Wedge_PASmin" : WedgeSettings.Wedge_PASmin = xn.InnerText
                    Case "WedgeSettings.WedgeAnalysisType" : WedgeSettings.WedgeAnalysisType = xn.InnerText
                    Case "WedgeSettings.UsePressureRatingMethod" : WedgeSettings.UsePressureRatingMethod = xn.InnerText
                    Case "WedgeSettings.THETA" : WedgeSettings.THETA = xn.InnerText
                    Case "WedgeSettings.UseDistributionAngleActive" : WedgeSettings.UseDistributionAngleActive = xn.InnerText
                    Case "WedgeSettings.UseActivePressureSmoothing" : WedgeSettings.UseActivePressureSmoothing = xn.InnerText
                    Case "WedgeSettings.SmoothingErrorValue" : WedgeSettings.SmoothingErrorValue = xn.InnerText
                    Case "WedgeSettings.SmoothingError" : WedgeSettings.SmoothingError = xn.InnerText
                    Case "WedgeSettings.CulmansApproach" : WedgeSettings.CulmansApproach = xn.InnerText
                    Case "WedgeSettings.SmoothPassivePressures" : WedgeSettings.SmoothPassivePressures = xn.InnerText
                    Case "UseDifferentCenterWaterEL" : UseDifferentCenterWaterEL = xn.InnerText
                    Case "OptionStoreIntermediateSlopes" : OptionStoreIntermediateSlopes = xn.InnerText
                    Case "IncludeWallFrictionForClays" : IncludeWallFrictionForClays = xn.InnerText
                    Case "SlopeCharacterize" : SlopeCharacterize = xn.InnerText
                    Case "FSslopeMinSuggested" : FSslopeMinSuggested = xn.InnerText
                    ' CALTRANS_Settings is also dereferenced directly here and must already exist.
                    Case "CALTRANS_Settings.AssumeNegativeDisplacementAtBase" : CALTRANS_Settings.AssumeNegativeDisplacementAtBase = xn.InnerText
                    Case "CALTRANS_Settings.mTopStrut" : CALTRANS_Settings.mTopStrut = xn.InnerText
                    Case "CALTRANS_Settings.MultiplyTopStrutForce" : CALTRANS_Settings.MultiplyTopStrutForce = xn.InnerText
                    Case "CALTRANS_Settings.NegPercentDX" : CALTRANS_Settings.NegPercentDX = xn.InnerText
                    Case "CALTRANS_Settings.UseCantileverDeflectionMethod" : CALTRANS_Settings.UseCantileverDeflectionMethod = xn.InnerText
                    Case "CALTRANS_Settings.DoFixDepthPercent" : CALTRANS_Settings.DoFixDepthPercent = xn.InnerText
                    Case "CALTRANS_Settings.OptModifyWL2" : CALTRANS_Settings.OptModifyWL2 = xn.InnerText
                    Case "CALTRANS_Settings.WLbyVAL" : CALTRANS_Settings.WLbyVAL = xn.InnerText
                    Case "Calculate_AxialGEO" : Calculate_AxialGEO = xn.InnerText
                    Case "UseSlopeAutoSearchStartSurface" : UseSlopeAutoSearchStartSurface = xn.InnerText
                    Case "UseArcLengthControl" : UseArcLengthControl = xn.InnerText
                    Case "Algorithm" : Algorithm = xn.InnerText
                    Case "combineAlgos" : combineAlgos = xn.InnerText
                    Case "substepMethod" : substepMethod = xn.InnerText
                    Case "desired_min_it" : desired_min_it = xn.InnerText
                    Case "desired_max_it" : desired_max_it = xn.InnerText
                    Case "max_iterations" : max_iterations = xn.InnerText
                    Case "over_relaxation" : over_relaxation = xn.InnerText
                    Case "UseCustomFEtolerance" : UseCustomFEtolerance = xn.InnerText
                    Case "FE_ConvergeTolerance" : FE_ConvergeTolerance = xn.InnerText
                    Case "FE_resetdisps" : FE_resetdisps = xn.InnerText
                    Case "FE_InitialSubStepIncrement" : FE_InitialSubStepIncrement = xn.InnerText
                    Case "FE_SubStepRelativeTolerance" : FE_SubStepRelativeTolerance = xn.InnerText
                    Case "AnalysisType" : AnalysisType = xn.InnerText
                    Case "dynaDt" : dynaDt = xn.InnerText
                    Case "dynaN" : dynaN = xn.InnerText
                    Case "EQanalysisType" : EQanalysisType = xn.InnerText
                    Case "UseEQx" : UseEQx = xn.InnerText
                    Case "UseEQz" : UseEQz = xn.InnerText
                    Case "multiplyEQx" : multiplyEQx = xn.InnerText
                    Case "multiplyEQz" : multiplyEQz = xn.InnerText
                    Case "EQxTimeHistoryId" : EQxTimeHistoryId = xn.InnerText
                    Case "EQzTimeHistoryId" : EQzTimeHistoryId = xn.InnerText
                    ' Water is dereferenced to set IsTidal, so a stage read without a Water object
                    ' throws when this element is reached.
                    Case "Water.IsTidal" : Water.IsTidal = xn.InnerText
                    Case "UseCustomFSpiles" : UseCustomFSpiles = xn.InnerText
                    Case "FS_PILE_SHAFT" : FS_PILE_SHAFT = xn.InnerText
                    Case "FS_PILE_BEARING" : FS_PILE_BEARING = xn.InnerText
                    Case "PileSTRcode" : PileSTRcode = xn.InnerText
                    Case "InclinoReadType" : InclinoReadType = xn.InnerText
                    Case "FHWA_PECK_SOFT_CLAY_METHOD" : FHWA_PECK_SOFT_CLAY_METHOD = xn.InnerText
                    Case "IncludeRTsoilRESM" : IncludeRTsoilRESM = xn.InnerText
                    Case "WallModelAsLaggingBetweenWalers" : WallModelAsLaggingBetweenWalers = xn.InnerText
                    Case "PHI_MSE_REINF_STR" : PHI_MSE_REINF_STR = xn.InnerText
                    Case "GravityWallSupportMoments" : GravityWallSupportMoments = xn.InnerText
                    Case "MSE_Sliding_METHOD" : MSE_Sliding_METHOD = xn.InnerText
                    Case "HasMSE_FSsliding" : HasMSE_FSsliding = xn.InnerText
                    Case "FS_Sliding_MSE" : FS_Sliding_MSE = xn.InnerText
                    Case "MSE_Bearing_METHOD" : MSE_Bearing_METHOD = xn.InnerText
                    Case "HasMSE_FSbearing" : HasMSE_FSbearing = xn.InnerText
                    Case "FS_Bearing_MSE" : FS_Bearing_MSE = xn.InnerText
                    Case "FS_ROT_MSE" : FS_ROT_MSE = xn.InnerText
                    Case "GRAV_BEARING_AVERAGE_MULT_SUPPORTS" : GRAV_BEARING_AVERAGE_MULT_SUPPORTS = xn.InnerText
                    Case "GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT" : GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT = xn.InnerText
                    Case "MSE_REINF_METHOD" : MSE_REINF_METHOD = xn.InnerText
                    Case "MSE_ExamineLEMmobilization" : MSE_ExamineLEMmobilization = xn.InnerText
                    Case "MSE_LEMmob_FS" : MSE_LEMmob_FS = xn.InnerText
                    Case "MSE_LEMmob_UseMidPoint" : MSE_LEMmob_UseMidPoint = xn.InnerText
                    Case "MSE_LEMmob_ForceMETHOD" : MSE_LEMmob_ForceMETHOD = xn.InnerText
                    Case "MSE_CoherentPressureDiagram" : MSE_CoherentPressureDiagram = xn.InnerText
                    Case "FHWA_UseRotationalFS_ForBasal" : FHWA_UseRotationalFS_ForBasal = xn.InnerText
                    Case "LimitCantileverShear" : LimitCantileverShear = xn.InnerText
                    Case "ShearLimitCantileveFactor" : ShearLimitCantileveFactor = xn.InnerText
                    Case "FHWA_UseWaterThrustInTrapezoid" : FHWA_UseWaterThrustInTrapezoid = xn.InnerText
                    Case "FHWA_MultiplyWaterByKaMult" : FHWA_MultiplyWaterByKaMult = xn.InnerText
                    Case "FS_RES_HeelBlocks" : FS_RES_HeelBlocks = xn.InnerText
                    ' CDate parses with the current culture's date rules. For example, text in
                    ' month-first order such as 03/04 is read as month 3 under a month-first
                    ' culture, and an empty or unparsable text throws.
                    Case "Stage_EndDate" : Stage_EndDate = CDate(xn.InnerText)
                    Case "Stage_StartDate" : Stage_StartDate = CDate(xn.InnerText)
                    ' An element written from Nothing holds no text, so EQ_SoilType comes back as
                    ' an empty String rather than Nothing. TUNNEL_LOAD_COMB_TAG below behaves the
                    ' same way.
                    Case "EQ_SoilType" : EQ_SoilType = xn.InnerText
                    Case "TUNNEL_LOAD_COMB_TAG" : TUNNEL_LOAD_COMB_TAG = xn.InnerText
                    ' List helpers receive the element's children, matching how the writer grouped
                    ' the items under the list's own element name.
                    Case "BasalFS_Methods" : BasalFSmethod.ReadXMLlist(xn.ChildNodes, BasalFS_Methods)
                    Case "MultCode" : MultCodeUse.ReadXMLlist(xn.ChildNodes, MultCode)
                    Case "ActiveCFS"
                        ' The calculator is created only when absent, so an existing one is reused
                        ' and ReadXML runs on it.
                        If ActiveCFS Is Nothing Then ActiveCFS = New ActivePassivePressureCalculator()
                        ActiveCFS.ReadXML(xn.ChildNodes)
                    Case "PassiveCFS"
                        If PassiveCFS Is Nothing Then PassiveCFS = New ActivePassivePressureCalculator()
                        PassiveCFS.ReadXML(xn.ChildNodes)
                    Case "ArchingSettingsNL"
                        If ArchingSettingsNL Is Nothing Then ArchingSettingsNL = New ArchingEquationsLEM()
                        ArchingSettingsNL.ReadXML(xn.ChildNodes)
                    Case "SheetPileCorrosionSettings"
                        If SheetPileCorrosionSettings Is Nothing Then SheetPileCorrosionSettings = New SheetPileCorrosion()
                        SheetPileCorrosionSettings.ReadXML(xn.ChildNodes)
                    ' Envelope readers receive the node itself, not its children, together with
                    ' the member to fill. The writer used the same five names.
                    Case "UPRESSL" : ReadCustomPressureEnvelopeXML(xn, UPRESSL)
                    Case "UPRESSR" : ReadCustomPressureEnvelopeXML(xn, UPRESSR)
                    Case "DR_PRESS" : ReadCustomPressureEnvelopeXML(xn, DR_PRESS)
                    Case "RES_PRESS" : ReadCustomPressureEnvelopeXML(xn, RES_PRESS)
                    Case "EQ_PRESS" : ReadCustomPressureEnvelopeXML(xn, EQ_Press)
                    ' SlopeAutoSearchStart is not created here. It must exist when this element
                    ' appears, and it receives the node itself rather than its child list.
                    Case "SlopeAutoSearchStart" : SlopeAutoSearchStart.ReadFromXML(xn)
                    Case "CustomSlopeSurface" : SurfaceLine.ReadXMLlist(xn.ChildNodes, CustomSlopeSurface)
                    ' MinPressureOpts is not created here, unlike the calculators above, so it
                    ' must exist before this element is read.
                    Case "MinDrivingPressures" : MinPressureOpts.ReadFromXML(xn.ChildNodes)
                    ' RollerCompact is rebuilt from the element's children by the shared list
                    ' helper, in the same way as the other lists.
                    Case "RollerCompact" : RollerLoad.ReadXMLlist(xn.ChildNodes, RollerCompact)
                    ' WaveSettings is dereferenced without a Nothing check and must already exist.
                    Case "WaveAnalysisSettings" : WaveSettings.ReadXML(xn.ChildNodes)
                    Case "InclinometerMomentResult"
                        ' A new object replaces any existing InclinoRead each time this element is
                        ' met, so only the last such element in the list survives.
                        InclinoRead = New InclinometerMomentResult
                        InclinoRead.ReadXML(xn.ChildNodes)
                    ' SoilReinforcementOpts is dereferenced directly and must already exist.
                    Case "SoilReinforcementStageParameters" : SoilReinforcementOpts.ReadXML(xn.ChildNodes)
                    ' Each MSE envelope is chosen by its own element name here and filled in
                    ' place, so all three members must exist.
                    Case "MSEenvelope_Generic" : MSEenvelope_Generic.ReadXML(xn.ChildNodes)
                    Case "MSEenvelope_Strips" : MSEenvelope_Strips.ReadXML(xn.ChildNodes)
                    Case "MSEenvelope_WireGrids" : MSEenvelope_WireGrids.ReadXML(xn.ChildNodes)
                    ' FloodSettings must already exist. It is not created here even though the
                    ' writer may have skipped it.
                    Case "FloodSettings" : FloodSettings.ReadXML(xn.ChildNodes)
                    ' UnsatSettings is read through ReadFromXML on the existing object, so it too
                    ' must be non-Nothing when this element is present.
                    Case "UnsatSettings" : UnsatSettings.ReadFromXML(xn.ChildNodes)
                End Select
            Next
        End Sub




    End Class

End Module
End Namespace
