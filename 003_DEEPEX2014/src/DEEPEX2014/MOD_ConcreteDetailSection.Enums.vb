' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection
    Public Enum TypeOfDetailedSection
        Rectangle
        I_Symm
        RebarSection
        Tubular
        I
        I_Rot
        I_InvRot
    End Enum
End Module
Partial Module MOD_ConcreteDetailSection
    Public Enum CodeGeneralType
        AS_3600_2018
    End Enum
End Module
Partial Module MOD_ConcreteDetailSection
    ' SteelBeam.Type codes (0 I-section, 1 pipe, 2 hollow box, 3 channel, 6 solid rectangle); the tee has none (14).
    Public Enum BeamTypes
        CBEAM = 3
        HBEAM = 0
        HOLLOWTUBE = 2
        Pipe = 1
        Angle = 6
        BUILTUP_I = 2
        CHANNEL = 3
        RECTANGULAR_BAR_UP = 6
        Rect = 2
        SECTION_PIPE = 1
        TEE = 14
        Tube = 3
        W = 0
        WSHAPE_U_OPEN = 0
    End Enum
End Module
Partial Module MOD_ConcreteDetailSection
    ' PrestressParameters.PrestressType codes, in the order of the section sub-type box:
    ' non-prestressed, prestressed only, mixed.
    Public Enum PrestressType
        Reinforced = 0
        PrestressedOnly = 1
        HybridReinfAndPrestress = 2
    End Enum
End Module
End Namespace
