' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    Public Enum DRAIN_OPTIONS
        Drained
        Undrained
        Use_soil_Tab
        c_phi_TOTAL_STRESS
    End Enum
    Public Enum CodeConsequenceFactorType
        NONE
        SCALESCOUREARTH
        SCALELOADONLY
    End Enum
    Public Enum eCalculationType
        RetainingWall
    End Enum
    Public Enum Determine_SLSCODE_Mode
        GEneral
    End Enum
    Public Enum SoilCodeDefinitions
        PENDOT
    End Enum
    Public Enum BasalFSeq
        Standard
        Prandtl
        PrandtlCN
        Circular
    End Enum
    Public Enum SUPCON
        SLTIE
        PILEH
        HINGE
        STRUT
        SLAB
    End Enum
    Public Enum ConsequenceMode
        None
    End Enum
End Module
End Namespace
