' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module Reports
    Partial Class XtraReportBuilder
        Public Enum ImageAlignment
            LEFT
        End Enum
    End Class
End Module
Partial Module Reports
    Partial Class ReportContent
        Public Enum sectionTypes
            TableOfContents_Index
            basicsAndUnits
            scope
            references
            codes
            generalAssumptions
            designParameters
            structuralMaterials
            struts
            slabs
            tiebacks
            Non_Helical_Pile_Section_Definition
            Helicals
            waleSectionDefinitions
            WaleSupportSectionDefinitions
            Footings
            PointLoads
            AreaLoads
            Vehicles
            Buildings
            FRAME_3D_RESULTS_PLAN_SUMMARY
            FRAME_3D_RESULTS_ENVELOPES_SKETCH
            FRAME_3D_RESULTS_WALLS
            FRAME_3D_CONNECTIONS_SUMMARY_TABLE
            FRAME_3D_CONNECTIONS_INDIVIDUAL_PANELS
            COST_SUMMARY_HORIZONTAL
            COST_SUMMARY_SUPPORT
            COST_SUMMARY_WALERS
            COST_SUMMARY_SHEETING
            COST_SUMMARY_EXCAVATION
            COST_SUMMARY_GROUTING
            standardBuildingDamageAssessment
            ExtendedBuildingDamageAssessment
            BuildingCostEstimation
            LaggingResults
            RT_PILE_STRESS_POINTS_WALL_PILES_DESIGN_SECTION
            RT_PILE_STRESS_POINTS_WALL_PILES_LATERAL_DESIGN_SECTION
            RT_PILE_SUMMARY_EACH_STAGE
            RT_FEM_STAGE_PLOTS
            RT_FEM_STAGE_PLOTS_BM
            RT_FEM_STAGE_PLOTS_SF
            RT_FEM_STAGE_PLOTS_SOIL_MOM
            RT_FEM_STAGE_PLOTS_MOM_PILE
            RT_FEM_STAGE_PLOTS_STRESS_PILE
            RT_FEM_STAGE_PLOTS_DEFLECTION_SOIL_PILE
            RT_FEM_STAGE_PLOTS_ACTIVE_BRACING_LOADS_PILE
            RT_FEM_STAGE_PLOTS_PASSIVE_BRACING_LOADS_PILE
            RT_FEM_STAGE_PLOTS_BM_DEFLECTION_PILE_LAGGING
            RT_FEM_STAGE_PLOTS_SF_DEFLECTION_PILE_LAGGING
            RT_FEM_DISPLACEMENT_NODE
            RT_FEM_STRESS_PER_NODE
            TUNNEL_INSTANCE_SEGMENTAL_ORIGIN
            TUNNEL_INSTANCE_TBM_EQUATIONS_ORIGIN
            TUNNEL_INSTANCE_CRITICAL_GASKET_ORIGIN
            SUBWAY_DAMAGE_SUMMARY
            UTILITY_ALL_DAMAGE_SUMMARY
            SUBWAY_OPERATIONAL_ANALYSIS_SUMMARY
            HDD_FRACTURE_SUMMARY
            HDD_FRACTURE_SUMMARY_WITH_GRAPHS_ALTERNATE
            HDD_FRACTURE_SUMMARY_WITH_GRAPHS_BLANK
            HDD_FRACTURE_SUMMARY_WITH_GRAPHS
            Nailer
            HydraulicFracturingOptimization
            UtilityGasketInstance
            UtilityGasketInstanceWithMgt
            CRITICAL_GASKET
            Index
            soilLayers
            soilTypes
            supportProperties
            SeismicParameters
            wallSections
            lineLoads
            surcharges
            Moments
            TrainLoads
            allStageSketches
            allStageSketchesBOT
            allStageCoordinates
            stageGraphs
            surfaceSettlement
            CloughDXH_Basal
            CloughDX_Basal
            cantileverShadingGraphs
            supportedShadingGraphs
            footingShadingGraphs
            pointLoadShadingGraphs
            surchargeShadingGraphs
            waterLevelsShadingGraphs
            PrescribedConditions
            reactions
            stressChecks
            Capacities
            designCodes
            LocalWallSection
            Stage_sketches
            LOCAL_STAGE_EQUATIONS_Critical
            LOCAL_STAGE_EQUATIONS_SUPPORTS
            LOCAL_STAGE_EQUATIONS_WALLS
            LOCAL_STAGE_EQUATIONS_WALERS
            LOCAL_STAGE_EQUATIONS_STRUTS
            StageAssumptions
            Non_Helical_Analysis_Table
            detailResults
            toeStability
            quickSummary
            DETAILED_INPUT_OUTPUT_BY_STAGE
            calculationWarnings
            slopeAssumptions
            Slope_sketches
            Slopestability
            SoilNailAnalysis
            SoilNailResultsGraphs
            SoilNailindividualResults
            WaleCapacities
            HeelBlockCapacities
            costSummary
            costBreakdown_Walls
            costBreakdown_supports
            costBreakdown_excavation
            costBreakdown_dewatering
            costBreakdown_waleBeam
        End Enum
    End Class
End Module
Partial Module Reports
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
        AREMA = 3
        Boussinesq = 2
        One_Way = 0
        Two_Way = 1
    End Enum
    ' Building damage mode as its box lists it: 0 none, 1 the design section, 2 the 3D model.
    Public Enum BuildingDamageAnalysisMode_enum
        Damage_none = 0
        Damage_From3D = 2
        Damage_WallLength = 1
    End Enum
    ' Map source as its box lists it: 1 online map service.
    Public Enum TopoMapType
        GMP = 1
    End Enum
    Public Enum SUBWAY_CALCULATION_TYPE
        DO_NOT_PERFORM
        PERFORM_ROUTINGS
    End Enum
    Public Enum ConstructionTypes
        TemporaryAnchoredWall
    End Enum
    Public Enum enumProjectType
        Way
    End Enum
    ' Jack type as its box lists it: 1 mechanical.
    Public Enum enumJackType
        MechanicalJack = 1
    End Enum
    Public Enum APP_INTERACTION_TYPE
        XYGRID_LINES
    End Enum
End Module
Partial Module Reports
    Public Enum enumLibBMType
        Deep4Pledge
        ExcavationBracing
        H_Bearing_Pile
    End Enum
    Public Enum TypeOfBox
        eNullWaleBeam
    End Enum
End Module
End Namespace
