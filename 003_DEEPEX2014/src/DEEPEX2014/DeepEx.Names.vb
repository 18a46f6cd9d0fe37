' The codes that the wizard, the support drawing and the wall code name under DeepEx, which no
' file held. WallTypes are the Wall.WallType codes of the wizard's buttons (0 soldier, 1 sheet,
' 2 secant, 3 tangent, 4 diaphragm, 5 SPTC); UnitSystem the project codes (1 US, 2 SI); SHPTYPE
' the section shape (2 axisymmetric, as the hoop results read it); SupportTypes the
' SupportElement.Type codes of the drawn kinds (3 floor slab and 5 soil spring as ModMain and the
' command center write them; 1 and 4 are not drawn per type).
Namespace DeepEx
    Public Enum WallTypes
        ucSoldierPiles = 0
        ucSheetPiles = 1
        ucSecantPiles = 2
        ucTangentPiles = 3
        ucDiaphragm = 4
        ucContigious = 5
    End Enum
    Public Enum UnitSystem
        MSUS = 1
        SIUS1 = 2
    End Enum
    Public Enum SHPTYPE
        AXISYM = 2
    End Enum
End Namespace
Namespace DeepEx.UserControls
    Public Enum SupportTypes
        Anchor = 0
        Strut = 2
        FloorFEM = 3
        Spring = 5
        InteriorWall = 6
        MatSlab = 7
        SupportSpacing = 8
    End Enum
End Namespace
