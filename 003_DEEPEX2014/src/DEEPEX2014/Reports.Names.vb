' The report template's section codes under the names Reports.4 gives them; the values are the
' codes that Reports.vb reads from the same template (templ.sections.getSection).
Namespace DEEPEX2014
Partial Module Reports
    Public Enum ReportSections
        rsStructuralMaterials = 8
        rsStruts = 12
        rsSlabs = 13
        rsTiebacks = 14
        rsFootings = 17
        rsBuilding = 18
        rsVehicle = 19
        rsPointLoads = 20
        rsAreaLoads = 21
        rsSummaryPage = 59
        rsBasicsAndUnits = 60
        rsScope = 61
        rsReferences = 62
        rsCodes = 63
        rsGeneralAssumptions = 64
        rsDesignParameters = 65
        rsWALESECTION = 68
        rsHELICALS = 71
        rsWalesupportsection = 78
        rsFrameStructure3D = 88
        rsFrameStructure3D_PLANVIEW = 89
        rsFrameStructure3DWaleSegDataHorizontal = 91
        rsCost3D_Summary = 98
        rsCost3D_Wall = 99
        rsCost3D_Supports = 100
        rsCost3D_Waler = 101
        rsCost3D_Excavation = 102
        rsCost3D_Dewater = 103
        rsBuildingDamageSummary = 106
        rsBuildingDamageSummaryExtended = 107
        rsSectionProperties = 110
        rsStatisticalSoil = 128
        rsSteelConnectionSummary_All = 132
        rsSteelConnectionSummary_Each = 133
        rsBuildingWithStructure = 185
        rsTunnelDamageSummary = 187
        rsUtilityDamageSummary_All = 188
        rsSubway = 192
    End Enum
End Module
End Namespace
' The stage-sketch flags of Reports.14 under the indices ReportsSubClass sets for the same two
' sketches (first: 8, 26, 9, 27, 10, 13 on, 23 off; second: 0, 6 on, 7 with anchor loads, 23 with EQ).
Namespace DEEPEX2014
Partial Module Reports
    Public Enum MyResults
        ToeBucket = 0
        GroundWater = 6
        GroundWater_Bucket = 7
        Development = 8
        BucketDeFormed = 9
        Rubble = 10
        TrenchMember = 13
        PlateHeight = 23
        Strut = 26
        BucketScaledDeformed = 27
    End Enum
End Module
End Namespace
