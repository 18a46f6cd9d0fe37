' Declares the fields for a designer-generated Windows Forms window: tab pages, group boxes,
' panels, labels, text boxes, a check box, Elegant.Ui buttons, and several DataGridView grids with
' typed text, combo and check-box columns. Every control field is Friend WithEvents. When such a
' field is reassigned, any method of the class that names it in a Handles clause is detached from
' the old control and attached to the new one. The DataGridView import brings that class's nested
' types and shared members into scope by simple name.
Imports DEEPEX2014.MOD_Tunnels
Imports System.Windows.Forms.DataGridView
Imports Elegant.Ui

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_TunnelInstance
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' A text-box column edits its cells as text, so a number typed here comes back as a string
    ''' unless the column's ValueType says otherwise, and numeric use needs a parse.
    ''' </summary>
    Friend WithEvents COL_GASKET_OFF As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_GasketResults As System.Windows.Forms.DataGridView
    Friend WithEvents TBC_OTHER_RES As System.Windows.Forms.TabControl
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_ERECTION_BOLT_RES As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_GASKET_BOLT_RES As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents TAB_TRACK As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_TRACK_ROT As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TextBox only holds a string, so any rotation value read from it must be parsed, and it can
    ''' be empty or non-numeric.
    ''' </summary>
    Friend WithEvents TXT_TrackRotation As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CHK_Override_TrackRotatio As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    ''' <summary>
    ''' These buttons are Elegant.Ui.Button, not System.Windows.Forms.Button, so their properties
    ''' and events follow the Elegant.Ui library imported above.
    ''' </summary>
    Friend WithEvents BTN_CTA_SetTwoTracks As Elegant.Ui.Button
    Friend WithEvents BTN_CTA_Single_Crane As Elegant.Ui.Button
    Friend WithEvents BTN_CTA_NORMAL As Elegant.Ui.Button
    Friend WithEvents BTN_SetStandardSingleTrack As Elegant.Ui.Button
    Friend WithEvents BTN_SET_E80 As Elegant.Ui.Button
    Friend WithEvents BTN_AddTrack As Elegant.Ui.Button
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_Fire As System.Windows.Forms.DataGridView
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' A combo-box column's cell value must match an entry in its item list, or the grid raises its
    ''' DataError event when the cell is drawn or edited.
    ''' </summary>
    Friend WithEvents COL_FIRE_STAGE As System.Windows.Forms.DataGridViewComboBoxColumn
    ''' <summary>
    ''' Check-box cells hold Boolean values unless the column's ThreeState is set, in which case
    ''' they hold CheckState values instead.
    ''' </summary>
    Friend WithEvents COL_IsActive As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_FireMin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents TXT_MinSegmentOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_LineLoads As System.Windows.Forms.DataGridView
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents BTN_AddNewCollisionLoad As Elegant.Ui.Button
    Friend WithEvents COL_LOAD_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LOAD_TYPE As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_Load_IsActive As System.Windows.Forms.DataGridViewCheckBoxColumn
    ''' <summary>
    ''' Despite its name, this is a check-box column, so each cell holds a true/false flag rather
    ''' than a coordinate.
    ''' </summary>
    Friend WithEvents COL_LOAD_POS As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_LOAD_OFFSET_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LOAD_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LOAD_DIST_WIDTH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_WATER As System.Windows.Forms.DataGridView
    Friend WithEvents BTN_SetSubwayTrack As Elegant.Ui.Button
    Friend WithEvents COL_x As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' This check-box column is declared beside COL_x, and its cells hold Boolean flags, not
    ''' distances.
    ''' </summary>
    Friend WithEvents COL_xABS As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_W As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_F As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Like COL_FIRE_STAGE, this combo-box column needs every cell value to appear in its item
    ''' list.
    ''' </summary>
    Friend WithEvents COL_TRAIN_NAME As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_TrainIsActive As System.Windows.Forms.DataGridViewCheckBoxColumn

    ''' <summary>
    ''' Public, so code outside the form can read or set it; it is False until something assigns it.
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Dim MyN As Integer



    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Dim nSTDS As Integer


End Class
End Namespace
