' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SegmentalLining
    Public Enum TAPER_DEFINITION_TYPE
        Twist
        [Long]
    End Enum
    Public Enum TAPER_CIRCUMFERANCE_TYPE
        No_Taper
        LONGTaper
        TAPERED
    End Enum
    Public Enum JointType
        Tensioned
        Compression
        Normal
        Pin
        Convex
        LongConvex
    End Enum
    Public Enum SegmentJointInnerType
        Square
        Chamfer
    End Enum
End Module
End Namespace
