' Holds the settings and computed results for one stage of a staged retaining-wall analysis, plus
' module-level integer codes for the wall condition. In this part, Stage has no logic beyond its
' constructor, which seeds the basal stability method list. Every other member here is a public
' field that other code reads and writes directly. Option fields are plain Integers compared
' against the Const codes declared beside them, so a field with no initializer starts at 0; in
' most groups shown, 0 is the first listed code, while Algorithm starts at 2. Many results sit
' next to a Boolean calculated flag that records whether the stored value is current.
Imports System.Math
Imports System.Text.Json
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Stages

Namespace DEEPEX2014
Partial Public Module MOD_StageClass

    ''' <summary>
    ''' Codes for Stage.WallConditions, which defaults to 0, so a new Stage starts in the general
    ''' condition.
    ''' </summary>
    Public Const WallConditions_General As Integer = 0
    Public Const WallConditions_Temporary As Integer = 1
    Public Const WallConditions_Permanent As Integer = 2
    Public Const WallConditions_Extreme As Integer = 3

    Partial Public Class Stage

        Public Name As String

        Public Converge As Double
        ''' <summary>
        ''' Undimensioned arrays, so both are Nothing on a fresh Stage until assigned and must be
        ''' checked before indexing or reading Length.
        ''' </summary>
        Public SurfaceL() As Dpoint
        Public SurfaceR() As Dpoint

        ''' <summary>
        ''' Created by its initializer, so Water is never Nothing on a newly built Stage and can be
        ''' used before any input is loaded.
        ''' </summary>
        Public Water As New MODwater.GroundWaterStageData
        Public GRP_L As DetectionPath
        Public GRP_R As DetectionPath

        ''''''''''''''' QUAY DRIVING WALL '''

        Public DR_Side As Integer

        ''' <summary>
        ''' Like the other calculated flags, this starts False, so a fresh Stage reports nothing as
        ''' computed.
        ''' </summary>
        Public SpringIsCalculated As Boolean

        Public FEM_IsCalculated As Boolean
        Public FEM_ResultsAvailable As Boolean

        Public Drive_PressureMethod As Integer

        Public Drive_Ka_Htri As Double
        Public Drive_Ka_HtriBot As Double
        Public Drive_Ka_Mult As Double ' multiply Ka trapezoid by this factor for soil below GeneralWall Condition

        Public FHWA_UseRotationalFS_ForBasal As Boolean = True ' use the rotational FS to establish reduced strength for Basal FS IF basal is not ru=0 condition

        Public Drive_KaKoRat As Double ' ratio for rat_kako
        Public Drive_TwoStep_RM1 As Double ' ratio for rat_kako
        Public Drive_TwoStep_RM2 As Double ' ratio for rat_kako

        ''' <summary>
        ''' The only two-step driving field with a nonzero default: 50, while the ratio fields above
        ''' start at 0.
        ''' </summary>
        Public Drive_TwoStep_PERCENT As Double = 50

        ''' <summary>
        ''' Holds one of the DriveType_*_BelowSubgrade codes below; with no initializer it starts at
        ''' 0, DriveType_Normal_BelowSubgrade.
        ''' </summary>
        Public DriveType_PressuresBelowGrade As Integer

        ''' <summary>
        ''' Const members are implicitly Shared, so these codes are read through the class, as
        ''' Stage.DriveType_Zero_BelowSubgrade, with no instance needed.
        ''' </summary>
        Public Const DriveType_Normal_BelowSubgrade As Integer = 0
        Public Const DriveType_Zero_BelowSubgrade As Integer = 1
        Public Const DriveType_ForceKaBelowSubgrade As Integer = 2
        Public Const DriveType_ActiveSlopeBelowSubgrade As Integer = 3
        Public Const DriveType_NYCDEP_BelowSubgrade As Integer = 4

        Public DR_PRESS As CustomPressureEnvelope

        Public Drive_KaTrap_UseHdefinition As Boolean

        ''' <summary>
        ''' Compared against the two HtriangType codes declared just below; the default 0 is
        ''' Drive_AdaptiveApparent_HtriangType_User.
        ''' </summary>
        Public Drive_AdaptiveApparent_HtriangType As Integer
        Public Drive_AdaptiveApparent_HsupTop As Double
        Public Drive_AdaptiveApparent_HsupBot As Double

        Public Const Drive_AdaptiveApparent_HtriangType_User As Integer = 0
        Public Const Drive_AdaptiveApparent_HtriangType_PercentSupport As Integer = 1

        ''' <summary>
        ''' Takes one of the four Drive_AdaptiveApparent_From* codes below; it starts at 0,
        ''' Drive_AdaptiveApparent_FromActive.
        ''' </summary>
        Public Drive_AdaptiveApparent_PressureMethod As Integer

        ''' <summary>
        ''' The only adaptive apparent multiplier with a nonzero default, 1.3; mHthrust starts at 0.
        ''' </summary>
        Public Drive_AdaptiveApparent_mKa As Double = 1.3
        Public Drive_AdaptiveApparent_UsePeckForSu As Boolean
        Public Drive_AdaptiveApparent_mHthrust As Double

        Public Const Drive_AdaptiveApparent_FromActive As Integer = 0
        Public Const Drive_AdaptiveApparent_FromHsoils As Integer = 1
        Public Const Drive_AdaptiveApparent_FromHsoilThrust As Integer = 2
        Public Const Drive_AdaptiveApparent_FromBetweenKaKo As Integer = 3 'Broms 1982

        ''' <summary>
        ''' The fluid mode and both fluid multipliers all start at 0.
        ''' </summary>
        Public Drive_FluidPressureMode As Integer = 0
        Public mDriveFluid_GWT As Double = 0
        Public mDriveFluid_AboveGWT As Double = 0

        Public Drive_ActiveSlopeSettingsBelowGrade As ActivePressureSlopeSettingsBelowSubgrade

        Public Drive_Use3D As Boolean
        Public Drive_3DUseSimpleWedge As Boolean
        ''' <summary>
        ''' Defaults to True, unlike the two 3D driving flags above, which start False.
        ''' </summary>
        Public Drive_UseHfromBrokenSlope As Boolean = True

        Public Resist_PressureMethod As Integer
        Public Resist_KpDIV As Double
        Public Resist_Ko_M As Double

        Public RESIST_KP_EQUATION_DFR As Integer

        Public Resist_IgnorePassiveForEmbedmentDepth As Boolean
        ''' <summary>
        ''' Paired with the Boolean above it; both start at their zero defaults, False and 0.
        ''' </summary>
        Public Resist_IgnorePasssiveDepth As Double

        Public RES_PRESS As CustomPressureEnvelope
        Public RES_PassiveSlopeSettings As PassivePressureSlopeSettings

        Public RES_Use3D As Boolean

        Public RES_UsePassiveSofteningCohesion As Boolean
        Public RES_PassiveSofteningDepth As Double

        Public FreeEarth As Boolean
        Public FixedEarth As Boolean

        Public UseRowesMomentReduction As Boolean

        Public Multi_Auto As Boolean
        Public Multi_Fixed As Boolean
        ''' <summary>
        ''' Named as it stands; it is one of four independent multi-support Booleans, all False by
        ''' default.
        ''' </summary>
        Public Mutli_PreviousDx As Boolean
        Public Multi_DistributeF As Boolean

        Public Use_FS_ROT As Boolean
        Public Use_FS_ROT_NETMETHOD As Boolean

        Public Use_FS_PAS As Boolean
        Public Use_FS_Embed As Boolean
        Public Use_FS_Circular As Boolean
        Public Use_FS_TipWedge As Boolean
#Region "FS_ROT CALCULATION CONTROLS"

        ''' <summary>
        ''' Compared against the three FS_ROT_WALL_* codes below; the default 0 is
        ''' FS_ROT_WALL_NO_WALL_CAP.
        ''' </summary>
        Public FS_ROT_WALL_CAPACITY_OPTION As Integer = 0
        Public Const FS_ROT_WALL_NO_WALL_CAP As Integer = 0
        Public Const FS_ROT_WALL_DESIGN_CAP As Integer = 1
        Public Const FS_ROT_WALL_USER_WALL_M_CAP As Integer = 2

        ''' <summary>
        ''' Uses the two codes below; 0 selects FS_ROT_SOIL_PASSIVE_ABOVE_SUP_DEF.
        ''' </summary>
        Public FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION As Integer = 0
        Public Const FS_ROT_SOIL_PASSIVE_ABOVE_SUP_DEF As Integer = 0
        Public Const FS_ROT_SOIL_PASSIVE_ABOVE_SUP_Kp As Integer = 1

#End Region

        ''' <summary>
        ''' Starts at 0 and sits beside the FS_ROT_WALL_USER_WALL_M_CAP option code.
        ''' </summary>
        Public UserWallMCAP As Double = 0
        Public CircularFS_SlopeMethod As Integer
        Public CircSurface As MOD_SlopeStabl.SlidingSurface
        Public HasFailed As Boolean

        Public ReqToe As Double

        Public ToeFS As Double
        Public ToeFS_CALC_TYPE As Integer = 0  '0 = pass/fail only / 1 = full computation


        ''' <summary>
        ''' The rotational, passive and mobilization toe results each store the ratio alongside its
        ''' driving and resisting parts in separate fields.
        ''' </summary>
        Public ToeFSrot As Double
        Public ToeFSrot_Mdr As Double
        Public ToeFSrot_Mres As Double

        Public ToeFSpas As Double
        Public ToeFSpas_Fdr As Double
        Public ToeFSpas_Fres As Double

        Public ToeFSembed As Double

        Public ToeFS_Mob As Double
        Public ToeFSmob_Fdr As Double
        Public ToeFSmob_Fres As Double

        Public ToeFS_Circular As Double


        Public Toe_TipResist As Double

        Public FS_Active As Double
        Public FS_Active_TRUE As Double
        Public FS_Active_Theory As Double
        Public FS_FEM_C_PHI As Double
        Public Use_FS_AxialGeotech_ForOpt As Boolean = False
        Public USE_FS_HYD_ForOpt As Boolean = False

        Public IsCalculated As Boolean
        ''' <summary>
        ''' Created by its initializer, so the toe requirements object exists on every new Stage.
        ''' </summary>
        Public ToeFS_required As New FS_RequirementsToe

        Public UseNetWaterForceMethod As Boolean

        ''' <summary>
        ''' Two-dimensional array left as Nothing until sized; FlowNetIsCalculated below starts
        ''' False alongside it.
        ''' </summary>
        Public Pwp(,) As MODwater.GroundWaterPoint
        Public FlowNetIsCalculated As Boolean

        Public FShyd As Double
        Public FSupl As Double
        Public FShydIsCalculated As Boolean


        Public UseWallFRA As Boolean
        Public UseWallFRP As Boolean
        Public UseWallKaC As Boolean
        Public UseWallKpC As Boolean
        Public UseWallAxial As Boolean
        Public IncludeWallWeight As Boolean
        Public UseWallFS As Boolean

        'OUTPUTS
        Public FS_STR_Wall As Double

        Public AnalyzeSlopeStability As Boolean

        Public SlopeStabIsCalculated As Boolean
        ''' <summary>
        ''' Two-dimensional grid that stays Nothing until dimensioned, so SlopeStabIsCalculated
        ''' starts False while SLP is empty.
        ''' </summary>
        Public SLP(,) As SlopePoint
        Public SlopeS As SlopeSurface
        Public SlopeSur As MOD_SlopeStabl.SlidingSurface
        Public SLPcrit As SlopePoint

        ''' <summary>
        ''' Undimensioned, so Nothing unless intermediate surfaces are stored.
        ''' </summary>
        Public SlopeSurfaceIntermediate() As SurfaceLine

        ''' <summary>
        ''' Created empty rather than Nothing, so code can add to it or loop over it without a null
        ''' check.
        ''' </summary>
        Public CustomSlopeSurface As New List(Of SurfaceLine)
        Public UseSlopeAutoSearchStartSurface As Boolean
        ''' <summary>
        ''' Built by its initializer, so the auto-search start line exists even when
        ''' UseSlopeAutoSearchStartSurface is False.
        ''' </summary>
        Public SlopeAutoSearchStart As New SurfaceLine

        Public OptionStoreIntermediateSlopes As Boolean

        Public Cost_S As MOD_COST.StageCost
        Public UseCost As Boolean
        Public UseAutoSchedule As Boolean
        Public CostIsCalculated As Boolean

        ''' <summary>
        ''' Both dates start at the Date type's default value until assigned; overlap and duration
        ''' start at 0.
        ''' </summary>
        Public Stage_StartDate As Date
        Public Stage_EndDate As Date
        Public Stage_Overlap As Double
        Public Stage_Duration As Double

        ' STRUCTURAL PARAMETERS

        ' FOUNDATION parameters

        Public Calculate_BasalFS As Boolean
        ''' <summary>
        ''' Created by its initializer, and the constructor adds one entry to it, so a new Stage
        ''' holds exactly one method.
        ''' </summary>
        Public BasalFS_Methods As New List(Of BasalFSmethod)
        Public FS_BasalStability As Double
        Public FS_BasalIsCalculated As Boolean

        Public EI_Stiff As Double

        Public DX_Clough As Double
        Public DX_CloughP As Double
        Public FS_Clouph As Double
        Public FS_Bearing As Double
        Public Clough_Calculate As Boolean
        Public Clough_Factors As Boolean
        Public Clough_IsCalculated As Boolean

        Public UndrainedAnalysis As Integer

        Public SoilCode_Use As Boolean
        Public SoilCode_Index As Integer
        Public SoilCode_Case As Integer

        'ASD->cantilever loading
        'LRFD-> embedded loading

        'Wall stress is evaluated against ALLOWABLE for ASD design
        'Wall stress in evaluated against YIELD for LRFD design
        'Wall Stress is LIVE load stress ONLY

        'Settlement

#Region "SETTLEMENT PARAMETERS"
        Public SETTL_Calc As Boolean
        Public SETTL_Spring_Clough As Boolean

        Public SETTL_SupportsArePermanent As Boolean
        Public SETTL_nD As Integer
        ''' <summary>
        ''' Undimensioned array, Nothing until assigned; SETTL_nD is a separate Integer that starts
        ''' at 0.
        ''' </summary>
        Public SETTL_xy() As Dpoint

        ''' <summary>
        ''' Like SETTL_xy, these arrays start as Nothing.
        ''' </summary>
        Public SETTL_dv() As Double
        Public SETTL_dH() As Double
        Public SETTL_Dvsmax As Double
        Public SETTL_Avs As Double
        Public SETTL_Ahs As Double

        Public SETTL_Dvcmax As Double
        Public SETTL_Avc As Double
        Public SETTL_Ahc As Double

        Public SETTL_DcminF As Double
        Public SETTL_DsF As Double
        Public SETTL_Dc As Double
        Public SETTL_iFP As Double
        Public SETTL_Calculated As Boolean

        ''' <summary>
        ''' The settlement results in this region all start at 0, and SETTL_Calculated starts False.
        ''' </summary>
        Public SETTL_Max As Double
        Public SETTL_Min As Double
        Public SETTL_RAT_CANT As Double
        Public SETTL_RAT_SUP_INPLACE As Double
        Public SETTL_RAT_SUP_REMOVED As Double

        Public SETTL_AVX As Double
        Public SETTL_AVY As Double

        Public SETTL_Am As Double
        Public SETTL_As As Double

        Public SETTL_Apl As Double
        Public SETTL_Ad As Double
        Public SETTL_Ab As Double  ' settlement given by b-d due to trapezoid loading plus dewatering

        Public SETTL_Acs As Double
        Public SETTL_DxSurface As Double

#End Region

        'UPRESS
        Public UPRESSL As New CustomPressureEnvelope
        ''' <summary>
        ''' Both envelopes are created by their initializers, so each Stage owns its own pair of
        ''' envelope objects.
        ''' </summary>
        Public UPRESSR As New CustomPressureEnvelope


        ''' <summary>
        ''' VB runs field initializers before the constructor body, so BasalFS_Methods already
        ''' exists when this Add runs. Each Stage built here starts with one BasalFSmethod made with
        ''' argument 0.
        ''' </summary>
        Public Sub New()
            Me.BasalFS_Methods.Add(New BasalFSmethod(0))
        End Sub



        '''''''STATISTICAL DATA''''''''
        '''non-water passive pressures

        Public STRIP_UseParatie As Boolean
        Public STRIP_BETA As Double

        ''' <summary>
        ''' Undimensioned array, Nothing until the statistics are assigned.
        ''' </summary>
        Public STAT() As DEEP_Statistic
        Public STAT_ConfidenceParameters As DEEP_Statistic

        Public UseMultipleCodes As Boolean
        ''' <summary>
        ''' Created empty, so MultCode can be filled even when UseMultipleCodes is False.
        ''' </summary>
        Public MultCode As New List(Of MultCodeUse)

        Public mClay As Double

        Public mElasticLoads As Double
        Public Use50PerCentLimitStiffProfiles As Boolean


        Public Zcut As Double
        ''' <summary>
        ''' Zcut and its Boolean both start at their zero defaults, 0 and False.
        ''' </summary>
        Public Use_Zcut As Boolean

        'EARTHQUAKE DATA
        Public EQ_Use As Boolean
        Public EQ_IsCalculated As Boolean
        Public EQ_Method As Integer
        Public EQ_UseCodeAx As Boolean

        ''' <summary>
        ''' The earthquake Integer fields in this group all start at 0.
        ''' </summary>
        Public EQ_CodeIndex As Integer

        Public EQ_ax As Double
        Public EQ_ay As Double
        Public EQ_B As Double

        Public EQ_Hexc As Boolean
        Public EQ_Utop As Double
        Public EQ_Ubot As Double
        Public EQ_Ztop As Double
        Public EQ_Zbot As Double

        Public EQ_Ru As Double
        Public EQ_kFlag As Integer
        Public EQ_St As Double

        Public EQ_Press As CustomPressureEnvelope

        Public EQ_AutoDisplacement As Boolean

        Public EQ_aHbase As Double
        Public EQ_S As Double
        Public EQ_R As Double
        Public EQ_Gamma As Double

        Public EQ_kH As Double
        Public EQ_Kv_UH As Double
        Public EQ_Kv_DH As Double
        Public EQ_ZS As Double

        Public EQ_DXallowDes As Double
        Public EQ_VmaxByAmax As Double

        'choose one DX_allow or Vmax/Amax
        Public EQ_aMax As Double
        Public EQ_Tc As Double
        Public EQ_vMax As Double

        Public EQ_Fo As Double
        Public EQ_SoilType As String
        Public EQ_WallIsRigid As Boolean
        Public EQ_UseCustomHwall As Boolean
        Public EQ_UseWallInertia As Boolean

        Public EQ_Hwall As Double

        Public EQ_ITA_alpha As Double
        Public EQ_ITA_beta As Double
        Public EQ_ITA_Us As Double

        Public EQ_Rmethod As Integer
        Public EQ_HydroDynamic_UsePressures As Boolean
        Public EQ_FEQsoil As Double

        Public EQ_FEQwater As Double
        Public EQ_UseCustomTrapezoid As Boolean
        Public EQ_TrapTopPercent As Double

        Public EQ_IgnoreFreeWaterHydrodynamic As Boolean

        Public EQ_UseAutoActiveSearchFX_EQ As Boolean

        Public EQ_MO_TO_ROCK As Boolean

        ''' <summary>
        ''' Compared against MO_EC8 and MO_Kraemer_Navfac_ITL_92_11 below; the default 0 selects
        ''' MO_EC8.
        ''' </summary>
        Public MononobeFormulation As Integer = 0

        Public Const MO_EC8 As Integer = 0
        Public Const MO_Kraemer_Navfac_ITL_92_11 As Integer = 1

        Public STRmax As Double 'Maximum Soil reinforcement tension per layer

        ''' <summary>
        ''' Defaults to True, so a new Stage is marked for inclusion unless changed.
        ''' </summary>
        Public IncludeInReport As Boolean = True

        Public Use_UserTiebackGEOFS As Boolean
        Public FS_TiebackGEO As Double

        Public TiebackSTRmode As Integer
        Public FS_TiebackSTR As Double

        ''' <summary>
        ''' Starts at 0.5, set independently of the MSE reinforcement method code.
        ''' </summary>
        Public PHI_MSE_REINF_STR As Double = 0.5

        Public UseMaxPassivePressure As Boolean
        Public PassiveMaxPressure As Double

        Public UseElasticityRigidityEquations As Boolean
        Public PARATIE_UseConventionalFS As Boolean
        Public UseLongTermConditions As Boolean
        Public BaseWallIsActive As Boolean
        Public AnyWallIsActive As Boolean
        Public WallBottomActive As Double
        Public WallTopActive As Double
        Public WedgeSettings As WedgeAnalysisSettings

        Public UseDifferentCenterWaterEL As Boolean
        Public QwaterFlow As Double

        Public WaterIsPluggedLeft As Boolean
        Public WaterIsPluggedRight As Boolean

        Public IncludeWallFrictionForClays As Boolean

        Public SlopeCharacterize As Integer
        Public FSslopeMinSuggested As Double

        Public Calculate_AxialGEO As Boolean
        Public AxialGeoIsCalculated As Boolean

        Public WallBeamAnalysisType As Integer '0 = no interaction... 1 idealize... 2 ...

        Public WallBeam_NegativeMomentPercent As Double

        Public HasFS_Buckling_Hoop As Boolean
        Public FS_BucklingHoop As Double

        Public CALTRANS_Settings As CALTRANS_CT_Settings 'PROPERTIES
        Public ActiveCFS As ActivePassivePressureCalculator
        Public PassiveCFS As ActivePassivePressureCalculator

        Public TipWedgeFS As New ToeBaseStabilityCalc

        Public ArchingSettingsNL As ArchingEquationsLEM

        Public SheetPileCorrosionSettings As SheetPileCorrosion

        Public Drive_3D_RatioResults As Ratios2D3Darching
        Public UseBaseResistanceInToeFS As Boolean

        Public MyXML As MyXML_Result

        Public UsePassiveInteractionFactor As Boolean
        ''' <summary>
        ''' 1 = only rankine percent /0 = no passive pressures and 1 = 100 % passive loading
        ''' </summary>
        ''' <remarks></remarks>
        Public DeadManInteractionFactor As Double = 1.0

        ''' <summary>
        ''' Both are created by their initializers; RollerCompact starts as an empty list.
        ''' </summary>
        Public MinPressureOpts As New MOD_MinPressuresClass.MinDrivingPressures
        Public RollerCompact As New List(Of MOD_Compaction_Pressures.RollerLoad)

#Region "FINITE ELEMENT SETTINGS"

        ''' <summary>
        ''' The finite element controls have explicit defaults: arc-length control on, custom
        ''' tolerance off, a convergence tolerance of 0.03, an initial substep increment of 0.2 and
        ''' a relative substep tolerance of 0.03.
        ''' </summary>
        Public UseArcLengthControl As Boolean = True
        Public UseCustomFEtolerance As Boolean = False
        Public FE_ConvergeTolerance As Double = 0.03
        Public FE_InitialSubStepIncrement As Double = 0.2
        Public FE_SubStepRelativeTolerance As Double = 0.03
        Public FE_resetdisps As Boolean = False

        ''' <summary>
        ''' Starts at 0, the module's WallConditions_General.
        ''' </summary>
        Public WallConditions As Integer = 0
        Public PerformConsolidation As Boolean
        Public PerformStrengthReductionAnalysis As Boolean
        ''' <summary>
        ''' No initializer, so it starts at 0, Analysistype_plastic.
        ''' </summary>
        Public AnalysisType As Integer
        Public Const Analysistype_plastic As Integer = 0
        Public Const Analysistype_Consolidation As Integer = 1
        Public Const Analysistype_strenghtReduction As Integer = 2
        Public Const Analysistype_Dynamic As Integer = 3

        ''' <summary>
        ''' The default 2 equals the value held in algorithm_krylov, matching the Krylov-first
        ''' behavior described for combineAlgos. The algorithm_* values are ordinary instance
        ''' fields, not Const.
        ''' </summary>
        Public Algorithm As Integer = 2
        Public algorithm_linesearch As Integer = 0
        Public algorithm_modified As Integer = 1
        Public algorithm_krylov As Integer = 2
        ''' <summary>
        ''' On by default, as the section's FEMcombinealgorithms and the engine's own stage: a
        ''' Krylov substep that fails is tried again with Newton and line search.
        ''' </summary>
        Public combineAlgos As Boolean = True

        ''' <summary>
        ''' No initializer, so it starts at 0, the value held in substepMethod_onlyDecrease.
        ''' </summary>
        Public substepMethod As Integer
        Public substepMethod_onlyDecrease As Integer = 0
        Public substepMethod_AdaptiveNonIt As Integer = 1
        Public substepMethod_AdaptiveIt As Integer = 2
        ''' <summary>
        ''' The iteration defaults are 5 to 30 desired iterations per step, with max_iterations at
        ''' 60, twice the desired maximum.
        ''' </summary>
        Public desired_max_it As Integer = 30
        Public desired_min_it As Integer = 5
        Public max_iterations As Integer = 60
        Public over_relaxation As Double = 1.0
        Public dynaDt As Double = 0.01
        Public dynaN As Integer = 100
        ''' <summary>
        ''' Starts at -1, below any zero-based index.
        ''' </summary>
        Public currentDtIndex As Integer = -1
        Public DynImport As Boolean = False
#End Region

        ''' <summary>
        ''' Defaults to 0, EQ_analysis_Pseuodostatic; both time history ids start at 0.
        ''' </summary>
        Public EQanalysisType As Integer = 0
        Public Const EQ_analysis_Pseuodostatic As Integer = 0
        Public Const EQ_analysis_TimeHistory As Integer = 1
        Public UseEQx As Boolean = False
        Public UseEQz As Boolean = False

        Public multiplyEQx As Boolean = False
        Public multiplyEQz As Boolean = False
        Public EQzTimeHistoryId As Integer = 0
        Public EQxTimeHistoryId As Integer = 0

        ''' <summary>
        ''' Created by its initializer, so each Stage carries its own wave settings.
        ''' </summary>
        Public WaveSettings As New WaveAnalysisSettings

        Public Bearing_Capacity_Equation As Integer = 0
        ''' <summary>
        ''' Custom pile factors are on by default, with shaft and bearing factors both 3.
        ''' </summary>
        Public UseCustomFSpiles As Boolean = True
        Public FS_PILE_SHAFT As Double = 3
        Public FS_PILE_BEARING As Double = 3
        Public PileSTRcode As Integer = -1 'code for custom loads def in order to satisfy on-the-spot criteria for curren

        ''' <summary>
        ''' Starts at 0, InclinoReadType_None.
        ''' </summary>
        Public InclinoReadType As Integer = 0
        Public Const InclinoReadType_None As Integer = 0
        Public Const InclinoReadType_FromINCL As Integer = 1
        Public Const InclinoReadType_User As Integer = 2

        Public InclinoRead As InclinometerMomentResult

        ''' <summary>
        ''' Tunnel, reinforcement, flood, helical and unsaturated settings are all created by their
        ''' initializers, so none of them start as Nothing on a new Stage.
        ''' </summary>
        Public TunnelOpts As New MOD_TunnelSettlementCalcs.TunnelSettlementOptions

        Public FHWA_PECK_SOFT_CLAY_METHOD As Integer = 0

        Public IncludeRTsoilRESM As Boolean = False

        Public WallModelAsLaggingBetweenWalers As Boolean = False

        Public SoilReinforcementOpts As New MOD_SoilReinforcement.SoilReinforcementStageParameters

        ''' <summary>
        ''' Each Stage gets three separate envelope objects with different defaults. Generic uses
        ''' 1.5 on Ko and 1.0 on Ka, strips use 1.7 and 1.2, and wire grids use 2.5 and 1.2.
        ''' </summary>
        Public MSEenvelope_Generic As New MSEcoherentMethodPressureEnvelope With {.TopFactorOnKo = 1.5, .FactorOnKa = 1.0}
        Public MSEenvelope_Strips As New MSEcoherentMethodPressureEnvelope With {.TopFactorOnKo = 1.7, .FactorOnKa = 1.2}
        Public MSEenvelope_WireGrids As New MSEcoherentMethodPressureEnvelope With {.TopFactorOnKo = 2.5, .FactorOnKa = 1.2}

        ''' <summary>
        ''' Compared against the three GravityWallSupports_* codes below; 0 selects
        ''' GravityWallSupports_ServiceReaction.
        ''' </summary>
        Public GravityWallSupportMoments As Integer = 0
        Public Const GravityWallSupports_ServiceReaction As Integer = 0
        Public Const GravityWallSupports_AllowableCapacity As Integer = 1
        Public Const GravityWallSupports_UltimateCapacity As Integer = 2

        ''' <summary>
        ''' Defaults to 0, MSE_Sliding_NotExamined, and HasMSE_FSsliding starts False alongside it.
        ''' </summary>
        Public MSE_Sliding_METHOD As Integer = 0
        Public Const MSE_Sliding_NotExamined As Integer = 0
        Public Const MSE_Sliding_US_Method As Integer = 1
        Public HasMSE_FSsliding As Boolean = False
        Public FS_Sliding_MSE As Double

        ''' <summary>
        ''' Defaults to 0, MSE_Bearing_NotExamined, and HasMSE_FSbearing starts False.
        ''' </summary>
        Public MSE_Bearing_METHOD As Integer = 0
        Public Const MSE_Bearing_NotExamined As Integer = 0
        Public Const MSE_Bearing_US_Method As Integer = 1
        Public HasMSE_FSbearing As Boolean = False
        Public FS_Bearing_MSE As Double

        Public FS_ROT_MSE As Double

        Public GRAV_BEARING_AVERAGE_MULT_SUPPORTS As Boolean = True
        Public GRAV_BEARING_NREACT_AT_CENTER_LARGE_FS_ROT As Boolean = False

        '''''''''''MSE REINFORCED EARTH WALL
        'INPUTS
        Public MSE_REINF_METHOD As Integer = 0
        ''' <summary>
        ''' MSE_REINF_METHOD takes one of these four codes; its default 0 is
        ''' MSE_REINF_METHOD_AUTOMATIC.
        ''' </summary>
        Public Const MSE_REINF_METHOD_AUTOMATIC As Integer = 0
        Public Const MSE_REINF_METHOD_COHERENT As Integer = 1
        Public Const MSE_REINF_METHOD_STIFFNESS_AASHTO As Integer = 2
        Public Const MSE_REINF_METHOD_STIFFNESS_ALLEN_2018 As Integer = 3

        'PARAMETERS FOR CONFIGURATION
        'Active Diagram inside reinforced zone and flat on outside
        'OUTPUTS ALSO FS_STR_Wall FOR WIRE GRID REINFORCEMENTS

        Public MSE_ExamineLEMmobilization As Boolean
        ''' <summary>
        ''' The LEM mobilization check is off by default, but its factor of safety starts at 1.5 and
        ''' the midpoint option starts True.
        ''' </summary>
        Public MSE_LEMmob_FS As Double = 1.5
        Public MSE_LEMmob_UseMidPoint As Boolean = True
        ''' <summary>
        ''' Defaults to 0, MSE_LEMmob_ForceMETHOD_EQUAL_DISTR.
        ''' </summary>
        Public MSE_LEMmob_ForceMETHOD As Integer = 0
        Public Const MSE_LEMmob_ForceMETHOD_EQUAL_DISTR As Integer = 0
        Public Const MSE_LEMmob_ForceMethod_StiffnessBased As Integer = 1


        Public MSE_CoherentPressureDiagram As Integer = 0

        Public TUNNEL_LOAD_COMB_TAG As String = 0

        Public FloodSettings As New FloodAnalysisSettings

        Public LimitCantileverShear As Boolean
        ''' <summary>
        ''' The shear limit factor defaults to 4.0, while LimitCantileverShear itself starts False.
        ''' </summary>
        Public ShearLimitCantileveFactor As Double = 4.0


        Public FHWA_UseWaterThrustInTrapezoid As Boolean = False
        Public FHWA_MultiplyWaterByKaMult As Boolean = False


        Public HelicalSettings As New MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings

        ''' <summary>
        ''' Defaults to 2.0, unlike most FS result fields above, which start at 0.
        ''' </summary>
        Public FS_RES_HeelBlocks As Double = 2.0

        ''' <summary>
        ''' Constructed with the argument 2, so a fresh Stage never holds Nothing here.
        ''' </summary>
        Public UnsatSettings As New MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisSettings(2)

    End Class



End Module
End Namespace
