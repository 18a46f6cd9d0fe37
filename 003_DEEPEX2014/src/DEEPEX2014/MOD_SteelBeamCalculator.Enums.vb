' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Public Enum eClass
        ClassOne
        ClassTwo
        ClassThree
        ClassFour
    End Enum
    Public Enum SteelShape
        Solid_Round_Bar
        Rectangular_Tube
        I_Beam_Single
        I_Beam_Double
        Channel
        All_Thread_Rod
        PipeSection
        Corona
        Tee
        WT
    End Enum
    Public Enum enumSecType
        STEEL_SHAPE
        COMPOSITE_SHAPE
        STEEL_PIPE
        STEEL_HSS
    End Enum
    Public Enum SectionTypeCodes
        W_Section
        C_Section
        Pipe
        Round_HSS
        Box_Section
    End Enum
    Public Enum SteelSectionType
        I
        C
        HS
        P
    End Enum
    Public Enum SteelCrossSections
        I_Section
        Tube_Round
        Tube_Rectangle
        Round_Bar
    End Enum
End Module
End Namespace
