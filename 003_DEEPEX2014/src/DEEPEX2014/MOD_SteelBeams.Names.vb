' Names that callers use for the SteelBeam.Type codes and no file held. The codes are the ones
' the database readers and FRM_SteelBeam write: 0 I-section (W, rolled I), 1 pipe, 2 hollow
' (HSS, box), 3 channel. Each caller names them in its own words, so the synonyms share a value.
Namespace DEEPEX2014
Partial Module MOD_SteelBeams
    Public Enum SteelBeamType
        W = 0
        I = 0
        W_section = 0
        ROLLEDISHAPE = 0
        PW = 0
        Pipe = 1
        PIPESHAPE = 1
        Pipe_section = 1
        CSPipe = 1
        HSS = 2
        HS = 2
        TUBESHAPE = 2
        AISCHSS = 2
        Box_section = 2
        Channel = 3
        ROLLEDCHANNELSHAPE = 3
        RaxialFlatBar = 4
    End Enum
End Module
End Namespace
' The same SteelBeam.Type codes under the names the AISC section checks use (0 rolled I, 1 round
' pipe/HSS, 2 rectangular HSS, 3 channel). The section kinds the database does not write
' (built-up I, double-lip, tee, filled pipe) take codes of their own above 3.
Namespace DEEPEX2014
Partial Module MOD_SteelBeams
    Public Enum Beam_Type
        Wide_Flange = 0
        AISC_WF_Section = 0
        Round_HSS = 1
        HSS_Round = 1
        Square_HSS = 2
        HSS_Rectangle = 2
        C_Shape_Built_Up = 3
        AISC_Section_Double_Channels = 3
        I_Shape_Built_Up = 5
        Welded_Section = 5
        DoubleLip = 6
        T_Shape_StructuralT = 7
        Pipe_Conc_or_Asphalt_Filled = 8
        ' FRM_Wall compares WallTypeClass.SteelBeamType with these three, so they take that
        ' catalogue's codes (IsSteelBeamType 1, IsHSSsteelBeamType 5).
        H_PILE = 1
        WF = 1
        HSS = 5
    End Enum
End Module
End Namespace
