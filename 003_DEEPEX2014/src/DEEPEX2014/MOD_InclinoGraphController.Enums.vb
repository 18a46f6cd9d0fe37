' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_InclinoGraphController
    Public Enum TypeOfPositionEnum
        Coor
        Position
        Percent
    End Enum
End Module
End Namespace
