' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Public Enum eDesignCodeHandled
        ACI_318_14
        EC_2
    End Enum
End Module
End Namespace
