Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Friend WithEvents BTN_PassiveSearch2 As Elegant.Ui.Button
    Friend WithEvents Separator71 As Elegant.Ui.Separator
    Friend WithEvents TOG_Show_Ka_Kp_Searches As Elegant.Ui.ToggleButton
    Friend WithEvents MNU_AddNewLinkedSectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BTN_DXF As Elegant.Ui.Button
    Friend WithEvents DRP_EQ_Mode_TwoWalls As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu65 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_EQ_2_AUTO As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_EQ_2_LEFT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_EQ_2RIGHT As Elegant.Ui.ToggleButton
    Friend WithEvents SPLT_NL_Arching As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu66 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_NL_ARCH_YES As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_NL_ARCH_NO As Elegant.Ui.ToggleButton
    Friend WithEvents Separator95 As Elegant.Ui.Separator
    Friend WithEvents TOG_WallDeltaDifferentDrive1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_WallDeltaDifferentDrive2 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator96 As Elegant.Ui.Separator
    Friend WithEvents PAN_WALL_DELTA_DRIVE1 As Elegant.Ui.Panel
    Friend WithEvents RTXT_Wall1_Ddrive As Elegant.Ui.TextBox
    Friend WithEvents PAN_WALL_DELTA_DRIVE2 As Elegant.Ui.Panel
    Friend WithEvents RTXT_Wall2_Drive As Elegant.Ui.TextBox
    Friend WithEvents LAB_WALL1_DELTA As Elegant.Ui.Label
    Friend WithEvents LAB_WALL2_DELTA As Elegant.Ui.Label
    Friend WithEvents Separator97 As Elegant.Ui.Separator
    Friend WithEvents TOG_UseRowesMethod As Elegant.Ui.ToggleButton
    Friend WithEvents SPLT_THRUST As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu67 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_THRUST_AUTO As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_THRUST_MANUAL As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_THRUST_USER As Elegant.Ui.ToggleButton
    Friend WithEvents RBTM_STR_Standard_5 As Elegant.Ui.Button
    Friend WithEvents BTN_DXF2 As Elegant.Ui.Button
    Friend WithEvents BTN_TEST_ACTIVE_CUSTOM As Elegant.Ui.Button
    Friend WithEvents Separator98 As Elegant.Ui.Separator
    Friend WithEvents BTN_SheetPileCorrosion As Elegant.Ui.Button
    Friend WithEvents TOG_SLOPE_AUTO_SETLEFT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLOPE_AUTO_SETRIGHT As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_HydStruts As Elegant.Ui.Button
    Friend WithEvents BTN_Drive_KaKo As Elegant.Ui.Button
    Friend WithEvents RBTM_Water_Balance As Elegant.Ui.Button
    Friend WithEvents BTN_CODEMODE_ASD1989 As Elegant.Ui.Button
End Class
End Namespace
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
