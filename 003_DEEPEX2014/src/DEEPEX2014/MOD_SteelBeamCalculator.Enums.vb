' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    ' Section class numbers 1 to 4 as the classification returns them.
    Public Enum eClass
        ClassOne = 1
        ClassTwo = 2
        ClassThree = 3
        ClassFour = 4
    End Enum
    ' SteelBeam.Type codes (0 I-section, 1 pipe, 2 hollow, 3 channel, 5 solid round bar; tee 7 as Beam_Type
    ' has it); kinds the catalogue writes no code for take numbers of their own above 9.
    Public Enum SteelShape
        Solid_Round_Bar = 5
        Rectangular_Tube = 2
        I_Beam_Single = 0
        I_Beam_Double = 11
        Channel = 3
        All_Thread_Rod = 12
        PipeSection = 1
        Corona = 13
        Tee = 7
        WT = 7
    End Enum
    ' SteelBeam.Type codes; the composite (built-up) shape as Beam_Type.I_Shape_Built_Up.
    Public Enum enumSecType
        STEEL_SHAPE = 0
        COMPOSITE_SHAPE = 5
        STEEL_PIPE = 1
        STEEL_HSS = 2
    End Enum
    ' SteelBeam.Type codes.
    Public Enum SectionTypeCodes
        W_Section = 0
        C_Section = 3
        Pipe = 1
        Round_HSS = 1
        Box_Section = 2
    End Enum
    ' SteelBeam.Type codes.
    Public Enum SteelSectionType
        I = 0
        C = 3
        HS = 2
        P = 1
    End Enum
    ' SteelBeam.Type codes; the round bar has none (a number above 9).
    Public Enum SteelCrossSections
        I_Section = 0
        Tube_Round = 1
        Tube_Rectangle = 2
        Round_Bar = 10
    End Enum
End Module
End Namespace
