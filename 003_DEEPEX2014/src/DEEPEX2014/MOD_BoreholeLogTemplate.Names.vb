' The text kinds the borehole log templates name; the values are AdjustableText's TYPE_ codes
' (MOD_BoreholeLogTemplate.5) for the same texts.
Namespace DEEPEX2014
Partial Module MOD_BoreholeLogTemplate
    Public Enum eBoreholeLogText
        BoringName = 1 ' TYPE_BORING_NAME
        GeotechTest = 29 ' TYPE_GEOTECH_TEST
        GeotechTestNumericalValue = 30 ' TYPE_GEOTECH_TEST_RAWDATA
        SubSampleText = 31 ' TYPE_SAMPLE
        GeotechTestNumericalValueUnit = 33 ' TYPE_UNIT_DENSITY
        GeotechTestDepth = 35 ' TYPE_GEOTECH_TEST_DEPTH
        GeotechTestDepthUnits = 36 ' TYPE_UNIT_LENGTH
        GeotechTestUnitCu = 37 ' TYPE_UNIT_COHESION
    End Enum
End Module
End Namespace
