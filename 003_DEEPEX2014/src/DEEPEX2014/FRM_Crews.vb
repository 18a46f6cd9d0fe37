' Declares the state of a Windows Forms form: a DataTable, a ConstructionTeam reference, a
' current-section integer, and the controls laid out on it, including a tree view, an older-style
' data grid, text boxes, check boxes and Elegant.Ui buttons spread over a tab control. Declaring
' the controls WithEvents lets Handles clauses bind to whichever instance each field currently
' holds.
Namespace DEEPEX2014
Partial Class FRM_Crews
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Kept at form level so it outlives any single method call; it is Nothing until assigned.
    ''' </summary>
    Private DTable As DataTable
    ''' <summary>
    ''' Typed as the ConstructionTeam class nested in MOD_ProjectManagement; it is Nothing until
    ''' assigned.
    ''' </summary>
    Private MyT As MOD_ProjectManagement.ConstructionTeam

   ''' <summary>
   ''' Elegant.Ui controls sit beside standard System.Windows.Forms controls in the same form.
   ''' </summary>
   Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNCancel2 As Elegant.Ui.Button
    Friend WithEvents BTN_PASS_ALL_CREWS2 As Elegant.Ui.Button
    Friend WithEvents BTN_UPDATE2 As Elegant.Ui.Button
    ''' <summary>
    ''' An Integer field starts at 0, so 0 is the value read before any assignment.
    ''' </summary>
    Private nSectionCur As Integer
    ''' <summary>
    ''' Components added to this container are disposed along with it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
   Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
   Friend WithEvents TAB_1 As System.Windows.Forms.TabPage
   Friend WithEvents TREE_CREWS As System.Windows.Forms.TreeView
   Friend WithEvents LAB_U As System.Windows.Forms.Label
   Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
   Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
   Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
   Friend WithEvents TXT_ID As System.Windows.Forms.TextBox
   Friend WithEvents Label7 As System.Windows.Forms.Label
   Friend WithEvents TXT_DES As System.Windows.Forms.TextBox
   Friend WithEvents Label6 As System.Windows.Forms.Label
   Friend WithEvents Label5 As System.Windows.Forms.Label
   Friend WithEvents TXT_MAT As System.Windows.Forms.TextBox
   Friend WithEvents Label4 As System.Windows.Forms.Label
   Friend WithEvents Label3 As System.Windows.Forms.Label
   Friend WithEvents TXT_Prod As System.Windows.Forms.TextBox
   Friend WithEvents TXT_INST As System.Windows.Forms.TextBox
   Friend WithEvents TXT_Ncrews As System.Windows.Forms.TextBox
   Friend WithEvents Label2 As System.Windows.Forms.Label
   Friend WithEvents TXT_CrewName As System.Windows.Forms.TextBox
   Friend WithEvents Label1 As System.Windows.Forms.Label
   ''' <summary>
   ''' DataGrid is the older Windows Forms grid control, distinct from DataGridView.
   ''' </summary>
   Friend WithEvents DGR_1 As System.Windows.Forms.DataGrid
   Friend WithEvents BTN_ADD_CREW As System.Windows.Forms.Button
   Friend WithEvents BTN_REMOVE_CREW As System.Windows.Forms.Button
   Friend WithEvents TAB_EFF As System.Windows.Forms.TabPage
   Friend WithEvents TAB_NOTES As System.Windows.Forms.TabPage
   Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
   Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
   Friend WithEvents Label8 As System.Windows.Forms.Label
   ''' <summary>
   ''' Text boxes hold strings, so numbers typed into these E0/E1 boxes must be parsed before any
   ''' calculation.
   ''' </summary>
   Friend WithEvents TXT_W_E0 As System.Windows.Forms.TextBox
   Friend WithEvents Label9 As System.Windows.Forms.Label
   Friend WithEvents Label10 As System.Windows.Forms.Label
   Friend WithEvents TXT_W_E1 As System.Windows.Forms.TextBox
   Friend WithEvents LAB_A1 As System.Windows.Forms.Label
   Friend WithEvents LAB_A2 As System.Windows.Forms.Label
   Friend WithEvents Label11 As System.Windows.Forms.Label
   Friend WithEvents TXT_EX_E1 As System.Windows.Forms.TextBox
   Friend WithEvents TXT_EX_E0 As System.Windows.Forms.TextBox
   Friend WithEvents TXT_SUP_E1 As System.Windows.Forms.TextBox
   Friend WithEvents TXT_SUP_E0 As System.Windows.Forms.TextBox
   Friend WithEvents Label12 As System.Windows.Forms.Label
   Friend WithEvents CHK_Use_Wall_EFF As System.Windows.Forms.CheckBox
   Friend WithEvents CHK_Use_EXC_EFF As System.Windows.Forms.CheckBox
   Friend WithEvents CHK_Use_SUP_EFF As System.Windows.Forms.CheckBox
   Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
   Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
End Namespace
