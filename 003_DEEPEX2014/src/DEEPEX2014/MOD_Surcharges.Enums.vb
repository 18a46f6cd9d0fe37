' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Surcharges
    ' The section's surcharge distribution as its box lists it: 8 AREMA railway manual.
    Public Enum UseDistributionSurchargeApproach
        AREMA = 8
    End Enum
End Module
End Namespace
