' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_BoreholeLogTemplate
    ' AdjustableText.HorizontalAligment is the text's StringAlignment: 0 near, 1 centre, 2 far.
    Public Enum HORIZAL_ALIGN
        CENTERX = 1
        RIGHTA = 2
        LEFTA = 0
    End Enum
    ' AdjustableText.TextType, its TYPE_ codes (the lab test texts as eBoreholeLogText names them).
    Public Enum ADJUSTABLE_TEXT_TYPE
        PROJECT_NAME = 12
        ADDRESS1 = 18
        HOLE_NAME = 1
        LOCATION = 20
        LONGITUDE = 10
        LATITUDE = 9
        DATE_START = 5
        DATE_COMPLETE = 6
        DRILL_METHOD = 24
        HAMMER_DROP = 22
        HAMMER_TYPE = 25
        SAMPLER_TYPE = 26
        LOGGED_BY = 3
        COMAPNY_NAME = 23
        PROJECT_NO = 13
        FIGURE_NO = 28
        LAB_TEST_DESCRIPTION = 29
        MAIN_LAB_TEST_VALUE = 30
        LAB_TEST_VALUE_UNIT = 33
    End Enum
    Public Enum listItem_PLACEMENT
        BOTTOM
    End Enum
    ' AdjustableText.VerticalAlignment, its StringAlignment: 2 far (the bottom)
    Public Enum VERTICAL_ALIGN
        BOTTOMA = 2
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
    ' The raw data subtype of a test value text (AdjustableText.RAWDATA_ codes: 2 initial water
    ' content, 5 initial dry density, 12 overburden pressure po, 3 initial void ratio); the two
    ' with no raw data code take numbers above RAWDATA_MAX_NUMBER.
    Public Enum eGeotechTestSubType
        WaterContentGeotech = 2
        DryDensityGeotech = 5
        ShearStrengthGeotech = 19
        StrainAtFailureGeotech = 20
        ConfiningPressureConsolidation = 12
        VoidRatioGeotech = 3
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
