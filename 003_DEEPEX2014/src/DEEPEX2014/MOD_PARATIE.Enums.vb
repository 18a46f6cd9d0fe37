' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_PARATIE
    ' AXISYM is the design section's ShapeType 2 (axisymmetric, as SHPTYPE.AXISYM); the section
    ' kinds keep their former numbers.
    Public Enum enumSectionType
        AXISYM = 2
        CircularVoid = 1
        Box_I_Section = 2
        linear_Rectangular_Bar = 3
        W = 4
        Pipe_Round_Section = 5
        Solid_Square_Section = 6
        Solid_Rectangle = 7
    End Enum
    Public Enum AppliedToWall
        BOTH
        LeftWall_ONLY
        RightWall_ONLY
    End Enum
    Public Enum enumProblemType
        EXCAV
        EMBANK
        SLOPESTABIL
        FILLEXCAV
    End Enum
    Public Enum WaterCodes
        Water_SinglePLUG
        SingleLining_Skewed
    End Enum
    Public Enum MaterialTypeENUM
        MatS
        MatC
        MatR
        MatU
    End Enum
    Public Enum LABLOC
        BOTRIGHT
    End Enum
    Public Enum WallUnits
        CB_WALL
    End Enum
    Public Enum GroundWaterModes
        NO_WATER
    End Enum
    Public Enum DriveMeth
        Analytical_Wedge
    End Enum
End Module
End Namespace
