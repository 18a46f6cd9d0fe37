' The codes that callers name under Enums and no file held. DeepExMaterialType follows the BIM
' material types (0 steel, 1 concrete); UnitSystem and en_UnitSystem the project codes (1 US,
' 2 SI); DEEPEX_TYPESSECTIONS_Strut the strut section types (0 steel strut, 1 hydraulic,
' 2 timber, 3 concrete on a slab section, as encapSupport and the BIM export read them);
' SectionTypes the SteelBeam.Type codes (0 I, 1 pipe, 2 hollow, 3 channel); WEDGE_ANALYSIS_TYPE
' the stage's wedge analysis type (0 none).
Namespace DEEPEX2014
Public Class Enums
    Public Enum DeepExMaterialType
        Steel = 0
        Concrete = 1
    End Enum
    Public Enum UnitSystem
        Imperial = 1
        Metric = 2
    End Enum
    Public Enum en_UnitSystem
        US = 1
        METRIC = 2
    End Enum
    Public Enum DEEPEX_TYPESSECTIONS_Strut
        SteelH = 0
        Hydraulic = 1
        Timber = 2
        ConcreteStrut = 3
        SteelTube = 4
        SteelKingPost = 5
    End Enum
    Public Enum SectionTypes
        I_Section = 0
        pipe = 1
        RHS = 2
        channel = 3
        angle = 4
    End Enum
    Public Enum WEDGE_ANALYSIS_TYPE
        NONE = 0
    End Enum
End Class
End Namespace
