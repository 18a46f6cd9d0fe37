Namespace DEEPEX2014
Partial Class FRM_HydraulicStruts
    Inherits System.Windows.Forms.Form

    Friend WithEvents CBX_Units As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_Dhyd As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX20 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents PAN_RatedStrength As System.Windows.Forms.Panel
    Friend WithEvents CHK_HasRatedStrength As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_L As System.Windows.Forms.DataGridView
    Friend WithEvents COL_LL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LEFT As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DGV_R As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents COL_RL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_RIGHT As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_CAP As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents CVP As correlationControl.CorrelationValuePicker
    Friend WithEvents DataGridViewButtonColumn1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BTN_EndPL As Elegant.Ui.Button
    Friend WithEvents BTN_Strut1PL As Elegant.Ui.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Strut2PL As Elegant.Ui.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BTN_StartPL As Elegant.Ui.Button
    Friend WithEvents CBX_JackType As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_FLUIDS As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_DhydInner As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX23 As System.Windows.Forms.Label
    Friend WithEvents BTN_EditEndConnector As Elegant.Ui.Button
    Friend WithEvents BTN_EditStartConnector As Elegant.Ui.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents LST_STDL As System.Windows.Forms.ListBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BTN_AddSTDL As Elegant.Ui.Button
    Friend WithEvents BTN_DEL_STDL As Elegant.Ui.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lstandard As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYD_Lmin As System.Windows.Forms.TextBox
    Friend WithEvents LAB_ As System.Windows.Forms.Label
    Friend WithEvents LAB_L12 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYD_Lmax As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
End Namespace
