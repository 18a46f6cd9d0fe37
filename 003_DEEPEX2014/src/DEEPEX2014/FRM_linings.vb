' Declares the fields of the FRM_linings form in two partial parts of one class, and between them
' a module of forty integer wall-type constants numbered 0 to 39 with no gaps. The form parts hold
' only declarations: the walls of the current section, stage and index counters, and the
' WithEvents controls that the form's event handlers can attach to through Handles clauses. Both
' partial parts compile into a single type, so every field here is visible to all of the form's
' code. The module's constants carry no behavior of their own; only their numeric values
' distinguish one wall type from another.
Imports System.ComponentModel
Imports System.Math
Imports Networker.WallRegion
Imports ProfessionalCalcs
Imports Networker.SectionMatching
Imports Networker.WallInstanceReinforcement
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

#Region "Global Variables"
    ''' <summary>
    ''' Public, so code outside the form can read or set it; like every Integer field here it starts
    ''' at 0, which is also a valid array index, so an unset value is not detectable.
    ''' </summary>
    Public WallSectionIndex1 As Integer

    Private MyW1() As MOD_Walls.Wall 'array containing all the walls for a given section
    Private StageCur As Integer 'current stage number
    Private MyWindex As Integer 'ACTUAL INDEX OF CURRENT WALL BEING EDITED
    Private nLST As Integer

    ''' <summary>
    ''' These arrays, like MyW1 and InWindex, are Nothing until assigned, so calling Length or
    ''' indexing them before assignment throws a NullReferenceException.
    ''' </summary>
    Private Wtypes1() As MOD_WallTypeClass.WallTypeClass
    Private WtypeDES() As String
    Private InWindex() As Integer
    Private CopyIndex1 As Integer
    Private InitialWallSectionCounter As Integer
    ''' <summary>
    ''' WithEvents lets methods declared with Handles on these members receive their events, and
    ''' assigning a new object to the field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents CNTM_AddRow As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Boolean fields start as False until some code sets them.
    ''' </summary>
    Private GetValues As Boolean
#End Region
End Class

' The wall-type codes, in a module so every class of the program (FRM_Wall too) reads them unqualified.
Public Module MOD_WallTypeCodes

    ''' <summary>
    ''' Soldier-pile codes take 0 to 6; only this family has an empty steel pipe variant, so the
    ''' families below do not share one column layout.
    ''' </summary>
    Public Const WALL_TYPE_SoldierPile_ReinforcedConcrete As Integer = 0
    Public Const WALL_TYPE_SoldierPile_Steel_Beams_I As Integer = 1
    Public Const WALL_TYPE_SoldierPile_Steel_Pipes_Empty As Integer = 2
    Public Const WALL_TYPE_SoldierPile_Steel_Pipes_Filled As Integer = 3
    Public Const WALL_TYPE_SoldierPile_Steel_DoubleChannels As Integer = 4
    Public Const WALL_TYPE_SoldierPile_Steel_SingleChannel As Integer = 5
    Public Const WALL_TYPE_SoldierPile_UnreinforcedConcrete As Integer = 6
    ''' <summary>
    ''' The sheet pile has a single code, unlike the pile families around it.
    ''' </summary>
    Public Const WALL_TYPE_SheetPile As Integer = 7
    ''' <summary>
    ''' Secant-pile codes take 8 to 13.
    ''' </summary>
    Public Const WALL_TYPE_SecantPile_ReinforcedConcrete As Integer = 8
    Public Const WALL_TYPE_SecantPile_Steel_Beams_I As Integer = 9
    Public Const WALL_TYPE_SecantPile_Steel_Pipes_Filled As Integer = 10
    Public Const WALL_TYPE_SecantPile_UnreinforcedConcrete As Integer = 11
    Public Const WALL_TYPE_SecantPile_Steel_DoubleChannels As Integer = 12
    Public Const WALL_TYPE_SecantPile_Steel_SingleChannel As Integer = 13
    ''' <summary>
    ''' Tangent-pile codes take 14 to 19, but their member order differs from the secant block: 8
    ''' plus 6 gives 14, reinforced concrete to reinforced concrete, while 11 plus 6 gives 17, which
    ''' is DoubleChannels rather than UnreinforcedConcrete, so a fixed offset cannot map one family
    ''' onto the other.
    ''' </summary>
    Public Const WALL_TYPE_TangentPile_ReinforcedConcrete As Integer = 14
    Public Const WALL_TYPE_TangentPile_Steel_Beams_I As Integer = 15
    Public Const WALL_TYPE_TangentPile_Steel_Pipes_Filled As Integer = 16
    Public Const WALL_TYPE_TangentPile_Steel_DoubleChannels As Integer = 17
    Public Const WALL_TYPE_TangentPile_UnreinforcedConcrete As Integer = 18
    Public Const WALL_TYPE_TangentPile_Steel_SingleChannel As Integer = 19
    Public Const WALL_TYPE_Diaphragm_Wall As Integer = 20
    ''' <summary>
    ''' SPTC codes take 21 to 24 and contain no concrete variant.
    ''' </summary>
    Public Const WALL_TYPE_SPTC_Steel_Beams_I As Integer = 21
    Public Const WALL_TYPE_SPTC_Steel_Pipes_Filled As Integer = 22
    Public Const WALL_TYPE_SPTC_Steel_DoubleChannels As Integer = 23
    Public Const WALL_TYPE_SPTC_Steel_SingleChannel As Integer = 24
    ''' <summary>
    ''' The CUSTOM code sits between the SPTC and Combined blocks, so a range test such as 21 to 28
    ''' would include it.
    ''' </summary>
    Public Const WALL_TYPE_CUSTOM As Integer = 25
    ''' <summary>
    ''' Combined codes take 26 to 28.
    ''' </summary>
    Public Const WALL_TYPE_Combined_SingleBeam As Integer = 26
    Public Const WALL_TYPE_Combined_DoubleBeam As Integer = 27
    Public Const WALL_TYPE_Combined_PipePile As Integer = 28

    ''' <summary>
    ''' The two T diaphragm codes take 29 and 30, apart from the plain diaphragm wall at 20.
    ''' </summary>
    Public Const WALL_TYPE_T_Diaphragm_wall As Integer = 29
    Public Const WALL_TYPE_T_Diaphragm_wall_Inverted As Integer = 30

    ''' <summary>
    ''' Box sheet codes take 31 and 32, away from the sheet pile at 7.
    ''' </summary>
    Public Const WALL_TYPE_BoxSheet_Z As Integer = 31
    Public Const WALL_TYPE_BoxSheet_DoubleU As Integer = 32

    ''' <summary>
    ''' Timber piles at 33 and the timber sheet at 39 are not adjacent.
    ''' </summary>
    Public Const WALL_TYPE_TimberPiles As Integer = 33
    ''' <summary>
    ''' These two secant variants take 34 and 35, outside the secant block of 8 to 13.
    ''' </summary>
    Public Const WALL_TYPE_SECANT_CONC_2ND_REINF As Integer = 34
    Public Const WALL_TYPE_SECANT_BEAM_2ND_REINF As Integer = 35
    ''' <summary>
    ''' Each of these three codes belongs to a family whose other codes sit lower down; a range test
    ''' such as code up to 6 for soldier piles misses 36.
    ''' </summary>
    Public Const WALL_TYPE_SoldierPile_HS As Integer = 36
    Public Const WALL_TYPE_SecantPile_HS As Integer = 37
    Public Const WALL_TYPE_TangentPile_HS As Integer = 38

    ''' <summary>
    ''' 39 is the highest code, so an array indexed by wall type needs 40 entries; appending new
    ''' codes after 39 keeps existing values, while renumbering would make any integer already
    ''' holding an old code name a different type.
    ''' </summary>
    Public Const WALL_TYPE_TIMBERSHEET As Integer = 39
End Module

Partial Public Class FRM_linings
#Region "Global Variables"


    ''' <summary>
    ''' Regions only fold text in the editor, so this second Global Variables region adds its field
    ''' to the same class as the first.
    ''' </summary>
    Private nSectionCur As Integer

#End Region

    ''' <summary>
    ''' Controls declared WithEvents; only their names and types are fixed here, and their placement
    ''' and settings are made elsewhere in the class.
    ''' </summary>
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GRB_UserBeams As System.Windows.Forms.GroupBox
    Friend WithEvents DGR1 As System.Windows.Forms.DataGridView
    Friend WithEvents PBX_WallType As System.Windows.Forms.PictureBox
    Friend WithEvents D_rt As System.Windows.Forms.Label
    Friend WithEvents LAB_D8 As System.Windows.Forms.Label
    Friend WithEvents D_Zyy As System.Windows.Forms.Label
    Friend WithEvents LAB_SX4 As System.Windows.Forms.Label
    Friend WithEvents LAB_SX3 As System.Windows.Forms.Label
    Friend WithEvents D_Zxx As System.Windows.Forms.Label
    Friend WithEvents D_Cw As System.Windows.Forms.Label
    Friend WithEvents LAB_Cw As System.Windows.Forms.Label
    Friend WithEvents LAB_I3 As System.Windows.Forms.Label
    Friend WithEvents D_J As System.Windows.Forms.Label
    Friend WithEvents LAB_WL1 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents D_ry As System.Windows.Forms.Label
    Friend WithEvents LAB_D5 As System.Windows.Forms.Label
    Friend WithEvents LAB_D3 As System.Windows.Forms.Label
    Friend WithEvents D_rx As System.Windows.Forms.Label
    Friend WithEvents PICB_Steel_Ibeam As System.Windows.Forms.PictureBox
    Friend WithEvents LAB_D7 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents LAB_D6 As System.Windows.Forms.Label
    Friend WithEvents LabelTw As System.Windows.Forms.Label
    Friend WithEvents LAB_D4 As System.Windows.Forms.Label
    Friend WithEvents TXT_tfLab As System.Windows.Forms.Label
    Friend WithEvents LAB_D2 As System.Windows.Forms.Label
    Friend WithEvents D_bf As System.Windows.Forms.Label
    Friend WithEvents D_Syy As System.Windows.Forms.Label
    Friend WithEvents LAB_SX2 As System.Windows.Forms.Label
    Friend WithEvents LAB_SX1 As System.Windows.Forms.Label
    Friend WithEvents D_Sxx As System.Windows.Forms.Label
    Friend WithEvents D_Iyy As System.Windows.Forms.Label
    Friend WithEvents LAB_I2 As System.Windows.Forms.Label
    Friend WithEvents LAB_I1 As System.Windows.Forms.Label
    Friend WithEvents D_Ixx As System.Windows.Forms.Label
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents LAB_D1 As System.Windows.Forms.Label
    Friend WithEvents D_D As System.Windows.Forms.Label
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents TXT_SheetInfo As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LAB_D12 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_D11 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents LAB_D10 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents LAB_SXL1 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents LAB_IL1 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents LAB_AL1 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents LAB_D9 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents LAB_D23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents LAB_D22 As System.Windows.Forms.Label
    Friend WithEvents LAB_A6 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LAB_D17 As System.Windows.Forms.Label
    Friend WithEvents LAB_D18 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    ''' <summary>
    ''' The prestress controls are grouped here by name only; nothing in this part ties them to one
    ''' another.
    ''' </summary>
    Friend WithEvents CBX_MAT_TYPE_PRESTRESS As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_PrestressBars As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_PrestressedBars As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn2 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Label5pp As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_tf As System.Windows.Forms.TextBox
    Friend WithEvents Label6pp As System.Windows.Forms.Label
    Friend WithEvents Label32p As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_td As System.Windows.Forms.TextBox
    Friend WithEvents Label7p As System.Windows.Forms.Label
    Friend WithEvents Label9p As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_ti As System.Windows.Forms.TextBox
    Friend WithEvents Label31p As System.Windows.Forms.Label
    Friend WithEvents Label5po As System.Windows.Forms.Label
    Friend WithEvents Label6po As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_H As System.Windows.Forms.TextBox
    Friend WithEvents Label7po As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_CE As System.Windows.Forms.TextBox
    Friend WithEvents PAN_PRS_JACK_MAX As System.Windows.Forms.Panel
    Friend WithEvents Label5pop As System.Windows.Forms.Label
    Friend WithEvents Label6_PRS As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_JACK_MAX_P As System.Windows.Forms.TextBox
    Friend WithEvents CHK_PRS_JackLimit As System.Windows.Forms.CheckBox
    Friend WithEvents Label3_PRS As System.Windows.Forms.Label
    Friend WithEvents Label5_PRS As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_StrengthAtPrestress As System.Windows.Forms.TextBox
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A Double field starts at 0.0, so reading it before assignment gives zero rather than an
    ''' error.
    ''' </summary>
    Private XwallInitial As Double
    ''' <summary>
    ''' The standard Windows Forms container field for components that are not controls; it stays
    ''' Nothing until assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' A check box declared like the others; its Checked value is read and acted on by other code
    ''' of the form, not here.
    ''' </summary>
    Friend WithEvents CHK_AutoDimension As System.Windows.Forms.CheckBox

End Class
End Namespace
