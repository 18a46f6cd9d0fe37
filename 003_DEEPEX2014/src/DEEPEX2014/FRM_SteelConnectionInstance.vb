' Declares the fields behind a Windows Forms dialog: panels, labels, text boxes, combo boxes, two
' check boxes, two group boxes and a data grid with five typed columns. The class is marked
' DesignerGenerated, so the forms designer treats these declarations as its own. Because the class
' is Partial, members in other parts of FRM_SteelConnectionInstance share these fields. Two fields
' are not controls: a public Boolean flag and a private project reference.
Imports DeepExCloud
Imports DeepExLink
Imports Elegant.Ui
Imports OpenTK
Imports SharpCorrelate
Imports System.Data.OleDb

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_SteelConnectionInstance
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Private container for non-visual components, reachable only from within this class; it is
    ''' Nothing until assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control is declared WithEvents, so any method of this class can handle its events
    ''' through a Handles clause. Friend lets other code in the same assembly reach the control
    ''' directly.
    ''' </summary>
    Friend WithEvents PAN_STUB_DIM As Windows.Forms.Panel
    Friend WithEvents Label14 As Windows.Forms.Label
    Friend WithEvents LAB_D6 As Windows.Forms.Label
    Friend WithEvents TXT_STUB_STRUT_CLEAR As Windows.Forms.TextBox
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents LAB_D5 As Windows.Forms.Label
    Friend WithEvents TXT_STUB_L As Windows.Forms.TextBox
    Friend WithEvents PAN_STUB_PLATE As Windows.Forms.Panel
    Friend WithEvents Label13 As Windows.Forms.Label
    Friend WithEvents LAB_D4 As Windows.Forms.Label
    Friend WithEvents TXT_STUB_T As Windows.Forms.TextBox
    Friend WithEvents Label12 As Windows.Forms.Label
    Friend WithEvents LAB_D3 As Windows.Forms.Label
    Friend WithEvents TXT_STUB_D As Windows.Forms.TextBox
    Friend WithEvents PAN_STUB_SECTION As Windows.Forms.Panel
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents Panel16 As Windows.Forms.Panel
    Friend WithEvents Label7 As Windows.Forms.Label
    Friend WithEvents CBX_STUB_TYPE As Windows.Forms.ComboBox
    Friend WithEvents Panel15 As Windows.Forms.Panel
    Friend WithEvents LAB_D7 As Windows.Forms.Label
    Friend WithEvents Label16 As Windows.Forms.Label
    Friend WithEvents Label18 As Windows.Forms.Label
    Friend WithEvents TXT_WeldStressCheck As Windows.Forms.TextBox
    Friend WithEvents Panel17 As Windows.Forms.Panel
    Friend WithEvents LAB_F1 As Windows.Forms.Label
    Friend WithEvents Label15 As Windows.Forms.Label
    Friend WithEvents TXT_StiffenerRC As Windows.Forms.TextBox
    Friend WithEvents TXT_STIFFENER_CONDITION As Windows.Forms.Label
    Friend WithEvents LAB_F2 As Windows.Forms.Label
    Friend WithEvents Label19 As Windows.Forms.Label
    Friend WithEvents TXT_StiffenerRT As Windows.Forms.TextBox
    Friend WithEvents TXT_STIFF_REQ_ALL As Windows.Forms.Label
    Friend WithEvents Label21 As Windows.Forms.Label
    Friend WithEvents TXT_WeldStressCheckMax As Windows.Forms.TextBox
    Friend WithEvents Label20 As Windows.Forms.Label
    Friend WithEvents PAN_BASE_PL_WELD As Windows.Forms.Panel
    Friend WithEvents LAB_D8 As Windows.Forms.Label
    Friend WithEvents Label23 As Windows.Forms.Label
    Friend WithEvents GRB_STUB_RES As Windows.Forms.GroupBox
    ''' <summary>
    ''' Grid whose columns are the five COL_ fields declared below.
    ''' </summary>
    Friend WithEvents DGV_STUB_RES As Windows.Forms.DataGridView
    Friend WithEvents Panel18 As Windows.Forms.Panel
    Friend WithEvents Panel19 As Windows.Forms.Panel
    Friend WithEvents COL_NAME As Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Only COL_LOCATION is a combo box column, so location cells take a value from a list, while
    ''' name, T, H and W cells are free text.
    ''' </summary>
    Friend WithEvents COL_LOCATION As Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_T As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_H As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_W As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GRB_PLATE_WELDS As Windows.Forms.GroupBox
    Friend WithEvents Label27 As Windows.Forms.Label
    Friend WithEvents Label29 As Windows.Forms.Label
    Friend WithEvents Panel21 As Windows.Forms.Panel
    Friend WithEvents PAN_STUB_CLEAR As Windows.Forms.Panel
    Friend WithEvents PAN_STUB_COVER_PL As Windows.Forms.Panel
    Friend WithEvents Label22 As Windows.Forms.Label
    Friend WithEvents CBX_STUB_PLATE As Windows.Forms.ComboBox
    ''' <summary>
    ''' Two independent check boxes: each holds its own Boolean state.
    ''' </summary>
    Friend WithEvents CHK_MatchChanges As Windows.Forms.CheckBox
    Friend WithEvents CHK_ConsiderMoment As Windows.Forms.CheckBox

    ''' <summary>
    ''' Public flag that outside code can read or set; a Boolean field starts as False.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Private reference to a Project3D_Deep, so only this class can use it; it is Nothing until
    ''' assigned.
    ''' </summary>
    Private P33 As MOD_3D_Project.Project3D_Deep

End Class
End Namespace
