Imports System.Drawing.Imaging
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Tab
Imports DEEPEX2014.FORMS
Imports Elegant.Ui
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Public Class FRM_Struts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Class-level Dim makes this array Private, and it is declared without bounds, so it stays
    ''' Nothing until a ReDim or an assignment gives it elements; code that reads its length or
    ''' indexes it before then fails.
    ''' </summary>
    Dim MyST1() As MOD_Struts.Strut
    ''' <summary>
    ''' As a Public field, any code holding the form can read or set this flag, and it starts as
    ''' False.
    ''' </summary>
    Public GetValues As Boolean

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves every
    ''' Handles-bound handler from the old instance to the new one; a field left Nothing raises no
    ''' events.
    ''' </summary>
    Friend WithEvents CHK_FillWithConcrete As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_Fc As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_Econc As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc1 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents CBX_ConcMat As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SteelMat As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_ManualEdit As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents EfgGroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CHK_ModelAsElastic As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_ApplySection As Elegant.Ui.Button
    Friend WithEvents CBX_SectionsHSS As System.Windows.Forms.ComboBox
    Friend WithEvents RB_HollowSection As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_DoubleMember As System.Windows.Forms.Panel
    Friend WithEvents RB_MemberDouble As System.Windows.Forms.RadioButton
    Friend WithEvents RB_MemberSingle As System.Windows.Forms.RadioButton
    Friend WithEvents PAN_FlangeBrace As System.Windows.Forms.Panel
    Friend WithEvents labLb As System.Windows.Forms.Label
    Friend WithEvents TXT_Lb As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L11 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Hspace As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L10 As System.Windows.Forms.Label
    Friend WithEvents CHK_BraceFlange As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Friend WithEvents BTN_DataBase As Elegant.Ui.Button
    ''' <summary>
    ''' Private to the form and Nothing until something assigns it.
    ''' </summary>
    Private AllText As String

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
End Namespace
