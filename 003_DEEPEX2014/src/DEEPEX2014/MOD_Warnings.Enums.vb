' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Warnings
    Public Enum eTypeSup
        Fixed_or_Tieback
    End Enum
    Public Enum eAxisType
        Axisymmetric
    End Enum
    Public Enum SeepageType
        SeepageLine
    End Enum
End Module
End Namespace
