' Positions the wale segments name and no file held; numbered in order of use.
Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Public Enum GType
        INSIDE
        CROWN
        OUTSIDE
        Segmental = 14 ' MOD_Reports compares Wall.WallType with it: the segmental wall code
    End Enum
End Module
End Namespace
