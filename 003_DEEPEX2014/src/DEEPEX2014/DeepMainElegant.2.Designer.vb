Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents RibbonGroup38 As Elegant.Ui.RibbonGroup
    Friend WithEvents RBTN_Results_ShowMinMax As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Envelope As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonGroup44 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup45 As Elegant.Ui.RibbonGroup
    Friend WithEvents RBTN_ShowWarnings As Elegant.Ui.Button
    Friend WithEvents RBTN_ShowSummaryALL As Elegant.Ui.Button
    Friend WithEvents RBTN_ShowSummary As Elegant.Ui.Button
    Friend WithEvents RibbonGroup46 As Elegant.Ui.RibbonGroup
    Friend WithEvents RBTN_Print_Screen As Elegant.Ui.Button
    Friend WithEvents RibbonGroupBefRawData As Elegant.Ui.RibbonGroup
    Friend WithEvents RBTN_PAR_ShowInput As Elegant.Ui.Button
    Friend WithEvents RBTN_PAR_ShowOutput As Elegant.Ui.Button
    Friend WithEvents RBTN_PAR_ShowXYE As Elegant.Ui.Button
    Friend WithEvents CHK_Paratie_CopyToDirectory As Elegant.Ui.CheckBox
    Friend WithEvents RibbonGroup_Conventional_WallEmbed As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup_Paratie_Zcut As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup_Conventional_Basal As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup53 As Elegant.Ui.RibbonGroup
    Friend WithEvents CHK_UseZcut As Elegant.Ui.CheckBox
    Friend WithEvents TXT_Zcut As Elegant.Ui.TextBox
    Friend WithEvents RibbonGroup54 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup55 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup56 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup_Conventional_OptimizeToe As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup58 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup59 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup60 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonDrop_SteelCode_Allow As Global.Elegant.Ui.DropDown
    Friend WithEvents RDROP_STR_Standard As Global.Elegant.Ui.DropDown
    Friend WithEvents RBTN_CONC_Code As Global.Elegant.Ui.DropDown
    Friend WithEvents CHK_Use_WallFS As Elegant.Ui.CheckBox
    Friend WithEvents CHK_IncludeAxial As Elegant.Ui.CheckBox
    Friend WithEvents RTXT_Wall_STR_FS As Elegant.Ui.TextBox
    Friend WithEvents RBTN_OptimizeOptions As Elegant.Ui.Button
    Friend WithEvents CHK_Optimize_Supports As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Optimize_Wall As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Toe_AutoDesign As Elegant.Ui.CheckBox
    Friend WithEvents TXT_ToeMinFS As Elegant.Ui.TextBox
    Friend WithEvents RTXT_TOE_DL As Elegant.Ui.TextBox
    Friend WithEvents RibbonGroup61 As Elegant.Ui.RibbonGroup
    Friend WithEvents btnGRID As Elegant.Ui.ToggleButton
End Class
End Namespace
