' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ABUTMENT_PILE_CALCS
    Public Enum AnalysisTypes
        Full_SoilStructureInteraction
        Full_UseMobz_UseIp
    End Enum
End Module
End Namespace
