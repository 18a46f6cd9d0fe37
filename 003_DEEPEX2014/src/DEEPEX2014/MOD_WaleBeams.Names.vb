' Wall sides and wale section kinds the wale code names and no file held; numbered in order of use.
Namespace DEEPEX2014
Partial Module MOD_WaleBeams
    Public Enum enumWall
        LeftWALL = 0
        RightWall = 1
    End Enum
    Public Enum WaleSectionTypes
        Slab
        Beam
        STANDARD
    End Enum
End Module
End Namespace
