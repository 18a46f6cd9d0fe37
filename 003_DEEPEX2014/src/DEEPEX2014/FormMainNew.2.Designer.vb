Namespace DEEPEX2014
Partial Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents LAB_FSembed As System.Windows.Forms.Label
    Friend WithEvents TXT_FSembed As System.Windows.Forms.Label
    Friend WithEvents BuildingMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BLDG_ACT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BLDG_DEACT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BLDG_EDIT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_CopyScreen As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_AddSoilChanges As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_Change_FR As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_Change_c As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_Change_Su As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_Change_Eu As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_Change_Any As System.Windows.Forms.MenuItem
    Friend WithEvents MTXT_Command As System.Windows.Forms.MaskedTextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TBC_Stages As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents CNTM_Stages As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MTXT_VAL As System.Windows.Forms.MaskedTextBox
    Friend WithEvents GeneralActMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents Gen_Act As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_Deact As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_Edit1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_FromAct As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_FromDeact As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_BeforeAct As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_BeforeDeact As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_AllAct As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_AllDeact As System.Windows.Forms.MenuItem
    Friend WithEvents TXT_TEST3 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_FSmob As System.Windows.Forms.Label
    Friend WithEvents TXT_FSpasMob As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UNITS As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents CNTM_LayerLines As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Layer_SendBack As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
