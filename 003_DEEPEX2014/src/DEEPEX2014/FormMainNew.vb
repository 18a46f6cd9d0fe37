' Declares the state of FormMainNew, a partial Windows Forms user control. This state covers
' cursor and pixel positions, the indices of the selected model objects, double-buffering objects
' and integer codes for the kinds of item a left click can pick. It also holds drag coordinates,
' temporary click-and-create objects and the WithEvents menus, status bar and input controls. Each
' Private field is visible to every partial declaration of the class, so these fields are the
' shared state its members work through. No statements run here, so each field starts at its type
' default (0, False or Nothing) until assigned.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports DEEPEX2014.MODmodel_setup
Imports DEEPEX2014.MOD_MenuToolBar
Imports DEEPEX2014.ModCoordinates
Imports DEEPEX2014.ModalFilesHeader

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl


#Region "Variables"

#Region "Object Variables"
    'component declarations
    Private MouseCur As Point

    'variables for cursor manipulation
    Private Xcur As Double
    ''' <summary>
    ''' Xcur and Zcur are Double, but Xpix and Ypix are Integer. A Double converted into one of the
    ''' Integer fields is rounded to the nearest whole number with halves going to even, so 2.5
    ''' becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private Zcur As Double
    Private Xpix As Integer
    Private Ypix As Integer

    'Setting several useful variables to know which object is selected and clicked

    Private CurrentBoring As Integer
    ''' <summary>
    ''' These selection indices, with CurrentBoring above, start at the Integer default 0. Nothing
    ''' here sets them to a separate "none" value such as SEL_ITEM_NOTHING.
    ''' </summary>
    Private CurrentSupport As Integer
    Private CurrentWall As Integer
    Private CurrentSurcharge As Integer
    Private CurrentLineLoad As Integer
    Private CurrentFooting As Integer
    Private CurrentTrain As Integer
    Private currentContext As BufferedGraphicsContext


    Public nSectionCur As Integer
    ''' <summary>
    ''' limYmin and limYmax are meant as a pair. Both start at 0, so the range they describe is
    ''' empty until both are set.
    ''' </summary>
    Private limYmin As Double
    Private limYmax As Double

#End Region


#Region "Buffer graphics"

    ''' <summary>
    ''' A class-level Dim declares a Private field. A BufferedGraphics draws onto an off-screen
    ''' surface and copies it to the screen only when Render is called. It is IDisposable, so a
    ''' buffer being replaced should be disposed before the field is reassigned.
    ''' </summary>
    Dim myBuffer As BufferedGraphics 'for double buffering (buffer that is a bitmap in memory)

    Public PosInit As PointF
    ''' <summary>
    ''' These two arrays are Nothing until ReDim or an assignment creates them, and indexing them
    ''' before then throws. As parallel arrays, index i of each describes the same point, so they
    ''' must keep equal lengths.
    ''' </summary>
    Private PointSelectX() As Double
    Private PointSelectY() As Double
#End Region


#Region "Clicking objects with the Left Button of the mouse"
    ''' <summary>
    ''' The item codes run without gaps from SEL_ITEM_BUILDING = 0 to SEL_ITEM_UTILITY2D = 24, which
    ''' makes 25 kinds. SEL_ITEM_NOTHING is -1 and lies outside that range, so a test such as code
    ''' &gt;= 0 tells "some item" from "none". Giving two kinds the same value would make them
    ''' impossible to tell apart in a Select Case.
    ''' </summary>
    Public Const SEL_ITEM_NOTHING As Integer = -1
    Public Const SEL_ITEM_BUILDING As Integer = 0
    Public Const SEL_ITEM_FOOTING As Integer = 1
    Public Const SEL_ITEM_LEFT_POINT As Integer = 2
    Public Const SEL_ITEM_RIGHT_POINT As Integer = 3
    Public Const SEL_ITEM_SUPPORT As Integer = 4
    Public Const SEL_ITEM_LINELOAD As Integer = 5
    Public Const SEL_ITEM_SURFACELOAD As Integer = 6
    Public Const SEL_ITEM_GROUNDWATER As Integer = 7
    Public Const SEL_ITEM_BORING As Integer = 8
    Public Const SEL_ITEM_MOMENT As Integer = 9
    Public Const SEL_ITEM_PRESCRIBED As Integer = 10
    Public Const SEL_ITEM_HEELBLOCK As Integer = 11
    Public Const SEL_ITEM_LEFTSURFACE As Integer = 12
    Public Const SEL_ITEM_RIGHTSURFACE As Integer = 13
    Public Const SEL_ITEM_CENTERSURFACE As Integer = 14
    Public Const SEL_ITEM_AUTOSLOPE_STARTSURFACE As Integer = 15
    Public Const SEL_ITEM_TRAINTRACK As Integer = 16
    Public Const SEL_ITEM_TUNNEL As Integer = 17
    Public Const SEL_ITEM_FE_SECTION As Integer = 18
    Public Const SEL_ITEM_SOILZONE As Integer = 19
    Public Const SEL_ITEM_TOPOGRAPH As Integer = 20
    Public Const SEL_ITEM_SENSORGRAPH As Integer = 21
    Public Const SEL_ITEM_STONECOLUMN As Integer = 22
    Public Const SEL_ITEM_MESHZONE As Integer = 23
    ''' <summary>
    ''' Const members are implicitly Shared, so other code reads them as FormMainNew.SEL_ITEM_...
    ''' without an instance. Their values are compiled into every caller, so changing a number means
    ''' rebuilding all code that uses it.
    ''' </summary>
    Public Const SEL_ITEM_UTILITY2D As Integer = 24

    ''' <summary>
    ''' SEL_N, SEL_i, SEL_j and SEL_k are fields, not locals, so they keep their values between
    ''' calls and any member can overwrite them. A nested search that reuses one of them overwrites
    ''' the outer search's value.
    ''' </summary>
    Private SEL_N As Integer 'INDEX OF SEARCHING OBJECT IN ITS LIST
    Private SEL_i As Integer 'GENERAL VARIABLE FOR THE GENERIC SEARCH OBJECT
    Private SEL_j As Integer 'GENERAL VARIABLE FOR THE GENERIC SEARCH OBJECT
    Private SEL_k As Integer

#End Region
#Region "Dragging Objects"

    Private Object_X As Double 'global value of dragged object in problem units
    Private Object_Z As Double 'global value of dragged object in problem units
#End Region

#Region "Temporary Objects for (click,create)"

    ''' <summary>
    ''' Both temporary objects start as Nothing, so code that reads them must first check that they
    ''' have been assigned.
    ''' </summary>
    Private tempWallElement As MOD_WallElements.WallElement
    Private tempSlope As MOD_SlopeStabl.SlopeSearch

    Dim InitialX As Double
    Dim InitialZ As Double


#End Region


#Region "Subway / Tunnel alignments"

    Private tempSubwayLineIsVisible As Boolean


#End Region


#Region "Revision menu"
#End Region


#End Region


#Region "Tab Strip System"



    ''' <summary>
    ''' WithEvents lets methods declared with Handles, such as Handles Layer_BringFront.Click,
    ''' attach to these controls. Assigning a different object to such a field moves those handlers
    ''' to the new object and detaches them from the old one.
    ''' </summary>
    Friend WithEvents Layer_BringFront As ToolStripMenuItem
    Friend WithEvents Layer_Delete As ToolStripMenuItem
    Friend WithEvents ScaleBP As System.Windows.Forms.StatusBarPanel
    Friend WithEvents DamageAssessmentToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' MNUItem_Delete and the other MenuItem fields belong to the ContextMenu/MenuItem family. The
    ''' ToolStripMenuItem fields belong to the ContextMenuStrip family, and an item from one family
    ''' cannot be added to a menu of the other.
    ''' </summary>
    Friend WithEvents MNUItem_Delete As MenuItem
    Friend WithEvents MNU_Change_Kwu As MenuItem
    Friend WithEvents MenuItem19bb As MenuItem
    Friend WithEvents MNU_SetLeftTopo2 As MenuItem
    Friend WithEvents MNU_SetRightTopo2 As MenuItem

    ''' <summary>
    ''' UseTimeView is Public Shared, so every FormMainNew instance sees one value. Setting it in
    ''' one control changes it for all of them.
    ''' </summary>
    Public Shared UseTimeView As Boolean

    Friend WithEvents MNU_TableCoordinates As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_ConnectSupportToOtherWall As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_connectToOtherWall2 As System.Windows.Forms.MenuItem

    'GW Panel
    Friend WithEvents CNTM_Water As System.Windows.Forms.ContextMenuStrip

    'Combined Water Level Changes
    Friend WithEvents MNU_WaterEditWaterLevelsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MNU_WaterMatchLevelForAllStagesToolStripMenuItem As ToolStripMenuItem

    Friend WithEvents MNU_Rstat1 As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_STAT_WALL_M As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_STAT_WALL_RES As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_STAT_WALL_M2 As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_STAT_WALL_V2 As System.Windows.Forms.MenuItem
#End Region

#Region "Sensitivity"
    Friend WithEvents MNU_STAT_WALL_DX As System.Windows.Forms.MenuItem
#End Region

#Region "Plaxis AutoMesh"
    Friend WithEvents MNU_STAT_FS_ROT As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_STAT_FS_PASSIVE As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_STAT_FS_EMBED As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_STAT_FS_BASAL As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_STAT_FS_SLOPE As System.Windows.Forms.MenuItem


    Private myLocalXY As MODgraphs.GraphSetting

#End Region

    Friend WithEvents CoordinatesSelectionBox As Elegant.Ui.ListBox
    Friend WithEvents Scale As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MNU_WaterMatchLevelOnNextStagesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MatchLevelOnPreviousStageToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' Designer-created components are added to this container so that disposing the container
    ''' disposes all of them together.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents X As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Y As System.Windows.Forms.StatusBarPanel
    ''' <summary>
    ''' The StatusBarPanel fields X, Y, Command, MouseIsOver, Stage, Scale and ScaleBP show text
    ''' only after they are added to STB.Panels and STB.ShowPanels is True.
    ''' </summary>
    Friend WithEvents STB As System.Windows.Forms.StatusBar
    Friend WithEvents Command As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MouseIsOver As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ExcavationMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Stage As System.Windows.Forms.StatusBarPanel
    Friend WithEvents SupportMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents WallMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents BoringsMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents ActivateSupport As System.Windows.Forms.MenuItem
    Friend WithEvents DeactivateSupport As System.Windows.Forms.MenuItem
    Friend WithEvents EditSupport As System.Windows.Forms.MenuItem
    Friend WithEvents PrestressSupport As System.Windows.Forms.MenuItem
    Friend WithEvents Menu6 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu7 As System.Windows.Forms.MenuItem
    Friend WithEvents ActivateFromStage As System.Windows.Forms.MenuItem
    Friend WithEvents DeactivateFromStage As System.Windows.Forms.MenuItem
    Friend WithEvents ActivateBeforeStage As System.Windows.Forms.MenuItem
    Friend WithEvents DeactivateBeforeStage As System.Windows.Forms.MenuItem
    Friend WithEvents ActivateAllStages As System.Windows.Forms.MenuItem
    Friend WithEvents DeactivateAllStages As System.Windows.Forms.MenuItem
    Friend WithEvents Menu8 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents EditBoring As System.Windows.Forms.MenuItem
    Friend WithEvents SurchargeMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem

    Friend WithEvents SUR_Activate As System.Windows.Forms.MenuItem
    Friend WithEvents SUR_Deactivate As System.Windows.Forms.MenuItem
    Friend WithEvents SUR_Edit As System.Windows.Forms.MenuItem
    Friend WithEvents SUR_Fr As System.Windows.Forms.MenuItem
    Friend WithEvents SUR_FromActivate As System.Windows.Forms.MenuItem
    Friend WithEvents SUR_FromDeactivate As System.Windows.Forms.MenuItem
    Friend WithEvents SUR_Before As System.Windows.Forms.MenuItem
    Friend WithEvents SUR_BeforeActivate As System.Windows.Forms.MenuItem
    Friend WithEvents SUR_BeforeDeactivate As System.Windows.Forms.MenuItem
    Friend WithEvents SUR_AllActivate As System.Windows.Forms.MenuItem
    Friend WithEvents SUR_AllDeactivate As System.Windows.Forms.MenuItem

    Friend WithEvents LineLoadMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents LineL_Act As System.Windows.Forms.MenuItem
    Friend WithEvents LineL_Deact As System.Windows.Forms.MenuItem
    Friend WithEvents LineL_Edit As System.Windows.Forms.MenuItem
    Friend WithEvents LineL_from As System.Windows.Forms.MenuItem
    Friend WithEvents LineL_fromAct As System.Windows.Forms.MenuItem
    Friend WithEvents LineL_fromDeact As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents LineL_beforeAct As System.Windows.Forms.MenuItem
    Friend WithEvents LineL_beforeDeact As System.Windows.Forms.MenuItem
    Friend WithEvents LineL_AllDeact As System.Windows.Forms.MenuItem
    Friend WithEvents LineL_All As System.Windows.Forms.MenuItem
    Friend WithEvents LineL_AllAct As System.Windows.Forms.MenuItem
    Friend WithEvents TBN_Snap As ToolBarButton
    ''' <summary>
    ''' Clicking TBN_Snap raises the ButtonClick event of its ToolBar TLB_Snap, not an event on the
    ''' button. A handler therefore compares e.Button with TBN_Snap to find which button was
    ''' pressed.
    ''' </summary>
    Friend WithEvents TLB_Snap As ToolBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents VAL_1 As System.Windows.Forms.TextBox
    Friend WithEvents TEST1 As System.Windows.Forms.Label
    Friend WithEvents VAL_2 As System.Windows.Forms.TextBox
    Friend WithEvents BTN_TEST As System.Windows.Forms.Button
    Friend WithEvents TEST2 As System.Windows.Forms.Label
    Friend WithEvents VAL_3 As System.Windows.Forms.TextBox
    Friend WithEvents IMGLIST_DrawResults As System.Windows.Forms.ImageList
    Friend WithEvents IMGL_MouseIcons As ImageList
    Friend WithEvents TXT_EXECUTE As TextBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TXT_RR As TextBox
    Friend WithEvents CNTM_Right As ContextMenu
    Friend WithEvents MNU_SetLeftEL As MenuItem
    Friend WithEvents MNU_SetRightEL As MenuItem
    Friend WithEvents MNU_ResetGlb_Level As MenuItem
    Friend WithEvents MenuItem5 As MenuItem
    Friend WithEvents MNU_LeftBench As MenuItem
    Friend WithEvents MNU_RightBench As MenuItem
    Friend WithEvents MNU_LeftSlope As MenuItem
    Friend WithEvents MNU_RightSlope As MenuItem
    Friend WithEvents GRB_Toe As GroupBox
    Friend WithEvents TXT_HasFailed As Label
    Friend WithEvents TXT_FS1_EL As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents TXT_FS1_D As Label
    Friend WithEvents Label6 As Label


    'FOOTING MENU OBJECTS

End Class
End Namespace
