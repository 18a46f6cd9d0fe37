' Declares the state of a Windows Forms dialog: private arrays of MOD_COST.CountryCost and
' MOD_COST.Currency records, a working MOD_COST.COST value, a Double and String pair, and integer
' indices, alongside Friend WithEvents controls from Windows Forms and the Elegant.Ui library. The
' arrays, the controls and the String start as Nothing, and the Double and Integer fields start at
' zero. Because the controls are declared WithEvents, methods with Handles clauses receive their
' events, and that binding follows whichever instance the field holds at the time.
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class FRM_COST
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is assigned or ReDim'd, and
    ''' indexing it before then throws a NullReferenceException; Dim at class level makes it
    ''' Private.
    ''' </summary>
    Dim PCR() As MOD_COST.CountryCost
    ''' <summary>
    ''' Same rule as PCR: Nothing until assigned, so check it against Nothing or give it bounds
    ''' before reading its elements.
    ''' </summary>
    Dim CuRRs() As MOD_COST.Currency

    ''' <summary>
    ''' A single class-level MOD_COST.COST value that any method of the form can read or overwrite,
    ''' so a change made in one handler is seen by the next.
    ''' </summary>
    Dim Ctemp As MOD_COST.COST

    ''' <summary>
    ''' Starts at 0.0 until assigned, so any arithmetic that uses it before then works with zero.
    ''' </summary>
    Dim CUR_F0 As Double
    ''' <summary>
    ''' Starts as Nothing rather than an empty string, so calling a member on it before assignment
    ''' throws.
    ''' </summary>
    Dim CUR_DES As String

    ''' <summary>
    ''' These three private Integer fields start at 0, which is also a valid first index, so a zero
    ''' value does not show whether a selection was ever made.
    ''' </summary>
    Dim nCountry As Integer
    Dim nState As Integer
    Dim nCity As Integer

    ''' <summary>
    ''' Friend makes these control fields reachable from anywhere in the same assembly, and
    ''' WithEvents means that assigning a new control to one moves its Handles-bound handlers to the
    ''' new instance, while assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents BTN_SetDefault2 As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTN_Reload_Default As Elegant.Ui.Button
    Friend WithEvents BTN_Cur_Refresh2 As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Wall_FromDatabase2 As Elegant.Ui.Button
    Friend WithEvents BTN_TB_DATABASE2 As Elegant.Ui.Button
    Friend WithEvents BTN_STRUTS_CREWS As Elegant.Ui.Button
    Friend WithEvents BTN_SLABS_CREWS As Elegant.Ui.Button
    Friend WithEvents BTN_Wales_CREWS2 As Elegant.Ui.Button
    Friend WithEvents BTN_Exc_Select2 As Elegant.Ui.Button
    Friend WithEvents Btn_LoadCostFile As Elegant.Ui.Button
    Friend WithEvents BTN_SaveCostFile As Elegant.Ui.Button
    ''' <summary>
    ''' OpenFileDialog.ShowDialog returns DialogResult.OK only when the user confirms a choice, and
    ''' only then is FileName the chosen path.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PAN_SIZE_WALL1 As System.Windows.Forms.Panel
    Friend WithEvents PAN_SIZE_WALL2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_SIZE_WALL3 As System.Windows.Forms.Panel
    Friend WithEvents PAN_SIZE_WALL4 As System.Windows.Forms.Panel
    Friend WithEvents PAN_SIZE_WALL5 As System.Windows.Forms.Panel
    Friend WithEvents PAN_SIZE_TB1 As System.Windows.Forms.Panel
    Friend WithEvents PAN_SIZE_EXC1 As System.Windows.Forms.Panel
    Friend WithEvents PAN_LENGTHS As System.Windows.Forms.Panel
    Friend WithEvents PAN_WALES_COST As System.Windows.Forms.Panel
    Friend WithEvents PAN_PUMP_COSTS As System.Windows.Forms.Panel
    Friend WithEvents PAN_WELLS_COST As System.Windows.Forms.Panel
    ''' <summary>
    ''' A CheckBox exposes its state as the Boolean Checked property.
    ''' </summary>
    Friend WithEvents Panel_MULT As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    ''' <summary>
    ''' TextBox.Text is always a String, so any number typed here has to be parsed, and the parse
    ''' can fail on empty or non-numeric input.
    ''' </summary>
    Friend WithEvents TXT_EXC_Fslabs As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_EXC_Fstruts As System.Windows.Forms.TextBox
    Friend WithEvents Label30SW As System.Windows.Forms.Label
    Friend WithEvents TXT_SW_ReinforcementMult As System.Windows.Forms.TextBox
    Friend WithEvents CHK_SlabDepthFactors As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_STRUTDEPTH_DEFAULT As Elegant.Ui.Button
    Friend WithEvents CHK_StrutDepthFactors As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_SLAB_DEPTHFACT_DEFAULT As Elegant.Ui.Button

    ''' <summary>
    ''' Private Integer that starts at 0, like the other index fields.
    ''' </summary>
    Dim nSectionCur As Integer

    ''' <summary>
    ''' The IContainer that Windows Forms components can be added to, so that disposing the
    ''' container disposes them too; it stays Nothing until assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The TabPage fields below are separate from TabControl1, and a page shows inside it only once
    ''' it is added to the control's TabPages collection.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabCity As System.Windows.Forms.TabPage
    Friend WithEvents TabWall As System.Windows.Forms.TabPage
    Friend WithEvents TabTiebacks As System.Windows.Forms.TabPage
    Friend WithEvents TabStruts As System.Windows.Forms.TabPage
    Friend WithEvents TabSlabs As System.Windows.Forms.TabPage
    Friend WithEvents TabExcavation As System.Windows.Forms.TabPage
    Friend WithEvents TabCalculations As System.Windows.Forms.TabPage
    Friend WithEvents TabWales As System.Windows.Forms.TabPage

    Friend WithEvents TXT_TB_M_Obstruct As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TB_soft As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TB_Med As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TB_Hard As System.Windows.Forms.TextBox
    Friend WithEvents CHK_M_tb_obstruct As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_TB_fOD As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TB_mOD As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lab1 As System.Windows.Forms.Label
    Friend WithEvents CHK_TB_SizeFactors As System.Windows.Forms.CheckBox
    Friend WithEvents Grp4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' When AutoCheck is on, RadioButtons that share a parent container are mutually exclusive, so
    ''' checking one clears the others in that container.
    ''' </summary>
    Friend WithEvents RB_DrivePiles As System.Windows.Forms.RadioButton
    Friend WithEvents RB_DrillPiles As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_DrivePiles As System.Windows.Forms.TextBox
    Friend WithEvents TXT_DrillPiles As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TXT_Tangent As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Secant As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_SheetDrive As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Sheet_Drive As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The same exclusivity applies here: it follows the shared parent container, not the order of
    ''' declaration.
    ''' </summary>
    Friend WithEvents RB_Slab_Conventional As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Slab_TopDown As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_UseWales As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These four RadioButtons are exclusive only if they share a parent; the TextBoxes declared
    ''' between them are separate controls whose Enabled or Text state is not linked to the buttons
    ''' by these declarations.
    ''' </summary>
    Friend WithEvents RB_ContaminateALL As System.Windows.Forms.RadioButton
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents TXT_Contaminate_PerCent As System.Windows.Forms.TextBox
    Friend WithEvents RB_Contaminate_PerCent As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Contaminate_D2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Contaminate_D1 As System.Windows.Forms.TextBox
    Friend WithEvents RB_Contaminate_FromTo As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Contaminate_No As System.Windows.Forms.RadioButton

End Class
End Namespace
