' Declares, for one Windows Forms form, the designer-managed controls (panels, buttons, check
' boxes, combo boxes, two grids and a file dialog) together with public fields that other code can
' read or set.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_3Dwizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these controls WithEvents lets methods in the other parts of this partial class
    ''' attach to their events through Handles clauses, and Friend exposes them to the rest of the
    ''' assembly.
    ''' </summary>
    Friend WithEvents PAN_RECT As Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Previous As Elegant.Ui.Button
    Friend WithEvents BTN_Next As Elegant.Ui.Button
    Friend WithEvents LAB_L2 As Label
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label21 As Elegant.Ui.Label
    Friend WithEvents CBX_SPACE1 As ComboBox
    Friend WithEvents BTN_EditSurface As Elegant.Ui.Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents PAN_HYD_WALERS As Panel
    Friend WithEvents BTN_EditHYDwale As Elegant.Ui.Button
    Friend WithEvents CHK_useHYDwalers As Elegant.Ui.CheckBox
    Friend WithEvents CBX_WalerSection As Elegant.Ui.ComboBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents CBX_3DMODEL As ComboBox
    Friend WithEvents GRB_FTAB As GroupBox
    Friend WithEvents LAB_TAB_FILE As Label
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents CHK_Unbalanced As CheckBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label23 As Label
    Friend WithEvents CBX_WallItemModelling As ComboBox
    Friend WithEvents GRB_RECT_STRUTS As GroupBox
    Friend WithEvents CHK_DefineStrutLocs As CheckBox
    Friend WithEvents DGV_DY_SUP As DataGridView
    ''' <summary>
    ''' The only column declared for DGV_DY_SUP.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DGV_DX_SUP As DataGridView
    ''' <summary>
    ''' The only column declared for DGV_DX_SUP.
    ''' </summary>
    Friend WithEvents COL_X As DataGridViewTextBoxColumn
    Friend WithEvents PAN_USER_STRUT As Panel
    Friend WithEvents BTN_EditStrutSec As Elegant.Ui.Button
    Friend WithEvents CHK_UseHydraulicStrut As Elegant.Ui.CheckBox
    Friend WithEvents CBX_STRUT_USER As ComboBox
    Friend WithEvents CHK_UseCustomStrutSec As CheckBox
    Friend WithEvents PAN_CUSTOM_DX_DY_STRUT As Panel
    Friend WithEvents CHK_Force45DegStruts As CheckBox

    ''' <summary>
    ''' Public and Nothing until some caller assigns it.
    ''' </summary>
    Public deepMainRef As DeepMainElegant

    ''' <summary>
    ''' At class level, Dim makes this field Private.
    ''' </summary>
    Dim P3 As MOD_3D_Project.Project3D_Deep

    ''' <summary>
    ''' Starts as False.
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' Starts as Nothing rather than an empty string, so readers must check for Nothing.
    ''' </summary>
    Public fTabName As String


    ''' <summary>
    ''' These Booleans start as False and the Integers start as 0 until code assigns them.
    ''' </summary>
    Public RectDefineStrutLocs As Boolean
    Public UserDefinedStrutSec As Boolean
    Public UsedStrutSectionType As Integer
    Public UserDefinedStrutSecIndex As Integer


End Class
End Namespace
