' Declares the Windows Forms controls of a form, along with three fields that hold a design
' section, a tunnel instance and a segment section holder. The controls are declared WithEvents,
' so event handlers in other parts of this partial class can attach to them with Handles clauses.
' No values are set here, so every control and reference field is Nothing until it is assigned
' elsewhere.
Imports System.ComponentModel
Imports DeepExCloud

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Tunnel_Wizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents fields can be reached from anywhere in the assembly. Assigning a new
    ''' control to one of these fields moves its Handles subscriptions to that new control.
    ''' </summary>
    Friend WithEvents BTN_TBM_ADD_EDIT As System.Windows.Forms.Button
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents CBX_TBM As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_FIRE As System.Windows.Forms.Panel
    Friend WithEvents CHK_Fire As System.Windows.Forms.CheckBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents TXT_FireTime As System.Windows.Forms.TextBox
    Friend WithEvents CHK_ConsiderCracking As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_TRAIN_COLLISION As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_TRAIN As System.Windows.Forms.ComboBox
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CHK_include3DFEM As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LBL_stress4 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents PNL_3DFEMtbm As System.Windows.Forms.Panel
    Friend WithEvents CBX_RadialLossType As System.Windows.Forms.ComboBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    ''' <summary>
    ''' The grid's columns are text-box columns, so their cell values come back as text and must be
    ''' converted before they are used as numbers.
    ''' </summary>
    Friend WithEvents DGV_3DTBMcoords As System.Windows.Forms.DataGridView
    Friend WithEvents xc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents yc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents zc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents TXT_3DTBM_Nstp As System.Windows.Forms.TextBox
    Friend WithEvents LBL_stress6 As System.Windows.Forms.Label
    Friend WithEvents TXT_3DTBM_GammaFase As System.Windows.Forms.TextBox
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents LBL_stress5 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents TXT_3DTBM_Ltmb As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents LBL_L22 As System.Windows.Forms.Label
    Friend WithEvents LBL_L20 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents TXT_3DTBM_Lr As System.Windows.Forms.TextBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents TXT_3DTBM_Pface As System.Windows.Forms.TextBox

    'this form will presume that a tunnel has been selected created on the section
    Dim DSref As MOD_DesignSectionClass.DesignSection ' the raw style
    ''' <summary>
    ''' This Boolean starts as False and stays False until some code sets it, so anything that reads
    ''' it before then sees False.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Callers in the same assembly can assign this field. It stays Nothing until they do.
    ''' </summary>
    Friend tunnelinstanceref As MOD_Tunnels.TunnelInstance
    ''' <summary>
    ''' A class-level Dim is Private, so only this class can set this field, and it stays Nothing
    ''' until it is assigned.
    ''' </summary>
    Dim valTD As MOD_SegmentalLining.TunnelSegmentSectionHolder

End Class
End Namespace
