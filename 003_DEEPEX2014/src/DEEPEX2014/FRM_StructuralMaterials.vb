' Declares the field state of a Windows Forms dialog for structural materials. Because the class
' is partial, every other part of the same class shares these fields. The controls sit on tab
' pages, lists and text boxes covering concrete, rebar, user, timber and GFRP entries. Each
' control is declared WithEvents, so Handles clauses can bind to it. Alongside them sit arrays of
' StructuralMaterial records, Integer arrays, a file-name string and a public GetVals flag, which
' start as Nothing, Nothing and False until code assigns them.
Imports MOD_GFRP_Material
Imports MOD_Materials
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_StructuralMaterials
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds non-visual components such as ErrorProvider1 so they can be disposed together with the
    ''' form; it is Nothing until assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents fields let Handles clauses follow the field. Assigning a different control to a
    ''' field moves its handlers to the new control, and setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents TXT_C_Ft As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LAB_FC1 As System.Windows.Forms.Label
    Friend WithEvents LAB_G1 As System.Windows.Forms.Label
    Friend WithEvents TXT_C_Name As System.Windows.Forms.TextBox
    Friend WithEvents LAB_FC2 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_C_g As System.Windows.Forms.TextBox
    Friend WithEvents Tab_Rebar As System.Windows.Forms.TabPage
    Friend WithEvents BTN_Add_RebarSteel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BTN_Import_RebarSteel As System.Windows.Forms.Button
    Friend WithEvents CBX_RebarStandard As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_RebarSteel As System.Windows.Forms.ComboBox
    Friend WithEvents LST_REB As System.Windows.Forms.ListBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_R_Name As System.Windows.Forms.TextBox
    Friend WithEvents TXT_R_Fy As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TXT_R_E As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc5 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc6 As System.Windows.Forms.Label
    Friend WithEvents Tab_User As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc7 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TXT_UserE As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents LST_User As System.Windows.Forms.ListBox
    Friend WithEvents TXT_User_Name As System.Windows.Forms.TextBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents LAB_g4 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TXT_W_g As System.Windows.Forms.TextBox
    Friend WithEvents TXT_W_Fvu As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc12 As System.Windows.Forms.Label
    Friend WithEvents TXT_W_Ftu As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc11 As System.Windows.Forms.Label
    Friend WithEvents LST_WOOD As System.Windows.Forms.ListBox
    Friend WithEvents TXT_W_Fbu As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_W_E As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc10 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc13 As System.Windows.Forms.Label
    ''' <summary>
    ''' These buttons come from the Elegant.Ui library rather than System.Windows.Forms, so their
    ''' events and properties follow that library's Button type.
    ''' </summary>
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNDelete As Elegant.Ui.Button
    Friend WithEvents BTNNew As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    ''' <summary>
    ''' An ErrorProvider shows an icon and message next to a control when an error text is set for
    ''' it, and it has no effect until a control is given one.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_ST_PoissonV As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_CONC_Poisson As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TXT_W_Fcu As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc14 As System.Windows.Forms.Label
    Friend WithEvents BTN_TIMBER_DEFAULT As Elegant.Ui.Button
    Friend WithEvents TXT_W_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabPageGFRP As System.Windows.Forms.TabPage
    Friend WithEvents GRB_GFRP As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The grid's columns are the two DataGridViewTextBoxColumn fields below, so cell values are
    ''' held as text and must be parsed before numeric use.
    ''' </summary>
    Friend WithEvents DGV_GFRP As System.Windows.Forms.DataGridView
    Friend WithEvents COL_DIAM_GFRP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_GFRP_Fy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TXT_GFRP_E As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents LAB_E_GFRP As System.Windows.Forms.Label
    Friend WithEvents TXT_GFRP_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents LST_GFRP As System.Windows.Forms.ListBox
    Friend WithEvents TXT_R_eRU As System.Windows.Forms.TextBox
    Friend WithEvents Label37bb As System.Windows.Forms.Label
    Friend WithEvents Label37b As System.Windows.Forms.Label

    ''' <summary>
    ''' These three material arrays and the ones below are declared without bounds, so they are
    ''' Nothing until assigned or ReDim'd. Indexing them or reading their Length before that raises
    ''' a NullReferenceException.
    ''' </summary>
    Private STM_Steel() As StructuralMaterial
    Private STM_Conc() As StructuralMaterial
    Private STM_Rebar() As StructuralMaterial

    ''' <summary>
    ''' Declaring two arrays on one line gives each its own type. MSnames holds strings, not
    ''' StructuralMaterial records, and nothing links its length to that of Msteel.
    ''' </summary>
    Private Msteel() As StructuralMaterial, MSnames() As String
    Private Mconc() As StructuralMaterial
    Private Mrebar() As StructuralMaterial
    Private Muser() As StructuralMaterial
    Private Mwood() As StructuralMaterial
    ''' <summary>
    ''' These Integer arrays start as Nothing like the material arrays, so the same assignment rule
    ''' applies before any element is read.
    ''' </summary>
    Private MCindex() As Integer
    Private MSindex() As Integer
    Private MRindex() As Integer
    Private MUindex() As Integer
    Private MWindex() As Integer
    ''' <summary>
    ''' Defaults to Nothing, not an empty string, so code that builds a path from it must set it
    ''' first.
    ''' </summary>
    Private tempDataFile As String
    ''' <summary>
    ''' A public field that starts as False. Whoever holds the form instance can read or set it
    ''' directly, with no property logic in between.
    ''' </summary>
    Public GetVals As Boolean
End Class
End Namespace
