' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DrawUtilityLines
    Public Enum StageActive_State
        NotAssigned
        Finished
        Staging
        NotExisting
        InProgress
    End Enum
End Module
End Namespace
