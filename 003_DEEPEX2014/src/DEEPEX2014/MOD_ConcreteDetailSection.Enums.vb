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
    Public Enum BeamTypes
        CBEAM
        HBEAM
        HOLLOWTUBE
        Pipe
        Angle
        BUILTUP_I
        CHANNEL
        RECTANGULAR_BAR_UP
        Rect
        SECTION_PIPE
        TEE
        Tube
        W
        WSHAPE_U_OPEN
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
