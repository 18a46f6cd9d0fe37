' Copies one Stage's analysis settings into another Stage. Copy is the outer entry point. It makes
' the target if needed and may copy the name. It then always runs Copy_Methods with every optional
' part switched on, and after that copies the surface, the base-wall flag and the water data if
' asked. Copy_Methods copies plain settings field by field. Nested settings objects are handled
' through their own Copy, CopyTo, CopyList or Clone members. If some of those objects are Nothing
' on the source, it creates defaults on the source first, so the source Stage can also change.
' Failures while copying pressure arrays or code lists are caught and replaced by fallback values
' instead of being passed to the caller.
Imports DEEPEX2014.MOD_LIST_STAGE_MATERIAL
Imports DEEPEX2014.MOD_LoadCases
Imports Clipper2Lib
Imports DEEPEX2014.MOD_3D_Section
Imports DEEPEX2014.MOD_3D_Project
Imports DeepEx
Namespace DEEPEX2014
Partial Module MOD_StageClass

    Partial Public Class Stage

        ''' <summary>
        ''' ST2 is ByRef, so a caller that passes a Nothing variable gets back the Stage created
        ''' here. Copy_Methods runs before the surface and water steps, so those steps write into a
        ''' target whose method settings are already in place.
        ''' </summary>
        Public Sub Copy(ByRef ST2 As Stage, ByVal CopyWallActive As Boolean, ByVal CopySurface As Boolean, ByVal OptCopyWater As Boolean, ByVal OptCopyName As Boolean)
            If ST2 Is Nothing Then ST2 = New Stage
            If OptCopyName = True Then ST2.Name = Name
            ' The arguments switch on soil code options, custom pressures, custom slope surfaces
            ' and wall friction. DoNotCopyAnalysisType is False, so AnalysisType is copied as
            ' well.
            Copy_Methods(ST2, True, True, True, False, True)
            If CopySurface = True Then
                ' Surface data is copied only on request. Otherwise ST2 keeps its own surface.
                CopyStage_Surface(ST2)
            End If
            If CopyWallActive = True Then
                ST2.BaseWallIsActive = BaseWallIsActive
            End If
            If OptCopyWater = True Then
                ' Copy_Methods has already copied the IsTidal and flood-load flags of Water. This
                ' call copies the rest of the water data from this Stage into ST2.Water.
                CopyStage_WaterData(Water, ST2.Water)
            End If
        End Sub

        ''' <summary>
        ''' The Boolean flags are declared ByRef but are only read here. DoNotCopyAnalysisType set
        ''' to True keeps the target's own AnalysisType. When CopyWallFriction is False, the target
        ''' keeps its UseWallFRA and UseWallFRP values.
        ''' </summary>
        Public Sub Copy_Methods(ByRef ST2 As MOD_StageClass.Stage, ByRef CopySoilCodeOptionsB As Boolean, ByRef CopyCustomPressuresB As Boolean, ByRef CopyCustomSlopeSurfaces As Boolean, ByRef DoNotCopyAnalysisType As Boolean, Optional ByVal CopyWallFriction As Boolean = True)
            Dim I As Integer
            Dim J As Integer
            ' Copy_Methods can also be called on its own, so it makes its own target when given
            ' Nothing.
            If ST2 Is Nothing Then ST2 = New Stage
            ST2.AnalyzeSlopeStability = AnalyzeSlopeStability
            ST2.Calculate_BasalFS = Calculate_BasalFS
            ' This instance is used only as the object that runs Copy, which writes
            ' BasalFS_Methods into ST2.BasalFS_Methods.
            Dim MyBasalFSmethods As New BasalFSmethod(0)
            MyBasalFSmethods.Copy(BasalFS_Methods, ST2.BasalFS_Methods)
            ST2.WallConditions = WallConditions
            ST2.PerformConsolidation = PerformConsolidation
            ST2.Clough_Calculate = Clough_Calculate
            ST2.Converge = Converge
            ST2.Drive_PressureMethod = Drive_PressureMethod
            ST2.PerformStrengthReductionAnalysis = PerformStrengthReductionAnalysis
            ST2.DriveType_PressuresBelowGrade = DriveType_PressuresBelowGrade
            ' These nested settings are copied member by member into ST2's own
            ' Drive_ActiveSlopeSettingsBelowGrade. The target does not get the source object
            ' itself.
            ST2.Drive_ActiveSlopeSettingsBelowGrade.PressureStart = Drive_ActiveSlopeSettingsBelowGrade.PressureStart
            ST2.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope = Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope
            ST2.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT = Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT
            ST2.Drive_ActiveSlopeSettingsBelowGrade.UseH = Drive_ActiveSlopeSettingsBelowGrade.UseH
            ST2.Drive_ActiveSlopeSettingsBelowGrade.mH = Drive_ActiveSlopeSettingsBelowGrade.mH
            ST2.Bearing_Capacity_Equation = Bearing_Capacity_Equation
            ST2.Drive_Ka_Htri = Drive_Ka_Htri
            ST2.Drive_Ka_HtriBot = Drive_Ka_HtriBot
            ST2.Drive_Ka_Mult = Drive_Ka_Mult
            ST2.Drive_KaKoRat = Drive_KaKoRat
            ST2.Drive_Use3D = Drive_Use3D
            ST2.Drive_3DUseSimpleWedge = Drive_3DUseSimpleWedge
            ST2.FHWA_UseRotationalFS_ForBasal = FHWA_UseRotationalFS_ForBasal
            ST2.FS_RES_HeelBlocks = FS_RES_HeelBlocks
            ST2.Drive_TwoStep_RM1 = Drive_TwoStep_RM1
            ST2.Drive_TwoStep_RM2 = Drive_TwoStep_RM2
            ST2.Drive_TwoStep_PERCENT = Drive_TwoStep_PERCENT
            ST2.mClay = mClay
            ST2.Drive_KaTrap_UseHdefinition = Drive_KaTrap_UseHdefinition

            ST2.Drive_AdaptiveApparent_HtriangType = Drive_AdaptiveApparent_HtriangType
            ST2.Drive_AdaptiveApparent_HsupBot = Drive_AdaptiveApparent_HsupBot
            ST2.Drive_AdaptiveApparent_HsupTop = Drive_AdaptiveApparent_HsupTop
            ST2.Drive_AdaptiveApparent_PressureMethod = Drive_AdaptiveApparent_PressureMethod
            ST2.Drive_AdaptiveApparent_mKa = Drive_AdaptiveApparent_mKa
            ST2.Drive_AdaptiveApparent_UsePeckForSu = Drive_AdaptiveApparent_UsePeckForSu
            ST2.Drive_AdaptiveApparent_mHthrust = Drive_AdaptiveApparent_mHthrust
            ST2.Drive_UseHfromBrokenSlope = Drive_UseHfromBrokenSlope


            ST2.Drive_FluidPressureMode = Drive_FluidPressureMode
            ST2.mDriveFluid_GWT = mDriveFluid_GWT
            ST2.mDriveFluid_AboveGWT = mDriveFluid_AboveGWT
            ST2.FixedEarth = FixedEarth
            ST2.FreeEarth = FreeEarth
            ST2.UseRowesMomentReduction = UseRowesMomentReduction

            ST2.FS_STR_Wall = FS_STR_Wall
            ST2.Use_FS_AxialGeotech_ForOpt = Use_FS_AxialGeotech_ForOpt
            ST2.USE_FS_HYD_ForOpt = USE_FS_HYD_ForOpt

            ST2.Multi_Auto = Multi_Auto
            ST2.Multi_DistributeF = Multi_DistributeF
            ST2.Multi_Fixed = Multi_Fixed
            ST2.Mutli_PreviousDx = Mutli_PreviousDx

            ST2.Resist_PressureMethod = Resist_PressureMethod
            ST2.Resist_Ko_M = Resist_Ko_M
            ST2.Resist_KpDIV = Resist_KpDIV
            ST2.Resist_IgnorePassiveForEmbedmentDepth = Resist_IgnorePassiveForEmbedmentDepth
            ST2.Resist_IgnorePasssiveDepth = Resist_IgnorePasssiveDepth
            ' RES_PassiveSlopeSettings is copied member by member in the same way, into the
            ' target's own object.
            ST2.RES_PassiveSlopeSettings.PressureStart = RES_PassiveSlopeSettings.PressureStart
            ST2.RES_PassiveSlopeSettings.DepthToStart = RES_PassiveSlopeSettings.DepthToStart
            ST2.RES_PassiveSlopeSettings.PassiveSlope = RES_PassiveSlopeSettings.PassiveSlope
            ST2.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT = RES_PassiveSlopeSettings.PassiveSlopeBelowGWT
            ST2.RES_Use3D = RES_Use3D
            ST2.RES_PassiveSofteningDepth = RES_PassiveSofteningDepth
            ST2.RES_UsePassiveSofteningCohesion = RES_UsePassiveSofteningCohesion

            ST2.Stage_Duration = Stage_Duration
            ST2.Stage_EndDate = Stage_EndDate
            ST2.Stage_Overlap = Stage_Overlap
            ST2.Stage_StartDate = Stage_StartDate
            ST2.UndrainedAnalysis = UndrainedAnalysis

            ST2.Use_FS_Embed = Use_FS_Embed
            ST2.Use_FS_PAS = Use_FS_PAS
            ST2.Use_FS_ROT = Use_FS_ROT
            ST2.Use_FS_ROT_NETMETHOD = Use_FS_ROT_NETMETHOD
            ST2.Use_FS_Circular = Use_FS_Circular
            ST2.Use_FS_TipWedge = Use_FS_TipWedge
            ST2.FS_ROT_WALL_CAPACITY_OPTION = FS_ROT_WALL_CAPACITY_OPTION
            ST2.FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION = FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION
            ST2.UserWallMCAP = UserWallMCAP

            ST2.CircularFS_SlopeMethod = CircularFS_SlopeMethod

            ST2.UseAutoSchedule = UseAutoSchedule
            ST2.UseCost = UseCost
            ST2.UseWallAxial = UseWallAxial
            ST2.IncludeWallWeight = IncludeWallWeight
            ' The wall friction flags are optional. Copy always passes True, so only direct
            ' callers of Copy_Methods can leave the target's friction settings unchanged.
            If CopyWallFriction = True Then
                ST2.UseWallFRA = UseWallFRA
                ST2.UseWallFRP = UseWallFRP
            End If

            ST2.UseWallFS = UseWallFS
            ST2.UseWallKaC = UseWallKaC
            ST2.UseWallKpC = UseWallKpC
            ST2.RESIST_KP_EQUATION_DFR = RESIST_KP_EQUATION_DFR

            ST2.SETTL_Calc = SETTL_Calc
            ST2.SETTL_DcminF = SETTL_DcminF
            ST2.SETTL_DsF = SETTL_DsF
            ST2.SETTL_nD = SETTL_nD
            ST2.SETTL_Spring_Clough = SETTL_Spring_Clough
            ST2.SETTL_SupportsArePermanent = SETTL_SupportsArePermanent
            ST2.SETTL_iFP = SETTL_iFP
            ST2.Clough_Factors = Clough_Factors
            ST2.SETTL_RAT_CANT = SETTL_RAT_CANT
            ST2.SETTL_RAT_SUP_INPLACE = SETTL_RAT_SUP_INPLACE
            ST2.SETTL_RAT_SUP_REMOVED = SETTL_RAT_SUP_REMOVED
            ST2.STRIP_UseParatie = STRIP_UseParatie
            ST2.STRIP_BETA = STRIP_BETA

            ST2.Use_Zcut = Use_Zcut
            ST2.Zcut = Zcut
            ST2.WallBeamAnalysisType = WallBeamAnalysisType
            ST2.WallBeam_NegativeMomentPercent = WallBeam_NegativeMomentPercent
            ' When the soil code options are copied, the target's MultCode list is rebuilt from
            ' the source. When they are not copied, the target keeps its own list, and only an
            ' empty list gets a default entry.
            If CopySoilCodeOptionsB = True Then
                ST2.SoilCode_Case = SoilCode_Case
                ST2.SoilCode_Index = SoilCode_Index
                ST2.SoilCode_Use = SoilCode_Use
                ST2.TUNNEL_LOAD_COMB_TAG = TUNNEL_LOAD_COMB_TAG
                ST2.UseMultipleCodes = UseMultipleCodes
                ' The list is cleared first and then filled with clones of the source entries. The
                ' two Stages therefore do not share MultCodeUse objects.
                ST2.MultCode.Clear()
                Try
                    ' If MultCode is Nothing, reading Count throws here and the Catch branch runs
                    ' before anything is added.
                    I = MultCode.Count - 1
                    For Each MC As MultCodeUse In MultCode
                        ST2.MultCode.Add(MC.Clone)
                    Next
                Catch ex As Exception
                    'External Code Might Have Been Removed So Ignore
                    I = UserSoilCodes.Count - 1
                    ' In the fallback, entries cloned before a failure stay in place. A single
                    ' default entry with UseCode True is added only when nothing was cloned.
                    If ST2.MultCode.Count = 0 Then ST2.MultCode.Add(New MultCodeUse With {.UseCode = True})
                End Try
            Else
                Try
                    I = UserSoilCodes.Count - 1
                    If ST2.MultCode.Count = 0 Then ST2.MultCode.Add(New MultCodeUse With {.UseCode = False})
                Catch ex As Exception
                End Try
            End If

            ST2.mElasticLoads = mElasticLoads
            ST2.UsePassiveInteractionFactor = UsePassiveInteractionFactor
            ST2.DeadManInteractionFactor = DeadManInteractionFactor

            ST2.EQ_ax = EQ_ax
            ST2.EQ_ay = EQ_ay
            ST2.EQ_UseCodeAx = EQ_UseCodeAx
            ST2.EQ_CodeIndex = EQ_CodeIndex
            ST2.EQ_Hexc = EQ_Hexc
            ST2.EQ_Method = EQ_Method
            ST2.EQ_Use = EQ_Use
            ST2.EQ_B = EQ_B
            ST2.EQ_kFlag = EQ_kFlag
            ST2.EQ_Ru = EQ_Ru
            ST2.EQ_Ubot = EQ_Ubot
            ST2.EQ_Utop = EQ_Utop
            ST2.EQ_Zbot = EQ_Zbot
            ST2.EQ_Ztop = EQ_Ztop
            ST2.EQ_aHbase = EQ_aHbase
            ST2.EQ_aMax = EQ_aMax
            ST2.EQ_DXallowDes = EQ_DXallowDes
            ST2.EQ_Gamma = EQ_Gamma
            ST2.EQ_R = EQ_R
            ST2.EQ_kH = EQ_kH
            ST2.EQ_Kv_DH = EQ_Kv_DH
            ST2.EQ_S = EQ_S
            ST2.EQ_St = EQ_St
            ST2.EQ_Tc = EQ_Tc
            ST2.EQ_vMax = EQ_vMax
            ST2.EQ_VmaxByAmax = EQ_VmaxByAmax
            ST2.EQ_ZS = EQ_ZS
            ST2.EQ_Fo = EQ_Fo

            ST2.EQ_UseCodeAx = EQ_UseCodeAx
            ST2.EQ_SoilType = EQ_SoilType
            ST2.EQ_WallIsRigid = EQ_WallIsRigid

            ST2.EQ_Rmethod = EQ_Rmethod
            ST2.EQ_ITA_alpha = EQ_ITA_alpha
            ST2.EQ_ITA_beta = EQ_ITA_beta
            ST2.EQ_ITA_Us = EQ_ITA_Us
            ST2.EQ_UseWallInertia = EQ_UseWallInertia
            ST2.EQ_UseCustomHwall = EQ_UseCustomHwall
            ST2.EQ_Hwall = EQ_Hwall
            ST2.EQ_HydroDynamic_UsePressures = EQ_HydroDynamic_UsePressures
            ST2.EQ_UseCustomTrapezoid = EQ_UseCustomTrapezoid
            ST2.EQ_TrapTopPercent = EQ_TrapTopPercent
            ST2.EQ_IgnoreFreeWaterHydrodynamic = EQ_IgnoreFreeWaterHydrodynamic

            ST2.EQ_UseAutoActiveSearchFX_EQ = EQ_UseAutoActiveSearchFX_EQ
            ST2.EQ_MO_TO_ROCK = EQ_MO_TO_ROCK
            ST2.UseNetWaterForceMethod = UseNetWaterForceMethod
            ST2.Use50PerCentLimitStiffProfiles = Use50PerCentLimitStiffProfiles

            ST2.MononobeFormulation = MononobeFormulation
            ST2.Use_UserTiebackGEOFS = Use_UserTiebackGEOFS
            ST2.FS_TiebackGEO = FS_TiebackGEO
            ST2.TiebackSTRmode = TiebackSTRmode
            ST2.FS_TiebackSTR = FS_TiebackSTR
            ST2.PassiveMaxPressure = PassiveMaxPressure
            ST2.UseMaxPassivePressure = UseMaxPassivePressure
            ST2.UseElasticityRigidityEquations = UseElasticityRigidityEquations
            ST2.PARATIE_UseConventionalFS = PARATIE_UseConventionalFS
            ST2.UseLongTermConditions = UseLongTermConditions
            ' WedgeSettings is copied field by field into the target's existing object, like the
            ' other nested settings above.
            ST2.WedgeSettings.UseWedgeOptimization = WedgeSettings.UseWedgeOptimization
            ST2.WedgeSettings.WEDGE_ADJUST_FOR_LIMITS = WedgeSettings.WEDGE_ADJUST_FOR_LIMITS
            ST2.WedgeSettings.Wedge_PAS_DX = WedgeSettings.Wedge_PAS_DX
            ST2.WedgeSettings.Wedge_ACT_DX = WedgeSettings.Wedge_ACT_DX
            ST2.WedgeSettings.Wedge_ForceACT = WedgeSettings.Wedge_ForceACT
            ST2.WedgeSettings.Wedge_ForcePAS = WedgeSettings.Wedge_ForcePAS
            ST2.WedgeSettings.Wedge_ACTmax = WedgeSettings.Wedge_ACTmax
            ST2.WedgeSettings.Wedge_ACTmin = WedgeSettings.Wedge_ACTmin
            ST2.WedgeSettings.Wedge_PASmax = WedgeSettings.Wedge_PASmax
            ST2.WedgeSettings.Wedge_PASmin = WedgeSettings.Wedge_PASmin
            ST2.WedgeSettings.WedgeAnalysisType = WedgeSettings.WedgeAnalysisType
            ST2.WedgeSettings.UsePressureRatingMethod = WedgeSettings.UsePressureRatingMethod
            ST2.WedgeSettings.THETA = WedgeSettings.THETA
            ST2.WedgeSettings.UseDistributionAngleActive = WedgeSettings.UseDistributionAngleActive
            ST2.WedgeSettings.SmoothingError = WedgeSettings.SmoothingError
            ST2.WedgeSettings.SmoothingErrorValue = WedgeSettings.SmoothingErrorValue
            ST2.WedgeSettings.UseActivePressureSmoothing = WedgeSettings.UseActivePressureSmoothing
            ST2.WedgeSettings.SmoothPassivePressures = WedgeSettings.SmoothPassivePressures
            ST2.UseDifferentCenterWaterEL = UseDifferentCenterWaterEL
            ST2.OptionStoreIntermediateSlopes = OptionStoreIntermediateSlopes
            ST2.IncludeWallFrictionForClays = IncludeWallFrictionForClays
            ST2.SlopeCharacterize = SlopeCharacterize
            ST2.FSslopeMinSuggested = FSslopeMinSuggested
            ' CALTRANS_Settings is copied member by member into ST2.CALTRANS_Settings. ST2's own
            ' object is kept.
            ST2.CALTRANS_Settings.AssumeNegativeDisplacementAtBase = CALTRANS_Settings.AssumeNegativeDisplacementAtBase
            ST2.CALTRANS_Settings.mTopStrut = CALTRANS_Settings.mTopStrut
            ST2.CALTRANS_Settings.MultiplyTopStrutForce = CALTRANS_Settings.MultiplyTopStrutForce
            ST2.CALTRANS_Settings.NegPercentDX = CALTRANS_Settings.NegPercentDX
            ST2.CALTRANS_Settings.UseCantileverDeflectionMethod = CALTRANS_Settings.UseCantileverDeflectionMethod
            ST2.CALTRANS_Settings.DoFixDepthPercent = CALTRANS_Settings.DoFixDepthPercent
            ST2.CALTRANS_Settings.OptModifyWL2 = CALTRANS_Settings.OptModifyWL2
            ST2.CALTRANS_Settings.WLbyVAL = CALTRANS_Settings.WLbyVAL
            ST2.Calculate_AxialGEO = Calculate_AxialGEO
            ' A missing calculator is first created on the source Stage itself. CopyTo then fills
            ' the target's calculator, so after the call both Stages hold one.
            If ActiveCFS Is Nothing Then ActiveCFS = New MOD_SlopeActivePassive.ActivePassivePressureCalculator
            If PassiveCFS Is Nothing Then PassiveCFS = New MOD_SlopeActivePassive.ActivePassivePressureCalculator
            ActiveCFS.CopyTo(ST2.ActiveCFS)
            PassiveCFS.CopyTo(ST2.PassiveCFS)
            ' ArchingSettingsNL follows the same rule: it is created on the source if it is
            ' missing, and then copied into the target's object.
            If ArchingSettingsNL Is Nothing Then ArchingSettingsNL = New MOD_ArchingLEM.ArchingEquationsLEM
            ArchingSettingsNL.CopyTo(ST2.ArchingSettingsNL)
            ' SheetPileCorrosionSettings is also created on the source when missing, before it is
            ' copied into the target.
            If SheetPileCorrosionSettings Is Nothing Then SheetPileCorrosionSettings = New MOD_SheetPileCorrosion.SheetPileCorrosion
            SheetPileCorrosionSettings.Copy(ST2.SheetPileCorrosionSettings, True)
            ST2.IncludeRTsoilRESM = IncludeRTsoilRESM

            ' Five pressure lists are copied here: UPRESSL, UPRESSR, DR_PRESS, RES_PRESS and
            ' EQ_Press. In each one, the target's P and Y arrays are resized to the source's upper
            ' bound and filled one element at a time. For example, if source P has upper bound 3,
            ' both target arrays become four elements long and J runs from 0 to 3.
            If CopyCustomPressuresB = True Then
                Try
                    ' A Nothing P array makes GetUpperBound throw. A Y array shorter than P throws
                    ' partway through the loop. Either way the Catch branch runs. ReDim without
                    ' Preserve then throws away any elements copied so far.
                    I = UPRESSL.P.GetUpperBound(0)
                    ReDim ST2.UPRESSL.P(I)
                    ReDim ST2.UPRESSL.Y(I)
                    For J = 0 To I
                        ST2.UPRESSL.P(J) = UPRESSL.P(J)
                        ST2.UPRESSL.Y(J) = UPRESSL.Y(J)
                    Next
                Catch ex As Exception
                    'BAD DATA SKIP
                    I = 1
                    ReDim ST2.UPRESSL.P(I)
                    ReDim ST2.UPRESSL.Y(I)
                    ' The fallback arrays have upper bound 1 and hold default values, except that
                    ' Y(1) is set to -1 as a marker for bad data that was skipped.
                    ST2.UPRESSL.Y(I) = -1 'mark
                End Try

                Try
                    ' UPRESSR uses the same copy-or-mark scheme as UPRESSL.
                    I = UPRESSR.P.GetUpperBound(0)
                    ReDim ST2.UPRESSR.P(I)
                    ReDim ST2.UPRESSR.Y(I)
                    For J = 0 To I
                        ST2.UPRESSR.P(J) = UPRESSR.P(J)
                        ST2.UPRESSR.Y(J) = UPRESSR.Y(J)
                    Next
                Catch ex As Exception
                    'BAD DATA SKIP
                    I = 1
                    ReDim ST2.UPRESSR.P(I)
                    ReDim ST2.UPRESSR.Y(I)
                    ST2.UPRESSR.Y(I) = -1 'mark
                End Try

                Try
                    ' DR_PRESS uses the same copy-or-mark scheme. On failure the target gets
                    ' two-element arrays with Y(1) set to -1.
                    I = DR_PRESS.P.GetUpperBound(0)
                    ReDim ST2.DR_PRESS.P(I)
                    ReDim ST2.DR_PRESS.Y(I)
                    For J = 0 To I
                        ST2.DR_PRESS.P(J) = DR_PRESS.P(J)
                        ST2.DR_PRESS.Y(J) = DR_PRESS.Y(J)
                    Next
                Catch ex As Exception
                    'BAD DATA SKIP
                    I = 1
                    ReDim ST2.DR_PRESS.P(I)
                    ReDim ST2.DR_PRESS.Y(I)
                    ST2.DR_PRESS.Y(I) = -1 'mark
                End Try


                Try
                    ' RES_PRESS uses the same copy-or-mark scheme as the lists above.
                    I = RES_PRESS.P.GetUpperBound(0)
                    ReDim ST2.RES_PRESS.P(I)
                    ReDim ST2.RES_PRESS.Y(I)
                    For J = 0 To I
                        ST2.RES_PRESS.P(J) = RES_PRESS.P(J)
                        ST2.RES_PRESS.Y(J) = RES_PRESS.Y(J)
                    Next
                Catch ex As Exception
                    'BAD DATA SKIP
                    I = 1
                    ReDim ST2.RES_PRESS.P(I)
                    ReDim ST2.RES_PRESS.Y(I)
                    ST2.RES_PRESS.Y(I) = -1 'mark
                End Try


                Try
                    ' Unlike the other lists, a Nothing P or Y here is not treated as bad data.
                    ' The block is skipped and ST2 keeps its existing EQ_Press arrays. The Catch
                    ' branch runs only for failures such as Y being shorter than P.
                    If IsNothing(EQ_Press.P) = False And IsNothing(EQ_Press.Y) = False Then
                        I = EQ_Press.P.GetUpperBound(0)
                        ReDim ST2.EQ_Press.P(I)
                        ReDim ST2.EQ_Press.Y(I)
                        For J = 0 To I
                            ST2.EQ_Press.P(J) = EQ_Press.P(J)
                            ST2.EQ_Press.Y(J) = EQ_Press.Y(J)
                        Next
                    End If
                Catch ex As Exception
                    'BAD DATA SKIP
                    I = 1
                    ReDim ST2.EQ_Press.P(I)
                    ReDim ST2.EQ_Press.Y(I)
                    ST2.EQ_Press.Y(I) = -1 'mark
                End Try
            End If

            ' This flag is copied every time. The start surface it refers to is copied only when
            ' CopyCustomSlopeSurfaces is True, so otherwise the flag is paired with the target's
            ' own start surface.
            ST2.UseSlopeAutoSearchStartSurface = UseSlopeAutoSearchStartSurface
            If CopyCustomSlopeSurfaces = True Then
                ' ST1 is used only as the object that runs Copy, both for the surface list and for
                ' SlopeAutoSearchStart.
                Dim ST1 As ModBorings.SurfaceLine = New ModBorings.SurfaceLine
                ' The target list is cleared and refilled with new SurfaceLine objects, one per
                ' source line. The two Stages therefore do not share surface line objects.
                ST2.CustomSlopeSurface.Clear()
                For Each SL As ModBorings.SurfaceLine In CustomSlopeSurface
                    J += 1
                    Dim SL2 As New ModBorings.SurfaceLine
                    ST1.Copy(SL, SL2)
                    ST2.CustomSlopeSurface.Add(SL2)
                Next
                ' The auto-search start surface is written into ST2's existing
                ' SlopeAutoSearchStart object.
                ST1.Copy(SlopeAutoSearchStart, ST2.SlopeAutoSearchStart)
            End If

            ' A missing MinPressureOpts is created on the source before its values are copied into
            ' ST2.MinPressureOpts.
            If MinPressureOpts Is Nothing Then MinPressureOpts = New MOD_MinPressuresClass.MinDrivingPressures
            MinPressureOpts.CopyTo(ST2.MinPressureOpts)
            ' The roller compaction list is copied through the shared RollerLoad.CopyList helper,
            ' from RollerCompact into ST2.RollerCompact.
            MOD_Compaction_Pressures.RollerLoad.CopyList(RollerCompact, ST2.RollerCompact)

            ' From here on, the finite element solver settings (tolerances, algorithm, iteration
            ' limits and substepping) are copied one value at a time.
            ST2.UseArcLengthControl = UseArcLengthControl
            ST2.UseCustomFEtolerance = UseCustomFEtolerance
            ST2.FE_ConvergeTolerance = FE_ConvergeTolerance
            ST2.FE_resetdisps = FE_resetdisps
            ST2.Algorithm = Algorithm
            ST2.combineAlgos = combineAlgos
            ST2.substepMethod = substepMethod
            ST2.max_iterations = max_iterations
            ST2.desired_max_it = desired_max_it
            ST2.desired_min_it = desired_min_it
            ST2.over_relaxation = over_relaxation
            ST2.FE_InitialSubStepIncrement = FE_InitialSubStepIncrement
            ST2.FE_SubStepRelativeTolerance = FE_SubStepRelativeTolerance
            ' AnalysisType is copied unless DoNotCopyAnalysisType is set.
            If DoNotCopyAnalysisType = False Then ST2.AnalysisType = AnalysisType
            ST2.dynaDt = dynaDt
            ST2.dynaN = dynaN
            ST2.EQanalysisType = EQanalysisType
            ST2.UseEQx = UseEQx
            ST2.UseEQz = UseEQz
            ST2.multiplyEQx = multiplyEQx
            ST2.multiplyEQz = multiplyEQz
            ST2.EQxTimeHistoryId = EQxTimeHistoryId
            ST2.EQzTimeHistoryId = EQzTimeHistoryId
            ' WaveSettings, TunnelOpts, SoilReinforcementOpts, the three MSE envelopes,
            ' FloodSettings and UnsatSettings are assigned from Clone rather than directly. None
            ' of them is created when missing, so each one must not be Nothing on the source when
            ' this method runs.
            ST2.WaveSettings = WaveSettings.Clone
            ' Only these three Water flags are copied here. The rest of the water data reaches the
            ' target only through Copy when OptCopyWater is True.
            ST2.Water.IsTidal = Water.IsTidal
            ST2.Water.WaterFlowAreFloodLoads = Water.WaterFlowAreFloodLoads
            ST2.Water.WavesAreFloodLoads = Water.WavesAreFloodLoads
            ST2.UseCustomFSpiles = UseCustomFSpiles
            ST2.FS_PILE_SHAFT = FS_PILE_SHAFT
            ST2.FS_PILE_BEARING = FS_PILE_BEARING
            ST2.PileSTRcode = PileSTRcode
            ST2.TunnelOpts = TunnelOpts.Clone
            ST2.FHWA_PECK_SOFT_CLAY_METHOD = FHWA_PECK_SOFT_CLAY_METHOD
            ST2.WallModelAsLaggingBetweenWalers = WallModelAsLaggingBetweenWalers
            ST2.SoilReinforcementOpts = SoilReinforcementOpts.Clone
            ST2.PHI_MSE_REINF_STR = PHI_MSE_REINF_STR
            ST2.MSEenvelope_Generic = MSEenvelope_Generic.Clone
            ST2.MSEenvelope_Strips = MSEenvelope_Strips.Clone
            ST2.MSEenvelope_WireGrids = MSEenvelope_WireGrids.Clone
            ST2.GravityWallSupportMoments = GravityWallSupportMoments
            ST2.MSE_Sliding_METHOD = MSE_Sliding_METHOD
            ST2.MSE_Bearing_METHOD = MSE_Bearing_METHOD
            ST2.GRAV_BEARING_AVERAGE_MULT_SUPPORTS = GRAV_BEARING_AVERAGE_MULT_SUPPORTS
            ST2.GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT = GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT
            ST2.MSE_REINF_METHOD = MSE_REINF_METHOD
            ST2.MSE_ExamineLEMmobilization = MSE_ExamineLEMmobilization
            ST2.MSE_LEMmob_FS = MSE_LEMmob_FS
            ST2.MSE_LEMmob_UseMidPoint = MSE_LEMmob_UseMidPoint
            ST2.MSE_LEMmob_ForceMETHOD = MSE_LEMmob_ForceMETHOD
            ST2.MSE_CoherentPressureDiagram = MSE_CoherentPressureDiagram
            ST2.FloodSettings = FloodSettings.Clone
            ST2.LimitCantileverShear = LimitCantileverShear
            ST2.ShearLimitCantileveFactor = ShearLimitCantileveFactor
            ST2.FHWA_UseWaterThrustInTrapezoid = FHWA_UseWaterThrustInTrapezoid
            ST2.FHWA_MultiplyWaterByKaMult = FHWA_MultiplyWaterByKaMult
            ' A missing HelicalSettings is created on the source. CopyTo then receives the target
            ' object together with the shared MOD_3D_Project.Project3D.GeneralInfo.
            If HelicalSettings Is Nothing Then HelicalSettings = New MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings
            HelicalSettings.CopyTo(ST2.HelicalSettings, MOD_3D_Project.Project3D.GeneralInfo)
            ' UnsatSettings is cloned last. Like the other Clone calls, it needs a non-Nothing
            ' source value.
            ST2.UnsatSettings = UnsatSettings.Clone

        End Sub


    End Class
End Module
End Namespace
