Imports DEEPEX2014.MOD_GlobalFEM3Dresults
Imports DeepEx
Imports DeepEx_Mesh3DClasses
Imports correlationControl.Classes

Namespace DEEPEX2014
'''<summary>
'''------------------------------------------------------------------------------------------------------------------
''' 
''' This class stores the systematic FEM model for the project. Moreover it stores graphics / result objects used for
'''  results visualization purposes
'''
''' It includes a variety of fields that store: staging properties fields such as spatial displacement of stages, 
'''  dynamic loading, surfaces, volumes for excavation. Stage properties are stored in  the array of the
''' Stage_Properties(stg as integer) class, which holds excevation volumes that "trim" soil and support elements.
''' 
''' After the staging data are properly initialized the mesher starts populating the Nodes, soilzones, soilNodes and
'''  soilElements fields. soilzones holdsVolume3D that are subsequently trimmed, holes are removed, merged if possible
''' and meshed. After meshing the node and element classes are updated: Nodes, soilNodes, soilElements.
'''
''' The class also holds a fair number of labels that keep track of needs for different processing tasks.
'''
''' Important labels include:
'''
''' #1)  PostProcesstype
'''     - 0: Preprocessing
'''     - 1: Meshing
'''     - 2: Results
'''
'''BC_type in #PROJECT based FEM program: For explanatory purposes the numbering fields BC_type are listed below
'''
'''    0      Ux is restrained               (boundary condition)
'''    1      Uy is restrained               (boundary condition)
'''    2      Uz is restrained               (boundary condition)
'''    6      Ux is restrained               (CURRENT LCS system)
'''    7      Uy is restrained               (CURRENT LCS system
'''    8      Uz is restrained               (CURRENT LCS system
'''    3      ContactType: Surface_Parallel, soil vs concrete/steel/timber
'''    4      ContactType: Pile Tip
'''    5      ContactType: Cofferdam-Soil: Active Zone
'''    
'''    10     Ux0: 2D nodal displacement at time t = 0 (auxiliary variable)
'''    11     Uz0: 2D nodal displacement at time t = 0 (auxiliary variable)
'''    12     Ux1: 2D nodal displacement at time t = dt (auxiliary variable; dt = time step increment)
'''    13     Uz1: 2D nodal displacement at time t = dt (auxiliary variable; dt = time step increment)
'''    
'''    15     Ux pore pressure is specified  (boundary condition: Dirichlet)
'''    16     Uy pore pressure is specified  (boundary condition: Dirichlet)
'''    17     Uz pore pressure is specified  (boundary condition: Dirichlet)
'''    
'''    20     Num              (auxiliary variable)
'''    21     Num              (auxiliary variable)
'''    22     Num              (auxiliary variable
'''    
'''    25     Num              (auxiliary variable)
'''    26     Num              (auxiliary variable)
'''    27     Num              (auxiliary variable)
'''                                                                               
'''    30     Ux is loaded
'''    31     Uy is loaded
'''    32     Uz is loaded
'''
'''    35     Pore water pressure is loaded (poro-elastic problems)
'''    36     Pore water flux is loaded     (poro-elastic problems)
'''
'''    41     LS_Ux is restrained Dynamic Case
'''    42     LS_Uy is restrained Dynamic Case
'''    43     LS_Uz is restrained Dynamic Case
'''    44     LS_Ux is loaded Dynamic Case
'''    45     LS_Uy is loaded Dynamic Case
'''    46     LS_Uz is loaded Dynamic Case
'''
'''         Initial revision:    October,    2023
'''         Last Revision:       October,    2023
'''
'''------------------------------------------------------------------------------------------------------------------
'''</summary>
Partial Public Class systematicFEMmodel3D
    '*********************************************************************************************************
    '*********************************************************************************************************
    '************************************ PUBLIC CLASS FIELDS ************************************************
    '*********************************************************************************************************
    '*********************************************************************************************************

    ''' <summary>
    ''' Flag for FEA Calculation with no consideration of Soil Self Weight
    ''' </summary>
    Public IgnoreSoil As Boolean = False

    ''' <summary>
    ''' Depth dependent water density*gravitational acceleration used in Pre-Processing analysis for initial pore
    ''' water pressure calculation. This property depends on the water volumetric forces defined in the initial tab.
    ''' </summary>
    Private Rho_x_g As Double

    ''' <summary>
    ''' This is the reference to the base class with the overall project instance
    ''' </summary>
    Friend project As MOD_3D_Project.Project3D_Deep

    ''' <summary>
    ''' This flag when set to true, it ignores the wall global (user-defined) properties in the current analysis
    ''' </summary>
    Public IgnoreGF_localProperties As Boolean = False

    ''' <summary>
    ''' Gross properties of the model
    ''' </summary>
    Public Model_Properties As New FEM3D_Model_properties

    ''' <summary>
    ''' These are the stage properties for the 3D-FEM model
    ''' </summary>
    Public Stage_Properties() As FEM3D_Stage_properties

    ''' <summary>
    ''' 1x: project x_coordinate - minimum
    ''' </summary>
    Public boxXi As Double

    ''' <summary>
    ''' 1y: project y_coordinate - minimum
    ''' </summary>
    Public boxYi As Double

    ''' <summary>
    ''' 1z: project z_coordinate - minimum
    ''' </summary>
    Public boxZi As Double

    ''' <summary>
    ''' 2x: project x_coordinate - maximum
    ''' </summary>
    Public boxXf As Double

    ''' <summary>
    ''' 2y: project y_coordinate - maximum
    ''' </summary>
    Public boxYf As Double

    ''' <summary>
    ''' 2z: project z_coordinate - maximum
    ''' </summary>
    Public boxZf As Double

    ''' <summary>
    ''' Number of stages
    ''' </summary>
    Public Nstages As Integer

    ''' <summary>
    ''' local length for error detection in mesh / equality of points. Tolerance for projection of points on lines
    ''' or searching for perimeter control points
    ''' </summary>
    Private TolLength As Double = 0.0001

    ''' <summary>
    ''' this is the mesh for the current stage
    ''' </summary>
    Private Mesh3D As Gmsh3D

    ''' <summary>
    ''' This is the order of the mesh (1=linear mesh, 2=quadratic mesh, 3= cubic mesh)
    ''' </summary>
    Public meshorder As Integer = 1


    ''' <summary>
    ''' this is a list of different uniaxial materials.
    ''' </summary>
    Public UniaxialMaterials As New List(Of FEuniaxialmaterial)


    ''' <summary>
    ''' A cluster of surface (both horizontal and vertical) that represent the
    ''' detailed geometry (excavation, backfills) at each stage
    ''' </summary>
    Public StageSurfaces As New List(Of FEsurface3D)

    ''' <summary>
    ''' Number of soil layers.Includes, as a special case, a stratigraphy: no layer
    ''' </summary>
    Public soilLayers As New List(Of FEvolume3D)

    ''' <summary>
    ''' A list of the excavation volumes for the area of interest
    ''' </summary>
    Public VolumeExcavations As New List(Of FEexcavationVolume3D)

    ''' <summary>
    ''' A collection of the water surfaces for all stages. The first surface corresponds
    ''' to the initial condition, all subsequent surfaces correspond to different staging steps
    ''' Note that if (WaterSurfaces=null) no water is defined in the model
    ''' </summary>
    Public WaterSurfaces As New List(Of FEsurface3D)

    ''' <summary>
    ''' Flag for Dry Analysis (no seepage effects)
    ''' </summary>
    Public DryAnalysis As Boolean = False

    ''' <summary>
    ''' this is the unit weight of water
    ''' </summary>
    Public Gw As Double

    ''' <summary>
    ''' Input loads x_ScaleFactor
    ''' </summary>
    Public LoadScale As Double

    '''<summary>
    ''' thickness of arrows for lateral display
    ''' </summary>
    Public ArrowTh As Double

    ''' <summary>
    ''' A list of all loads as defined by the client. The i-th entry is the i-th defined load
    ''' </summary>
    Public pointLoadsSoil As New List(Of FEpointloadSoil3D)

    ''' <summary>
    ''' A list of all loads as defined by the client. The i-th entry is the i-th defined load
    ''' </summary>
    Public LinearLoadsSoil As New List(Of FElinearloadSoil3D)

    ''' <summary>
    ''' A list of all imposed distributed loads, converted to distributed loads
    '''  on a triangular mesh. The i-th entry is the i-th defined load
    ''' </summary>
    Public planeLoadsSoil As New List(Of FEplaneloadSoil3D)

    ''' <summary>
    ''' A list of all water loads, converted to distributed loads
    '''  on a triangular mesh. The i-th entry is the i-th defined load
    ''' </summary>
    Public soilSurfaceLoadsWater As New List(Of FEplaneloadSoil3D)

    ''' <summary>
    ''' A list of all imposed distributed loads applied in lateral direction, converted to distributed loads
    '''  on a triangular mesh. The i-th entry is the i-th defined load
    ''' </summary>
    Public planeContractionSoil As New List(Of FEplaneContractionSoil3D)

    ''' <summary>
    ''' A list with all interface 3D Groups.
    ''' </summary>
    Public interfacegroups As New List(Of InterfaceGroupFE3D)


    ''' <summary>
    ''' a list of 3D surfaces, both horizontal and vertical that when combined define a saw-tooth mesh
    ''' (such as walls, tunnel linings). Such a list is defined to accelerate the generation of the mesh.
    ''' </summary>
    Public SurfaceMesh As New List(Of FEslab3D)

    ''' <summary>
    ''' This is a Cutlocation for 3D-visualization purposes (plane element)
    ''' </summary>
    Public CutVisualizationPlane As CutVisualization

    Public arb_Volumes As New List(Of FEgenericExtrudedVolume3D)

    ''' <summary>
    ''' This is a list of all walls in the model
    ''' </summary>
    Public walls As New List(Of FEslab3D)

    ''' <summary>
    ''' A list with all the walls defined
    ''' </summary>
    Private Wallpiles As New List(Of FEgenericBeam3D)


    ''' <summary>
    ''' This is a list of all walers in the model
    ''' </summary>
    Private walers As New List(Of FEgenericBeam3D)

    ''' <summary>
    ''' This is a list of all struts in the model
    ''' </summary>
    Private struts As New List(Of FEgenericBeam3D)


    ''' <summary>
    ''' A list with all the tiebacks defined
    ''' </summary>
    Private Tiebacks As New List(Of FEtieback3D)

    ''' <summary>
    ''' A list with all the anchors defined
    ''' </summary>
    Private Anchors As New List(Of FEanchor3D)


    ''' <summary>
    ''' A list with all the slabs defined
    ''' </summary>
    Private slabs As New List(Of FEslab3D)


    ''' <summary>
    ''' A list with all the foundations defined
    ''' </summary>
    Public foundations As New List(Of FEfoundation3D)


    ''' <summary>
    ''' A list with all the piles defined
    ''' </summary>
    Public piles As New List(Of FEpile3D)


    ''' <summary>
    ''' A list with all the tunnel linings defined
    ''' </summary>
    Public TunnelLinings As New List(Of FEslab3D)


    ''' <summary>
    ''' A list with all the bolts defined
    ''' </summary>
    Private Bolts As New List(Of FEtieback3D)


    Private testx As New List(Of Double)
    Private testy As New List(Of Double)
    Private testz As New List(Of Double)

    '''<summary>
    ''' a list of Track objects defined in 3D
    '''</summary>
    Private TrainTracks As New List(Of FEtrack3D)


    ''' <summary>
    ''' A list with all the buildings defined
    ''' </summary>
    Public buildings As New List(Of FEbuilding3D)

    ''' <summary>
    ''' This is the collection of pile groups in the model.
    ''' </summary>
    Public PileGroups As New List(Of FEpilegroup3D)


    '''<summary>
    ''' A list of soilzones->soil zone perimeters
    '''</summary>
    Public soilzones As New List(Of FEsoilzoneVolume3D)

    ''' <summary>
    ''' A list with all  the nodes defined. This includes nodes at interface soil-slab, interface soil-soil and free
    ''' </summary>
    Public Nodes As New List(Of FEnode3D)

    ''' <summary>
    ''' A list of nodes that only includes soil nodes
    ''' </summary>
    Public soilNodes As New List(Of FEnode3D)

    ''' <summary>
    ''' Total number of elements
    ''' </summary>
    Public NumberofElements As Integer

    ''' <summary>
    ''' A list of all soil elements
    ''' </summary>
    Public soilElements As New List(Of FEquadTetrahedral3D)

    ''' <summary>
    ''' An indicator of whether a given calculation has taken place for each stage
    ''' </summary>
    Public IsCalculated() As Boolean

    '''<summary>
    ''' graphics object for  soil_mesh
    '''</summary>
    Private graphicObjects3dSoil_mesh As New List(Of GraphicsObjectInt)

    Private graphicObjects3dSoil_mesh_IsSoilZone As New List(Of Boolean)

    ''' <summary>
    ''' True if displacement field graphics for a specified number of sliding elements are generated.
    ''' Note: Surface load visualization is always True
    ''' </summary>
    Public ShowPlaneGraphics As Boolean = False

    ''' <summary>
    ''' Graphics for plane cuts
    ''' </summary>
    Public planeCutGraphics As New PlaneSectionGraphics(2, 0.0)

    ''' <summary>
    ''' True if displacement field graphics for a line cut are generated
    ''' </summary>
    Public ShowLineGraphics As Boolean = False


    '''<summary>
    ''' Graphics for line cuts
    '''</summary>
    Public lineCutGraphics As LineSectionGraphics

    Private graphicObjects3dSoil_post As New List(Of GraphicsObjectInt)


    ''' <summary>
    '''  This is a class of temporary storage of the results of a single staging step
    '''     
    ''' </summary>
    Private SoilResults As New soilMediumResults3D

    ''' <summary>
    ''' This variable is used to store the global min/max FEM results
    ''' </summary>
    Public GlobalMaxMin As New GlobalFEM3Dresults

    ''' <summary>
    ''' This variable is used to store Euter beam results of motions, stresses, strains at an arbitry number of the beams
    ''' </summary>
    Public beamResults As New EulerBeamResults3D

    ''' <summary>
    ''' All results of FEM  only (this class now includes: walls, piles, slabs, tunnel linings,)
    ''' </summary>
    Public ShellResultsCoordinator As New shellResultsCoordinator


    ''' <summary>
    ''' These are the C-phi reduction results: The i-th element corresponds to the surcharge value for the i-th stage
    ''' i=0, corresponds to the initial condition, the proper value is  inputed by the user. reduced loading factor
    ''' </summary>
    Public CphiReductionResults() As Double

    Public DeformScale As Double = 0.0


    '''<summary>
    ''' Flag for showing the deformed configuration of the model
    '''</summary>
    Public ShowDeform As Boolean = False

#Region "ResultsPlottingQuantities"

    '*********************************************************************************************************
    '******************************************* COMMON FLAGS for post-processing ***********************
    '****************************************************************************************************
    ''' <summary>
    ''' flag for stress results in soil zones
    ''' </summary>
    Public Const SoilFEMResults_sxx As Integer = 0

    ''' <summary>
    ''' flag for stress results in soil zones
    ''' </summary>
    Public Const SoilFEMResults_syy As Integer = 1

    ''' <summary>
    ''' flag for stress results in soil zones
    ''' </summary>
    Public Const SoilFEMResults_szz As Integer = 2

    ''' <summary>
    ''' flag for stress results in soil zones
    ''' </summary>
    Public Const SoilFEMResults_txy As Integer = 3

    '''<summary>
    ''' flag for stress results in soil zones
    ''' </summary>
    Public Const SoilFEMResults_txz As Integer = 4

    ''' <summary>
    ''' flag for stress results in soil zones
    ''' </summary>
    Public Const SoilFEMResults_tyz As Integer = 5

    ''' <summary>
    ''' flag for results of Ux in soil zones
    ''' </summary>
    Public Const SoilFEMResults_ux As Integer = 6

    ''' <summary>
    ''' flag for soil zones
    ''' </summary>
    Public Const SoilFEMResults_uy As Integer = 7

    ''' <summary>
    ''' flag for soil zones
    ''' </summary>
    Public Const SoilFEMResults_uz As Integer = 8

    ''' <summary>
    ''' flag for general norm
    ''' </summary>
    Public Const SoilFEMResults_u_norm As Integer = 15

    ''' <summary>
    ''' flag for soil fail results
    ''' </summary>
    Public Const SoilFEMResults_failRatio As Integer = 16

    ''' <summary>
    ''' flag for soil lode angle results
    ''' </summary>
    Public Const SoilFEMResults_lodeangle As Integer = 17

    ''' <summary>
    ''' This is an integer for the type of variable to be plotted in the case of soil zones
    ''' </summary>
    Public Shared SoilFEMresults As Integer = -1

    ''' <summary>
    ''' This is an integer indicating quantity to be plotted in the cases of the slabs or piles
    ''' </summary>
    Public Shared SlabFEMresults As Integer = -1

    ''' <summary>
    ''' This is an integer for the type of variable to be plotted
    ''' </summary>
    Public Shared beamFEMresults As Integer = -1

    '''<summary>
    ''' This is an integer indicating quantity to be plotted in the cases of FEM Volumes
    '''</summary>
    Public Shared VolumeFEMresults As Integer = -1

    ''' <summary>
    ''' post process different graphics of distplacements for preprocessing, meshing, analysis results,...
    ''' </summary>
    Public PostProcesstype As Integer = PostProcesstype_preprocess

    ''' <summary>
    ''' displays the initial condition (Preprocessing stage)
    ''' </summary>
    Public Const PostProcesstype_preprocess As Integer = 0

    ''' <summary>
    ''' displays the mesh
    ''' </summary>
    Public Const PostProcesstype_Mesh As Integer = 1

    ''' <summary>
    ''' displays the meshed model solution
    ''' </summary>
    Public Const PostProcesstype_Results As Integer = 2

#End Region

    '*********************************************************************************************************
    '*********************************************************************************************************
    '************************************ CLASS INITIALIZATION ************************************************
    '*********************************************************************************************************
    '*********************************************************************************************************

    Public Sub New(ByRef Rho_x_g As Double, ByRef nstg As Integer)
        Me.Rho_x_g = Rho_x_g
        Nstages = nstg
        ' ReDim with Nstages gives Nstages + 1 entries, 0 through Nstages. Each one is filled
        ' below, so none stays Nothing.
        ReDim Stage_Properties(Nstages)

        Dim k As Integer
        For k = 0 To Nstages
            Stage_Properties(k) = New FEM3D_Stage_properties
        Next

        '''control variables for results generation
        ReDim IsCalculated(Nstages)
        ' Every stage from 0 to Nstages inclusive starts as not calculated.
        For k = 0 To Nstages Step 1
            IsCalculated(k) = False
        Next
    End Sub

    Public Sub New(ByRef project3d As Project3D_Deep, Optional ByVal OptAskSurfaceChangeB As Boolean = False, Optional ByVal OptCheckInitialSurface As Boolean = False)

        project = project3d

        ' Water data are read from design section 0, stage 0, so at least one design section with
        ' a stage 0 must exist. Gw is later set from the same product.
        Rho_x_g = project.DesignSections(0).Staging(0).Water.g * project.GeneralInfo.ConvG

        ' The merge edits project node coordinates in place, so it must stay ahead of the import,
        ' which reads from the same project.
        CorrectIllMesh()

        ImportModelinSystematicFEM(OptAskSurfaceChangeB, OptCheckInitialSurface)

        Dim k As Integer
        For k = 0 To Nstages
            ' This relies on Nstages having been set by the import and processes stages 0 through
            ' Nstages inclusive.
            update3DFEMpreprocessing(k)
        Next

    End Sub
    ''' <summary>
    ''' Deletes all bad points which are too close on one another
    ''' </summary>
    Public Sub CorrectIllMesh()

        Dim ask As Boolean = True


        ' Every ordered pair is visited, so the cost grows with the square of the node count.
        For i As Integer = 0 To project.NODES.Count - 1
            For j As Integer = 0 To project.NODES.Count - 1
                If i = j Then Continue For
                ' Distance is measured in plan only and Z is ignored, so two nodes with the same X
                ' and Y but different Z count as distance 0 and are skipped.
                Dim dist As Double = Math.Sqrt((project.NODES(i).X - project.NODES(j).X) ^ 2 + (project.NODES(i).Y - project.NODES(j).Y) ^ 2)
                ' Pairs exactly 0 apart are skipped, and the 0.1 threshold is in project length
                ' units, separate from TolLength. Example: nodes at (0, 0) and (0.05, 0) qualify;
                ' nodes at (0, 0) and (0.2, 0) do not.
                If dist > 0 And dist < 0.1 Then
                    ' The question is asked once only. Answering No leaves every node untouched.
                    ' Answering Yes moves this pair and every later qualifying pair without asking
                    ' again.
                    If ask Then
                        ' The message box result can be cast to DialogResult because Yes and No
                        ' have the same numeric values in both enumerations. The dialog is modal,
                        ' so this constructor needs a user interface.
                        Dim MERGE1_A As DialogResult = CType(MsgBox("Overlapping project Nodes with negligible distance located in the model (L<0.1" & project.GeneralInfo.UnitL & "). Should nodes be adjusted to the same location to cope with potential ill mesh generation? ", MsgBoxStyle.YesNo, (ModMain.MyProgName & ": 3D node proximity")), DialogResult)
                        If MERGE1_A = DialogResult.No Then Exit Sub
                        ask = False
                    End If
                    ' Node i takes node j's plan position, so the later (j, i) visit finds
                    ' distance 0 and leaves node j alone. Positions change during the scan, so
                    ' when three or more nodes lie close together, where they end up depends on
                    ' index order.
                    project.NODES(i).X = project.NODES(j).X
                    project.NODES(i).Y = project.NODES(j).Y
                End If
            Next


        Next
    End Sub

    ''' <summary>
    ''' Unlike the other project constructor, this one does not offer to merge nearby nodes. It
    ''' reuses the given surfaces when their counts match the stage count.
    ''' </summary>
    Public Sub New(ByRef project3d As Project3D_Deep, ByRef StageSurfacesOld As List(Of FEsurface3D), ByRef WaterSurfacesOld As List(Of FEsurface3D))

        project = project3d
        ImportModelinSystematicFEM_update(StageSurfacesOld, WaterSurfacesOld)
        Dim k As Integer
        For k = 0 To Nstages
            update3DFEMpreprocessing(k)
        Next
    End Sub

    '*********************************************************************************************************
    '*********************************************************************************************************
    '************************************ Class Initialization Procedures ************************************
    '*********************************************************************************************************
    '*********************************************************************************************************

    ''' <summary>
    ''' Imports the 3D model for Systematic 3D FEA mesh generation and FEA analysis
    ''' </summary>
    Public Sub ImportModelinSystematicFEM(Optional ByVal OptAskSurfaceChangeB As Boolean = False, Optional ByVal OptCheckInitialSurface As Boolean = False)

        ' The shared database reference is set before the consistency check and before every
        ' import below.
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB

        Dim k As Integer
        Nstages = project.MaxNumberOfStages
        ReDim IsCalculated(project.MaxNumberOfStages)

        For k = 0 To project.MaxNumberOfStages
            IsCalculated(k) = False
        Next
        ' This runs after IsCalculated is sized and before any surface is built. The caller's two
        ' options are passed through unchanged.
        project.PerformStageConsistencyCheck3DFEM(OptAskSurfaceChangeB, OptCheckInitialSurface)

        ' There is one entry per stage, and index 0 is the initial condition.
        ReDim CphiReductionResults(Nstages)

        '''adjust data from project3 global origin
        addBoxDimensions(project.FEM3D_modelproperties.Xmin, project.FEM3D_modelproperties.Ymin, project.FEM3D_modelproperties.Zmin, project.FEM3D_modelproperties.Xmax, project.FEM3D_modelproperties.Ymax)
        ''' Add all surfaces based on stage geometry 
        For k = 0 To project.MaxNumberOfStages
            ' StageSurfaces is appended to and never cleared, so it must start empty for entry k
            ' to match stage k. It ends with MaxNumberOfStages + 1 entries.
            StageSurfaces.Add(addStageSurface(k))
        Next

        ''' Adds the unit weight of water
        Gw = project.DesignSections(0).Staging(0).Water.g * project.GeneralInfo.ConvG
        '''CHECK IF DRYANALYSIS SHOULD BE PERFORMED
        Call CheckIfDryAnalysis()

        ' In a dry analysis WaterSurfaces stays empty, so any per-stage access to it has to check
        ' DryAnalysis first.
        If Not DryAnalysis Then
            ''' Add water surfaces for all model stage stages
            For k = 0 To project.MaxNumberOfStages
                ' Entry k is the water surface of stage k, and entry 0 is the initial condition.
                WaterSurfaces.Add(addStageWaterSurface(k))
            Next

        End If

        ''' import soilzones distributed load from the 3-D project
        Import3DsoilLoad(Nstages)

        ''' imports the mesh surfaces and respective soil nodes
        If project.SoilStratigraphy3DFEM.StratigraphyType = 0 Or
           project.Borings.Count = 2 Then
            ' Exactly two borings selects the single-boring path whatever the stratigraphy type,
            ' so a type 1 project with two borings never reaches InputMultiBoringLayers. A type
            ' other than 0, 1 or 2 imports no layers. BoringIndex must be a valid index into
            ' project.Borings.
            InputHorizontalLayers(project.Borings(project.SoilStratigraphy3DFEM.BoringIndex)) ''setting layers (only one) for no stratigraphy
        ElseIf project.SoilStratigraphy3DFEM.StratigraphyType = 2 Then
            InputHorizontalLayers(project.Borings(project.SoilStratigraphy3DFEM.BoringIndex)) ''setting layers (only one) for uniform layering
        ElseIf project.SoilStratigraphy3DFEM.StratigraphyType = 1 Then
            InputMultiBoringLayers()  ''setting layers for intermediate boring
        End If

        ''' import soilzones stresses from project3d to general GARBAGE temporary classes used for the internal calculations
        ImportSoilZones3D(MOD_3D_Project.Project3D.SoilZones3D, Nstages)

        ''' Read all walls and add it to the total wall set
        Dim stg As Integer = -1


        ' The list is cleared before the walls are imported and refilled right after them, so it
        ' holds only the results generated by this import.
        project.WallResultsFEM3D_STR.Clear()

        '#############################################################
        '#############################################################

        Dim DefaultSoilProperties As New General_SoilCode
        ' One default soil code is reset once and then shared by the wall and slab imports.
        Reset_SoilCode(DefaultSoilProperties)

        ImportExcavationWalls(DefaultSoilProperties, stg)

        project.WallResultsFEM3D_STR.AddRange(WallPerimeterResultGenerator.GenerateFromProject3D(MOD_3D_Project.Project3D, True))

        '''PROCESS WALERS (MANAGES DIAPHRAGM ELEMENTS AS WALLS FOR FEM ANALYSIS; THEREFORE THEY ALSO APPEAR IN THIS ASKPECT)
        ImportWalers()

        '''PROCESS SLABS
        ImportSlabs(Nstages, stg, DefaultSoilProperties)

        ''' Read all walls and add it to the total wall set - This is specifically for the cases of basement
        ImportBasementWalls(stg)

        '''imports Struts
        ImportStruts()


        ''' Read all anchors and add them to the total tieback set
        ImportAnchors()


        ''' Read all buildings (where all loads are stored). Then store it in the Building3D arrray
        ImportBuildingsDK(stg)

        ImportExtrudedStructuresDK(stg)

        ImportFootings3D(MOD_3D_Project.Project3D.Footings, "FTN", stg)

        ImportTrains()

        ''' Read all Tunnels and add them to the total tunnels set - This is specifically for the cases of tunnel linings
        ImportTunnels3D(Nstages, stg)
        '''PROCESS Support Element groups  (+ Couplers + Connections...)
        ImportSupportElementGroups(stg)

        ' This is called only after every import has run.
        calculateMaxLoadScale()
    End Sub

    ''' <summary>
    ''' This rebuilds the model from the project like ImportModelinSystematicFEM, but it can reuse
    ''' earlier stage and water surfaces and never prompts in the consistency check.
    ''' </summary>
    Public Sub ImportModelinSystematicFEM_update(ByRef StageSurfacesOld As List(Of FEsurface3D), ByRef WaterSurfacesOld As List(Of FEsurface3D))

        Dim k As Integer

        Nstages = project.MaxNumberOfStages

        ReDim IsCalculated(project.MaxNumberOfStages)

        ' The shared database reference is assigned here as in the first import, ahead of the
        ' consistency check and all imports.
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB

        '''Check if there is any problem (usually that means rewrite the stage Properties array)

        For k = 0 To project.MaxNumberOfStages
            IsCalculated(k) = False
        Next

        ' Both options are passed as False here, whereas the first import forwards the caller's
        ' choices.
        project.PerformStageConsistencyCheck3DFEM(False, False)

        ReDim CphiReductionResults(Nstages)

        ''' adjust data from project3 global origin
        addBoxDimensions(project.FEM3D_modelproperties.Xmin, project.FEM3D_modelproperties.Ymin, project.FEM3D_modelproperties.Zmin, project.FEM3D_modelproperties.Xmax, project.FEM3D_modelproperties.Ymax)
        ''' Add all surfaces based on stage geometry 
        If StageSurfacesOld.Count - 1 = project.MaxNumberOfStages Then
            ' Old surfaces are reused only when there is one per stage, 0 through
            ' MaxNumberOfStages; for MaxNumberOfStages = 4 that means 5 surfaces. The caller's
            ' list object itself is assigned, not copied.
            Me.StageSurfaces = StageSurfacesOld
        Else
            For k = 0 To project.MaxNumberOfStages
                ' On a count mismatch none of the old surfaces are kept and every stage is
                ' rebuilt. StageSurfaces must start empty so that entry k is stage k.
                StageSurfaces.Add(addStageSurface(k))
            Next
        End If

        ''' Adds the unit weight of water
        Gw = project.DesignSections(0).Staging(0).Water.g * project.GeneralInfo.ConvG
        '''CHECK IF DRYANALYSIS SHOULD BE PERFORMED
        Call CheckIfDryAnalysis()

        If Not DryAnalysis Then
            ''' Add water surfaces for all model stage stages
            If WaterSurfacesOld.Count - 1 = project.MaxNumberOfStages Then
                ' This uses the same count rule as the stage surfaces. In a dry analysis the old
                ' water surfaces are ignored and WaterSurfaces stays empty.
                Me.WaterSurfaces = WaterSurfacesOld
            Else
                For k = 0 To project.MaxNumberOfStages
                    WaterSurfaces.Add(addStageWaterSurface(k))
                Next
            End If
        End If

        ''' import soilzones distributed load from the 3-D project
        Import3DsoilLoad(Nstages)

        ''' imports the mesh surfaces and respective soil nodes
        If project.SoilStratigraphy3DFEM.StratigraphyType = 0 Or
           project.Borings.Count = 2 Then
            ' The same rule applies here: two borings override type 1, and an unlisted type
            ' imports no layers.
            InputHorizontalLayers(project.Borings(project.SoilStratigraphy3DFEM.BoringIndex)) ''setting layers (only one) for no stratigraphy
        ElseIf project.SoilStratigraphy3DFEM.StratigraphyType = 2 Then
            InputHorizontalLayers(project.Borings(project.SoilStratigraphy3DFEM.BoringIndex)) ''setting layers (only one) for uniform layering
        ElseIf project.SoilStratigraphy3DFEM.StratigraphyType = 1 Then
            InputMultiBoringLayers()  ''setting layers for intermediate boring
        End If

        ''' import soilzones stresses from project3d to general GARBAGE temporary classes used for the internal calculations
        ImportSoilZones3D(project.SoilZones3D, Nstages)

        project.WallResultsFEM3D_STR.Clear()

        ''' Read all walls and add it to the total wall set
        Dim stg As Integer = -1

        '#############################################################
        '#############################################################

        Dim DefaultSoilProperties As New General_SoilCode
        Reset_SoilCode(DefaultSoilProperties)

        ImportExcavationWalls(DefaultSoilProperties, stg)

        project.WallResultsFEM3D_STR.AddRange(WallPerimeterResultGenerator.GenerateFromProject3D(MOD_3D_Project.Project3D, True))


        '''PROCESS WALERS (MANAGES DIAPHRAGM ELEMENTS AS WALLS FOR FEM ANALYSIS; THEREFORE THEY ALSO APPEAR IN THIS ASKPECT)
        ImportWalers()


        '''imports Struts
        ImportStruts()

        '''PROCESS SLABS
        ImportSlabs(Nstages, stg, DefaultSoilProperties)


        ''' Read all anchors and add them to the total tieback set
        ImportAnchors()

        ''' Read all buildings (where all loads are stored). Then store it in the Building3D arrray
        ImportBuildings()

        ImportBuildingsDK(stg)

        ImportExtrudedStructuresDK(stg)

        ImportFootings3D(MOD_3D_Project.Project3D.Footings, "FTN", stg)

        ImportTrains()
        ''' Read all Tunnels and add them to the total tunnels set - This is specifically for the cases of tunnel linings
        ImportTunnels3D(Nstages, stg)

        '''PROCESS Support Element groups  (+ Couplers + Connections...)
        ImportSupportElementGroups(stg)

        ' This is called only after every import has run, as in the first import.
        calculateMaxLoadScale()

    End Sub

    ''' <summary>
    ''' Creates some basic options of the box for 3D mesh generation
    ''' </summary>
    ''' <param name="xi"></param>
    ''' <param name="yi"></param>
    ''' <param name="zi"></param>
    ''' <param name="xf"></param>
    ''' <param name="yf"></param>
    ''' <remarks></remarks>
    Public Sub addBoxDimensions(ByRef xi As Double, ByRef yi As Double, ByRef zi As Double, ByRef xf As Double, ByRef yf As Double)
        ' Only five bounds are set here; boxZf keeps whatever value it already had.
        boxXi = xi
        boxYi = yi
        boxZi = zi
        boxXf = xf
        boxYf = yf
    End Sub

    ''' <summary>
    ''' Creates the surface for the selected stage for subsequent soil meshing
    ''' </summary>
    ''' <param name="stg">the selected stage</param>
    ''' <remarks></remarks>
    Public Function addStageSurface(ByRef stg As Integer) As FEsurface3D
        ' The order is base surface, then excavations and backfills, then the location mesh; each
        ' step works on the surface built by the one before.
        Dim outsurf As New FEsurface3D

        DefineStageBaseSurface(stg, outsurf)

        DefineStageExcavationsBackfills(stg, outsurf)

        ' This runs last, once the base and all excavations and backfills are in place.
        outsurf.generateLocationMesh()

        Return outsurf
    End Function

    ''' <summary>
    ''' This adds the base ground surface of stage stg to newsurf, from the first Type 0 project
    ''' surface. It uses stage topography points, overall topography points or a flat Zuser level,
    ''' in that order of preference.
    ''' </summary>
    Public Sub DefineStageBaseSurface(ByRef stg As Integer, ByRef newsurf As FEsurface3D)
        Dim BaseTopographySurface As Surface3D = Nothing

        Dim u As Integer
        For u = 0 To project.Surfaces3D.Count - 1
            ' Only the first Type 0 surface serves as base topography; any later Type 0 surfaces
            ' are ignored.
            If project.Surfaces3D(u).Type = 0 Then
                BaseTopographySurface = project.Surfaces3D(u)
                Exit For
            End If
        Next

        ' With no Type 0 surface, the new surface gets no base and no error is raised.
        If BaseTopographySurface Is Nothing Then
            Exit Sub
        End If


        ' define the base surface
        Dim TopographyStg As TopoStageCollection

        TopographyStg = BaseTopographySurface.ReturnStageTopoForStage(stg)

        ''Expects Clockwise ordering of points
        If Not TopographyStg Is Nothing Then

            ' A stage topography without points adds nothing, leaving the surface without a base.
            ' No fallback to the overall topography points is tried in that case.
            If TopographyStg.HasPoints Then

                'SOME GENERIC CASES

                Dim GEN_POINTS As List(Of Node3D) = TopographyStg.TopoPointsWithinBoxPerimeter(boxXi, boxYi, boxXf, boxYf)
                ' The box goes in as xi, xf, yi, yf. This differs from
                ' TopoPointsWithinBoxPerimeter, which takes xi, yi, xf, yf.
                newsurf.addTopoPointsSurface(boxXi, boxXf, boxYi, boxYf, boxZi, GEN_POINTS, BaseTopographySurface)

            End If


        Else

            'SOME GENERIC CASES

            If Not IsNothing(BaseTopographySurface.TopoPoints) Then
                If BaseTopographySurface.TopoPoints.Points.Count > 0 Then


                    Dim GEN_POINTS As List(Of Node3D) = BaseTopographySurface.TopoPointsWithinBoxPerimeter(boxXi, boxYi, boxXf, boxYf)
                    newsurf.addTopoPointsSurface(boxXi, boxXf, boxYi, boxYf, boxZi, GEN_POINTS, BaseTopographySurface)

                Else
                    ' Stages past the last Zuser entry use the last elevation. Example: a Zuser
                    ' upper bound of 2 with stg = 5 gives Zuser(2).
                    Dim LocStg As Integer = Math.Min(BaseTopographySurface.Zuser.GetUpperBound(0), stg)
                    newsurf.addHorizontalBaseSurface(boxXi, boxXf, boxYi, boxYf, boxZi, BaseTopographySurface.Zuser(LocStg))

                End If

            Else
                Dim LocStg As Integer = Math.Min(BaseTopographySurface.Zuser.GetUpperBound(0), stg)
                newsurf.addHorizontalBaseSurface(boxXi, boxXf, boxYi, boxYf, boxZi, BaseTopographySurface.Zuser(LocStg))
            End If
        End If
    End Sub

    ''' <summary>
    ''' This adds every Type 1 surface that is active at stg1 to newsurf as an excavation. It must
    ''' run after the base surface has been defined.
    ''' </summary>
    Public Sub DefineStageExcavationsBackfills(ByRef stg1 As Integer, ByRef newsurf As FEsurface3D)

        '''Read all 3D surfaces and find the ones specified as excavation
        ''' Interface Codes are:
        ''' 0: 3D-surface, 1: Excavation, 2: Backfill (DEEP EXCAVATION PIT)

        Dim Excavations As New List(Of FEextrudedPerimeter3D)
        Dim E As Integer
        For E = 0 To project.Surfaces3D.Count - 1
            If project.Surfaces3D(E).Type = 1 Then
                ' The same clamping applies here: a stage past the end of IsActive uses its last
                ' flag.
                Dim loc_stg As Integer = Math.Min(stg1, project.Surfaces3D(E).IsActive.GetUpperBound(0))
                If project.Surfaces3D(E).IsActive(loc_stg) Then
                    Dim EXC As New FEextrudedPerimeter3D
                    ' The excavation is built against newsurf, which already holds the base
                    ' surface, so DefineStageBaseSurface has to run first.
                    EXC.addExcavationDKclass(project, project.Surfaces3D(E), newsurf, loc_stg)
                    Excavations.Add(EXC)
                End If
            End If
        Next

        ''' Store all soil layout for all 3D-excavations
        Dim ii As Integer
        ' Excavation surfaces are added only after all active excavations have been built, in
        ' Surfaces3D order.
        For ii = 0 To Excavations.Count - 1
            newsurf.addExcSurface(Excavations(ii))
        Next
    End Sub

    ''' <summary>
    ''' if no water exists in the land model then perform drained analysis; 
    ''' if water exists, then check if type = dry (that corresponds to no seepage effects )
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckIfDryAnalysis()
        If IsNothing(project.Water3D) Then
            ' DryAnalysis is only ever set to True here and never back to False, so an instance
            ' that was found dry stays dry.
            DryAnalysis = True
        Else
            ' With at least one water entry, the first entry is forced to Type 0 in the project
            ' data itself; later entries keep their type.
            If project.Water3D.Count = 0 Then
                DryAnalysis = True

            Else

                '''Fix water type to phreatiic for all the cases
                project.Water3D(0).Type = 0

            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the water surface for the selected stage for subsequent soil meshing
    ''' </summary>
    ''' <param name="stg">the selected stage</param>
    ''' <remarks></remarks>
    Public Function addStageWaterSurface(ByRef stg As Integer) As FEsurface3D
        Dim outsurf As New FEsurface3D


        DefineStageBaseWaterSurface(stg, outsurf)


        DefineStageExcavationsBackfillswater(stg, outsurf)


        ' As with stage surfaces, this runs last, once the base water surface and excavation
        ' adjustments are in place.
        outsurf.generateLocationMesh()

        Return outsurf
    End Function


End Class

End Namespace
