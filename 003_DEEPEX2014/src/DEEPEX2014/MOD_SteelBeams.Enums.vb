' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SteelBeams
    Public Enum BeamType
        HBeam
        ISection
        OpenWebSteelJoist
        SteelChannel
        SteelPIERowing
        SteelAngle2
        SteelKingPost
        CoverPlate
        CircularSection
        Pipe
        Pipes
        W_Beam
        HSS_Beam
        handDug
    End Enum
    Public Enum SteelBeam_Types
        tPipe
        tIpe
    End Enum
    Public Enum Preset
        ROUND_BAR
    End Enum
    Public Enum E_SteelSection
        AISC_T_SECTION
        ROUND_PIPE
        HOLLOW_RECT_SECTION
        WIDE_FLG_SECTION
    End Enum
    Public Enum eSteelBeamShape
        Ibeam
        rectangular
        circulare
        square
        squareTube
    End Enum
End Module
Partial Module MOD_SteelBeams
    Partial Structure SteelBeam
        Public Enum ENUM_SECTION_TYPE
            CHANNEL
            TUBO
            BOX
            HD
            HEB_STAHLROHR
        End Enum
        Public Enum enumSteelSectionType
            WIDE_FLANGE
            HSS
            STEELBEAM_CHANNEL
            ' SteelBeam.Type codes as the CAD section drawing names them (I profile, pipe, hollow box, channel).
            IPE = 0
            hollowRound = 1
            box = 2
            edgeBar = 3
        End Enum
        Public Enum BeamType
            Hpile
            PipePile
            channel
            Ibeam
        End Enum
        Public Enum ShapeType
            Channel
            WWF
            I_BuiltUpSymmetric
            I_WideFlange_doubleSymmetric
            L_AngleLeg
            L_unequalAngle
        End Enum
        Public Enum SteelSection
            W_Shape
            Built_up_I
            Pipe
            Rectangular_Tube
        End Enum
        Public Enum SteelCompact
            Compact
            Noncompact
            Slender
        End Enum
    End Structure
End Module
End Namespace
