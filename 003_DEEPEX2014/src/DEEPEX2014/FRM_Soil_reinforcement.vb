' Declares the control fields of FRM_Soil_Reinforcement, a Windows Forms dialog that inherits from
' Form and is marked with the DesignerGenerated attribute. Each control is a Friend WithEvents
' field, so code anywhere in the assembly can reach it and handlers can attach with Handles
' clauses. Every field stays Nothing until code creates and assigns the control. Three private
' integer fields at the end hold per-instance state for the class's members.
Imports System.ComponentModel
Imports Elegant
Imports XMLint
Imports DEEPEX2014.CL_GLOBALS
Imports DEEPEX2014.CL_Math
Imports System.Drawing.Drawing2D
Imports MathNet.Numerics.LinearAlgebra
Imports DEEPEX2014.CL_ConvertUtils
Imports DEEPEX2014.CL_SoilLayers
Imports DEEPEX2014.SaveLoad_DXP_Methods

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_Soil_Reinforcement
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Several TXT_ fields in this block are Label controls, so they only display text; unlike
    ''' TXT_b_Geo and TXT_FacingStrength, which are TextBoxes, the user cannot type into them.
    ''' </summary>
    Friend WithEvents LAB_F6 As System.Windows.Forms.Label
    Friend WithEvents LAB_F4 As System.Windows.Forms.Label
    Friend WithEvents TXT_PultGEO As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents EfgGroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LAB_F2 As System.Windows.Forms.Label
    Friend WithEvents LAB_F3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Pall As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TXT_Pult As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents EfgGroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_F12 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TXT_RmaxGlobal As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rmax As System.Windows.Forms.Label
    Friend WithEvents LAB_F11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_FXmax As System.Windows.Forms.Label
    Friend WithEvents LAB_F10 As System.Windows.Forms.Label
    Friend WithEvents label121 As System.Windows.Forms.Label
    Friend WithEvents TXT_Paxial As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents LAB_F1 As System.Windows.Forms.Label
    Friend WithEvents LAB_FL1 As System.Windows.Forms.Label
    Friend WithEvents TXT_PaxialLF As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Because DGR is declared WithEvents, assigning a different grid to this field moves any
    ''' Handles DGR.&lt;event&gt; handlers to the new instance.
    ''' </summary>
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The picker's type lives in the correlationControl namespace, so its members and events come
    ''' from that library.
    ''' </summary>
    Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
    Friend WithEvents LAB_EnvelopeNo As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents CBX_Type As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_WIDTH As System.Windows.Forms.Panel
    Friend WithEvents LAB_b_Geo As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_b_Geo As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This check box is Elegant.Ui.CheckBox, not the Windows Forms check box used by the Cbx_
    ''' fields below, so its properties and events follow that library's type.
    ''' </summary>
    Friend WithEvents CHB_IsContinuous As Elegant.Ui.CheckBox
    Friend WithEvents Txt_RF_D As TextBox
    Friend WithEvents Txt_RF_C As TextBox
    Friend WithEvents Txt_RF_I As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label8 As Label
    ''' <summary>
    ''' An ErrorProvider shows nothing until an error is set on a specific control. Declaring it
    ''' here only makes it available to the form.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Panel3 As Panel
    ''' <summary>
    ''' Each of these four check boxes keeps its own Checked state, so any combination of them can
    ''' be on at once.
    ''' </summary>
    Friend WithEvents Cbx_Fstar As CheckBox
    Friend WithEvents Cbx_PulloutStress As CheckBox
    Friend WithEvents Cbx_VeffStress As CheckBox
    Friend WithEvents Cbx_PulloutResistance As CheckBox
    Friend WithEvents LAB_F21 As Label
    Friend WithEvents TXT_FacingStrength As TextBox
    Friend WithEvents Label26 As Label

    ''' <summary>
    ''' These fields are not designer controls and are not set by the designer. Integer fields start
    ''' at 0 until code elsewhere in the class assigns them.
    ''' </summary>
    Private nSectionCur As Integer
    ''' <summary>
    ''' Being Private, these fields can be read and written only by members of this class, including
    ''' code in its other Partial declarations.
    ''' </summary>
    Private MyStage1 As Integer
    Private MySPindexNew As Integer

End Class
End Namespace
