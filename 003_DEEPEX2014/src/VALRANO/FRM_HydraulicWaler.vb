' Declares the controls and shared fields of a Windows Forms dialog for editing a list of
' hydraulic wales. A list box holds the entries, with new and delete buttons beside it. Tabs of
' text boxes, check boxes and combo boxes describe a selected entry: name, jack type and
' description, lengths, rated forces, moments, joint data and joint shear capacities. OK and
' Cancel buttons close the dialog. The class is Partial, and GetValues, nSelected and Lindx are
' Public, so other code can read or set them.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_HydraulicWaler
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is a Friend WithEvents field. Any code in the same assembly can reach it.
    ''' Because of WithEvents, assigning a new control to the field moves any Handles-clause
    ''' handlers from the old instance to the new one.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Its entries are positions in a list, so a ListBox index of -1 means no row is selected.
    ''' </summary>
    Friend WithEvents LST_Wales As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Most buttons here are Elegant.Ui.Button, but BTN_FreeColor is a plain
    ''' System.Windows.Forms.Button. Code that treats the buttons alike must not assume a single
    ''' button type.
    ''' </summary>
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' The two tab pages split the fields of one entry, and controls on a hidden tab still hold
    ''' their values.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_C As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseMultBeams As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Despite its TXT_ prefix this is a Label, not a TextBox, so the user cannot type into it.
    ''' </summary>
    Friend WithEvents TXT_LC As System.Windows.Forms.Label
    ''' <summary>
    ''' TextBox contents are strings, so numeric fields such as this count must be parsed before
    ''' use. Empty or non-numeric text must be handled by whatever code reads it.
    ''' </summary>
    Friend WithEvents TXT_Nbeams As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_MainEdit As Elegant.Ui.Button
    Friend WithEvents TXT_MainSection As System.Windows.Forms.TextBox
    Friend WithEvents PAN_MULT2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYDout As System.Windows.Forms.TextBox
    Friend WithEvents BTN_HYDout As Elegant.Ui.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYDinn As System.Windows.Forms.TextBox
    Friend WithEvents BTN_HYDinner As Elegant.Ui.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_JackType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYD_Lmin As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This label's name is just the LAB_ prefix, and it is used as it stands.
    ''' </summary>
    Friend WithEvents LAB_ As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYD_Lmax As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_RatedStrength As System.Windows.Forms.Panel
    Friend WithEvents LAB_F1 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TXT_Fall As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LAB_F2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Fmax As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYD_Lout As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LAB_M2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYDout_Mall As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LAB_M1 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYDout_Mult As System.Windows.Forms.TextBox
    Friend WithEvents PAN_TRANS As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_TRANS As System.Windows.Forms.TextBox
    Friend WithEvents BTN_TRANS_EDIT As Elegant.Ui.Button
    Friend WithEvents CHK_UseTrans As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents LAB_M5 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_JointMall As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents LAB_M4 As System.Windows.Forms.Label
    Friend WithEvents TXT_JointMult As System.Windows.Forms.TextBox
    ''' <summary>
    ''' An ErrorProvider shows an icon with a message beside a control after SetError is called for
    ''' it. Passing an empty message removes the icon.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_FreeColor As System.Windows.Forms.Button
    ''' <summary>
    ''' A ColorDialog's Color property holds the chosen color only after ShowDialog returns
    ''' DialogResult.OK. On Cancel, the earlier Color remains.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_Manufacturer As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ltrans As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lpin As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lstandard As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    ''' <summary>
    ''' This second list box is separate from LST_Wales, and its selection index is independent of
    ''' nSelected.
    ''' </summary>
    Friend WithEvents LST_STDL As System.Windows.Forms.ListBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents BTN_AddSTDL As Elegant.Ui.Button
    Friend WithEvents BTN_DEL_STDL As Elegant.Ui.Button
    ''' <summary>
    ''' BTN_DataBaseSave and BTN_DataBase form one pair of database buttons, and BTN_JackToDabase
    ''' and BTN_JackFromDatabase form another for the jack data.
    ''' </summary>
    Friend WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Friend WithEvents BTN_DataBase As Elegant.Ui.Button
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_ShowJoint As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents LAB_M7 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TXT_JointMout_all As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents LAB_M6 As System.Windows.Forms.Label
    Friend WithEvents TXT_JointMout_ULT As System.Windows.Forms.TextBox
    Friend WithEvents PAN_JackSecs As System.Windows.Forms.Panel
    ''' <summary>
    ''' The start, main and end joint settings each pair a ComboBox with an edit button. This check
    ''' box sits with the end pair.
    ''' </summary>
    Friend WithEvents CHK_EnableEndJoint As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_JD_END As Elegant.Ui.Button
    Friend WithEvents BTN_JD_MAIN As Elegant.Ui.Button
    Friend WithEvents BTN_JD_START As Elegant.Ui.Button
    Friend WithEvents CBX_JD_END As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_JD_START As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_JD_MAIN As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' This check box sits beside the inner hydraulic fields TXT_HYDinn and BTN_HYDinner.
    ''' </summary>
    Friend WithEvents CHK_HYDinn_Double As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_JackDES As System.Windows.Forms.TextBox
    Friend WithEvents BTN_JackToDabase As Elegant.Ui.Button
    Friend WithEvents BTN_JackFromDatabase As Elegant.Ui.Button
    ''' <summary>
    ''' This check box is declared alongside PAN_JOINT_VCAP and the two joint shear capacity text
    ''' boxes in it.
    ''' </summary>
    Friend WithEvents CHK_SpecifyJointShearCap As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_JOINT_VCAP As System.Windows.Forms.Panel
    Friend WithEvents LAB_F3 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TXT_VCAP_JALL As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents LAB_F4 As System.Windows.Forms.Label
    Friend WithEvents TXT_VCAP_JULT As System.Windows.Forms.TextBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel

    ''' <summary>
    ''' A Boolean field starts as False until code sets it, so a reader that checks it before any
    ''' assignment sees False.
    ''' </summary>
    Public GetValues As Boolean
    ''' <summary>
    ''' An Integer field starts at 0, which is also the index of the first list entry. A value of 0
    ''' alone therefore does not show that nothing was chosen, unlike the -1 a ListBox reports.
    ''' </summary>
    Public nSelected As Integer

    Private HW As List(Of MOD_HydraulicWales.HydraulicWale)
    ''' <summary>
    ''' This public list has no initializer, so it is Nothing until code assigns a list. Reading
    ''' Count or adding to it before then raises a NullReferenceException.
    ''' </summary>
    Public Lindx As List(Of Double)
End Class
End Namespace
