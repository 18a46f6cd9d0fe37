' The Wall.WallType codes under the names callers use. The values are the codes the wall forms
' write and the wall descriptions read (MOD_DesignSections.7): 0 soldier pile, 1 steel sheets,
' 2 secant, 3 tangent, 4 diaphragm, 5 SPTC, 6 custom, 7 retaining (RT) wall, 8 combined sheets,
' 9 box sheets, 10 timber sheets, 12 corrugated sheets (11 vinyl). The RT-wall members
' (GeneralWall, Helical_PILE, Heel_Cant, SegmentalBlock) are RT_Wall.GeneralType / Type codes.
Namespace DEEPEX2014
Partial Module MOD_Walls
    Public Enum WallType
        SOLDIERPILE = 0
        SINGLESHEETWALL = 1
        SECANT = 2
        TANGENT = 3
        DIAFRAMMA = 4
        SPTCWALL = 5
        RETAININGWALL = 7
        Rail_Track = 7
        COMBINEDSHEETWALL = 8
        BOXSHEETWALL = 9
        TIMBERSHEETWALL = 10
        VINYLSHEETWALL = 11
        CORRUGATEDSHEETWALL = 12
        SlopeStability_Material = 13
        GeneralWall = 0 ' RT_Wall.GeneralType
        Helical_PILE = 2 ' RT_Wall.GeneralType
        Heel_Cant = 1 ' RT_Wall.Type
        SegmentalBlock = 14 ' RT_Wall.Type (segmental wall)
    End Enum
    Public Enum WallType_Class
        SoldierPile = 0
        SteelSheetPiling = 1
        SecantPileWall = 2
        TangentPileWall = 3
        DiaphragmWall = 4
        SoldierPileAndTremieCon = 5
        Custom_WallType = 6
        GravityRetainingWall = 7
        CombinedSheetPiling = 8
        BoxSteelSheetPiling = 9
        TimberSheetPile = 10
        VinylSheetPiling = 11
        Corrugated_Sheet = 12
    End Enum
End Module
End Namespace
