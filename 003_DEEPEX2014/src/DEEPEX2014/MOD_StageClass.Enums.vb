' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_StageClass
    Partial Class Stage
        ' Stage.EQ_Method codes: methods 4 and 6 are the full seismic ones (as the seismic checks count them).
        Public Enum EQ_Methods
            Method4 = 4
            Method6 = 6
        End Enum
        Public Enum STAGETYPE
            Construction_ST
        End Enum
    End Class
End Module
Partial Module MOD_StageClass
    Public Enum KpEquation
        MP_ONE
        MP_TWO
        MP_THREE
        MP_FOUR
        MP_FIVE
    End Enum
    Public Enum PressureMethod
        WongCh4_Lam
        FullPassive
        FullActive
        AdaptiveApparent_Block
        RankineActive
        WongCh3
        WongCh5
    End Enum
End Module
Partial Module MOD_StageClass
    ' Stage.Drive_PressureMethod codes (Drive_Ka 0 ... Drive_AdaptiveApparent 7): each member has the code
    ' that the flag it writes for an older file is read back as (StringToStage).
    Public Enum DriveMethods
        ACTIVE_BROMS = 0
        ACTIVE_LADE_KRIEGSMANN = 1
        CERCHAR = 4
        EDDWALL_MP = 3
        ADAPTIVE_APPARENT = 7
        EDwall_CLAY_AGS = 6
        ACTIVE_LADE_KRIEGSMANN_REV = 2
        TWOSTEPS_EQS = 5
        NEAT_WALL = 8
    End Enum
    ' Stage.Resist_PressureMethod codes (Resist_Ko 0 ... Resist_Kp_PressureSlope 5), paired as the
    ' drive methods with the flags StringToStage reads back.
    Public Enum RESIST_METHODS
        ACTIVE_LADE_KRIEGSMANN = 1
        KEDRESIS_NAVY = 0
        KRASO = 2
        NEAT_WALL = 5
        USER_DEFINED_PRESSURES = 4
        PARASOIL_EXTP = 3
    End Enum
    Public Enum PRESSURE_EXTRAP_TYPES
        EXCAVATION_ONLY_EXTRAP
        HORIZONTAL_EXTRAP_FROM_BASE
        NONBINDING_PRESS_TO_ZERO
        ZERO_BELOW_LAST_DEFINED
    End Enum
    ' Stage.RESIST_KP_EQUATION_DFR codes (0 Coulomb, 1 Caquot tables, 3 Lancellotta), paired with the
    ' flags StringToStage reads back; no correction keeps its place.
    Public Enum DFR_CORRECTION
        STRAUSS = 1
        TOWNSEND_DELFT = 3
        COULOMB = 0
        NO_CORRECTION = 3
    End Enum
    Public Enum WALLBEAM_TYPE
        SUPPORTED_WALL_BEAM
        TRIAL_EMBED_BEAM_CHECK
    End Enum
    Public Enum EnumWedgePass
        Both
    End Enum
    Public Enum EnumEQ_METHOD
        NoEarthQuake
    End Enum
End Module
End Namespace
