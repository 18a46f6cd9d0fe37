' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ImportABIM
    Public Enum CHANGE_PROPERTY_TYPES
        APPLYTODRIVING
        APPLYTORESISTING
        APPLYTODRIVINGANDRESISTING
    End Enum
    Public Enum ThrustModes
        RANKINE
    End Enum
End Module
End Namespace
