' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_BoreholeLogTemplate
    Public Enum HORIZAL_ALIGN
        CENTERX
        RIGHTA
        LEFTA
    End Enum
    Public Enum ADJUSTABLE_TEXT_TYPE
        PROJECT_NAME
        ADDRESS1
        HOLE_NAME
        LOCATION
        LONGITUDE
        LATITUDE
        DATE_START
        DATE_COMPLETE
        DRILL_METHOD
        HAMMER_DROP
        HAMMER_TYPE
        SAMPLER_TYPE
        LOGGED_BY
        COMAPNY_NAME
        PROJECT_NO
        FIGURE_NO
        LAB_TEST_DESCRIPTION
        MAIN_LAB_TEST_VALUE
        LAB_TEST_VALUE_UNIT
    End Enum
    Public Enum listItem_PLACEMENT
        BOTTOM
    End Enum
    Public Enum VERTICAL_ALIGN
        BOTTOMA
    End Enum
End Module
Partial Module MOD_BoreholeLogTemplate
    Public Enum eGeotechTestText
        SatirationRationConsolidation
        CompressionRatioConsolidation
        InitialDryDensityConsolidation
        FinalDryDensityConsolidation
        RecompressionRatioConsolidation
        SolidDensityGeotech
        SampleGeotech2
    End Enum
    Public Enum eGeotechTestSubType
        WaterContentGeotech
        DryDensityGeotech
        ShearStrengthGeotech
        StrainAtFailureGeotech
        ConfiningPressureConsolidation
        VoidRatioGeotech
    End Enum
    Public Enum eSubSampleTextType
        AtterbergLimitsAndUSCSPos
        Description
    End Enum
    Public Enum eSubSampleColumnTextType
        LL
        PL
        PI
        Description
    End Enum
End Module
End Namespace
