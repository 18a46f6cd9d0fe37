' Soil kinds and laws the soil code names and no file held (0 non-cohesive, 1 clayey, as Soil.SoilType).
Namespace DEEPEX2014
Partial Module MODsoils
    Public Enum Define_SoilType
        CLAYEY = 1
        NON_COHESIVE = 0
    End Enum
    Public Enum Define_ConstitutiveLaw
        MC
    End Enum
End Module
End Namespace
