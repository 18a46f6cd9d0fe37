Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents RBTM_SCODE_ITA1 As Elegant.Ui.Button
    Friend WithEvents RBTM_SCODE_ITA2 As Elegant.Ui.Button
    Friend WithEvents RBTM_SCODE_ITA3 As Elegant.Ui.Button
    Friend WithEvents RBTM_SCODE_ITA5 As Elegant.Ui.Button
    Friend WithEvents Separator11 As Elegant.Ui.Separator
    Friend WithEvents RBTM_SCODE_UseMulti As Elegant.Ui.Button
    Friend WithEvents Separator21 As Elegant.Ui.Separator
    Friend WithEvents BTN_CurrentSoilCodeSettings As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_GEN_PEN_DOT As Elegant.Ui.Button
    Friend WithEvents Separator79 As Elegant.Ui.Separator
    Friend WithEvents BTN_OptimizeAll As Elegant.Ui.Button
    Friend WithEvents BTN_ImportABIM As Elegant.Ui.Button
    Friend WithEvents RBTN_Hoop_Force As Elegant.Ui.ToggleButton
    Friend WithEvents RBTM_STR_Standard_4 As Elegant.Ui.Button
    Friend WithEvents BTN_SaveAsVersion2012 As Elegant.Ui.Button
    Friend WithEvents BTN_StageCalculations As Elegant.Ui.Button
    Friend WithEvents DRP_STAGES_DEL As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu60 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_Stage_Delete As Elegant.Ui.Button
    Friend WithEvents BTN_Stage_Insert As Elegant.Ui.Button
    Friend WithEvents BTN_Stage_Copy As Elegant.Ui.Button
    Friend WithEvents BTN_Stage_Paste As Elegant.Ui.Button
    Friend WithEvents btnSoilTypes2 As Elegant.Ui.SplitButton
    Friend WithEvents BTN_SoilChangeCommands As Elegant.Ui.Button
    Friend WithEvents Separator80 As Elegant.Ui.Separator
    Friend WithEvents DropDown2 As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu61 As Elegant.Ui.PopupMenu
    Friend WithEvents Separator83 As Elegant.Ui.Separator
    Friend WithEvents BTN_EditWall2 As Elegant.Ui.Button
    Friend WithEvents Separator82 As Elegant.Ui.Separator
    Friend WithEvents BTN_EditTiebacks2 As Elegant.Ui.Button
    Friend WithEvents BTN_EditStruts2 As Elegant.Ui.Button
    Friend WithEvents BTN_EditSlabs2 As Elegant.Ui.Button
    Friend WithEvents BTN_EditHelical2 As Elegant.Ui.Button
    Friend WithEvents BTN_EditWales2 As Elegant.Ui.Button
    Friend WithEvents Separator81 As Elegant.Ui.Separator
    Friend WithEvents BTN_EditMaterials2 As Elegant.Ui.Button
    Friend WithEvents Separator2 As Elegant.Ui.Separator
    Friend WithEvents BTN_SLP_SUR_AUTO As Elegant.Ui.Button
    Friend WithEvents Tab3D As System.Windows.Forms.TabPage
    Friend WithEvents TREE_3D As System.Windows.Forms.TreeView
    Friend WithEvents GRB_3DWiz As System.Windows.Forms.GroupBox
    Friend WithEvents Separator3 As Elegant.Ui.Separator
    Friend WithEvents BTN_WaleSections As Elegant.Ui.Button
    Friend WithEvents TOG_ADD_3DSTRUT As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_Calculate3D_Frames As Elegant.Ui.Button
End Class
End Namespace
