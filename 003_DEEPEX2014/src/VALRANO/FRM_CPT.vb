' Declares the controls and state fields of a Windows Forms window: Elegant.Ui and Windows Forms
' buttons and labels, text boxes, check boxes, a list box, a tab control with two tab pages, two
' data grids with many text columns, a file-open dialog and an error provider. Each control field
' is WithEvents, so the form's Handles methods bind through these fields. Alongside them sit a
' list of CPTlog records and two Boolean flags. The import lets members of MOD_ImportCPT be used
' here without qualification.
Imports DEEPEX2014.MOD_ImportCPT
Imports System.ComponentModel

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_CPT
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Methods declaring Handles on any of these WithEvents fields stay attached to whatever object
    ''' the field currently holds. Assigning a new control to the field moves those handlers from
    ''' the old control to the new one.
    ''' </summary>
    Friend WithEvents LBLName As Elegant.Ui.Label
    ''' <summary>
    ''' These Elegant.Ui labels and buttons are named by full type, so they stay Elegant.Ui controls
    ''' whatever the imports bring into scope. Swapping one for a Windows Forms control changes
    ''' which properties and events a Handles clause on it can bind to.
    ''' </summary>
    Friend WithEvents LBL_NofSamples As Elegant.Ui.Label
    Friend WithEvents Lbl_WaterDepth As Elegant.Ui.Label
    Friend WithEvents Lbl_TestDepth As Elegant.Ui.Label
    Friend WithEvents Button2 As Elegant.Ui.Button
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents Btn_Delete As Elegant.Ui.Button
    Friend WithEvents Button4 As Elegant.Ui.Button
    Friend WithEvents Button5 As Elegant.Ui.Button
    ''' <summary>
    ''' A DataGridViewTextBoxColumn appears in a grid only once it is added to that grid's Columns
    ''' collection. Its position in that collection sets the displayed column order; the order of
    ''' these declarations does not.
    ''' </summary>
    Friend WithEvents COL_MeanGamma As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_ImportTab As System.Windows.Forms.Button
    Friend WithEvents BTN_ImportGreg As System.Windows.Forms.Button
    ''' <summary>
    ''' ListBox.SelectedIndex is -1 when nothing is selected. Changing Items or SelectedIndex from
    ''' code raises SelectedIndexChanged just as a user click does, so a handler can run in the
    ''' middle of a list refill.
    ''' </summary>
    Friend WithEvents LST_CPT As System.Windows.Forms.ListBox
    Friend WithEvents COL_MeanSu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanOCR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanPHI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanIc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanEs As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanN60 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanFriction As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanDr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_St As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanQt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Fratio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' DataGridView cell values are typed Object, so code that reads DGR or DGV_Gen cells must
    ''' convert them before doing any arithmetic.
    ''' </summary>
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents COL_StartDepth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EndDepth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Color As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanG0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanKsbt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanSuRatio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_meanM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SBTnDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SBTn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevSu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevPhi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevQt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevOCR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevDR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevN60 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevKsbt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevgamma As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevFriction As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevG0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevSuRatio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_stdDevEs As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Bq As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' OpenFileDialog reports the chosen path through FileName only when ShowDialog returns
    ''' DialogResult.OK. After Cancel, no new file has been picked.
    ''' </summary>
    Friend WithEvents OpenFileCPT As System.Windows.Forms.OpenFileDialog
    Friend WithEvents COL_Du As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Q_tn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_ProcessCPT As System.Windows.Forms.Button
    Friend WithEvents COL_Q_t As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TextBox holds only text, so any number typed here must be parsed. Input that is not a
    ''' number makes Double.Parse or Integer.Parse throw, while TryParse returns False instead.
    ''' </summary>
    Friend WithEvents TXT_Nkt As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_TD As System.Windows.Forms.Label
    Friend WithEvents LAB_WD As System.Windows.Forms.Label
    Friend WithEvents TXT_TestDepth As System.Windows.Forms.TextBox
    Friend WithEvents TXT_WaterDepth As System.Windows.Forms.TextBox
    Friend WithEvents TXT_NofSamples As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' When a Button's DialogResult property is set, clicking it closes a form shown with
    ''' ShowDialog and returns that result to the caller.
    ''' </summary>
    Friend WithEvents BTN_Ok As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Export_ToSoils_Average As System.Windows.Forms.Button
    Friend WithEvents BTN_Export_To_SoilsMinusSTD As System.Windows.Forms.Button
    ''' <summary>
    ''' CheckBox.Checked changes either through a user click or through code, and each change raises
    ''' CheckedChanged. A Handles method on these check boxes therefore also runs when code sets the
    ''' value.
    ''' </summary>
    Friend WithEvents CHB2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_ElRef As System.Windows.Forms.TextBox
    Friend WithEvents CHB1 As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Gen As System.Windows.Forms.DataGridView
    Friend WithEvents COL_qc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_fs As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_u2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_qt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Rf As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A TabPage shows inside a TabControl only once it is in that control's TabPages collection,
    ''' and SelectedIndex follows the order of that collection.
    ''' </summary>
    Friend WithEvents TBC_CPT As System.Windows.Forms.TabControl
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' ErrorProvider shows its icon beside a control after SetError is called with a message for
    ''' that control. The icon stays until SetError is called again for the same control with no
    ''' message.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_DeleteCPT As System.Windows.Forms.Button
    Friend WithEvents CHK_ResetSoils As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_RANGE_PERCENT As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These unqualified type names resolve through the imports in scope. They must keep resolving
    ''' to the intended Windows Forms types.
    ''' </summary>
    Friend WithEvents BTN_ImportACS As Button
    Friend WithEvents BTN_ImportGEF As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents LAB_L5 As Label
    Friend WithEvents TXT_Y As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents LAB_L4 As Label
    Friend WithEvents TXT_X As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents LAB_L3 As Label
    Friend WithEvents TXT_Z As TextBox
    Friend WithEvents CHK_Export_ALL As CheckBox
    ''' <summary>
    ''' Unless the designer or code sets it, Checked starts as False, so any export or merge option
    ''' read from these boxes is off until the user ticks it.
    ''' </summary>
    Friend WithEvents CHK_MergeAll As CheckBox

    ''' <summary>
    ''' MyCPT is declared without New, so it is Nothing until something assigns a list. Any access
    ''' before that assignment throws a NullReferenceException.
    ''' </summary>
    Private MyCPT As List(Of CPTlog)
    ''' <summary>
    ''' GetvaluesB starts as False. Being Public, it can be set or read from outside the form, as
    ''' well as from within it.
    ''' </summary>
    Public GetvaluesB As Boolean

    ''' <summary>
    ''' ListIsUpdating starts as False and is Private, so only this form can change it.
    ''' </summary>
    Private ListIsUpdating As Boolean

End Class
End Namespace
