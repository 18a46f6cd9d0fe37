' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Public Enum StrutLoadTypes
        PressureDiagrams
        AreaDiagrams
    End Enum
    Public Enum DrawResTypeENUM
        CapDepth_comp_GEO_ULT
        CapDepth_STRUCTURAL
        CapDepth_STRUCTURAL_ULT
        CapDepth_comp_GEO
        CapDepth_Fdes
    End Enum
End Module
End Namespace
