' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Class WaleSegment
        Public Enum WalerConstants
            BRACE_TO_WALE = -2 ' end index of a waler made along a bracing line (BracingLineUtilities)
        End Enum
        Public Enum EnumWalerSectionType
            Beam
            Pipe
        End Enum
        ' WalerSectionType: 0 steel/concrete wale, 1 hydraulic, 2 timber (see SetStartEndAngles and the drawing code).
        Public Enum WalerType
            STANDARD = 0
            HYDRAULIC = 1
            TIMBER = 2
        End Enum
        ' Kind of a standard wale section as SetStartEndAngles reads WaleSection.Type.
        Public Enum WaleType
            STANDARD = 0
            INCLINED = 1
        End Enum
    End Class
End Module
Partial Module MOD_Wales3D
    Public Enum Wale3D_ConnectionType
        WaleToWaleGap
        Welded
        TipToTip
    End Enum
End Module
Partial Module MOD_Wales3D
    Public Enum WaleJointTypes
        cutWithWeb
        platesFitBothOuter
        platesFitSectionWeb
        plateFitBottom
        platesFitWithConstantLen
    End Enum
End Module
Partial Module MOD_Wales3D
    Public Enum HYDcomponentTypes
        hydInnBeam
        hydOutBeam
        hydTransBeam
    End Enum
    Public Enum ElementTagType
        WALE
    End Enum
End Module
End Namespace
