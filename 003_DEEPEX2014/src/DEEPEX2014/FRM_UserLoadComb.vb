' Declares the Windows Forms controls for a dialog: a grid with five text columns, two buttons, a
' combo box, and checkbox-and-panel groups of text boxes. It also declares a public Boolean flag.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_UserLoadComb
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds Nothing until it is assigned; as an IContainer it can group components so they are
    ''' disposed together.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to the grid's events, and assigning a new
    ''' grid moves those handlers to it.
    ''' </summary>
    Friend WithEvents DGV_AASHTO_PILES As DataGridView
    Friend WithEvents BTN_AASHTO_PILES_ADD As Elegant.Ui.Button
    Friend WithEvents Panel19 As Panel
    Friend WithEvents CBX_PileTypeAASHTO As ComboBox
    Friend WithEvents Label73 As Label
    ''' <summary>
    ''' Text box columns store cell input as text, so any numbers must be parsed.
    ''' </summary>
    Friend WithEvents COL_AASHTO_SIDE_METHOD As DataGridViewTextBoxColumn
    Friend WithEvents COL_AASHTO_SIDER As DataGridViewTextBoxColumn
    Friend WithEvents COL_AASHTO_TIPR As DataGridViewTextBoxColumn
    Friend WithEvents COL_AASHTO_UP_METHOD As DataGridViewTextBoxColumn
    Friend WithEvents COL_AASHTO_UP_SINGLE As DataGridViewTextBoxColumn
    Friend WithEvents BTN_AASHTO_SETPILE_DEF As Elegant.Ui.Button
    Friend WithEvents CHK_HasAccidentalEC7 As CheckBox
    Friend WithEvents PAN_ACCIDENTALEC7 As Panel
    Friend WithEvents TXT_FSACCIDENTAL_EC7_Favor As TextBox
    Friend WithEvents TXT_FSACCIDENTAL_EC7 As TextBox
    Friend WithEvents PAN_FLOOD_FACTORS As System.Windows.Forms.Panel
    Friend WithEvents CHK_FloodFactors As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Flood_Coastal_MIN As System.Windows.Forms.TextBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents TXT_Flood_Coastal_MAX As System.Windows.Forms.TextBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents TXT_Flood_NonCoastal_MIN As System.Windows.Forms.TextBox
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents TXT_Flood_NonCoastal_MAX As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Public, so other code can read or set it; like any Boolean field it starts as False.
    ''' </summary>
    Public GetVals As Boolean
End Class
End Namespace
