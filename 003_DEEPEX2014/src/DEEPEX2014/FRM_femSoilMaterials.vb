' Declares the fields of a designer-generated Windows Forms form: its text boxes, labels, group
' box and two buttons, plus private state for a soil list, a design section, an integer id and
' triaxial results, and one public flag.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FRM_femSoilMaterials
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to each control.
    ''' </summary>
    Friend WithEvents TXT_chi_NS As System.Windows.Forms.TextBox
    Friend WithEvents Label123 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ha_Norsand As System.Windows.Forms.TextBox
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents TXT_nu_ns As System.Windows.Forms.TextBox
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents TXT_Hb_Norsand As System.Windows.Forms.TextBox
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_SET_COPPER As System.Windows.Forms.Button
    Friend WithEvents BTN_SET_GOLD As System.Windows.Forms.Button

    ''' <summary>
    ''' Defaults to 0 until assigned.
    ''' </summary>
    Private SoilId As Integer

    ''' <summary>
    ''' Nothing until assigned.
    ''' </summary>
    Private soils As List(Of MODsoils.Soil)
    Private DS As MOD_DesignSectionClass.DesignSection

    ''' <summary>
    ''' Public so other code can read it; False until set.
    ''' </summary>
    Public GetVals As Boolean
    Private Trixialresults As FEMtriaxialResults

End Class
End Namespace
