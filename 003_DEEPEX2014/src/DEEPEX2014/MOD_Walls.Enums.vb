' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Walls
    Public Enum WallTypes
        WALL_TYPE_SECANT_PILE
        WALL_TYPE_SPTC
        Secant
        SoldierPile
        UserDefined
        SHEETPILE
        SOLDIER_PILE
        IBeamPile
        TangentPile
        SecantPile
        Bearing_Pile
        Drilled_Pile
        Lagging
        Slurry
    End Enum
    Public Enum Muro_Method
        MURO_GEO_JET_GROUTING_WALL
        MURO_SOLDIER
        MURO_WALL
        MURO_CONTIGUOUS
        MURO_TIRANTI
        MURO_DINPLATE
        MURO_PILA
        MURO_SOLETTA
        MURO_GEO_COMBINED_SPWALL
        MURO_GEO_BOX_SPWALL
        MURO_GENERIC_SHEETPILE
        MURO_GEO_CORRUG_SPWALL
        MURO_LINING
    End Enum
    Public Enum LaggingType
        Timber
        reinforcedConcrete
        Steel
    End Enum
    Public Enum WallTypeEnum
        sheetPile_NZ
        TimberPile_US
        sheetPile_JP_TYPE
        sheetPile
        NotUsed
        Secant_RC
        Tangent_RC
        Soldierpile
        ConcreteSlurry
        Tieback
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
