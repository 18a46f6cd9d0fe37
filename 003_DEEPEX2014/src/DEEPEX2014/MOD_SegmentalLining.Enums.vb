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
Partial Module MOD_SegmentalLining
    Public Enum SEGMENTAL_RING_CATEGORY
        MainSegment
        CounterSegSize
        CounterSegSizeMirror
        KeySegment
    End Enum
    Public Enum SEGMENT_SHAPE
        Rectangular
        Trapezoidal_Bottom
    End Enum
    Public Enum JOINT_ADDYTIVITY_TYPE
        [None]
        Addditive
        Both_Ways_Varying
    End Enum
    ' Segment RADIUS_TYPE as its box lists it: 0 external, 1 internal, 2 center.
    Public Enum RADIAL_DEF
        Center_To_Segment = 2
    End Enum
    Public Enum TAPER_DEFINTION
        Angle_Defined
    End Enum
    Public Enum SEGMENT_SIZE_TYPE
        DR0
    End Enum
End Module
End Namespace
