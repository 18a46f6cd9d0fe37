Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents RTXT_Water_Right As Elegant.Ui.NumericUpDown
    Friend WithEvents BTN_Stage_Add As Elegant.Ui.Button
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents RibbonDrop_DrainedMode As Elegant.Ui.DropDown
    Friend WithEvents _PanelMain As System.Windows.Forms.Panel
    Friend WithEvents SplitContainerMain As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Tool_select As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Erase As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Split As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Tieback As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Strut As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Raker As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Slab As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_FixedSupport As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Spring As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Surcharge As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_PointLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_AddWallSurcharge As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_AddWallLineLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_DrawLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Footing As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_AddBldg As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Excavate As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Backfill As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_AutoDesign As System.Windows.Forms.ToolStripButton
    Friend WithEvents TREE_ALL As System.Windows.Forms.TreeView
    Friend WithEvents SplitContainerCenter As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControlDesignSection As System.Windows.Forms.TabControl
    Friend WithEvents ApplicationMenu1 As Elegant.Ui.ApplicationMenu
    Friend WithEvents ButtonNew As Elegant.Ui.Button
    Friend WithEvents ButtonOpen As Elegant.Ui.Button
    Friend WithEvents ButtonSave As Elegant.Ui.Button
    Friend WithEvents ButtonImport As Elegant.Ui.Button
    Friend WithEvents ButtonPrint As Elegant.Ui.Button
    Friend WithEvents Panel4 As Elegant.Ui.Panel
    Friend WithEvents ButtonGroup1 As Elegant.Ui.ButtonGroup
    Friend WithEvents TabControl4 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents TXT_Anal_PRG As System.Windows.Forms.TextBox
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Friend WithEvents TXT_CalgMSG As System.Windows.Forms.TextBox
    Friend WithEvents RBTN_Show_CF As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Show_Dim As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Show_Assumptions As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_ShowXY As Elegant.Ui.ToggleButton
    Friend WithEvents btnAxesOn2 As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Snap As Elegant.Ui.ToggleButton

End Class
End Namespace
