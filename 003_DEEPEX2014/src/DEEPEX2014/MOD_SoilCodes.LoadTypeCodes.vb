' Load type codes that SetSoilCaseLoadFactors names: the same numbers as MOD_LoadTypes.LoadType
' (each Select branch reads the factor pair of that load type).
Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    ''' <summary>
    ''' Each constant takes the value of its MOD_LoadTypes.LoadType member when the code is
    ''' compiled, so the two always match after a rebuild. Because they are Integer constants, they
    ''' can be compared with plain load type numbers without a cast. A Select Case on these names
    ''' matches exactly the loads that a Select Case on the enum members would.
    ''' </summary>
    Public Const AASHTO_LOAD_DL As Integer = MOD_LoadTypes.LoadType.LoadType_DeadLoad
    Public Const AASHTO_LOAD_LL As Integer = MOD_LoadTypes.LoadType.LoadType_LiveLoad
    Public Const AASHTO_LOAD_EQ As Integer = MOD_LoadTypes.LoadType.LoadType_EQ
    Public Const AASHTO_LOAD_CR As Integer = MOD_LoadTypes.LoadType.LoadType_CR
    Public Const AASHTO_LOAD_DW As Integer = MOD_LoadTypes.LoadType.LoadType_DW
    Public Const AASHTO_LOAD_DDRAG As Integer = MOD_LoadTypes.LoadType.LoadType_DDRAG
    ''' <summary>
    ''' These four earth-load constants are separate names for four separate enum members. A Select
    ''' branch that wants several of them has to list each one.
    ''' </summary>
    Public Const AASHTO_LOAD_EH As Integer = MOD_LoadTypes.LoadType.LoadType_EH
    Public Const AASHTO_LOAD_EL As Integer = MOD_LoadTypes.LoadType.LoadType_EL
    Public Const AASHTO_LOAD_ES As Integer = MOD_LoadTypes.LoadType.LoadType_ES
    Public Const AASHTO_LOAD_EV As Integer = MOD_LoadTypes.LoadType.LoadType_EV
    Public Const AASHTO_LOAD_PS As Integer = MOD_LoadTypes.LoadType.LoadType_PS
    Public Const AASHTO_LOAD_SH As Integer = MOD_LoadTypes.LoadType.LoadType_SH
    Public Const AASHTO_LOAD_BR As Integer = MOD_LoadTypes.LoadType.LoadType_BR
    Public Const AASHTO_LOAD_CE As Integer = MOD_LoadTypes.LoadType.LoadType_CE
    Public Const AASHTO_LOAD_CT As Integer = MOD_LoadTypes.LoadType.LoadType_CT
    Public Const AASHTO_LOAD_CV As Integer = MOD_LoadTypes.LoadType.LoadType_CV
    Public Const AASHTO_LOAD_FR As Integer = MOD_LoadTypes.LoadType.LoadType_FR
    Public Const AASHTO_LOAD_IC As Integer = MOD_LoadTypes.LoadType.LoadType_IC
    Public Const AASHTO_LOAD_IM As Integer = MOD_LoadTypes.LoadType.LoadType_IM
    Public Const AASHTO_LOAD_LS As Integer = MOD_LoadTypes.LoadType.LoadType_LS
    Public Const AASHTO_LOAD_PL As Integer = MOD_LoadTypes.LoadType.LoadType_PL
    Public Const AASHTO_LOAD_SE As Integer = MOD_LoadTypes.LoadType.LoadType_SE
    Public Const AASHTO_LOAD_TG As Integer = MOD_LoadTypes.LoadType.LoadType_TG
    Public Const AASHTO_LOAD_TU As Integer = MOD_LoadTypes.LoadType.LoadType_TU
    Public Const AASHTO_LOAD_WA As Integer = MOD_LoadTypes.LoadType.LoadType_WA
    Public Const AASHTO_LOAD_WL As Integer = MOD_LoadTypes.LoadType.LoadType_WL
    Public Const AASHTO_LOAD_WS As Integer = MOD_LoadTypes.LoadType.LoadType_WS
    ''' <summary>
    ''' The AREMA_ constants point at the marine, port and crane members of the enum: tidal lag,
    ''' wave, apron actions, berthing, mooring, thermal, snow and crane loads. They do not point at
    ''' AASHTO members. Each constant name differs from its enum member, so the link between a name
    ''' and a load kind exists only on these lines.
    ''' </summary>
    Public Const AREMA_WT As Integer = MOD_LoadTypes.LoadType.LoadType_TidalLag
    Public Const AREMA_WV As Integer = MOD_LoadTypes.LoadType.LoadType_Wave
    Public Const AREMA_FA_T As Integer = MOD_LoadTypes.LoadType.LoadType_ActionsOnApron_Traffic
    Public Const AREMA_FA_C As Integer = MOD_LoadTypes.LoadType.LoadType_ActionsOnApron_Cargo
    Public Const AREMA_FA_L As Integer = MOD_LoadTypes.LoadType.LoadType_ActionsOnApron_LiquidProducts
    Public Const AREMA_FA_B As Integer = MOD_LoadTypes.LoadType.LoadType_Berthing_CharacteristicEnergy
    Public Const AREMA_BT_D As Integer = MOD_LoadTypes.LoadType.LoadType_Berthing_DesignEnergy
    Public Const AREMA_MR As Integer = MOD_LoadTypes.LoadType.LoadType_Mooring_NormalOperating_AndExtreme
    ''' <summary>
    ''' The enum member is spelled LoadTYpe_ here and in AS1170_LOAD_Fe below. Visual Basic names
    ''' ignore case, so both resolve to the same members whatever the casing.
    ''' </summary>
    Public Const AREMA_MR_E As Integer = MOD_LoadTypes.LoadType.LoadTYpe_Mooring_ExtremeOperating_LoadsOnRatedVesselCapacity
    Public Const AREMA_TH As Integer = MOD_LoadTypes.LoadType.LoadType_Thermal
    Public Const AREMA_SNOW As Integer = MOD_LoadTypes.LoadType.LoadType_Snow
    Public Const AREMA_CRANE_LL As Integer = MOD_LoadTypes.LoadType.LoadType_CraneLive
    Public Const AREMA_CRANE_DL As Integer = MOD_LoadTypes.LoadType.LoadType_CraneDead
    Public Const AREMA_ICA As Integer = MOD_LoadTypes.LoadType.LoadType_ICA
    Public Const AREMA_BL As Integer = MOD_LoadTypes.LoadType.LoadType_BL
    ''' <summary>
    ''' The AS1170_ suffixes (C_Fp_Pres1, Q_Fp_Suc and so on) do not follow the enum member names.
    ''' For example, C_Fp_Suc1 maps to the roof distributed load used as a floor, and Q_Fp_Batal
    ''' maps to the roof concentrated balustrade load. To learn which load a constant selects, read
    ''' the right-hand side.
    ''' </summary>
    Public Const AS1170_LOAD_C_Fp_Pres1 As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_FLOORS_DISTRIBUTED
    Public Const AS1170_LOAD_C_Fp_Pres2 As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER
    Public Const AS1170_LOAD_C_Fp_Suc1 As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT
    Public Const AS1170_LOAD_C_Fp_Suc As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_ROOFS_DISTRIBUTED_OTHER
    Public Const AS1170_LOAD_Q_Fp_Pres1 As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_FLOORS_CONCENTRATED
    Public Const AS1170_LOAD_Q_Fp_Pres2 As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_FLOORS_CONCENTRATED_DOMESTIC
    Public Const AS1170_LOAD_Q_Fp_Suc As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT
    Public Const AS1170_LOAD_Q_Fp_Suc_RfB As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_ROOFS_CONCENTRATED_OTHER
    Public Const AS1170_LOAD_Q_Fp_Batal As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES
    Public Const AS1170_LOAD_Ff_Tarr As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT
    ''' <summary>
    ''' The two ASCE7 constants select the coastal and noncoastal flood load types of the enum. They
    ''' sit among the AS1170 lines but are tied only to those two enum members.
    ''' </summary>
    Public Const ASCE7_22_5B_F_COASTAL As Integer = MOD_LoadTypes.LoadType.LoadType_FS_FLOOD_COASTAL
    Public Const ASCE7_22_5B_F_NONCOASTAL As Integer = MOD_LoadTypes.LoadType.LoadType_FS_FLOOD_NONCOASTAL
    Public Const AS1170_LOAD_Flp_WellDefined As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_FLP_WELLDEFINED
    Public Const AS1170_LOAD_Flp_NotWellDefined As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_FLP_NOTWELLDEFINED
    Public Const AS1170_LOAD_FPND As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_FPND
    Public Const AS1170_LOAD_FeU As Integer = MOD_LoadTypes.LoadType.LoadType_AS1170_FEU
    Public Const AS1170_LOAD_Fe As Integer = MOD_LoadTypes.LoadType.LoadTYpe_AS1170_FE
End Module
End Namespace
