' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SteelBeams
    ' SteelBeam.Type codes where a caller ties the name to one (0 I-section, 1 pipe, 2 hollow);
    ' the rest keep the number of their place.
    Public Enum BeamType
        HBeam = 0
        ISection = 1
        OpenWebSteelJoist = 2
        SteelChannel = 3
        SteelPIERowing = 4
        SteelAngle2 = 5
        SteelKingPost = 6
        CoverPlate = 7
        CircularSection = 8
        Pipe = 1
        Pipes = 1
        W_Beam = 0
        HSS_Beam = 2
        handDug = 13
    End Enum
    ' SteelBeam.Type codes.
    Public Enum SteelBeam_Types
        tPipe = 1
        tIpe = 0
    End Enum
    ' SteelBeam.Type code of the solid round bar (5, SteelBeam_Type_SolidPipe).
    Public Enum Preset
        ROUND_BAR = 5
    End Enum
    ' SteelBeam.Type codes (tee 7 as Beam_Type has it).
    Public Enum E_SteelSection
        AISC_T_SECTION = 7
        ROUND_PIPE = 1
        HOLLOW_RECT_SECTION = 2
        WIDE_FLG_SECTION = 0
    End Enum
    ' SteelBeam.Type codes of a wale's beam (0 I-section, 1 pipe, 2 hollow); square keeps its place.
    Public Enum eSteelBeamShape
        Ibeam = 0
        rectangular = 2
        circulare = 1
        square = 3
        squareTube = 2
    End Enum
End Module
Partial Module MOD_SteelBeams
    Partial Structure SteelBeam
        ' SteelBeam.Type codes (HD and HEB are I-sections).
        Public Enum ENUM_SECTION_TYPE
            CHANNEL = 3
            TUBO = 1
            BOX = 2
            HD = 0
            HEB_STAHLROHR = 0
        End Enum
        Public Enum enumSteelSectionType
            WIDE_FLANGE = 0
            HSS = 2
            STEELBEAM_CHANNEL = 3
            ' SteelBeam.Type codes as the CAD section drawing names them (I profile, pipe, hollow box, channel).
            IPE = 0
            hollowRound = 1
            box = 2
            edgeBar = 3
        End Enum
        ' SteelBeam.Type codes.
        Public Enum BeamType
            Hpile = 0
            PipePile = 1
            channel = 3
            Ibeam = 0
        End Enum
        ' SteelBeam.Type codes (built-up I 5 as Beam_Type); kinds without a code take numbers above 9.
        Public Enum ShapeType
            Channel = 3
            WWF = 10
            I_BuiltUpSymmetric = 5
            I_WideFlange_doubleSymmetric = 0
            L_AngleLeg = 11
            L_unequalAngle = 12
        End Enum
        ' SteelBeam.Type codes (built-up I 5 as Beam_Type).
        Public Enum SteelSection
            W_Shape = 0
            Built_up_I = 5
            Pipe = 1
            Rectangular_Tube = 2
        End Enum
        Public Enum SteelCompact
            Compact
            Noncompact
            Slender
        End Enum
    End Structure
End Module
End Namespace
