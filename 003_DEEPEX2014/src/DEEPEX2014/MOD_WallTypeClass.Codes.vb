' Wall, pile and beam type codes that the wall catalogue names and no file held. WallType follows
' the wall dispatch of Update_WallCapacity_V (0 soldier pile, 1 sheet pile, 2 secant, 3 tangent,
' 4 diaphragm, 5 SPTC, 6 custom with user beams); PileType follows the pile-type switches of the
' wall sections (1 H beam, 2 pipe through PipeSectionEnter, 3 double channel, 4 single channel);
' the beam types are SteelBeam.Type (0 I profile, 1 pipe, 2 hollow, 3 channel).
Namespace DEEPEX2014
Partial Module MOD_WallTypeClass
    Public Const IsSheetPileWall As Integer = 1
    Public Const IsSecantPileWall As Integer = 2
    Public Const IsTangentPileWall As Integer = 3
    Public Const IsDiaphragmWall As Integer = 4
    Public Const IsSoldierPileTangentPanel As Integer = 5
    Public Const IsCustomWall As Integer = 6

    Public Const PileOfReinforcedConcrete As Integer = 0
    Public Const PileOfSteelBeam_H As Integer = 1
    Public Const PileOfSteelPipe_Filled As Integer = 2
    Public Const PileOfSteelDoubleChannel As Integer = 3
    Public Const PileOfSteelSingleChannel As Integer = 4
    Public Const PileOfSoilMix_Plain As Integer = 5
    Public Const PileOfTimberPile As Integer = 6

    Public Const SteelBeamType_Profile As Integer = 0
    Public Const SteelBeamType_Pipe As Integer = 1
    Public Const SteelBeamType_HSS As Integer = 2
    Public Const SteelBeamType_Channel As Integer = 3
End Module
End Namespace
