Imports System.Drawing.Text
Imports Elegant.Ui
Imports ZedGraph
Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents RibbonGroup30 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroupPanel_WallFriction As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup_Conventional_Methods As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroupPanel24 As Elegant.Ui.RibbonGroup
    Friend WithEvents TXT_DeltaZ As Elegant.Ui.TextBox
    Friend WithEvents LabelDummy6 As Elegant.Ui.Label
    Friend WithEvents Label10 As Elegant.Ui.Label
    Friend WithEvents Label15 As Elegant.Ui.Label
    Friend WithEvents Separator5 As Elegant.Ui.Separator
    Friend WithEvents RibbonDrop_Wall1_D As Elegant.Ui.DropDown
    Friend WithEvents RibbonDrop_Drive_FrictionMode As Elegant.Ui.DropDown
    Friend WithEvents RibbonDrop_RES_FrictionMode As Elegant.Ui.DropDown
    Friend WithEvents RTXT_Wall1_D As Elegant.Ui.TextBox
    Friend WithEvents Separator4 As Elegant.Ui.Separator
    Friend WithEvents RibbonDrop_Wall2_D As Elegant.Ui.DropDown
    Friend WithEvents RibbonDrop_Drive_FrictionMode2 As Elegant.Ui.DropDown
    Friend WithEvents RibbonDrop_RES_FrictionMode2 As Elegant.Ui.DropDown
    Friend WithEvents RTXT_Wall2_D As Elegant.Ui.TextBox
    Friend WithEvents RibbonDrop_SupportModel As Elegant.Ui.DropDown
    Friend WithEvents RibbonDropDown_Cantilever As Elegant.Ui.DropDown
    Friend WithEvents RBTN_StageMethods As Elegant.Ui.Button
    Friend WithEvents RibbonGroup_Results_Stability As Elegant.Ui.RibbonGroup
    Friend WithEvents RBTN_Results_WallFS As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Global As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_GlobalContours As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_GlobalSlices As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Moment As Elegant.Ui.RibbonGroup
    Friend WithEvents RBTN_Results_WallM As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Shear As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Displacement As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_SupportR As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonGroup36 As Elegant.Ui.RibbonGroup
    Friend WithEvents RBTN_Results_Sht_Wall As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Svt_Wall As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Sve_Wall As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_q As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_EQ As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Uwall As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonGroup_Results_SoilMass As Elegant.Ui.RibbonGroup
    Friend WithEvents RBTN_Results_Ucontours As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Whead As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_WaterGrid As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_UpliftFS As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_SVTcontours As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_SveContours As Elegant.Ui.ToggleButton
End Class
End Namespace
