' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum ShapeEnum
    STRIP_FOOTING
    Circular
    Rectilinear
    Triangular
    Octagonal
    Hexagonal
    Custom
End Enum
Public Enum eSectionType
    MultiRigidBlockRotation
    Steelsection
    Generic_Slab_with_beams
    ' WaleSection.Type: 0 steel beam, 1 concrete section
    STEEL = 0
    WOOD = 4
    Beam = 0
    Slab = 1
End Enum
' Wall.WallType: 6 the user-defined (timber) wall with user beams, 7 the retaining wall
Public Enum WallType_Enum
    ENUM_TIMBER = 6
    RETAINING_WALL = 7
End Enum
Public Enum DSShape
    Covent
End Enum
Public Enum UnitsType_ENUM
    English_Tons_ft
End Enum
Public Enum ShapeTypes
    Nails
End Enum
End Namespace
