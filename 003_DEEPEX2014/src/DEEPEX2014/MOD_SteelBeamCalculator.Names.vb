' Section kinds the steel checks name and no file held. MyEnums.eSteelType follows the SteelBeam.Type
' codes (0 I/W, 1 pipe/tube, 2 hollow); the other kinds are numbered after them.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Public Enum eSection
        H = 0
        L = 5
        T = 6
        HSS = 2
        Tubes = 1
        CSP = 1
        C = 3
    End Enum
    Public Enum SECTION_INDEX
        HL
        Pipe
        HE
        Channels_UK
        Chiniose
        RectPipe
    End Enum
End Module
End Namespace
