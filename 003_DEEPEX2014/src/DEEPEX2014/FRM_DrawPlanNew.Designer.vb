Namespace DEEPEX2014
Partial Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents RightMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents R_ACT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents R_DEACT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents R_EDIT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CTNM_Right As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CTNM_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLR_Print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TBC_Stages As System.Windows.Forms.TabControl

    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents STB As System.Windows.Forms.StatusBar
    Friend WithEvents Stage As System.Windows.Forms.StatusBarPanel
    Friend WithEvents X As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Y As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Command As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MouseIsOver As System.Windows.Forms.StatusBarPanel
    Friend WithEvents LEVEL As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Scale As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MTXT_Command As System.Windows.Forms.MaskedTextBox
    Friend WithEvents UNITS As System.Windows.Forms.StatusBarPanel
    Friend WithEvents SupportMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents ActivateSupport As System.Windows.Forms.MenuItem
    Friend WithEvents DeactivateSupport As System.Windows.Forms.MenuItem
    Friend WithEvents EditSupport As System.Windows.Forms.MenuItem
    Friend WithEvents PrestressSupport As System.Windows.Forms.MenuItem
    Friend WithEvents Menu6 As System.Windows.Forms.MenuItem
    Friend WithEvents ActivateFromStage As System.Windows.Forms.MenuItem
    Friend WithEvents DeactivateFromStage As System.Windows.Forms.MenuItem
    Friend WithEvents Menu7 As System.Windows.Forms.MenuItem
    Friend WithEvents ActivateBeforeStage As System.Windows.Forms.MenuItem
    Friend WithEvents DeactivateBeforeStage As System.Windows.Forms.MenuItem
    Friend WithEvents Menu8 As System.Windows.Forms.MenuItem
    Friend WithEvents ActivateAllStages As System.Windows.Forms.MenuItem
    Friend WithEvents DeactivateAllStages As System.Windows.Forms.MenuItem
    Friend WithEvents ShowXMLcalcs As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_ReplicateSupportLevel As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_OptStrutsFromExist As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_ActPrevious As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_DeactPreviousStage As System.Windows.Forms.MenuItem
    Friend WithEvents GMP As GMap.NET.WindowsForms.GMapControl
    Friend WithEvents CNTM_Sections As System.Windows.Forms.ContextMenuStrip

    Friend WithEvents ViewSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoordinatesSelectionBox As Elegant.Ui.ListBox
    Friend WithEvents PointSelection As Elegant.Ui.ListBox
    Friend WithEvents CNTM_SubwayAlignment As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CNTM_SUB_ELEV_PROFILE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_SUB_Genarate3D As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
