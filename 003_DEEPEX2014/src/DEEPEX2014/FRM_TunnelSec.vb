' Declares part of a Windows Forms dialog: control fields for a permeability text box and a
' context menu, a track-base group with filler and base-opening inputs, and three public fields
' read or set from outside. The control fields are declared WithEvents, so Handles clauses in the
' partial class bind event handlers to them. Assigning a new control to such a field moves those
' handlers to the new control. The designer-generated attribute marks the class for the Windows
' Forms designer, which owns these declarations.
Imports DeepEx
Imports DeepEx2Windows.DE_Core
Imports DetailedSegmentLiningLink
Imports netDxf
Imports OpenTK
Imports Triangulation.LiningLinkModel
Imports Triangulation.LultinLiningLinkModel
Imports TunnelSettings


Namespace DEEPEX2014

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_TunnelSec
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend access lets any code in the same assembly reach these controls directly, not only
    ''' this form.
    ''' </summary>
    Friend WithEvents TXT_Permeability As TextBox
    Friend WithEvents CNTM_Perm As ContextMenuStrip
    Friend WithEvents ConcreteLining10E10MsecToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ConcreteWithGrouting1510E10MsecToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Permeable0001MsecToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PanelSEC2 As Panel
    Friend WithEvents Panel12 As Panel
    Friend WithEvents GRB_TrackBase As GroupBox
    Friend WithEvents PAN_FILLER As Panel
    Friend WithEvents CHK_HasTrackFille As CheckBox
    Friend WithEvents Panel14 As Panel
    Friend WithEvents PAN_TwoStageH As Panel
    Friend WithEvents LAB_L21 As Label
    Friend WithEvents TXT_Filler_H2 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents CHK_Filler_TwoStage As CheckBox
    Friend WithEvents Panel15 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents CBX_Filler_PositionDef As ComboBox
    Friend WithEvents Label18 As Label
    Friend WithEvents CBX_CONC2 As ComboBox
    Friend WithEvents Panel16 As Panel
    Friend WithEvents Label19 As Label
    Friend WithEvents CBX_Conc1 As ComboBox
    Friend WithEvents Panel17 As Panel
    Friend WithEvents PAN_FILLER_RTOP As Panel
    Friend WithEvents LAB_L23 As Label
    Friend WithEvents TXT_FILLER_RTOP As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents PAN_FILLER_HTOTAL As Panel
    Friend WithEvents LAB_L22 As Label
    Friend WithEvents TXT_Filler_Htotal As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents PAN_FILLER_EL As Panel
    Friend WithEvents LAB_L24 As Label
    Friend WithEvents TXT_FILLER_Z As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents TXT_FillerRotation As TextBox
    Friend WithEvents Panel13 As Panel
    Friend WithEvents PAN_BASE_OPEN_DIM As Panel
    Friend WithEvents LAB_L26 As Label
    Friend WithEvents TXT_Open_height As TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents LAB_L25 As Label
    Friend WithEvents TXT_OpenWidth_W As TextBox
    Friend WithEvents Label29 As Label
    ''' <summary>
    ''' This is the last designer-managed control field. The public fields below are not controls.
    ''' </summary>
    Friend WithEvents CBX_BaseOpening As ComboBox

    ''' <summary>
    ''' These are public fields, not properties. Assigning them from outside runs no code in this
    ''' form, so any effect appears only where the form reads them.
    ''' </summary>
    Public GetVals As Boolean
    Public InitialTagNumber As Integer
    Public IsUpdating As Boolean

End Class

End Namespace
