Namespace DEEPEX2014
    Partial Class FRM_TunnelSec
        Inherits System.Windows.Forms.Form

        Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
        Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
        Friend WithEvents LST As System.Windows.Forms.ListBox
        Private WithEvents RBTN_New1 As Elegant.Ui.Button
        Private WithEvents RBTN_Delete1 As Elegant.Ui.Button
        Friend WithEvents Panel3 As System.Windows.Forms.Panel
        Private WithEvents BTNOk As Elegant.Ui.Button
        Friend WithEvents Panel8 As System.Windows.Forms.Panel
        Private WithEvents BTNCancel As Elegant.Ui.Button
        Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
        Friend WithEvents CBX_SHAPE_TYPE As System.Windows.Forms.ComboBox
        Friend WithEvents PAN_MAIN As System.Windows.Forms.Panel
        Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
        Friend WithEvents Label9 As System.Windows.Forms.Label
        Friend WithEvents Label8 As System.Windows.Forms.Label
        Friend WithEvents GRB_DRAW As System.Windows.Forms.GroupBox
        Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
        Private WithEvents BTN_CLONE As Elegant.Ui.Button
        Friend WithEvents DrawWindow As System.Windows.Forms.PictureBox
        Friend WithEvents RenderTimer As System.Windows.Forms.Timer
        Friend WithEvents TAB_sections As System.Windows.Forms.TabControl
        Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
        Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
        Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
        Friend WithEvents BTN_Circ_edit_Final_I As System.Windows.Forms.Button
        Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
        Friend WithEvents GRP_user As System.Windows.Forms.GroupBox
        Friend WithEvents GRPB_segmentLining As System.Windows.Forms.GroupBox
        Private WithEvents BTN_SEG_delete As Elegant.Ui.Button
        Private WithEvents BTN_SEG_add As Elegant.Ui.Button
        Friend WithEvents DGV_linings As System.Windows.Forms.DataGridView
        Friend WithEvents DGV_segments As System.Windows.Forms.DataGridView
        Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents Button1 As System.Windows.Forms.Button
        Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
        Friend WithEvents Label28 As System.Windows.Forms.Label
        Friend WithEvents CBX_cirFinalLining As System.Windows.Forms.ComboBox
        Friend WithEvents GRP_circ_InitialLining As System.Windows.Forms.GroupBox
        Friend WithEvents Label27 As System.Windows.Forms.Label
        Friend WithEvents CBX_cirInitialLining As System.Windows.Forms.ComboBox
        Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
        Friend WithEvents CHK_CircHasInitialLining As System.Windows.Forms.CheckBox
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents LAB_L5 As System.Windows.Forms.Label
        Friend WithEvents TXT_CirR As System.Windows.Forms.TextBox
        Friend WithEvents Label26 As System.Windows.Forms.Label
        Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
        Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
        Friend WithEvents Panel6 As System.Windows.Forms.Panel
        Friend WithEvents LAB_L6 As System.Windows.Forms.Label
        Friend WithEvents TXT_HS_B As System.Windows.Forms.TextBox
        Friend WithEvents Label42 As System.Windows.Forms.Label
        Friend WithEvents Panel7 As System.Windows.Forms.Panel
        Friend WithEvents LAB_L8 As System.Windows.Forms.Label
        Friend WithEvents TXT_HS_H As System.Windows.Forms.TextBox
        Friend WithEvents Label44 As System.Windows.Forms.Label
        Friend WithEvents Panel9 As System.Windows.Forms.Panel
        Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    End Class
End Namespace
