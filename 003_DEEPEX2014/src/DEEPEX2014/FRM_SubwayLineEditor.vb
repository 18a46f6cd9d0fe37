' Declares the controls of a Windows Forms editor window (labels, text boxes, combo boxes, a
' panel, a group box, a button and grid columns of text, combo and check-box kinds), plus several
' Boolean flags held by the form.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_SubwayLineEditor
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control reachable from anywhere in the same assembly, and WithEvents lets
    ''' methods attach to its events through a Handles clause.
    ''' </summary>
    Friend WithEvents Label23 As Label
    Friend WithEvents TXT_SegmentLength As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents CBX_MAT As ComboBox
    Friend WithEvents Label24 As Label
    Friend WithEvents CBX_DamageProf As ComboBox
    Friend WithEvents BTN_ConnectAll As Elegant.Ui.Button
    Friend WithEvents PAN_TUN_OPTS As Panel
    Friend WithEvents CBX_Purpose As ComboBox
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents CBX_Method As ComboBox
    Friend WithEvents GRB_SubwayOp As GroupBox
    Friend WithEvents CBX_SubwayOperationalProf As ComboBox
    Friend WithEvents PAN_YearsInService As Panel
    Friend WithEvents Label27 As Label
    Friend WithEvents TXT_YearsInService As TextBox
    Friend WithEvents LAB_DX2 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents TXT_DiamDrill As TextBox
    Friend WithEvents CBX_UtilitySection As ComboBox
    Friend WithEvents Label28 As Label
    ''' <summary>
    ''' These are column objects, not the grid itself, so handlers can tell which column an edit or
    ''' click came from.
    ''' </summary>
    Friend WithEvents COL_ST1 As DataGridViewTextBoxColumn
    Friend WithEvents COL_VER_TYPE As DataGridViewComboBoxColumn
    Friend WithEvents COL_VER_STATION1 As DataGridViewTextBoxColumn
    Friend WithEvents COL_VER_StartConnect As DataGridViewCheckBoxColumn
    Friend WithEvents COL_VER_ST2 As DataGridViewTextBoxColumn
    Friend WithEvents COL_VER_END_PT As DataGridViewComboBoxColumn
    Friend WithEvents COL_VER_EL2 As DataGridViewTextBoxColumn
    Friend WithEvents COL_VER_SLOPE As DataGridViewTextBoxColumn
    Friend WithEvents COL_GENTYPE As DataGridViewComboBoxColumn
    Friend WithEvents COL_RV As DataGridViewTextBoxColumn
    Friend WithEvents LAB_DX3 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents TXT_DiamDrillPipe As TextBox

    ''' <summary>
    ''' Public Boolean fields start as False until assigned, and code outside the form can read or
    ''' set them.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' One statement declares two separate Boolean fields, both starting False.
    ''' </summary>
    Public Gen3D, RegenGeoSec As Boolean

    ''' <summary>
    ''' Private, so only code inside this class can read or change this flag.
    ''' </summary>
    Private DGV_VER_IsUpdating As Boolean
    Public PerformDamageEvalOnExit As Boolean

End Class
End Namespace
