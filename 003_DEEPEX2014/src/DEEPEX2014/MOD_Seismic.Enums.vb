' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Seismic
    Public Enum MononobeMethods
        Eurocode8
        Mononobe_etal
    End Enum
    Public Enum SoilLIBSoilTypes
        ROCK
    End Enum
End Module
End Namespace
