' Holds the application's one shared 3D project state: a module-level Project3D instance of
' Project3D_Deep, and a GeneralInfo helper that reads from it. Project3D_Deep is almost entirely
' public, mutable fields with no logic of its own: lists and arrays of project items, integer
' lists kept beside several item lists, running counters, display and routing options, and two
' sets of integer item-type codes. Other code reaches the state through Project3D, so every reader
' and writer sees the same object; the Shared flags are per-class rather than per-project.
Option Explicit On
Imports DeepEx2.TimeEvents

Namespace DEEPEX2014
Partial Public Module MOD_3D_Project
    ''' <summary>
    ''' Module-level string with no initializer, so it is Nothing until some code assigns it.
    ''' </summary>
    Public HoloTempDirectory As String
    ''' <summary>
    ''' Created once, when the module's fields are first initialized, and shared by every caller.
    ''' Assigning a new Project3D_Deep here swaps all per-instance state at once, but the Shared
    ''' fields of the class keep their values.
    ''' </summary>
    Public Project3D As New Project3D_Deep

    ''' <summary>
    ''' Reads Project3D at call time rather than caching it, so after Project3D is replaced it
    ''' returns the new instance's GeneralInfo field.
    ''' </summary>
    Public Function GeneralInfo() As MODprojectInfo.ProjectInformation
        Return Project3D.GeneralInfo
    End Function

    Partial Public Class Project3D_Deep
        ''' <summary>
        ''' Each project instance builds its own wrapper, so replacing Project3D also replaces this
        ''' object.
        ''' </summary>
        Public DxLinkWrap As New DxLinkWrapperClass
        ''' <summary>
        ''' Each counter starts at 0 for a fresh instance, so a newly created project restarts every
        ''' count rather than continuing from the previous project.
        ''' </summary>
        Public CounterNextWallPerimeter As Integer = 0
        Public CounterNextBracingLine As Integer = 0
        Public CounterNextStrut3D As Integer = 0
        Public CounterNextAnchor3D As Integer = 0
        Public CounterNextWaleSegment As Integer = 0
        Public CounterNextWallSection As Integer = 0
        Public CounterNextStrutLengthPoint As Integer = 0
        Public CounterNextFooting As Integer = 0
        Public CounterNextSlab3D As Integer = 0
        Public CounterNextWallItem As Integer = 0
        Public CounterNextBearingPlate As Integer = 0
        Public CounterNextBuildingDamageCostProfile As Integer = 0
        Public CounterNextGeoSection As Integer = 0
        Public CounterBoringDBID As Integer = 0
        Public CounterNextEmbankmentTemplate As Integer = 0
        Public CounterNextSubwayLine As Integer = 0
        Public CounterNextUtilityQuick As Integer = 0
        Public CounterNextBasementWall As Integer = 0
        Public CounterNextNode As Integer = 0
        Public CounterNextNodeVAR As Integer = 0
        Public CounterNextSupportElement3D As Integer = 0
        ''' <summary>
        ''' Starts at -1, unlike every other counter here, which starts at 0. Code that steps the
        ''' counters the same way gets values one lower from this one, e.g. -1 then 0 instead of 0
        ''' then 1.
        ''' </summary>
        Public CounterNextTunnelBolt As Integer = -1

        ''' <summary>
        ''' Export defaults: saving beside projects is off and full DTM export is on;
        ''' building-as-wall-segment export is off by default.
        ''' </summary>
        Public fl_SaveBesideProjects As Boolean = False 'for holobox
        Public fl_ExportFullDTM As Boolean = True 'for holobox
        Public fl_ExportBuildingsAsWallSegments As Boolean = False 'for rhino save file
        ''' <summary>
        ''' The array stays Nothing until it is sized with ReDim, while D3_CurrentLevel defaults to
        ''' 0. Indexing D3_Levels(D3_CurrentLevel) before allocation therefore throws instead of
        ''' reading a level.
        ''' </summary>
        Public D3_Levels() As Double
        Public D3_CurrentLevel As Integer
        ''' <summary>
        ''' Starts as an empty list, not Nothing, so Add and Count work on a fresh project.
        ''' </summary>
        Public LowestStageLevels As Generic.List(Of Double) = New Generic.List(Of Double)
        Public ViewingHeight As Double = 5
        Public RegenViewLimitsNow As Boolean = False
        ''' <summary>
        ''' -1 lies outside every zero-based index range, so it cannot be confused with the first
        ''' entry of any list here.
        ''' </summary>
        Public StageNumber As Integer = -1
        ''' <summary>
        ''' No initializer, so it is False for each new project.
        ''' </summary>
        Public Frame3DisCalculated As Boolean

        ''' <summary>
        ''' These constants have no As clause, so each takes the type of its literal, Integer. 0
        ''' selects all items, as the inline default-parameter note shows, and 1 to 11 pick single
        ''' kinds. The same kinds carry different numbers in the ITEM_ set below, e.g.
        ''' FEMUPDATEITEM_WATER is 4 but ITEM_3D_WATER is 26.
        ''' </summary>
        Public Const FEMUPDATEITEM_ALL = 0 '[ByVal ItemType As Integer = FEMUPDATEITEM_ALL]
        Public Const FEMUPDATEITEM_WALLS = 1
        Public Const FEMUPDATEITEM_SUPPORTS = 2
        Public Const FEMUPDATEITEM_SURFACES = 3
        Public Const FEMUPDATEITEM_WATER = 4
        Public Const FEMUPDATEITEM_PROJECTLIMITS = 5
        Public Const FEMUPDATEITEM_ANCHORS3D = 6
        Public Const FEMUPDATEITEM_BUILDINGS = 7
        Public Const FEMUPDATEITEM_EXTRUDEDSTRUCTURES = 8
        Public Const FEMUPDATEITEM_TUNNELS = 9
        Public Const FEMUPDATEITEM_FOOTINGS3D = 10
        Public Const FEMUPDATEITEM_BORINGS = 11

        ''' <summary>
        ''' Both objects are created per instance, so they are never Nothing on a fresh project.
        ''' </summary>
        Public MapRef As New MOD_MapReferences.MapReference
        Public ProjectRegion As New MOD_ProjectAreas.ProjectArea
        ''' <summary>
        ''' Every Generic.List field here is created empty at construction, so callers can add
        ''' without a null check. The bare array fields further down, such as WallSections(), are
        ''' not.
        ''' </summary>
        Public ExtrudedStructures As Generic.List(Of MOD_ExtrudedStructure.ExtrudedStructure) = New Generic.List(Of MOD_ExtrudedStructure.ExtrudedStructure)
        Public Struts3D As Generic.List(Of MOD_Struts3D.Strut3DD) = New Generic.List(Of MOD_Struts3D.Strut3DD)
        ''' <summary>
        ''' The integer lists named ...Visible are separate from their item lists, and nothing in
        ''' these declarations links the two. Adding or removing items leaves them unchanged unless
        ''' other code updates them.
        ''' </summary>
        Public Struts3Dvisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Public Anchors3D As Generic.List(Of MOD_Anchors3D.Anchor3D) = New Generic.List(Of MOD_Anchors3D.Anchor3D)
        Public WallPerimeters As Generic.List(Of MOD_WallPerimeters.WallPerimeter) = New Generic.List(Of MOD_WallPerimeters.WallPerimeter)
        Public Perimeters3D As Generic.List(Of MOD_Perimeters3D.Perimeter3D) = New Generic.List(Of MOD_Perimeters3D.Perimeter3D)
        Public Slabs3D As Generic.List(Of MOD_Slabs3D.Slab3D) = New Generic.List(Of MOD_Slabs3D.Slab3D)
        Public Surfaces3D As Generic.List(Of MOD_Surfaces3D.Surface3D) = New Generic.List(Of MOD_Surfaces3D.Surface3D)
        ''' <summary>
        ''' Uses the same Surface3D type as Surfaces3D, so code written for surfaces can work on
        ''' either list.
        ''' </summary>
        Public Water3D As Generic.List(Of MOD_Surfaces3D.Surface3D) = New Generic.List(Of MOD_Surfaces3D.Surface3D)
        Public WaleSegments As Generic.List(Of MOD_Wales3D.WaleSegment) = New Generic.List(Of MOD_Wales3D.WaleSegment)
        Public WaleSegmentsVisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Public ExtrudedStructuresVisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Public Anchors3DVisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Public WallPerimetersVisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Public WallResultsFEM3D_STR As Generic.List(Of MOD_WallSegmentStressCheckResults.WallPerimeterResults) = New Generic.List(Of MOD_WallSegmentStressCheckResults.WallPerimeterResults)
        Public CandidateStationsVisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        ''' <summary>
        ''' NODES and NODES_VAR hold different element types, and each has its own counter field
        ''' above.
        ''' </summary>
        Public NODES As Generic.List(Of MOD_NodeClass.NODE) = New Generic.List(Of MOD_NodeClass.NODE)
        Public NODES_VAR As Generic.List(Of MOD_Draw2DPlan.NODE_VAR) = New Generic.List(Of MOD_Draw2DPlan.NODE_VAR)
        ''' <summary>
        ''' WallSections, Tiebacks, Struts, Slabs and the lagging arrays start as Nothing. UBound,
        ''' Length or a For Each on them throws until they are sized with ReDim.
        ''' </summary>
        Public WallSections() As MOD_Walls.Wall
        Public Tiebacks() As MOD_Tiebacks.Tieback
        Public Struts() As MOD_Struts.Strut
        Public WaleSections As Generic.List(Of MOD_Wales.WaleSection) = New Generic.List(Of MOD_Wales.WaleSection)
        Public Slabs() As MOD_ConcreteSections.ConcreteSection
        Public SteelConnections As Generic.List(Of MOD_SteelConnectionInstance.SteelConnectionInstance) = New Generic.List(Of MOD_SteelConnectionInstance.SteelConnectionInstance)
        Public TimberLaggingSections() As MOD_Lagging.TimberLagging
        Public ConcreteLaggingSections() As MOD_Lagging.ConcreteLagging
        Public SteelConnectionsVisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Public UtilityNetworks As Generic.List(Of MOD_UtilityLines.UtilityNetwork) = New Generic.List(Of MOD_UtilityLines.UtilityNetwork)
        ''' <summary>
        ''' Unlike the other visibility lists, which hold Integer, this one holds
        ''' TripleDetectionList entries.
        ''' </summary>
        Public UtilityNetworksVisible As Generic.List(Of TripleDetectionList) = New Generic.List(Of TripleDetectionList)
        Public ShowTunnelCalcItems As Boolean = True
        ''' <summary>
        ''' Five material arrays share the StructuralMaterial type and are split only by which array
        ''' holds them. All start as Nothing.
        ''' </summary>
        Public Concrete() As MOD_Materials.StructuralMaterial
        Public Steel() As MOD_Materials.StructuralMaterial
        Public RebarSteel() As MOD_Materials.StructuralMaterial
        Public Timber() As MOD_Materials.StructuralMaterial
        Public UserMat() As MOD_Materials.StructuralMaterial

        Public Buildings As Generic.List(Of MOD_Buildings.Building) = New Generic.List(Of MOD_Buildings.Building)
        ''' <summary>
        ''' Buildings is a list created empty, but BuildingBeams is an array that stays Nothing
        ''' until sized.
        ''' </summary>
        Public BuildingBeams() As MOD_Buildings.BuildingBeam

        Public Footings As Generic.List(Of MOD_Footings.Footing) = New Generic.List(Of MOD_Footings.Footing)
        Public Borings As Generic.List(Of MOD_BoringClass.Boring) = New Generic.List(Of MOD_BoringClass.Boring)
        Public Soils As Generic.List(Of MODsoils.Soil) = New Generic.List(Of MODsoils.Soil)
        Public SPT_Records As Generic.List(Of MOD_SPT.SPT_Record) = New Generic.List(Of MOD_SPT.SPT_Record)
        Public CPTlogs As Generic.List(Of MOD_ImportCPT.CPTlog) = New Generic.List(Of MOD_ImportCPT.CPTlog)
        Public RT_WallSections As Generic.List(Of MOD_RT_WALL.RT_Wall) = New Generic.List(Of MOD_RT_WALL.RT_Wall)
        Public Linings As Generic.List(Of LiningSection) = New Generic.List(Of LiningSection)
        Public TunnelSections As Generic.List(Of MOD_Tunnels.TunnelSection) = New Generic.List(Of MOD_Tunnels.TunnelSection)
        Public TunnelInstallTemplates As Generic.List(Of MOD_TunnelInstallTemplate.TunnelInstallTemplate) = New Generic.List(Of MOD_TunnelInstallTemplate.TunnelInstallTemplate)
        Public TrainSections As Generic.List(Of MOD_TrainLoads.TrainSection) = New Generic.List(Of MOD_TrainLoads.TrainSection)
        Public TimeHistoryMultipliers As Generic.List(Of timeHistoryMultiplier) = New Generic.List(Of timeHistoryMultiplier)
        Public PointLoads() As MOD_Surcharges.PointLoad
        Public UniformAreaSurcharges As Generic.List(Of MOD_Surcharges.UniformAreaSurcharge) = New Generic.List(Of MOD_Surcharges.UniformAreaSurcharge)
        Public Vehicles() As MOD_Surcharges.Vehicle
        Public SurchargeGrids() As MOD_Surcharges.SurchargeGrid
        Public BearingPlates As Generic.List(Of MOD_SlopeStabl.BearingPlate) = New Generic.List(Of MOD_SlopeStabl.BearingPlate)
        Public HydraulicStruts As Generic.List(Of MOD_HydraulicStruts.HydraulicStrut) = New Generic.List(Of MOD_HydraulicStruts.HydraulicStrut)
        Public HydraulicWalers As Generic.List(Of MOD_HydraulicWales.HydraulicWale) = New Generic.List(Of MOD_HydraulicWales.HydraulicWale)

        Public TimberStrutSections As Generic.List(Of MOD_TimberSections.TimberSection) = New Generic.List(Of MOD_TimberSections.TimberSection)
        Public TimberWalerSections As Generic.List(Of MOD_TimberSections.TimberSection) = New Generic.List(Of MOD_TimberSections.TimberSection)

        Public HelicalAnchors() As MOD_Helical.Helical_Anchor
        ''' <summary>
        ''' Friend, so it is visible only inside this assembly. Its elements are typed Object, so
        ''' readers must cast each entry to the type they expect.
        ''' </summary>
        Friend NonHelicalSections As Generic.List(Of Object) = New Generic.List(Of Object)
        Public DesignSections() As MOD_DesignSectionClass.DesignSection
        ''' <summary>
        ''' The module-level GeneralInfo function returns this field. It has no initializer, so it
        ''' holds the type's default until assigned.
        ''' </summary>
        Public GeneralInfo As MODprojectInfo.ProjectInformation
        ''' <summary>
        ''' The (0) gives an array with upper bound 0, meaning one element at index 0, and that
        ''' element holds the COST type's default value. ReDim Preserve is needed to grow it.
        ''' </summary>
        Public DEEP_COST(0) As MOD_COST.COST
        Public LoadSiteMasterProject As Boolean
        Public SiteMasterFolderLocation As String
        Public SensorSupportConnectors As Generic.List(Of MOD_Sensors_To_Supports.SensorToSupportConnector) = New Generic.List(Of MOD_Sensors_To_Supports.SensorToSupportConnector)
        Public SensorSupportResults As Generic.List(Of MOD_SensorSupportCalculator.SensorSupportResult) = New Generic.List(Of MOD_SensorSupportCalculator.SensorSupportResult)
        Public BuildingDamageClassProfiles As Generic.List(Of MOD_BuildingClassification.BuildingDamageClassProfile) = New Generic.List(Of MOD_BuildingClassification.BuildingDamageClassProfile)
        Public BuildingScoreDisplacementLimitProfiles As Generic.List(Of MOD_BuildingClassification.BuildingScoreDisplacementLimitProfile) = New Generic.List(Of MOD_BuildingClassification.BuildingScoreDisplacementLimitProfile)
        Public StrainRecommendationMonitoringCategoryLists As Generic.List(Of MOD_BuildingClassification.StrainRecommendationMonitoringCategoryList) = New Generic.List(Of MOD_BuildingClassification.StrainRecommendationMonitoringCategoryList)
        ''' <summary>
        ''' Same element type as SensorSupportConnectors, but a separate list, so the two sets of
        ''' connectors never share entries.
        ''' </summary>
        Public SensorBuildingConnectors As Generic.List(Of MOD_Sensors_To_Supports.SensorToSupportConnector) = New Generic.List(Of MOD_Sensors_To_Supports.SensorToSupportConnector)
        Public ConstructionEvents As TimeLine = New TimeLine()
        Public TopoOptions As TopoPointSourceOptions = New TopoPointSourceOptions()
        Public TopoViewOptions As TopoSurfaceShadeOptions = New TopoSurfaceShadeOptions
        Public TopoPointConnectionConnectors As Generic.List(Of MOD_AlertHistory.TopoPointConnectorContainer) = New Generic.List(Of MOD_AlertHistory.TopoPointConnectorContainer)
        Public BuildingDamageCostProfiles As Generic.List(Of MOD_BuildingDamageCostProfile.BuildingDamageCostProfile) = New Generic.List(Of MOD_BuildingDamageCostProfile.BuildingDamageCostProfile)
        ''' <summary>
        ''' The settings object, summary and max-for-view holder are created per instance. Only the
        ''' per-stage summaries are a list.
        ''' </summary>
        Public BuildingDamageCostAnalysis As MOD_BuildingDamageCostProfile.BuildingDamageCostAnalysisSettings = New MOD_BuildingDamageCostProfile.BuildingDamageCostAnalysisSettings()
        Public BuildingDamageSummary As MOD_BuildingDamage.Building_SettlementDamage = New MOD_BuildingDamage.Building_SettlementDamage
        Public BuildingDamageSummaryStage As Generic.List(Of MOD_BuildingDamage.Building_SettlementDamage) = New Generic.List(Of MOD_BuildingDamage.Building_SettlementDamage)
        Public BuildingDamageMaxForView As MOD_BuildingDamageCostProfile.BuildingDamageCost = New MOD_BuildingDamageCostProfile.BuildingDamageCost
        ''' <summary>
        ''' No initializer, so it is 0 for a new instance.
        ''' </summary>
        Public FmaxSupports As Double
        ''' <summary>
        ''' The Shared fields belong to the class, not to any project. They keep their values when
        ''' Project3D is replaced and are the same for every instance.
        ''' </summary>
        Public Shared ShowTriangulationDTM As Boolean
        Public Shared SnapOn As Boolean = False
        ''' <summary>
        ''' The step value is 0.5, but SnapOn starts False, so the step sits unused until snapping
        ''' is turned on.
        ''' </summary>
        Public Shared Snap As Double = 0.5
        Public Shared SurfaceContourView As Integer = 0

        Public Shared SurfaceViewPoints As Boolean = False
        Public Shared Show_3D_StructuralSections As Boolean = True
        Public Shared Show_Anchors3D_TimeLine As Boolean = False
        Public Shared Show_Struts3D_TimeLine As Boolean = False
        Public Shared Show_Walls3D_TimeLine As Boolean = False

        Public Shared Show_Transportation_SOURCE_POINTS As Boolean = False
        ''' <summary>
        ''' The next run of fields adds more lists created empty, so none of them is Nothing on a
        ''' fresh project.
        ''' </summary>
        Public GeoSections As Generic.List(Of MOD_CrossSectionPlan.CrossSectionPlan) = New Generic.List(Of MOD_CrossSectionPlan.CrossSectionPlan)
        Public EmbankmentTemplates As Generic.List(Of MOD_EmbankmentTemplate.EmbankmentTemplate) = New Generic.List(Of MOD_EmbankmentTemplate.EmbankmentTemplate)
        ''' <summary>
        ''' Uses the UtilityNetwork type, the same as UtilityNetworks, yet it is a separate list.
        ''' </summary>
        Public EmbankmentLines As Generic.List(Of MOD_UtilityLines.UtilityNetwork) = New Generic.List(Of MOD_UtilityLines.UtilityNetwork)
        Public waleGenPOS As Generic.List(Of MOD_3D_Wizard.WalerSupportPosList) = New Generic.List(Of MOD_3D_Wizard.WalerSupportPosList)
        Public tempLines As Generic.List(Of MOD_Perimeters3D.LineSegment) = New Generic.List(Of MOD_Perimeters3D.LineSegment)
        ''' <summary>
        ''' Holds SubwayAlignment entries, the same type as SubwayLines, with its own visibility
        ''' list.
        ''' </summary>
        Public UtilityLines As Generic.List(Of MOD_SubwayAlignment.SubwayAlignment) = New Generic.List(Of MOD_SubwayAlignment.SubwayAlignment)
        Public UtilityLinesVisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        ''' <summary>
        ''' Two corner pairs, one in latitude and longitude and one in x and y. Each corner is a new
        ''' Dpoint, so none is Nothing.
        ''' </summary>
        Public TopLeftPointLatLong As Dpoint = New DEEPEX2014.Dpoint
        Public BottomRightPointLatLong As Dpoint = New DEEPEX2014.Dpoint
        Public TopLeftPTxy As Dpoint = New DEEPEX2014.Dpoint
        Public BotRightPTxy As Dpoint = New DEEPEX2014.Dpoint
        Public SubwayLines As Generic.List(Of MOD_SubwayAlignment.SubwayAlignment) = New Generic.List(Of MOD_SubwayAlignment.SubwayAlignment)
        Public SubwayLinesVisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Public BoringsVisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Public LineDisplacementResults As Generic.List(Of MOD_LineResults3d.LineResults3d) = New Generic.List(Of MOD_LineResults3d.LineResults3d)
        ''' <summary>
        ''' Per the inline notes both offsets are in feet, set by default to 10 and 30.
        ''' </summary>
        Public TunnelOffsetDX As Double = 10  'ft
        Public TunnelOffsetDL As Double = 30 'ft
        Public TunnelCostOptions As MOD_TunnelCostEstimator.TunnelCostEstimator = New MOD_TunnelCostEstimator.TunnelCostEstimator
        Public ShowCost3D As Boolean

        Public BasementWalls As Generic.List(Of MOD_BasementWall.BasementWall) = New Generic.List(Of MOD_BasementWall.BasementWall)
        Public HideExtrudedStructures As Boolean

        Public TunnelTimeEvents As Generic.List(Of MOD_TunnelTimeEvents.TunnelTimeEvent) = New Generic.List(Of MOD_TunnelTimeEvents.TunnelTimeEvent)
        Public SuProfiles As Generic.List(Of MOD_SuProfile.SuProfile) = New Generic.List(Of MOD_SuProfile.SuProfile)
        Public MaxUtilityDamageResults As MOD_LineResults3d.MaxUtilityDamageResult = New MOD_LineResults3d.MaxUtilityDamageResult
        Public UtilityDamageProfiles As Generic.List(Of MOD_UtilityDamageClassification.UtilityDamageClassification) = New Generic.List(Of MOD_UtilityDamageClassification.UtilityDamageClassification)
        Public UtilityCostProfiles As Generic.List(Of MOD_UtilityDamageClassification.UtilityDamageCost) = New Generic.List(Of MOD_UtilityDamageClassification.UtilityDamageCost)

        Public TransportStationPoints As Generic.List(Of MOD_RoutingTransportation.PointOfInterest) = New Generic.List(Of MOD_RoutingTransportation.PointOfInterest)
        Public TransportSourcePoints As Generic.List(Of MOD_RoutingTransportation.TransportAvailabilityService) = New Generic.List(Of MOD_RoutingTransportation.TransportAvailabilityService)
        Public TransportServiceLevels As Generic.List(Of MOD_RoutingTransportation.TransportAccessServiceLevel) = New Generic.List(Of MOD_RoutingTransportation.TransportAccessServiceLevel)
        Public RouteService As Integer = 0
        Public walkmode As Boolean = True
        ''' <summary>
        ''' These default to -1, a value no density, distance or walking speed can take, so a
        ''' negative value marks one not yet set. LimitDistanceForSourcePoints is True while
        ''' LimitDistanceSourcePoints is still -1.
        ''' </summary>
        Public AssumedPopulationDensity As Double = -1
        Public api_key As String = ""
        Public initiateRoutes As Boolean = False
        Public draw_routes As Boolean = False
        Public Draw_PointsOfInterest As Boolean = False
        ''' <summary>
        ''' A list of integer lists, one inner list per entry. Each inner list must be created
        ''' before anything is added to it.
        ''' </summary>
        Public TransportSourceVisible As Generic.List(Of Generic.List(Of Integer)) = New Generic.List(Of Generic.List(Of Integer))
        ''' <summary>
        ''' Both integer mode selectors start at 0.
        ''' </summary>
        Public TrasportationCalcMode As Integer = 0
        Public TransportServiceLevelViewContours As Integer = 0
        Public LimitDistanceForSourcePoints As Boolean = True
        Public LimitDistanceSourcePoints As Double = -1
        Public WalkSpeed As Double = -1
        Public TotalPopulationInProject As Double
        Public Bolts As Generic.List(Of MOD_Bolts.Bolt) = New Generic.List(Of MOD_Bolts.Bolt)
        Public SupportElementGroups As Generic.List(Of MOD_SupportElementGroup.SupportElementGroup) = New Generic.List(Of MOD_SupportElementGroup.SupportElementGroup)
        Public SupportElementGroupsVisible As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Public SteelStrips As Generic.List(Of MOD_Geogrids.SteelStrip) = New Generic.List(Of MOD_Geogrids.SteelStrip)
        Public GeoGrids As Generic.List(Of MOD_Geogrids.GeoGrid) = New Generic.List(Of MOD_Geogrids.GeoGrid)
        Public Geotextiles As Generic.List(Of MOD_Geogrids.Geotextile) = New Generic.List(Of MOD_Geogrids.Geotextile)
        Public SubwayOperations As MOD_SubwayOperationalCost.SubwayOperationalCostHolder = New MOD_SubwayOperationalCost.SubwayOperationalCostHolder
        Public TunnelData As MOD_SegmentalLining.TunnelSegmentSectionHolder = New MOD_SegmentalLining.TunnelSegmentSectionHolder
        Public SubwayOptimizer As MOD_SubwayAlignmentOptimization.SubwayPositionOptimization = New MOD_SubwayAlignmentOptimization.SubwayPositionOptimization
        Public CadMapperRoads As MOD_CadMapperRoads.CadMapperRoads = New MOD_CadMapperRoads.CadMapperRoads()
        ''' <summary>
        ''' Unlike the lists around it, this one has no New, so it is Nothing until assigned.
        ''' </summary>
        Public SubwayStationsoptions As Generic.List(Of Generic.List(Of Integer))
        Public SubwayOptionNodes As Generic.List(Of MOD_SubwayAlignment.SubwayOptionNodes) = New Generic.List(Of MOD_SubwayAlignment.SubwayOptionNodes)
        ''' <summary>
        ''' Both selectors start at -1, outside any zero-based index, while
        ''' StartingOptimizationpoint is created as a new Node3D.
        ''' </summary>
        Public performsubwayoptimazation As Integer = -1
        Public StartingOptimizationpoint As New Node3D
        Public selectedsubwayline As Integer = -1
        ''' <summary>
        ''' The field has the same name as its type. In the New expression the name resolves to the
        ''' type, so a fresh instance is created.
        ''' </summary>
        Public SoilStratigraphy3DFEM As New SoilStratigraphy3DFEM
        ''' <summary>
        ''' Not initialized, so it is Nothing until assigned, while the FEM3D stage list and model
        ''' properties beside it are created.
        ''' </summary>
        Public systematic3d As systematicFEMmodel3D
        Public FEM3d_stageproperties As Generic.List(Of FEM3D_Stage_properties) = New Generic.List(Of FEM3D_Stage_properties)
        Public FEM3D_modelproperties As FEM3D_Model_properties = New FEM3D_Model_properties
        ''' <summary>
        ''' Starts True for each new project.
        ''' </summary>
        Public FEM3D_AdjustWalerMomentsForShearDifferences As Boolean = True
        Public SoilZones3D As Generic.List(Of MOD_SoilZone.SoilZone3D) = New Generic.List(Of MOD_SoilZone.SoilZone3D)
        Public WallAreaLoads3D As Generic.List(Of MOD_WallLoad3D.WallAreaLoad3D) = New Generic.List(Of MOD_WallLoad3D.WallAreaLoad3D)
        Public LoadTestRecords As Generic.List(Of MOD_LoadTest.LoadTest) = New Generic.List(Of MOD_LoadTest.LoadTest)
        Public LoadTestRecordsLat As Generic.List(Of MOD_LoadTest.LoadTest) = New Generic.List(Of MOD_LoadTest.LoadTest)
        Public StoneColumnSections As Generic.List(Of MOD_StoneColumn.StoneColumn) = New Generic.List(Of MOD_StoneColumn.StoneColumn)
        ''' <summary>
        ''' Same SoilZone3D type as SoilZones3D, but a separate list.
        ''' </summary>
        Public ExtrudedVolumes As Generic.List(Of MOD_SoilZone.SoilZone3D) = New Generic.List(Of MOD_SoilZone.SoilZone3D)
        Public HDD_Settings As MOD_MicroTunnelHYDcalculator.MicroTunnelHydraulicFractureCalculator = New MOD_MicroTunnelHYDcalculator.MicroTunnelHydraulicFractureCalculator()
        Public HDD_FractureResults As Generic.List(Of MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder) = New Generic.List(Of MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder)
        Public UtilitySections As Generic.List(Of MOD_UtilitySection.UtilitySection) = New Generic.List(Of MOD_UtilitySection.UtilitySection)
        Public HPDE_Materials As Generic.List(Of MOD_HDPE_MATERIALS.HDPE_Material) = New Generic.List(Of MOD_HDPE_MATERIALS.HDPE_Material)

        ''' <summary>
        ''' Starts False on each new project instance.
        ''' </summary>
        Public FEM3D_SAVED As Boolean = False
        ''' <summary>
        ''' ForecastOptions and the linear-load list are created per instance.
        ''' </summary>
        Public ForecastOptions As New ForecastControl
        Public LinearLoads3D As Generic.List(Of MOD_LineLoading.LinearLoad) = New Generic.List(Of MOD_LineLoading.LinearLoad)

        Public PointLoadGroups As Generic.List(Of MOD_LoadGroup.LoadGroup) = New Generic.List(Of MOD_LoadGroup.LoadGroup)
        ''' <summary>
        ''' Starts False for each new project.
        ''' </summary>
        Public UsePlasticSectionModulusForSheetPiles As Boolean = False

        ''' <summary>
        ''' A second item-type code set, Integer by literal, with 0 again meaning all. The codes 7
        ''' to 10 pair with the section codes 4, 3, 5 and 2, and no constant here uses 17 to 20.
        ''' </summary>
        Public Const ITEM_ALL = 0 '[ByVal ItemType As Integer = ITEM_ALL]
        Public Const ITEM_DESIGNSECTION = 1
        Public Const ITEM_WALLSECTIONS = 2
        Public Const ITEM_STRUSECTIONS = 3
        Public Const ITEM_TIEBACKSECTIONS = 4
        Public Const ITEM_SLABSECTIONS = 5
        Public Const ITEM_BORINGS = 6
        Public Const ITEM_TIEBACKSECTIONSONLY = 7 ' listview item refresh only
        Public Const ITEM_STRUTSECTIONSONLY = 8
        Public Const ITEM_SLABSECTIONSONLY = 9
        Public Const ITEM_WALLSECTIONSONLY = 10
        Public Const ITEM_SOILS = 11
        Public Const ITEM_HYDRAULIC_STRUTS = 12
        Public Const ITEM_HYRDAULIC_WALERS = 13
        Public Const ITEM_TIMBERSECTIONS = 14
        Public Const ITEM_WALESECTIONS = 15
        Public Const ITEM_GEOSECTIONS = 16
        ''' <summary>
        ''' The codes jump from 16 to 21 here, and 21 through 43 follow on without gaps.
        ''' </summary>
        Public Const ITEM_NODESVAR = 21
        Public Const ITEM_PERIMETER3D = 22
        Public Const ITEM_SURFACE3D = 23
        ''' <summary>
        ''' The 3D codes from 24 to 32 follow the order of FEMUPDATEITEM walls, supports and water
        ''' through footings, offset by about 23. ITEM_SURFACE3D at 23 stands apart from that run,
        ''' so the two sets cannot be converted by simple arithmetic.
        ''' </summary>
        Public Const ITEM_3D_WALLS = 24
        Public Const ITEM_3D_SUPPORTS = 25
        Public Const ITEM_3D_WATER = 26
        Public Const ITEM_3D_PROJECTLIMITS = 27
        Public Const ITEM_3D_ANCHORS3D = 28
        Public Const ITEM_3D_BUILDINGS = 29
        Public Const ITEM_3D_EXTRUDEDSTRUCTURES = 30
        Public Const ITEM_3D_TUNNELS = 31
        Public Const ITEM_3D_FOOTINGS3D = 32
        Public Const ITEM_3D_UNIFORMAREASURCHARGE = 33
        Public Const ITEM_3D_STRUTS = 34
        Public Const ITEM_3D_SLABS = 35
        Public Const ITEM_WALESEGMENTS = 36
        ''' <summary>
        ''' Codes 37 to 43 have no FEMUPDATEITEM counterpart, so they can be passed only where ITEM_
        ''' codes are expected.
        ''' </summary>
        Public Const ITEM_3D_ANCHORS3D_MULT = 37
        Public Const ITEM_3D_STEELCONNECTIONS = 38
        Public Const ITEM_3D_WIZARD = 39
        Public Const ITEM_3D_SUPPORTELEMENTGROUPS = 40
        Public Const ITEM_3D_SOILZONES3D = 41
        Public Const ITEM_3D_BASEMENTWALLS = 42
        Public Const ITEM_3D_EXTRUDEDVOLUMS = 43

    End Class

End Module
End Namespace
