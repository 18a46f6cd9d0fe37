' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SlabStripGenerator
    Public Enum MODsteelSectionType
        SOLID_ROUND
        PIPE_ROUND
    End Enum
    Public Enum MODeSlabPlacementType
        AT_SHEAR_CENTER
    End Enum
End Module
End Namespace
