' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_StageClass
    Partial Class Stage
        Public Enum EQ_Methods
            Method4
            Method6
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
    Public Enum DriveMethods
        ACTIVE_BROMS
        ACTIVE_LADE_KRIEGSMANN
        CERCHAR
        EDDWALL_MP
        ADAPTIVE_APPARENT
        EDwall_CLAY_AGS
        ACTIVE_LADE_KRIEGSMANN_REV
        TWOSTEPS_EQS
        NEAT_WALL
    End Enum
    Public Enum RESIST_METHODS
        ACTIVE_LADE_KRIEGSMANN
        KEDRESIS_NAVY
        KRASO
        NEAT_WALL
        USER_DEFINED_PRESSURES
        PARASOIL_EXTP
    End Enum
    Public Enum PRESSURE_EXTRAP_TYPES
        EXCAVATION_ONLY_EXTRAP
        HORIZONTAL_EXTRAP_FROM_BASE
        NONBINDING_PRESS_TO_ZERO
        ZERO_BELOW_LAST_DEFINED
    End Enum
    Public Enum DFR_CORRECTION
        STRAUSS
        TOWNSEND_DELFT
        COULOMB
        NO_CORRECTION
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
