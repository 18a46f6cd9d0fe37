' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_PARATIE
    Public Enum enumSectionType
        AXISYM
        CircularVoid
        Box_I_Section
        linear_Rectangular_Bar
        W
        Pipe_Round_Section
        Solid_Square_Section
        Solid_Rectangle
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
