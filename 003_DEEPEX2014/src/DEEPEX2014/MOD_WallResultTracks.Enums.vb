' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_WallResultTracks
    ' Design section ShapeType as its box lists it: 2 circular shaft.
    Public Enum eShapeType
        Circle = 2
    End Enum
End Module
End Namespace
