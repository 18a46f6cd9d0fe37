' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DrawSiteMasterPlan
    Public Enum SensorGraphDataNames
        N_VALUES
        N_SETTLEMENT_VALUES
        N_RAW_VALUES
        N_PROCESSED_RESULTS
    End Enum
End Module
End Namespace
