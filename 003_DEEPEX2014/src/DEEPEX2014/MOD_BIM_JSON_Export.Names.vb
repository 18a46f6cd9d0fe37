' Names the BIM export uses and no file held; WALL_TYPES numbered in order of use.
Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
    Public Enum WALL_TYPES
        WALL_TYPE_EXT_CONC_SP
        WALL_TYPE_SHEET_PILE
        WALL_TYPE_MSCSB
        WALL_TYPE_PRECASTCON_SP
        WALL_TYPE_EWP
        WALL_TYPE_SVC
        WALL_TYPE_STEEL_PLATE
        WALL_TYPE_INTERLOCK_CONCRETE_SP_WALL
    End Enum
End Module
End Namespace
