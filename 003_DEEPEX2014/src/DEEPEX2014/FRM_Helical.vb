' Declares, as one part of the designer-generated partial class FRM_Helical, the Windows Forms and
' Elegant.Ui controls of a form, along with a few private fields that hold form-level state for as
' long as the form instance lives. Every control is Friend WithEvents, so other code in the
' assembly can reach it and any part of this partial class can bind its events with Handles
' clauses.
Imports System.ComponentModel

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Helical
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LAB_IX5 As System.Windows.Forms.Label
    Friend WithEvents TXT_PIPE_Sxx As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TXT_PIPE_Tp As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX21 As System.Windows.Forms.Label
    Friend WithEvents TXT_PIPE_D As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX20 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents TXT_PIPE_Ap As System.Windows.Forms.TextBox
    Friend WithEvents LAB_A3 As System.Windows.Forms.Label
    Friend WithEvents CHK_HasExternalPipe As System.Windows.Forms.CheckBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TXT_PIPE_J As System.Windows.Forms.TextBox
    Friend WithEvents LAB_IX6 As System.Windows.Forms.Label
    Friend WithEvents LST_Tiebacks As System.Windows.Forms.ListBox
    Friend WithEvents BTN_Ideal As Elegant.Ui.Button
    Friend WithEvents CBX_Configs As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents BTN_SelectConfig As Elegant.Ui.Button
    Friend WithEvents Button2 As Elegant.Ui.Button
    Friend WithEvents BTN_SaveConfig As Elegant.Ui.Button
    Friend WithEvents BTN_AddConfig As Elegant.Ui.Button
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents CBX_PlateShape As System.Windows.Forms.ComboBox
#Region "Grid"
    ''' <summary>
    ''' These grid columns are WithEvents fields, so a Handles clause can bind to their events in
    ''' the same way as for the other controls.
    ''' </summary>
    Friend WithEvents COL_Dh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_B As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Bext As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_S As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_AEFF As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Qs As System.Windows.Forms.DataGridViewTextBoxColumn
#End Region
    Friend WithEvents BTN_EditRC As Elegant.Ui.Button
    Friend WithEvents CHK_UseRC As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' This Boolean starts False and is Private, so any part of the partial class FRM_Helical can
    ''' read or set it, but no other type can.
    ''' </summary>
    Private DGV_PlatesIsUpdating As Boolean


#Region "Variables Predefinidas"
    Private nLST As Integer
    ''' <summary>
    ''' This array is Nothing until it is dimensioned, so it must be sized with ReDim or assigned
    ''' before any element is indexed.
    ''' </summary>
    Private Htemp() As MOD_Helical.Helical_Anchor
    ''' <summary>
    ''' Like nLST and nPlate, this Integer starts at 0 until code assigns it.
    ''' </summary>
    Private nSectionCur As Integer

    Private nPlate As Integer
    ''' <summary>
    ''' This flag starts False, so the form is not in single-helix mode until code sets it to True.
    ''' </summary>
    Private IsInSingleHelixMode As Boolean

#End Region


End Class

End Namespace
