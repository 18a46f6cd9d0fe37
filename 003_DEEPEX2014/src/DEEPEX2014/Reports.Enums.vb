' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module Reports
    Partial Class XtraReportBuilder
        ''' <summary>
        ''' LEFT has no initializer and is the only member, so it takes the value 0, which is also
        ''' the value of an unassigned ImageAlignment.
        ''' </summary>
        Public Enum ImageAlignment
            LEFT
        End Enum
    End Class
End Module
Partial Module Reports
    ' The report template's section codes (FRM_Reports.SECN_...) under the names createReportFromTemplate
    ' gives them, the codes the Word export (Reports.vb) reads for the same chapters; the entries that
    ' only skip have no template code and take values above it.
    Partial Class ReportContent
        ''' <summary>
        ''' Every member has an explicit value and no two share one. A stored code therefore
        ''' converts back to exactly one name, and moving lines within the list changes nothing. The
        ''' declaration order is not numeric order, though. Enum.GetValues returns members sorted by
        ''' value, so Index (58) comes before TableOfContents_Index (59). Likewise
        ''' Non_Helical_Analysis_Table (112) comes after Non_Helical_Pile_Section_Definition (110),
        ''' even though it is declared much later.
        ''' </summary>
        Public Enum sectionTypes
            TableOfContents_Index = 59
            basicsAndUnits = 60
            scope = 61
            references = 62
            codes = 63
            generalAssumptions = 64
            designParameters = 65
            ''' <summary>
            ''' Codes below 58 sit between the front-matter codes, so a new entry must avoid every
            ''' value already taken anywhere in the list, not just those near it.
            ''' </summary>
            structuralMaterials = 8
            struts = 12
            slabs = 13
            tiebacks = 14
            Non_Helical_Pile_Section_Definition = 110
            Helicals = 71
            waleSectionDefinitions = 68
            WaleSupportSectionDefinitions = 78
            Footings = 17
            PointLoads = 20
            AreaLoads = 21
            Vehicles = 19
            Buildings = 18
            FRAME_3D_RESULTS_PLAN_SUMMARY = 88
            FRAME_3D_RESULTS_ENVELOPES_SKETCH = 89
            FRAME_3D_RESULTS_WALLS = 91
            FRAME_3D_CONNECTIONS_SUMMARY_TABLE = 132
            FRAME_3D_CONNECTIONS_INDIVIDUAL_PANELS = 133
            COST_SUMMARY_HORIZONTAL = 98
            COST_SUMMARY_SUPPORT = 100
            COST_SUMMARY_WALERS = 101
            COST_SUMMARY_SHEETING = 99
            COST_SUMMARY_EXCAVATION = 102
            COST_SUMMARY_GROUTING = 103
            standardBuildingDamageAssessment = 106
            ExtendedBuildingDamageAssessment = 107
            ''' <summary>
            ''' BuildingCostEstimation (185) and RT_PILE_SUMMARY_EACH_STAGE (186) are the lowest
            ''' values above the run that ends at 133, and the numbers from 187 on interleave with
            ''' them: 187 and 188 are the damage summaries, 192 to 195 the subway and tunnel
            ''' entries.
            ''' </summary>
            BuildingCostEstimation = 185
            LaggingResults = 105
            RT_PILE_STRESS_POINTS_WALL_PILES_DESIGN_SECTION = 113
            RT_PILE_STRESS_POINTS_WALL_PILES_LATERAL_DESIGN_SECTION = 114
            RT_PILE_SUMMARY_EACH_STAGE = 186
            RT_FEM_STAGE_PLOTS = 116
            RT_FEM_STAGE_PLOTS_BM = 117
            RT_FEM_STAGE_PLOTS_SF = 118
            RT_FEM_STAGE_PLOTS_SOIL_MOM = 119
            RT_FEM_STAGE_PLOTS_MOM_PILE = 120
            RT_FEM_STAGE_PLOTS_STRESS_PILE = 121
            RT_FEM_STAGE_PLOTS_DEFLECTION_SOIL_PILE = 122
            RT_FEM_STAGE_PLOTS_ACTIVE_BRACING_LOADS_PILE = 123
            RT_FEM_STAGE_PLOTS_PASSIVE_BRACING_LOADS_PILE = 124
            RT_FEM_STAGE_PLOTS_BM_DEFLECTION_PILE_LAGGING = 125
            RT_FEM_STAGE_PLOTS_SF_DEFLECTION_PILE_LAGGING = 126
            RT_FEM_DISPLACEMENT_NODE = 130
            RT_FEM_STRESS_PER_NODE = 131
            TUNNEL_INSTANCE_SEGMENTAL_ORIGIN = 193
            TUNNEL_INSTANCE_TBM_EQUATIONS_ORIGIN = 194
            TUNNEL_INSTANCE_CRITICAL_GASKET_ORIGIN = 195
            SUBWAY_DAMAGE_SUMMARY = 188
            UTILITY_ALL_DAMAGE_SUMMARY = 187
            SUBWAY_OPERATIONAL_ANALYSIS_SUMMARY = 192
            HDD_FRACTURE_SUMMARY = 197
            ''' <summary>
            ''' The three HDD graph variants are declared as 200, 199, 198, the reverse of their
            ''' numeric order.
            ''' </summary>
            HDD_FRACTURE_SUMMARY_WITH_GRAPHS_ALTERNATE = 200
            HDD_FRACTURE_SUMMARY_WITH_GRAPHS_BLANK = 199
            HDD_FRACTURE_SUMMARY_WITH_GRAPHS = 198
            Nailer = 201
            HydraulicFracturingOptimization = 202
            UtilityGasketInstance = 203
            UtilityGasketInstanceWithMgt = 204
            CRITICAL_GASKET = 205
            Index = 58
            soilLayers = 6
            soilTypes = 7
            supportProperties = 27
            SeismicParameters = 66
            wallSections = 9
            lineLoads = 33
            surcharges = 34
            Moments = 76
            TrainLoads = 109
            allStageSketches = 87
            allStageSketchesBOT = 190
            allStageCoordinates = 108
            stageGraphs = 31
            surfaceSettlement = 72
            CloughDXH_Basal = 73
            CloughDX_Basal = 74
            cantileverShadingGraphs = 41
            supportedShadingGraphs = 42
            footingShadingGraphs = 43
            pointLoadShadingGraphs = 44
            surchargeShadingGraphs = 45
            waterLevelsShadingGraphs = 46
            PrescribedConditions = 35
            reactions = 37
            stressChecks = 38
            Capacities = 39
            designCodes = 5
            LocalWallSection = 24
            Stage_sketches = 25
            LOCAL_STAGE_EQUATIONS_Critical = 93
            LOCAL_STAGE_EQUATIONS_SUPPORTS = 94
            LOCAL_STAGE_EQUATIONS_WALLS = 95
            LOCAL_STAGE_EQUATIONS_WALERS = 96
            LOCAL_STAGE_EQUATIONS_STRUTS = 97
            StageAssumptions = 26
            Non_Helical_Analysis_Table = 112
            detailResults = 30
            toeStability = 29
            quickSummary = 28
            DETAILED_INPUT_OUTPUT_BY_STAGE = 129
            calculationWarnings = 77
            slopeAssumptions = 48
            Slope_sketches = 49
            Slopestability = 50
            SoilNailAnalysis = 67
            SoilNailResultsGraphs = 75
            SoilNailindividualResults = 70
            WaleCapacities = 69
            HeelBlockCapacities = 79
            costSummary = 81
            costBreakdown_Walls = 82
            costBreakdown_supports = 84
            costBreakdown_excavation = 83
            costBreakdown_dewatering = 85
            costBreakdown_waleBeam = 86
        End Enum
    End Class
End Module
Partial Module Reports
    ''' <summary>
    ''' No member has an initializer, so the values run from 0 in declaration order up to 45 for the
    ''' 46 members. For example, tiltmeter_collector_graphs is the twentieth member, so its value is
    ''' 19. Inserting or removing a member shifts every later value, so any integer stored from this
    ''' type would then name a different subreport.
    ''' </summary>
    Public Enum TEMPLATE_SECTION_SUBREPORTS
        sector_monitoring_StageSketches
        sector_monitoring_Summary
        sector_monitoring_PointsSummary
        sector_monitoring_SiteMap
        incl_collector_sequentialTiltmeterReadingGraphZone
        incl_collector_profileGraphZone
        incl_collector_profileGraphZoneAllInOne
        incl_collector_profileGraphZonePub
        incl_collector_profileGraphRead
        incl_collector_profileGraphReadPub
        incl_collector_profileGraphDisp
        incl_collector_profileGraphROC
        incl_collector_profileGraphROCPub
        incl_collector_polarGraphZone
        incl_collector_polarGraphZoneWithReadings
        incl_collector_zoneTable
        incl_collector_readingTable
        incl_collector_rawdataFile
        spiral_collector_correctionTable
        tiltmeter_collector_graphs
        tiltmeter_collector_table
        loadcell_collector_graphs
        loadcell_collector_table
        crackmeter_collector_graphs
        crackmeter_collector_table
        piezo_collector_graphs
        piezo_collector_table
        extensometer_collector_graphs
        extensometer_collector_table
        thermalstring_collector_graphs
        thermalstring_collector_table
        threestringsonde_collector_graphs
        threestringsonde_collector_table
        sloughmeter_collector_graphs
        sloughmeter_collector_table
        covergencemeter_collector_graphs
        covergencemeter_collector_table
        rebarmeter_collector_graphs
        rebarmeter_collector_table
        displacementmeter_collector_graphs
        displacementmeter_collector_table
        waterlevelmeter_collector_graphs
        waterlevelmeter_collector_table
        all_sensors_singlegrap_table
        sector_topopoints_report
        sector_topogroups_report
    End Enum
End Module
Partial Module Reports
    ' Embankment load type as its box lists it: 0 one way, 1 two way, 2 elastic, 3 AREMA.
    Public Enum EEmbankmentLoadType
        ''' <summary>
        ''' The explicit values keep each name tied to its list position whatever the declaration
        ''' order, so CInt(EEmbankmentLoadType.Boussinesq) is 2 and AREMA stays 3.
        ''' </summary>
        AREMA = 3
        Boussinesq = 2
        One_Way = 0
        Two_Way = 1
    End Enum
    ' Building damage mode as its box lists it: 0 none, 1 the design section, 2 the 3D model.
    Public Enum BuildingDamageAnalysisMode_enum
        ''' <summary>
        ''' Damage_none is 0, so a new or unset mode value reads as no damage analysis.
        ''' </summary>
        Damage_none = 0
        Damage_From3D = 2
        Damage_WallLength = 1
    End Enum
    ' Map source as its box lists it: 1 online map service.
    Public Enum TopoMapType
        ''' <summary>
        ''' No member has the value 0, so the default of a TopoMapType variable, 0, matches no named
        ''' member and prints as the number itself.
        ''' </summary>
        GMP = 1
    End Enum
    ''' <summary>
    ''' DO_NOT_PERFORM is 0 and PERFORM_ROUTINGS is 1, so an unset value means the subway
    ''' calculation is not performed.
    ''' </summary>
    Public Enum SUBWAY_CALCULATION_TYPE
        DO_NOT_PERFORM
        PERFORM_ROUTINGS
    End Enum
    ''' <summary>
    ''' The single member is 0, the same as an unassigned variable of this type, so a stored 0 and
    ''' "never set" cannot be told apart.
    ''' </summary>
    Public Enum ConstructionTypes
        TemporaryAnchoredWall
    End Enum
    ''' <summary>
    ''' Way is 0 and the only member, so every enumProjectType variable starts out equal to it.
    ''' </summary>
    Public Enum enumProjectType
        Way
    End Enum
    ' Jack type as its box lists it: 1 mechanical.
    Public Enum enumJackType
        MechanicalJack = 1
    End Enum
    ''' <summary>
    ''' XYGRID_LINES is 0, the default value of this type.
    ''' </summary>
    Public Enum APP_INTERACTION_TYPE
        XYGRID_LINES
    End Enum
End Module
Partial Module Reports
    ''' <summary>
    ''' Implicit values 0, 1 and 2 in declaration order: Deep4Pledge, ExcavationBracing,
    ''' H_Bearing_Pile. Reordering these three changes what stored numbers mean.
    ''' </summary>
    Public Enum enumLibBMType
        Deep4Pledge
        ExcavationBracing
        H_Bearing_Pile
    End Enum
    ''' <summary>
    ''' eNullWaleBeam is 0, so a TypeOfBox that is never assigned equals it.
    ''' </summary>
    Public Enum TypeOfBox
        eNullWaleBeam
    End Enum
End Module
End Namespace
