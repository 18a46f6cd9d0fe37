' Windows Forms designer declarations for a 3D surface editing form. They hold its child controls
' (buttons, text boxes, labels, a combo box, a list box, group boxes, a tab page and a
' three-column grid) and a few integer arrays and Boolean flags. Dispose tears down the designer's
' component container before handing off to the base form.
Imports DEEPEX2014.MOD_Surfaces3D
Imports DEEPEX2014.MOD_PolygonIntersections
Imports DEEPEX2014.MOD_Surfaces
Imports DEEPEX2014


Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_3DSurface
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on the explicit disposal path and only if it was created;
        ' during finalization (disposing False) managed components are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form disposal runs in both cases and comes last, so the components are released
        ' before the form's own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach through Handles clauses; assigning a new control to one of
    ''' these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents BTN_ROTATE As Elegant.Ui.Button
    Friend WithEvents BTN_TRANSPOSE As Elegant.Ui.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_AngleRef As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Zref As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Yref As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Txt_Xref As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_Surv_Zref As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_Surv_Yref As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_Surv_Xref As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CHK_AdjustExc As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_LimitElevations As Elegant.Ui.Button
    Friend WithEvents CBX_ExcavationType As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_STAGETOPO As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_STAGE_TOPO_DEL As Elegant.Ui.Button
    Friend WithEvents BTN_STAGE_TOPO_ADD As Elegant.Ui.Button
    Friend WithEvents LST_STAGE_TOPO As System.Windows.Forms.ListBox
    Friend WithEvents GRB_STAGE_TOPO_OPTS As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_ As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_STAGETOPO_CLONE_FROM_MAIN As Elegant.Ui.Button
    Friend WithEvents DGV_STAGE_TOPO As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' These three text columns belong to the stage grid declared just above.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CBX_STAGE_TOPO_ActiveType As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_STAGE_TOPO_STAGE As System.Windows.Forms.TextBox
    Friend WithEvents BTN_STAGETOPO_SET_BERM As Elegant.Ui.Button
    Friend WithEvents BTN_GEN_FROM_DS As Elegant.Ui.Button
    Friend WithEvents BTN_APPLY_Z_TO_ALL As Elegant.Ui.Button

    ''' <summary>
    ''' Public Boolean fields like this start as False until some code sets them.
    ''' </summary>
    Public GetValues As Boolean

    ''' <summary>
    ''' These integer arrays stay Nothing until assigned, so any code indexing them must assign them
    ''' first.
    ''' </summary>
    Private iOriginal() As Integer
    Private iOriginalV() As Integer

    Private iPerOriginal() As Integer      'the indexes of the perimeters
    Private iWallPerOriginal() As Integer  'the indexes of the perimeters
    Private iSurOriginal() As Integer

    Private iWalesOriginal() As Integer

    ''' <summary>
    ''' Both flags are public and default to False, so outside code can read or set them directly.
    ''' </summary>
    Public IsUpdating As Boolean
    Public OriginalSurfaceIsChanged As Boolean

End Class
End Namespace
