' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Warnings
    Public Enum eTypeSup
        Fixed_or_Tieback
    End Enum
    ' Design section ShapeType 2, the circular (axisymmetric) shaft.
    Public Enum eAxisType
        Axisymmetric = 2
    End Enum
    Public Enum SeepageType
        SeepageLine
    End Enum
End Module
End Namespace
