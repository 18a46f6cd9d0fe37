' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions
    Public Enum WallMaterialType
        Concrete
        RetainingPile
    End Enum
    Public Enum enumUndrained
        EffectiveStress
        TotalStress
        SuCalculated
    End Enum
    Public Enum enumMarkType
        Circle
    End Enum
    Public Enum BasicGeoSectionType
        CircularHollow
    End Enum
End Module
End Namespace
