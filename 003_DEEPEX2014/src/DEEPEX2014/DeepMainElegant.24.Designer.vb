Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_FEM_DISP_DZ As Elegant.Ui.ToggleButton
    Friend WithEvents Separator132 As Elegant.Ui.Separator
    Friend WithEvents TOG_FEM_DISP_ARROWS_SHOWVALS As Elegant.Ui.ToggleButton
    Friend WithEvents RTB_AutoFHWA As Elegant.Ui.Button
    Friend WithEvents RTB_BS8081_1989 As Elegant.Ui.Button
    Friend WithEvents BTN_AASHTO_GSBTW2 As Elegant.Ui.Button
    Friend WithEvents BTN_AASHTO_GFRP2 As Elegant.Ui.Button
    Friend WithEvents Separator133 As Elegant.Ui.Separator
    Friend WithEvents Separator134 As Elegant.Ui.Separator
    Friend WithEvents BTN_WaveOptions As Elegant.Ui.Button
    Friend WithEvents RBTN_Results_WavePressures As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_WAVE_OPTS As Elegant.Ui.Button
    Friend WithEvents BTN_InsertWallOnLeft As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_GEN_BS_6349 As Elegant.Ui.Button
    Friend WithEvents TOG_TIDAL As Elegant.Ui.ToggleButton
    Friend WithEvents SPLT_BEARING_CAP As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu75 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_BC_Vesic_1973 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_BC_Meyerhoff_1963 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_BC_HANSEN_1970 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_BC_EC7 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ADD_RAKER_PILE As Elegant.Ui.ToggleButton
    Private WithEvents Separator135 As Elegant.Ui.Separator
    Private WithEvents TOG_DAMAGE_COST_DO_NOT_PERFORM As Elegant.Ui.CheckBox
    Private WithEvents TXT_FS_Shaft As Elegant.Ui.TextBox
    Private WithEvents TXT_FS_Bearing As Elegant.Ui.TextBox
    Private WithEvents Separator136 As Elegant.Ui.Separator
    Private WithEvents TOG_UTL_CONTOURS_NO As Elegant.Ui.ComboBox
    Friend WithEvents BTN_TUNNEL_SECTIONS As Elegant.Ui.Button
    Friend WithEvents Separator137 As Elegant.Ui.Separator
    Friend WithEvents TOG_DRAW_TUNNEL As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DRAW_TUNNEL_3D As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_GEN_CONNECTIONS_3D As Elegant.Ui.Button
    Friend WithEvents BTN_DriveCTA As Elegant.Ui.Button
    Friend WithEvents Separator138 As Elegant.Ui.Separator
    Friend WithEvents TOG_EnableMultiThread As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents BTN_GenerateEndPlatesStruts As Elegant.Ui.Button
    Friend WithEvents btn_save_xml As Elegant.Ui.Button
    Friend WithEvents btnTestXMLopen As Elegant.Ui.Button
    Friend WithEvents TabSensitivity As Elegant.Ui.RibbonTabPage
    Friend WithEvents RibbonGroup10 As Elegant.Ui.RibbonGroup
End Class
End Namespace
