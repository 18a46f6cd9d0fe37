' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Walls
    ' Wall.WallType codes (0 soldier pile, 1 steel sheets, 2 secant, 3 tangent, 4 diaphragm, 5 SPTC,
    ' 6 custom); names no caller ties to a code keep the number of their place.
    Public Enum WallTypes
        WALL_TYPE_SECANT_PILE = 2
        WALL_TYPE_SPTC = 5
        Secant = 2
        SoldierPile = 0
        UserDefined = 6
        SHEETPILE = 1
        SOLDIER_PILE = 0
        IBeamPile = 7
        TangentPile = 3
        SecantPile = 2
        Bearing_Pile = 10
        Drilled_Pile = 11
        Lagging = 12
        Slurry = 4
    End Enum
    ' Wall.WallType codes as the wall stiffness, area and thickness cases read the wall: soldier pile 0,
    ' sheets 1, secant (contiguous) 2, tangent 3, diaphragm plate 4, SPTC (beams in concrete) 5,
    ' combined 8, box 9, plate/timber sheets 10, corrugated 12; the jet-grouting wall, slab and lining
    ' have no wall code (numbers of their own).
    Public Enum Muro_Method
        MURO_GEO_JET_GROUTING_WALL = 20
        MURO_SOLDIER = 0
        MURO_WALL = 1
        MURO_CONTIGUOUS = 2
        MURO_TIRANTI = 3
        MURO_DINPLATE = 4
        MURO_PILA = 5
        MURO_SOLETTA = 21
        MURO_GEO_COMBINED_SPWALL = 8
        MURO_GEO_BOX_SPWALL = 9
        MURO_GENERIC_SHEETPILE = 10
        MURO_GEO_CORRUG_SPWALL = 12
        MURO_LINING = 22
    End Enum
    Public Enum LaggingType
        Timber
        reinforcedConcrete
        Steel
    End Enum
    ' Wall.WallType codes where the preferred-size lists tie them (0 soldier pile, 4 diaphragm);
    ' the rest keep the number of their place.
    Public Enum WallTypeEnum
        sheetPile_NZ = 0
        TimberPile_US = 1
        sheetPile_JP_TYPE = 2
        sheetPile = 3
        NotUsed = 4
        Secant_RC = 5
        Tangent_RC = 6
        Soldierpile = 0
        ConcreteSlurry = 4
        Tieback = 9
    End Enum
    ' The codes Wall.WallType holds (the wall form's choices and Update_WallCapacity_V's cases).
    Public Enum eWallType
        Solder_Pile = 0
        Sheet_Pile = 1
        Secant_Pile = 2
        Tangent_Pile = 3
        Diaphragm = 4
        SPTC = 5
        Custom = 6
        RT_Wall = 7
        Combined_Sheet_Pile = 8
        Box_Sheet_Pile = 9
        Steel_Plate_Or_Timber = 10
        Vinyl_Sheet_Pile = 11
        Corrugated_Sheet_Pile = 12
    End Enum
    Public Enum eWallGeneralType
        MONOLITHIC
        DIAPHRAGM
    End Enum
End Module
Partial Module MOD_Walls
    Partial Class Wall
        Public Enum WallLaggingLocation
            BehindFlange
            BehindWebMin
            BehindWebMax
            BackFlange
            FrontFlange
        End Enum
        Public Enum eWallType
            Curtain
            Secant_Piles
            Soldier_Beams_and_Lagging
            Soldier_Beams_and_Panels
            Soldier_Pile_Wall
            Tangent_Piles
        End Enum
        Public Enum wTypes
            rectangular
            tangentwithstrut
            tangentwithanchor
            soldierpile
            sheetpile
            secant
            tangent
            combinedsheet
        End Enum
    End Class
End Module
Partial Module MOD_Walls
    Public Enum clsPileType
        TC_ARRAY
        BC_WALL
        SHEET
        ELEMENT
        SOLDIER_PILE_DEFLECTION_DEPENDANT
        STRUTS
        SUPER_SHEET
        BOX_SHEET
        VINYL
        COMPOSITE_SHEET
    End Enum
    Public Enum Sezione_Palo
        CIRCOLARE
        QUADRATA
        INTERSECATA
    End Enum
    Public Enum eTypeOfWall
        Berm
        Vault_Complex
    End Enum
    Public Enum Lagging_Material
        LAG_TIMBER
        LAG_CONC
        LAG_STEEL
    End Enum
    Public Enum ShapeTypeEnum
        HelicalPile
        SteelSheetPileWall
    End Enum
End Module
End Namespace
