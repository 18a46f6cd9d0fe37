' Declares the fields of a Windows Forms dialog that holds its controls, a ReportTemplate
' reference and a numbering scheme for report content. Three groups of integer constants serve as
' indices: report sections 0 to 200 with SEC_COUNT 201, detail results 0 to 9 with DET_COUNT 10,
' and stage graphs 0 to 7 with STG_COUNT 8. The String and Boolean arrays beside these groups are
' declared without bounds, so each must be given an array before a constant is used to index it.
' The TreeNode and ListElement fields each hold one item at a time, and the initialized flag
' starts False.
Imports System.Drawing.Printing

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_Reports
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods in other parts of this partial class bind to these controls
    ''' through Handles clauses, and assigning a new control to a field moves those bindings from
    ''' the old control to the new one. Friend makes each field reachable from anywhere in the
    ''' assembly, not only from this form.
    ''' </summary>
    Friend WithEvents CBX_Layout As Elegant.Ui.ComboBox
    Friend WithEvents CHK_BasicTemplate As Elegant.Ui.CheckBox
    Friend WithEvents GRB_ImageQuality As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_ImageMode As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_CompressImages As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_ADV_IMG As System.Windows.Forms.Panel
    Friend WithEvents CHK_ImgToJPG As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ShowDesignSectionCovers As Elegant.Ui.CheckBox
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents TXT_DS_QuickDescribe As Elegant.Ui.TextBox


#Region "Variables"
    ''' <summary>
    ''' A public field, so any code in the program can read it or swap in another ReportTemplate at
    ''' any time, and the form gets no notice when that happens. It is Nothing until something
    ''' assigns it.
    ''' </summary>
    Public template As ReportTemplate

    'DS exclude wall elements B
    Public OptionIncludeWallElementsB As Boolean


    ''' <summary>
    ''' Starts False like any Boolean field. Code that must tell a user's edit apart from the form
    ''' filling its own controls can test it before acting.
    ''' </summary>
    Public initialized As Boolean 'the interface is initialized and ready for user input = T
#End Region

#Region "Nested Classes and Enumerations"


#End Region
#Region "Shared report constants"
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until an array is assigned. Reading
    ''' reportSectionStrings(SEC1_MODEL) before then throws NullReferenceException rather than
    ''' returning an empty string.
    ''' </summary>
    Public reportSectionStrings As String()
    ''' <summary>
    ''' Every section constant, whatever its SEC1_, SEC2_ or SECN_ prefix, draws from one shared
    ''' integer range, 0 through 200, and no two share a value. A new section must take an unused
    ''' value, and SEC_COUNT must stay one above the highest.
    ''' </summary>
    Public Const SEC1_GLOBAL_PROPERTIES As Integer = 0
    Public Const SEC1_MODEL As Integer = 1
    Public Const SEC1_RESULTS As Integer = 2
    Public Const SEC1_SLOPE_STABILITY As Integer = 3
    Public Const SEC1_COSTS As Integer = 4
    Public Const SECN_DESIGN_CODES As Integer = 5
    Public Const SECN_SOIL_TYPES As Integer = 6
    Public Const SECN_SOIL_LAYERS As Integer = 7
    Public Const SECN_STRUCTURAL_MATERIALS As Integer = 8
    Public Const SECN_WALL_SECTIONS As Integer = 9
    Public Const SECN_GRAVITY_WALL_SECTIONS As Integer = 10
    Public Const SEC2_STRUCTURAL_SECTIONS As Integer = 11
    Public Const SECN_STRUTS As Integer = 12
    Public Const SECN_SLABS As Integer = 13
    Public Const SECN_TIEBACKS As Integer = 14
    Public Const SECN_RAKERS As Integer = 15
    Public Const SEC2_GLOBAL_LOADS As Integer = 16
    Public Const SECN_FOOTINGS As Integer = 17
    Public Const SECN_BUILDINGS As Integer = 18
    Public Const SECN_VEHICLES As Integer = 19
    Public Const SECN_3D_POINT_LOADS As Integer = 20
    Public Const SECN_AREA_LOADS As Integer = 21
    Public Const SECN_STATISTICAL_SOIL_DATA As Integer = 22
    Public Const SECN_PROJECT_INFORMATION As Integer = 23
    Public Const SECN_WALL_PROPERTIES As Integer = 24
    Public Const SECN_STAGE_SKETCH As Integer = 25
    Public Const SECN_STAGE_ASSUMPTIONS As Integer = 26
    Public Const SECN_SUPPORT_PROPERTIES As Integer = 27
    Public Const SECN_QUICK_SUMMARY As Integer = 28
    Public Const SECN_TOE_STABILITY As Integer = 29
    Public Const SECN_DETAIL_TABLES As Integer = 30
    Public Const SECN_STAGE_GRAPHS As Integer = 31
    Public Const SEC2_LOADS_AND_CONDITIONS As Integer = 32
    Public Const SECN_LINE_LOADS_TABLES As Integer = 33
    Public Const SECN_SURCHARGE_TABLES As Integer = 34
    Public Const SECN_PRESCRIBED_CONDITIONS As Integer = 35
    Public Const SEC2_SUPPORTS As Integer = 36
    Public Const SECN_REACTIONS As Integer = 37
    Public Const SECN_STRESS_CHECKS As Integer = 38
    Public Const SECN_CAPACITIES As Integer = 39
    Public Const SEC2_FLOWNETS_CONTOURS As Integer = 40
    Public Const SECN_WATER_PRESSURE_SHADING As Integer = 41
    Public Const SECN_WATER_HEAD_SHADING As Integer = 42
    Public Const SECN_WATER_HEAD_GRID As Integer = 43
    Public Const SECN_UPLIFT_FS As Integer = 44
    Public Const SECN_TOTAL_VERTICAL_STRESS As Integer = 45
    Public Const SECN_EFFECTIVE_VERTICAL_STRESS As Integer = 46
    Public Const SECN_STATISTICAL_RESTULTS_ALL_STAGES As Integer = 47
    Public Const SECN_SLOPE_STABILITY_ASSUMPTIONS As Integer = 48
    Public Const SECN_SLOPE_STABILITY_CONTOURS As Integer = 49
    Public Const SECN_SLOPE_STABILITY_SLICE_RESULTS As Integer = 50
    Public Const SECN_BASIC_COST_DATA As Integer = 51
    Public Const SECN_COST_ESTIMATE_SUMMARY As Integer = 52
    Public Const SECN_COST_EST_VS_TIME_GRAPH As Integer = 53
    Public Const SECN_COST_EST_VS_STAGE As Integer = 54
    Public Const SECN_ACTUAL_EXPENSE_TABLES As Integer = 55
    Public Const SECN_CONSTRUCTION_TEAM_DATA As Integer = 56
    Public Const SECN_CONSTRUCTION_TEAM_CREWS As Integer = 57

    ''' <summary>
    ''' The numbering runs on with no gap across the blank-line breaks: 57 to 58 here, and likewise
    ''' 66 to 67 and 77 to 78 further down. No spare block of values sits between groups for later
    ''' additions.
    ''' </summary>
    Public Const SECN_INDEX As Integer = 58
    Public Const SECN_SUMMARY_TABLES As Integer = 59
    Public Const SECN_BASICS_AND_UNITS As Integer = 60
    Public Const SECN_SCOPE As Integer = 61
    Public Const SECN_REFERENCES As Integer = 62
    Public Const SECN_CODES As Integer = 63
    Public Const SECN_GENERAL_ASSUMPTIONS As Integer = 64
    Public Const SECN_DESIGN_PARAMETERS As Integer = 65
    Public Const SECN_SEISMIC As Integer = 66

    Public Const SECN_SLOPE_SOILNAILS_ONE_DS As Integer = 67
    Public Const SECN_WALE_SECTIONS As Integer = 68
    Public Const SECN_WALEBEAM_RESULTS As Integer = 69
    Public Const SECN_SLOPE_SOILNAIL_ALL_NAILS As Integer = 70
    Public Const SECN_HELICAL As Integer = 71
    Public Const SECN_SETTLEMENTS As Integer = 72
    Public Const SECN_CLOUGH_DXP As Integer = 73
    Public Const SECN_CLOUGH_DX As Integer = 74
    Public Const SECN_SOILNAIL_GRAPHS As Integer = 75
    Public Const SECN_MOMENT_TABLES As Integer = 76
    Public Const SECN_CALCULATION_WARNINGS As Integer = 77

    Public Const SECN_WALE_SUPPORT_SECTIONS As Integer = 78
    Public Const SECN_HEELBLOCK_RESULTS As Integer = 79
    Public Const SECN_COST_ESTIMATION As Integer = 80
    Public Const SECN_COST_SUMMARY As Integer = 81
    Public Const SECN_COST_WALLS As Integer = 82
    Public Const SECN_COST_EXCAVATION As Integer = 83
    Public Const SECN_COST_SUPPORTS As Integer = 84
    Public Const SECN_COST_DEWATERING As Integer = 85
    Public Const SECN_COST_WALERS As Integer = 86
    Public Const SECN_RESULTS_STAGE_SKETCHES As Integer = 87
    Public Const SECN_RESULTS_FRAME_SUMMARY As Integer = 88
    Public Const SECN_RESULTS_FRAME_DIAGRAMS As Integer = 89
    Public Const SECN_RESULTS_FRAME As Integer = 90
    Public Const SECN_RESULTS_FRAME_WALERS As Integer = 91
    Public Const SECN_EQUATIONS_ALL As Integer = 92
    Public Const SECN_EQUATIONS_STAGE As Integer = 93
    Public Const SECN_EQUATIONS_SUPPORT_CRITICAL As Integer = 94
    Public Const SECN_EQUATIONS_WALLS_CRITICAL As Integer = 95
    Public Const SECN_RESULTS_FRAME_WALERS_EQUATIONS As Integer = 96
    Public Const SECN_RESULTS_FRAME_STRUTS_EQUATIONS As Integer = 97
    ''' <summary>
    ''' SECN_COST3D_ESTIMATION is 104, while the six COST3D entries declared after it take 98
    ''' through 103. Declaration order therefore differs from numeric order here. A loop over
    ''' indices 0 to SEC_COUNT - 1 reaches summary, walls, supports, walers, excavation and
    ''' dewatering before the estimation entry, then continues with SECN_LAGGING_RESULTS at 105.
    ''' </summary>
    Public Const SECN_COST3D_ESTIMATION As Integer = 104
    Public Const SECN_COST3D_SUMMARY As Integer = 98
    Public Const SECN_COST3D_WALLS As Integer = 99
    Public Const SECN_COST3D_SUPPORTS As Integer = 100
    Public Const SECN_COST3D_WALERS As Integer = 101
    Public Const SECN_COST3D_EXCAVATION As Integer = 102
    Public Const SECN_COST3D_DEWATERING As Integer = 103
    ''' <summary>
    ''' Numbering resumes at 105, right after the 104 given to SECN_COST3D_ESTIMATION. Values 98 to
    ''' 105 are all used exactly once.
    ''' </summary>
    Public Const SECN_LAGGING_RESULTS As Integer = 105
    Public Const SECN_BUILDING_DAMAGE_SUMMARY As Integer = 106
    Public Const SECN_BUILDING_EXTENDED_SUMMARY As Integer = 107

    Public Const SECN_MODEL_COORDINATES As Integer = 108



    Public Const SECN_LOADS_TRAINS As Integer = 109

    Public Const SECN_PILE_SECTIONS As Integer = 110       'Cross-Section geometry and loadings used for calculations
    Public Const SECN_PILE_DETAIL_INFO As Integer = 111    'Definitions: Pile tip location, bearing soil, pore pressure
    Public Const SECN_PILE_ANALYSIS_ASSUMPTIONS As Integer = 112   'bearing pressure, analysis method, LRFD user defined factor, found in assumptions
    Public Const SECN_PILE_RESULTS_STRESSPOINTS As Integer = 113       'Compression and uplift. Summary of stats for 3 stress cases per ODOT
    ''' <summary>
    ''' The trailing comments on this group describe content only; the values still just continue
    ''' the shared sequence, 110 through 114.
    ''' </summary>
    Public Const SECN_PILE_RESULTS_LATERAL_ANALYSIS As Integer = 114   'Single pile results (DEFLECT). Pile movement, moments, bending stress, slope. (LPyile Results)


    Public Const SECN_FEM_RESULTS As Integer = 115
    Public Const SECN_FEM_RES_DX As Integer = 116           'fem Uesults for Design Stages
    Public Const SECN_FEM_RES_DZ As Integer = 117
    Public Const SECN_FEM_RES_SIGMAXX As Integer = 118
    Public Const SECN_FEM_RES_SIGMAZZ_TOT As Integer = 119
    Public Const SECN_FEM_RES_SIGMAZZ_EFF As Integer = 120
    Public Const SECN_FEM_RES_SHEAR_T As Integer = 121
    Public Const SECN_FEM_RES_WATER_U As Integer = 122
    Public Const SECN_FEM_RES_WATER_H As Integer = 123
    Public Const SECN_FEM_RES_DEFORMATION As Integer = 124
    Public Const SECN_FEM_RES_YIELDEDELEMENTS As Integer = 125
    Public Const SECN_FEM_RES_WATER_EXCESPOREPRESSURE As Integer = 126

    Public Const SECN_SOIL_STATISTICS As Integer = 127
    Public Const SECN_SOIL_STATISTICS_FULL_REPORT As Integer = 128


    Public Const SECN_DETAILED_IO As Integer = 129


    Public Const SECN_FEM_NODE_DISPLACEMENT_TABLES As Integer = 130
    Public Const SECN_FEM_NODE_STRESS_TABLES As Integer = 131

    Public Const SECN_STEEL_CONNECTIONS As Integer = 132
    Public Const SECN_STEEL_CONNECTIONS_INDIVIDUAL As Integer = 133
    Public Const SECN_MONITORING_SUMMARY As Integer = 134
    Public Const SECN_MONITORING_INCLINOMETER_SUMMARY As Integer = 135
    Public Const SECN_MONITORING_SITEPLAN As Integer = 136
    Public Const SECN_MONITORING_INCL_TIME As Integer = 137
    Public Const SECN_MONITORING_INCL_CUM As Integer = 138
    Public Const SECN_MONITORING_INCL_ROT As Integer = 139
    Public Const SECN_MONITORING_INCL_INCREMENTAL As Integer = 140
    Public Const SECN_MONITORING_INCL_DIFFERENCE As Integer = 141
    Public Const SECN_MONITORING_INCL_CHKSUM As Integer = 142
    Public Const SECN_MONITORING_INCL_POLAR As Integer = 143
    Public Const SECN_MONITORING_INCL_TABLETIME As Integer = 144
    Public Const SECN_MONITORING_INCL_INCLUDELASTRAW As Integer = 145
    Public Const SECN_MONITORING_INCL_INCLUDELASTREADING As Integer = 146
    Public Const SECN_MONITORING_INCL_TRUE As Integer = 147

    Public Const SECN_MONITORING_SPIRAL As Integer = 148

    Public Const SECN_MONITORING_INCL_VECTOR As Integer = 149
    Public Const SECN_MONITORING_INCL_INCREMENTAL_DISP As Integer = 150
    Public Const SECN_MONITORING_INCL_VECTOR_POLAR As Integer = 151
    'Monitoring Note that most table sections appended with table will be replicated for early stage.

    Public Const SECN_MONITORING_SENSORS As Integer = 152
    Public Const SECN_MONITORING_TILTMETER_GRAPHS As Integer = 153
    Public Const SECN_MONITORING_TILTMETER_TABLES As Integer = 154
    Public Const SECN_MONITORING_LOADCELLS_GRAPHS As Integer = 155
    Public Const SECN_MONITORING_LOADCELLS_TABLES As Integer = 156
    Public Const SECN_MONITORING_CRACKMETER_GRAPHS As Integer = 157
    Public Const SECN_MONITORING_CRACKMETER_TABLES As Integer = 158
    Public Const SECN_MONITORING_PRESSURECELL_GRAPHS As Integer = 159
    Public Const SECN_MONITORING_PRESSURECELL_TABLES As Integer = 160
    Public Const SECN_MONITORING_EXTENSOMETER_GRAPHS As Integer = 161
    Public Const SECN_MONITORING_EXTENSOMETER_TABLES As Integer = 162
    Public Const SECN_MONITORING_THERMAL_STRING_GRAPHS As Integer = 163
    Public Const SECN_MONITORING_THERMAL_STRING_TABLES As Integer = 164
    Public Const SECN_MONITORING_3D_STRESS_GRAPHS As Integer = 165
    Public Const SECN_MONITORING_3D_STRESS_TABLES As Integer = 166
    Public Const SECN_MONITORING_SLOUGH_GRAPHS As Integer = 167
    Public Const SECN_MONITORING_SLOUGH_TABLES As Integer = 168
    Public Const SECN_MONITORING_CONVERGENCE_GRAPHS As Integer = 169
    Public Const SECN_MONITORING_CONVERGENCE_TABLES As Integer = 170
    Public Const SECN_MONITORING_REBAR_FORCE_GRAPHS As Integer = 171
    Public Const SECN_MONITORING_REBAR_FORCE_TABLES As Integer = 172
    Public Const SECN_MONITORING_DISPLACEMENT_GRAPHS As Integer = 173
    Public Const SECN_MONITORING_DISPLACEMENT_TABLES As Integer = 174
    Public Const SECN_MONITORING_WATER_LEVEL_GRAPHS As Integer = 175
    Public Const SECN_MONITORING_WATER_LEVEL_TABLES As Integer = 176

    Public Const SECN_MONITORING_SENSOR_SUMMARY_TABLE As Integer = 177
    Public Const SECN_MONITORING_TOPO_INSTANCE_REPORTS As Integer = 178

    ''' <summary>
    ''' SECN_MONITORING and the group constants after it take 179 to 184. That is higher than the
    ''' monitoring entries 134 to 178 declared above. The numeric value gives no parent-before-child
    ''' order, so code that needs a hierarchy cannot derive it by comparing these numbers.
    ''' </summary>
    Public Const SECN_MONITORING As Integer = 179
    Public Const SECN_MONITORING_INCLINOMETERS As Integer = 180
    Public Const SECN_MONITORING_TOPOGRAPHIC As Integer = 181
    Public Const SECN_MONITORING_TOPO_TABLES As Integer = 182
    Public Const SECN_MONITORING_SOE_DS_SECTIONS As Integer = 183
    Public Const SECN_MONITORING_SOE_DS_SECTIONS_CONDENSED As Integer = 184

    Public Const SECN_BUILDING_DAMAGE_COST_SUMMARY As Integer = 185
    Public Const SECN_PILE_ABUTMENT_INDIVIDUAL_STAGES As Integer = 186

    Public Const SECN_UTILITY_DAMAGE_SUMMARY As Integer = 187
    Public Const SECN_UTILITY_DAMAGE_SUMMARY_INDIVIDUAL As Integer = 188
    Public Const SECN_UTILITY_DAMAGE_SUMMARY_CRITICAL As Integer = 189

    Public Const SECN_STAGE_RESULTS_CUSTOM_LEM_NL As Integer = 190

    Public Const SECN_3D_CITY As Integer = 191
    Public Const SECN_SUBWAY_OPERATIONAL_ANALYSIS_SUMMARY As Integer = 192

    'Tunneling
    Public Const SECN_TUNNEL_INSTANCE_SEGMENTAL_RES As Integer = 193
    Public Const SECN_TUNNEL_INSTANCE_TBM_CALCS As Integer = 194
    Public Const SECN_TUNNEL_INSTANCE_TUNNEL_GASKET_RESULTS As Integer = 195
    Public Const SECN_TUNNEL_2D_RESULTS As Integer = 196

    Public Const SECN_HDD_SUMMARY As Integer = 197
    Public Const SECN_HDD_SUMMARY_DETAILED As Integer = 198
    Public Const SECN_HDD_POINTTABLES As Integer = 199
    ''' <summary>
    ''' At 200 this is the highest section value, and it fixes SEC_COUNT below.
    ''' </summary>
    Public Const SECN_HDD_RESULTS As Integer = 200

    ''' <summary>
    ''' Equals 201, one more than the top index 200. In Visual Basic an array's bound is its upper
    ''' index, so New String(SEC_COUNT - 1) {} yields 201 slots, 0 to 200, one for each section
    ''' constant. Using New String(SEC_COUNT) {} instead gives 202 slots, one of them unused.
    ''' </summary>
    Public Const SEC_COUNT As Integer = 201

#End Region

#Region "Shared detail report constants"
    ''' <summary>
    ''' Declared without bounds like reportSectionStrings, so both this array and
    ''' detailResultStrings are Nothing until assigned. Any lookup by a DET_ constant fails until
    ''' then.
    ''' </summary>
    Public detailResultDefault As Boolean()
    Public detailResultStrings As String()
    ''' <summary>
    ''' Detail constants form their own range, 0 to 9. They are separate from the section range, so
    ''' DET_SOIL_PRESSURES and SEC1_MODEL are both 1 and mean different slots in different arrays.
    ''' </summary>
    Public Const DET_TOTAL_PRESSURES As Integer = 0
    Public Const DET_SOIL_PRESSURES As Integer = 1
    Public Const DET_SURCHARGE_PRESSURES As Integer = 2
    Public Const DET_WATER_PRESSURES As Integer = 3
    Public Const DET_BENDING_MOMENTS As Integer = 4
    Public Const DET_SHEAR_REACTIONS As Integer = 5
    Public Const DET_WALL_DEFLECTIONS As Integer = 6
    Public Const DET_SEISMIC_PRESSURES As Integer = 7
    Public Const DET_WALL_BENDING_CAPACITY As Integer = 8
    Public Const DET_WALL_SHEAR_CAPACITY As Integer = 9
    ''' <summary>
    ''' One more than the top detail index 9. An array with upper bound DET_COUNT - 1, that is 9,
    ''' holds ten entries, one for each DET_ constant.
    ''' </summary>
    Public Const DET_COUNT As Integer = 10

#End Region

#Region "Stage graphs"

    ''' <summary>
    ''' Nothing until an array is assigned, the same as the other string tables in this class.
    ''' </summary>
    Public stageGraphStrings As String()

    ''' <summary>
    ''' STG_TOTAL_PRESSURES through STG_SEISMIC_PRESSURES carry the same names and the same values,
    ''' 0 to 7, as DET_TOTAL_PRESSURES through DET_SEISMIC_PRESSURES. An index valid here therefore
    ''' picks the matching entry in a DET_-indexed array. The reverse does not hold for
    ''' DET_WALL_BENDING_CAPACITY at 8 and DET_WALL_SHEAR_CAPACITY at 9, which have no stage-graph
    ''' counterpart.
    ''' </summary>
    Public Const STG_TOTAL_PRESSURES As Integer = 0
    Public Const STG_SOIL_PRESSURES As Integer = 1
    Public Const STG_SURCHARGE_PRESSURES As Integer = 2
    Public Const STG_WATER_PRESSURES As Integer = 3
    Public Const STG_BENDING_MOMENTS As Integer = 4
    Public Const STG_SHEAR_REACTIONS As Integer = 5
    Public Const STG_WALL_DEFLECTIONS As Integer = 6
    Public Const STG_SEISMIC_PRESSURES As Integer = 7
    ''' <summary>
    ''' One more than the top stage-graph index 7, so arrays sized from it have eight slots, 0 to 7.
    ''' Passing DET_WALL_BENDING_CAPACITY, which is 8, to such an array throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Const STG_COUNT As Integer = 8


#End Region

#Region "Move sections"


    ''' <summary>
    ''' Private and Nothing until assigned. Being a single field, it can refer to at most one tree
    ''' node at a time. Any later assignment replaces the earlier node.
    ''' </summary>
    Private nodeToDrop As TreeNode


#End Region

#Region "Properties"

    'current report
    'template files


#End Region


#Region "Private Variables"

    ''' <summary>
    ''' Private and Nothing until assigned. It holds at most one ListElement at a time, so starting
    ''' a second move overwrites the first before it completes.
    ''' </summary>
    Private movingItem As ListElement

#End Region


End Class
End Namespace
