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
    STEEL
    WOOD
    Beam
    Slab
End Enum
Public Enum WallType_Enum
    ENUM_TIMBER
    RETAINING_WALL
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
