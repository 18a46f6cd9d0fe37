' Declares one part of a partial Windows Forms class: the form's controls and the private state it
' keeps between events. Each control field is Friend WithEvents, so any procedure with a Handles
' clause on that field is connected to that control's events. The controls mix standard WinForms
' types with Elegant.Ui buttons, an Elegant.Ui popup menu and a CorrelationValuePicker, arranged
' in tab pages, group boxes and panels. The Dim fields at the end hold arrays of section records,
' single scratch records, integer selectors, a scale factor and a public change flag. The base
' class is written as System.Windows.Forms.Form in full because Elegant.Ui.Form is also imported.
Imports Elegant.Ui
Imports netDxf.Blocks
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Elegant.Ui.Form
Imports DeepExLink.DeepExLink
Imports netDxf.Entities
Imports System.Drawing.Drawing2D
Imports System.Speech.Synthesis
Imports Networker

Imports DeepExLinkLocalResources.DeepExLinkLocalResources

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets any code in the same assembly reach these controls directly. WithEvents turns
    ''' each field into a property whose setter detaches Handles-bound procedures from the old
    ''' control and attaches them to the new one, so assigning Nothing disconnects them.
    ''' </summary>
    Friend WithEvents DGR_SteelBeams As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Clicks on a DataGridViewButtonColumn cell are raised as the grid's CellContentClick event,
    ''' not by the column itself, so a handler has to compare the event's column index with this
    ''' column.
    ''' </summary>
    Friend WithEvents DataGridViewButtonColumn1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TabSteelSection As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Rotation As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TXT_SteelSectionName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TXT_GroutDiameter As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CHK_SteelSecHasConc As System.Windows.Forms.CheckBox
    Friend WithEvents TabTimber As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TXT_Dtimber As System.Windows.Forms.TextBox
    Friend WithEvents CBX_TimberMat As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GRB_CONC As System.Windows.Forms.GroupBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents CBX_fyRebar As System.Windows.Forms.ComboBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents CBX_Fc As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_RebarMat As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_Fc1 As System.Windows.Forms.Label
    Friend WithEvents CBX_ConcMat As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GRB_Type As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' An ErrorProvider keeps at most one message per control, so a later SetError call on the same
    ''' control replaces the earlier message.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' These fields use Elegant.Ui types rather than System.Windows.Forms ones, so their members
    ''' and events follow that library's API.
    ''' </summary>
    Friend WithEvents PopupMenu1 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_Type_Rect As Elegant.Ui.Button
    Friend WithEvents BTN_Type_T_section As Elegant.Ui.Button
    Friend WithEvents BTN_Type_ReverseT As Elegant.Ui.Button
    Friend WithEvents BTN_Type_Gamma As Elegant.Ui.Button
    Friend WithEvents BTN_Type_Circular As Elegant.Ui.Button
    Friend WithEvents BTN_CircularHollow As Elegant.Ui.Button
    Friend WithEvents BTN_Octagon As Elegant.Ui.Button
    Friend WithEvents BTN_Steel As Elegant.Ui.Button
    Friend WithEvents BTN_Timber As Elegant.Ui.Button
    Friend WithEvents PAN_SHEAR_SH As System.Windows.Forms.Panel
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents BTN_GEN_ENV As System.Windows.Forms.Button
    ''' <summary>
    ''' The type comes from the correlationControl namespace, and its behaviour is defined there.
    ''' </summary>
    Friend WithEvents CVP As correlationControl.CorrelationValuePicker
    Friend WithEvents PAN_REBAR_MAT As System.Windows.Forms.Panel
    Friend WithEvents PAN_RebarSteel As System.Windows.Forms.Panel
    Friend WithEvents CHK_UseGFRP As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_GFRP As System.Windows.Forms.Panel
    Friend WithEvents GFRP_MAT As System.Windows.Forms.Label
    Friend WithEvents CBX_GFRP As System.Windows.Forms.ComboBox
    Friend WithEvents TAB_PRESTRESSED As System.Windows.Forms.TabPage
    Friend WithEvents PAN_PRESTRESS_TYPE As System.Windows.Forms.Panel
    Friend WithEvents CBX_ConcSectionSubType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_MAT_TYPE_PRESTRESS As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_PrestressLayout As System.Windows.Forms.ComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents GRB_PRESTRESS_DIM As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_PRESTRESS_DIM_B As System.Windows.Forms.Panel
    Friend WithEvents TXT_PrestressB As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX31 As System.Windows.Forms.Label
    Friend WithEvents PAN_PRESTRESS_DIM_D As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TXT_Prestress_Nx As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Prestress_Dx As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TXT_Prestress_Ny As System.Windows.Forms.TextBox
    Friend WithEvents GRB_PrestressBars As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' This grid, like DGR_SteelBeams, pairs a text column with a button column, so button presses
    ''' arrive through the grid's cell events and need the same column-index check.
    ''' </summary>
    Friend WithEvents DGV_PrestressedBars As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn2 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TAB_PRESTRESS_ADV As System.Windows.Forms.TabPage
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_ti As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_td As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_tf As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_CE As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_H As System.Windows.Forms.TextBox
    Friend WithEvents PAN_PRS_JACK_MAX As System.Windows.Forms.Panel
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_JACK_MAX_P As System.Windows.Forms.TextBox
    Friend WithEvents CHK_PRS_JackLimit As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Class-level Dim is Private. Array fields declared with empty parentheses start as Nothing,
    ''' so they must be sized with ReDim before they are indexed. Calling UBound on them while they
    ''' are still Nothing throws instead of returning a bound.
    ''' </summary>
    Dim MyC1() As MOD_ConcreteSections.ConcreteSection
    Dim DetailSec() As MOD_ConcreteDetailSection.ConcreteDetailedSection
    ''' <summary>
    ''' A single scratch record, separate from the MyC1 array, that starts at the default value of
    ''' its type until it is assigned.
    ''' </summary>
    Dim Wtemp As MOD_ConcreteSections.ConcreteSection
    ''' <summary>
    ''' Starts at 0 until assigned, so code that treats 0 as a real selector value cannot tell it
    ''' apart from "not set yet".
    ''' </summary>
    Dim El_Type As Integer
    ''' <summary>
    ''' The only Public field among these. It starts as False, and code holding a reference to the
    ''' form can read it after the dialog closes.
    ''' </summary>
    Public ValuesChanged As Boolean
    Dim LocalInfo As MODprojectInfo.ProjectInformation
    ''' <summary>
    ''' Starts at 0.0. Floating-point division by it before it is assigned gives Infinity or NaN
    ''' rather than raising an exception.
    ''' </summary>
    Dim SCL As Double


    ''' <summary>
    ''' Like MyC1 and DetailSec, this array is Nothing until it is sized.
    ''' </summary>
    Dim tempBars() As MOD_ConcreteDetailSection.RebarPositioned

    ''' <summary>
    ''' A single layer record used as scratch space. Its default depends on whether
    ''' ReinforcementLayer is a structure or a class.
    ''' </summary>
    Dim tempLR As MOD_ConcreteSections.ReinforcementLayer


    ''' <summary>
    ''' Starts as False until assigned.
    ''' </summary>
    Dim isBeam As Boolean
    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Dim nWgeneral As Integer

End Class
End Namespace
