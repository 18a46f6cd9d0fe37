' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    ''' <summary>
    ''' Numbered from 0 in order, SI_kNm 0 through DNOvsPOST 6, so any stored or compared number
    ''' depends on this order.
    ''' </summary>
    Public Enum UnitOption
        SI_kNm
        SI
        EUS
        EuroAnglo
        SINoButtress
        SINoPost
        DNOvsPOST
    End Enum
    Public Enum MODELEMENT
        CORRE_STRUT_3D
        SLAB_3D
    End Enum
    Public Enum CustomTabSelection
        OPTION_FULL_WIZARD
        OPTION_WALL_PERIMETER
        OPTION_EXCAVATION
        OPTION_STRUT_LINE
    End Enum
    Public Enum mcts_QuayWallType
        Sheetpile
        BoredPileWall
        DiaphragmWall
    End Enum
    Public Enum SLAB_ALLIGNMENT
        MIDDLE
    End Enum
    Public Enum WallSectionDefType
        WallElements
        ElevationEMB
    End Enum
    ''' <summary>
    ''' SPLAY is 0 here, the same number as the single SPLAY member of StrutSecType, but the two
    ''' remain different enum types.
    ''' </summary>
    Public Enum StrutType
        SPLAY
        HydraulicStrut
        StandardSteelPipe
        TimberStrut
    End Enum
    Public Enum StrutSecType
        SPLAY
    End Enum
    ''' <summary>
    ''' Circular5 is 0 and NATM4 is 1; the digits in the names are not their values.
    ''' </summary>
    Public Enum ItemSectionType
        Circular5
        NATM4
    End Enum
    Public Enum UnitSpaceOption
        Use_Value_Field
    End Enum
    Public Enum TunnelingRelation
        PrimaryProfileStation
    End Enum
    Public Enum TopoActivateType
        OnlyInternal
    End Enum
    Public Enum BasementWallNodeDefinitionModeEnum
        WallSegmentBased
    End Enum
End Module
Partial Module MOD_3D_Wizard
    Public Enum eSurfaceType
        Water
    End Enum
End Module
End Namespace
