' Declares the fields of a Windows Forms dialog: one field per control, mixing Elegant.Ui and
' standard Windows Forms controls, plus a few integer and Boolean state fields. The
' DesignerGenerated attribute marks the class for the Windows Forms designer, which regenerates
' control declarations like these when the layout changes, so hand edits to them can be lost.
' Because each control field is WithEvents, Handles clauses bind to whatever instance the field
' holds.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_SeismicNew
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets code anywhere in the assembly reach these controls. Because the fields are
    ''' WithEvents, assigning a new control to one moves its Handles-bound handlers from the old
    ''' instance to the new one.
    ''' </summary>
    Friend WithEvents T4_St As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BTN_VmaxByAmax As Elegant.Ui.Button
    Friend WithEvents BTN_EQ_R As Elegant.Ui.Button
    Friend WithEvents BTN_EQ_St As Elegant.Ui.Button
    Friend WithEvents BTN_EQ_S As Elegant.Ui.Button
    Friend WithEvents BTN_I As Elegant.Ui.Button
    Friend WithEvents BTN_aBase As Elegant.Ui.Button
    Friend WithEvents TXT_EQ_B As Elegant.Ui.TextBox
    Friend WithEvents Label15 As Elegant.Ui.Label
    Friend WithEvents CH_UseEQ As Elegant.Ui.CheckBox
    Friend WithEvents Label23 As Elegant.Ui.Label
    Friend WithEvents Label22 As Elegant.Ui.Label
    Friend WithEvents CNTM_R As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BTN_ComputeAx As Elegant.Ui.Button
    Friend WithEvents Panel3 As Elegant.Ui.Panel
    Friend WithEvents Panel5 As Elegant.Ui.Panel
    Friend WithEvents Panel4 As Elegant.Ui.Panel
    Friend WithEvents S_CatC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents S_catF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents S_CatD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents S_CatOtherOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zone5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoneOther As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TXT_EQ_Fo As Elegant.Ui.TextBox
    Friend WithEvents LAB_Fo As Elegant.Ui.Label
    Friend WithEvents CHK_EQ_HydroPressures As Elegant.Ui.CheckBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    ''' <summary>
    ''' ErrorProvider shows an icon beside a control once SetError gives that control a non-empty
    ''' message, and an empty message clears the icon again.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label29 As Elegant.Ui.Label
    Friend WithEvents GRB_TrapezoidalPressures As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_EQ_UseCustomTrapezoi As System.Windows.Forms.CheckBox
    Friend WithEvents Panel_TrapValues As System.Windows.Forms.Panel
    Friend WithEvents Label31 As Elegant.Ui.Label
    Friend WithEvents Label30 As Elegant.Ui.Label
    Friend WithEvents TXT_EQ_TrapezoidTop As Elegant.Ui.TextBox
    Friend WithEvents CHK_IgnoreFreeWaterHydrodynamic As Elegant.Ui.CheckBox
    Friend WithEvents BTN_Edit_CustomPress As System.Windows.Forms.Button
    Friend WithEvents PAN_EQ_USER As System.Windows.Forms.Panel
    Friend WithEvents CBX_Method As System.Windows.Forms.ComboBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents CBX_MO_Formulation As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Dim at class level declares private fields. Until they are assigned, Nst and OptionSelect1
    ''' read 0 and the two Boolean fields read False.
    ''' </summary>
    Dim Nst As Integer
    Dim EditRight1 As Boolean
    Dim EditBoth1 As Boolean
    Dim OptionSelect1 As Integer

    ''' <summary>
    ''' Starts as False when the form is constructed.
    ''' </summary>
    Private PARATIE_OKB As Boolean

    ''' <summary>
    ''' One statement declares both integers, and each starts at 0.
    ''' </summary>
    Private MyDSnumber, MyWindex As Integer

End Class
End Namespace
