Namespace DEEPEX2014
Partial Class FRM_Footing
    Inherits System.Windows.Forms.Form

    Friend WithEvents DGV_AreaLoads As System.Windows.Forms.DataGridView
    Friend WithEvents COL_ALOAD_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT_ALOAD As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_LinearLoads As System.Windows.Forms.DataGridView
    Friend WithEvents COL_LINELOAD_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT_LINELOAD As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_AddLinearLoad As Elegant.Ui.Button
    Friend WithEvents Tab_slabsprings As System.Windows.Forms.TabPage
    Friend WithEvents DGV_slabsprings As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn2 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_addspring As Elegant.Ui.Button
    Friend WithEvents TabPageLateral As System.Windows.Forms.TabPage
    Friend WithEvents CVP_LATERAL As correlationControl.CorrelationValuePicker
    Friend WithEvents DGV_LAT As System.Windows.Forms.DataGridView
    Friend WithEvents TOG_SHAPE_USER As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SHAPE_OCT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SHAPE_HEX As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SHAPE_TRIG As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SHAPE_CIRC As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SHAPE_RECT As Elegant.Ui.ToggleButton
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CBX_lateralResMethod As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_importPiles As Elegant.Ui.Button
    Friend WithEvents BTN_importPointLoads As Elegant.Ui.Button
    Friend WithEvents BTN_importProperties As Elegant.Ui.Button
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents BTN_REGEN_REINF As Elegant.Ui.Button
    Friend WithEvents GRB_BARS As GroupBox
    Friend WithEvents Panel_Rebars_TopXX As System.Windows.Forms.Panel
    Friend WithEvents Lbl_top_rebars As Label
    Friend WithEvents Label63 As Label
    Friend WithEvents CBX_Rtop_xx As ComboBox
    Friend WithEvents TXT_RTOP_S_xx As TextBox
    Friend WithEvents Label31 As Label
    Friend WithEvents LAB_DX2 As Label
    Friend WithEvents TXT_Ctop_XX As TextBox
    Friend WithEvents Lbl_C As Label
    Friend WithEvents LAB_DX1 As Label
    Friend WithEvents Panel_Rebars_BotXX As Panel
    Friend WithEvents TXT_RBOT_S_xx As TextBox
    Friend WithEvents Label33 As Label
    Friend WithEvents LAB_DX4 As Label
End Class
End Namespace
