' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Parameters
    Public Enum eLicsenMode
        Licensed = DXremoteCheck.LicenseMode_DeepEXcloud   ' the cloud licence
    End Enum
End Module
End Namespace
