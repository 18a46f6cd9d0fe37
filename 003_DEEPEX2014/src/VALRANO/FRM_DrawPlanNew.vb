' Declares the state of a plan-drawing user control: its designer-created child controls and
' menus, and the private fields that hold zoom and paper scales, axis origin and size, mouse and
' click positions, selection indexes, map and subway data, and temporary footing, strut, anchor,
' wale, pile, line and station objects. The controls and menu items are declared WithEvents, so
' event handlers can bind to them with Handles clauses. Two menu systems sit side by side:
' ToolStrip-based ContextMenuStrip items and the older ContextMenu with MenuItem entries. The
' public SEL_ITEM constants give each kind of selectable object a distinct integer code from 20 to
' 32.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DEEPEX2014.RenveVoLCalcsProj
Imports DEEPEX2014.SHAREDmodule
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports SHARED_CAD_ROUTINES
Imports Elegant.Ui
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODsubstructures_v2
Imports TopoMarkMapProjections
Imports YieldPointLink
Imports netDxf.Tables
Imports DEEPEX2014.MOD_SensorConnectorDS


Namespace DEEPEX2014
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class FRM_DrawPlanNew
        Inherits System.Windows.Forms.UserControl

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer


        ''' <summary>
        ''' Friend makes these controls reachable from any code in the assembly, and because they
        ''' are WithEvents, assigning a new instance to one of them moves its Handles-bound event
        ''' handlers to that instance.
        ''' </summary>
        Friend WithEvents RightMenu As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents R_ACT As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents R_DEACT As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents R_EDIT As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents CTNM_Right As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents CTNM_Copy As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents TLR_Print As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
        Friend WithEvents TBC_Stages As System.Windows.Forms.TabControl
        Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
        ''' <summary>
        ''' StatusBar shows one text value per StatusBarPanel, so setting one panel's Text leaves
        ''' the other panels unchanged.
        ''' </summary>
        Friend WithEvents STB As System.Windows.Forms.StatusBar
        Friend WithEvents Stage As System.Windows.Forms.StatusBarPanel
        Friend WithEvents X As System.Windows.Forms.StatusBarPanel
        Friend WithEvents Y As System.Windows.Forms.StatusBarPanel
        Friend WithEvents Command As System.Windows.Forms.StatusBarPanel
        Friend WithEvents MouseIsOver As System.Windows.Forms.StatusBarPanel
        Friend WithEvents LEVEL As System.Windows.Forms.StatusBarPanel
        ''' <summary>
        ''' Within this class the name Scale refers to this panel and hides the inherited
        ''' Control.Scale methods, so scaling calls on the control itself must be qualified with
        ''' MyBase.
        ''' </summary>
        Friend WithEvents Scale As System.Windows.Forms.StatusBarPanel
        Friend WithEvents MTXT_Command As System.Windows.Forms.MaskedTextBox
        Friend WithEvents UNITS As System.Windows.Forms.StatusBarPanel
        ''' <summary>
        ''' SupportMenu and its entries use the legacy ContextMenu and MenuItem classes, whose Click
        ''' events are raised by MenuItem objects, not by the ToolStripMenuItem objects used in the
        ''' ContextMenuStrip menus.
        ''' </summary>
        Friend WithEvents SupportMenu As System.Windows.Forms.ContextMenu
        Friend WithEvents ActivateSupport As System.Windows.Forms.MenuItem
        Friend WithEvents DeactivateSupport As System.Windows.Forms.MenuItem
        Friend WithEvents EditSupport As System.Windows.Forms.MenuItem
        Friend WithEvents PrestressSupport As System.Windows.Forms.MenuItem
        Friend WithEvents Menu6 As System.Windows.Forms.MenuItem
        Friend WithEvents ActivateFromStage As System.Windows.Forms.MenuItem
        Friend WithEvents DeactivateFromStage As System.Windows.Forms.MenuItem
        Friend WithEvents Menu7 As System.Windows.Forms.MenuItem
        Friend WithEvents ActivateBeforeStage As System.Windows.Forms.MenuItem
        Friend WithEvents DeactivateBeforeStage As System.Windows.Forms.MenuItem
        Friend WithEvents Menu8 As System.Windows.Forms.MenuItem
        Friend WithEvents ActivateAllStages As System.Windows.Forms.MenuItem
        Friend WithEvents DeactivateAllStages As System.Windows.Forms.MenuItem
        Friend WithEvents ShowXMLcalcs As System.Windows.Forms.MenuItem
        Friend WithEvents MNU_ReplicateSupportLevel As System.Windows.Forms.MenuItem
        Friend WithEvents MNU_OptStrutsFromExist As System.Windows.Forms.MenuItem
        Friend WithEvents MNU_ActPrevious As System.Windows.Forms.MenuItem
        Friend WithEvents MNU_DeactPreviousStage As System.Windows.Forms.MenuItem
        ''' <summary>
        ''' GMapControl from GMap.NET draws map tiles and overlays in geographic coordinates given
        ''' as PointLatLng values.
        ''' </summary>
        Friend WithEvents GMP As GMap.NET.WindowsForms.GMapControl
        Friend WithEvents CNTM_Sections As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents ViewSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents DeleteSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' Both selection lists are Elegant.Ui list boxes, not System.Windows.Forms list boxes, so
        ''' their members follow that library's API.
        ''' </summary>
        Friend WithEvents CoordinatesSelectionBox As Elegant.Ui.ListBox
        Friend WithEvents PointSelection As Elegant.Ui.ListBox
        Friend WithEvents CNTM_SubwayAlignment As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents CNTM_SUB_ELEV_PROFILE As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents CNTM_SUB_Genarate3D As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents GenerateExcavationForSelectedStationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ViewDamageAnalysisGraphsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents SubwayEditItem As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' Though declared apart from the SupportMenu entries, this is also a legacy MenuItem, so
        ''' it can be placed in a ContextMenu or MainMenu but not in a ContextMenuStrip.
        ''' </summary>
        Friend WithEvents MNU_TUN_SETTL As System.Windows.Forms.MenuItem
        Friend WithEvents EstimateConstructionCostToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents RealingSubwayBasedOnMinTravelSpeedsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents CNTM_STAGES As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents AddStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents DeleteStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents InsertStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents CNTM_DS As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents MoveDesignSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents CNTM_PER3D_WIZ As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents SetSameElevationForAllNodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents LaunchWizardToGenerateExcavationWallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents CreateNewPerimeterByMergingThisWithAnotherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents CNTM_WALLS As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents MoveWallSegmentToTopOfGroundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents DeactivateWallSegmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ActivateWallSegmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ActivateWallSegmentOnPreviousStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents DeactivateWallSegmentOnPreviousStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents DeactivateWallSegmentFromCurrentStageAndOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ActivateFromCurrentStageAndOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents DeactivateWallSegmentUpToThisStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ActivateWallSegmentUpToThisStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents DeactivateWallSegmentForAllStagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ActivateWallSegmentForWallStagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' MNU_ExtendTunnelToWall is another legacy MenuItem, with the same placement limits as
        ''' MNU_TUN_SETTL.
        ''' </summary>
        Friend WithEvents MNU_ExtendTunnelToWall As System.Windows.Forms.MenuItem

        ' **************************************************************************
        ' **************************************************************************
        '       DEFINITION AND DECLARATION OF VARIABLES USED ON THIS FORM
        ' **************************************************************************
        ' **************************************************************************


        ' DECLARATION OF VARIABLES
        ' ********************************************************************************************************************************
        ' ********************************************************************************************************************************
        '                                 GENERAL VARIABLES
        ' ********************************************************************************************************************************
        '

        Dim MouseCur As Point
        ''' <summary>
        ''' A class-level Dim makes each field Private; until assigned, Integer and Double fields
        ''' hold 0, Booleans hold False and reference types hold Nothing.
        ''' </summary>
        Dim MouseCurSelected As Point
        Dim SCL As Double ' DEFINE ZOOM FACTOR
        Dim SCLP As Double ' DEFINES:  PAPER SPACE SCALE AS 1 EQUALS _ INCH
        Dim SCL1 As Double '  DEFINED AS SECONDARY GRID DIVISION TO LABLE
        Dim myG As MODgraphs.GraphSetting
        Dim MyXo As Integer 'DEFINE LEFT WITHOUT BORDER
        Dim MyYo As Integer  'DEFINES TOP OF AXIS
        Dim MyXsp As Integer
        Dim MyYsp As Integer
        Dim MyXc As Double 'DEFINES ORIGIN OF AXIS X
        Dim MyYc As Double 'DEFINES ORIGIN OF AXIS Y
        Dim MyXcur As Double
        Dim MyYcur As Double
        Dim MyWidth As Integer   'DEFINES THE PICTUREBOX Width
        Dim MyHeight As Integer 'DEFINES THE PICTUREBOX Height
        Dim TrackCommand As Integer
        Dim ShowLetters As Boolean ' CONTROL VISIBILITY OF NODE COORDINATES FOR DEBUGGING
        ''' <summary>
        ''' One As clause gives all four names its type, so SEL_T, SEL_N, SEL_i and Sel_j are all
        ''' Integer and start at 0.
        ''' </summary>
        Dim SEL_T, SEL_N, SEL_i, Sel_j As Integer
        Dim CNTM_SELECTED_ITEM As Integer 'activate alternative context menu (0= no ALT MENU, 1 = PLATE PROPERTIES WINDOW ONLY. 2= 4 SIDE PRESSURE WINDOW ONLY)
        Dim Sel_Act As Integer  'SELECT = 0, DESELECT = 1 (BASED ON ACTIVATE DEACTIVATE FUNCTIONS
        ''' <summary>
        ''' A BufferedGraphicsContext allocates BufferedGraphics buffers for a drawing surface, so a
        ''' frame can be drawn off-screen and then shown in one step.
        ''' </summary>
        Dim currentContext As BufferedGraphicsContext
        Dim Object_Dragging As Boolean
        ''' <summary>
        ''' The shared As clause makes both Object_X and Object_Y Integer.
        ''' </summary>
        Dim Object_X, Object_Y As Integer
        Dim nSectionCur As Integer  'contains the cuurent section for drawing sections
        Dim iStage As Integer
        Dim IsProjectPlan As Boolean
        ''' <summary>
        ''' InitialX and InitialY share one As Double clause, as do Xcur and Ycur on the next line,
        ''' so all four are Double.
        ''' </summary>
        Dim InitialX, InitialY As Double
        Dim Xcur, Ycur As Double
        Dim ClickIs As Integer
        Dim tempFooting As Footing
        ''' <summary>
        ''' These arrays are declared without bounds, so each stays Nothing until it is allocated,
        ''' and indexing one before then throws a NullReferenceException.
        ''' </summary>
        Dim MyClickedX As Double()
        Dim MyClickedY As Double()
        Dim MyClickedItem As Integer()
        Dim MyClickIs As Integer
        Dim tempStrut3D As Strut3DD
        Dim tempAnchor3D As Anchor3D
        Dim tempWaleSeg As WaleSegment
        Dim tempPILE As FootingPile
        Dim SetFirstTimeG As Boolean
        Dim tempLINE As SurfaceLine
        Dim tempLineIsVisible As Boolean
        ''' <summary>
        ''' tempGMPPT is not created here, so it is Nothing until a List is assigned; the same holds
        ''' for tempPTS, StationTemplate, CartesianValues, CartesianNumbers and
        ''' selectedsubwaystations.
        ''' </summary>
        Dim tempGMPPT As List(Of PointLatLng)
        Dim tempGMAPLineIsVisible As Boolean
        Dim Gmaps As MapReference
        Dim MapBMP As Bitmap
        Dim IsGMAP As Boolean
        Dim tempPTS As List(Of NODE)
        Dim TopoGraphController As TopoPointConnectorDS
        ''' <summary>
        ''' PosInit and PosTemp are Public PointF structures, so other code can read them directly,
        ''' and they start at (0, 0) instead of Nothing.
        ''' </summary>
        Public PosInit As PointF
        Public PosTemp As PointF
        Dim PosInitNode As Dpoint
        Dim PosTempNode As Dpoint
        ''' <summary>
        ''' A Windows Forms Timer raises Tick on the UI thread, so its handler and the mouse
        ''' handlers read and write TimeMousePressed and the other fields here without running at
        ''' the same time.
        ''' </summary>
        Private WithEvents MyTimer As System.Windows.Forms.Timer
        Dim TimeMousePressed As Double
        Dim TimeMousePressedDragLimit As Double
        Dim SensorGraphController As SensorConnectorDS
        ''' <summary>
        ''' The SEL_ITEM codes run 20 through 32 with no two equal, so comparing a stored selection
        ''' code against them picks out exactly one object kind; a new kind needs a value not
        ''' already in this range.
        ''' </summary>
        Public Const SEL_ITEM_TOPOGRAPH As Integer = 20
        Public Const SEL_ITEM_SENSORGRAPH As Integer = 21
        ''' <summary>
        ''' This constant has no As clause, so it takes the Integer type of its literal;
        ''' SEL_ITEM_PERIMETED3D and SEL_ITEM_UTILITYNETWORK are typed the same way.
        ''' </summary>
        Public Const SEL_ITEM_INCLINOGRAPH = 22
        Public Const SEL_ITEM_SUBWAYLINE As Integer = 23
        Public Const SEL_ITEM_SUBWAYSTATION As Integer = 24
        Public Const SEL_ITEM_UTILITYLINE As Integer = 25
        Public Const SEL_ITEM_STEELCONNECTION As Integer = 26
        Public Const SEL_ITEM_SUBWAYSTATION_CANDIDATE_POS As Integer = 27
        Public Const SEL_ITEM_WALLPERIMETER As Integer = 28
        Public Const SEL_ITEM_DESIGNSECTION As Integer = 29
        Public Const SEL_ITEM_SUPPORTELEMENT_GROUP As Integer = 30
        Public Const SEL_ITEM_PERIMETED3D = 31
        Public Const SEL_ITEM_UTILITYNETWORK = 32
        ''' <summary>
        ''' InclinoGraphContainerList is a type nested in MOD_InclinoGraphController, so the module
        ''' name must qualify it here.
        ''' </summary>
        Dim InclinoGraphController As MOD_InclinoGraphController.InclinoGraphContainerList
        Dim StationTemplate As List(Of StationTemplate)
        Dim tempStation As StationTemplate
        Dim coordinatesSelection As Integer
        Dim Numberstring As String
        Dim comasign As Double
        Dim CartesianValues As List(Of Integer)
        Dim CartesianNumbers As List(Of Integer)
        Dim SubwayZ As Double
        Dim SubwayX As Double
        Dim SubwayY As Double
        Dim TempSubwayLine As SubwayAlignment
        Dim tempSubwayLineIsVisible As Boolean
        Dim currentSubwayLineIndx As Integer
        Dim tempStationIsVisible As Boolean
        Dim tempShapeType As Integer
        Dim SubPoints As Integer
        Dim alignmenttype As Integer
        Dim showpoints As Boolean
        Dim stations As Integer
        Dim controllpressed As Boolean
        Dim selectedpoint As Integer
        Dim selectedsubwayline As Integer
        Dim selectedsubwaystations As List(Of Integer)
        Dim mouseisrolling As Boolean
        Dim optregenextendsNow As Boolean
        ''' <summary>
        ''' objDetected and objSelected are two separate DetectionCollection references, and both
        ''' are Nothing until assigned.
        ''' </summary>
        Dim objDetected As DetectionCollection
        Dim objSelected As DetectionCollection

    End Class



End Namespace
