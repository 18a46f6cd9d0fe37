' Declares the controls of a Windows Forms dialog: combo boxes, text boxes from both Windows Forms
' and the Elegant.Ui library, buttons, a check box, labels and the panels and group box that hold
' them. Every control field is Friend WithEvents, so it is visible across the assembly and can be
' the target of Handles clauses. The designer attribute marks the class as generated by the
' Windows Forms designer, which reads and writes these declarations.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_3DAnchors
    Inherits System.Windows.Forms.Form

    'Obbligatoria per Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new control to this field detaches Handles-bound event handlers
    ''' from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents CBX_WSEG1 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_WP1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_AttachToWallItem As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is an Elegant.Ui text box rather than the System.Windows.Forms text box used for
    ''' TXT_Prestress, so its members come from that library's type.
    ''' </summary>
    Friend WithEvents TXT_Z As Elegant.Ui.TextBox
    Friend WithEvents LAB_EL As System.Windows.Forms.Label
    Friend WithEvents BTN_Rename As Elegant.Ui.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Button, Label and ComboBox here are unqualified and resolve through the file's imports,
    ''' while the earlier fields spell out the full System.Windows.Forms names.
    ''' </summary>
    Friend WithEvents BTN_EditPlate As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents CBX_HeadPlate As ComboBox
    Friend WithEvents PAN_BRACING_LINE_MAIN As Panel
    Friend WithEvents PAN_WALE_NODE1 As Panel
    Friend WithEvents Label5 As Label
    Friend WithEvents PAN_WALE_SEG1 As Panel
    Friend WithEvents Label5_WaleS As Label
    Friend WithEvents Panel7 As Panel
    Friend WithEvents CBX_ConnectionStart As ComboBox
    Friend WithEvents PAN_END_NODE1 As Panel
    Friend WithEvents PAN_END_WALER As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents PAN_END_NODE As Panel
    Friend WithEvents CBX_ConnectionEnd As ComboBox
    Friend WithEvents GRB_PrestressOptions As GroupBox
    Friend WithEvents PAN_PRESTRESS As Panel
    Friend WithEvents TXT_Prestress As TextBox
    Friend WithEvents LAB_F8 As Label
    Friend WithEvents CHK_AdjustPrestress As CheckBox
    Friend WithEvents PAN_START_SLABS3D As Panel
    Friend WithEvents CBX_SLAB_START As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents PAN_START_COORD As Panel
    Friend WithEvents TXT_ySTART As Elegant.Ui.TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TXT_xSTART As Elegant.Ui.TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents PAN_END_COORD As Panel
    Friend WithEvents TXT_zEND As Elegant.Ui.TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents TXT_yEND As Elegant.Ui.TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_xEND As Elegant.Ui.TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label14pp As Label
    Friend WithEvents TXT_InstallTol As Elegant.Ui.TextBox
    Friend WithEvents Label15 As Label

    ''' <summary>
    ''' Public, unlike the other state fields, so code outside the form can set or read it. It
    ''' starts as False.
    ''' </summary>
    Public GetValues As Boolean
End Class
End Namespace
