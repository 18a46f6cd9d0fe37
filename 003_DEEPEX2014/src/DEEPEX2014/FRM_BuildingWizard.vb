' Declares the controls of a Windows Forms designer partial class: a tab control with three tab
' pages, group boxes, and many label and text-box pairs, plus one combo box. Nothing here is wired
' or laid out. It declares only Friend WithEvents fields and the components container. Any other
' code in the same assembly can read or replace any of these controls.
Imports DEEPEX2014.DeepEx
Imports DEEPEX2014.DeepSoil
Imports DEEPEX2014.DeepStruct

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_BuildingWiz
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new control to one detaches any
    ''' Handles-clause handlers from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    ''' <summary>
    ''' The TXT_ fields are all TextBox controls, so each value typed into them arrives as a string.
    ''' Any numeric use has to parse it first.
    ''' </summary>
    Friend WithEvents TXT_nFLbase As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TXT_nFL As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TXT_GradeEL As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_Yo As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TXT_Xo As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_Ywidth As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents TXT_Xwidth As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents TXT_nCOLy As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents TXT_nCOLx As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents TXT_FloorT As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents TXT_DLsup As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_LLsup As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents TXT_FloorTbas As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents TXT_DLbas As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents TXT_LLbas As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents TXT_BaseSlabT As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label19 As Label
    ''' <summary>
    ''' CBX_FloorType is the only ComboBox among these fields. Every other input field declared here
    ''' is a TextBox.
    ''' </summary>
    Friend WithEvents CBX_FloorType As ComboBox
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents TXT_FootT As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents TXT_FootBy As TextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents TXT_FootBx As TextBox
    Friend WithEvents Label30 As Label
    ''' <summary>
    ''' TextBox18 to TextBox21 keep designer-style default names, unlike the TXT_-prefixed inputs
    ''' around them.
    ''' </summary>
    Friend WithEvents TextBox18 As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents TextBox19 As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents TextBox20 As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents TextBox21 As TextBox

End Class
End Namespace
