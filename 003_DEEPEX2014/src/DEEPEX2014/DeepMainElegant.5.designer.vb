Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents RBTN_ZoomIn As Elegant.Ui.Button
    Friend WithEvents RBTN_ZoomOut As Elegant.Ui.Button
    Friend WithEvents RBTN_ZoomAll As Elegant.Ui.Button
    Friend WithEvents ButtonGroup2 As Elegant.Ui.ButtonGroup
    Friend WithEvents btnCalcSelected As Elegant.Ui.Button
    Friend WithEvents btnCalcAll As Elegant.Ui.Button
    Friend WithEvents LabelCalculate As Elegant.Ui.Label
    Friend WithEvents CNTM_Tab As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_Right As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CNTM_R_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_R_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_R_Act As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_R_Deact As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents IMGL_DrawParatie As System.Windows.Forms.ImageList
    Friend WithEvents CNTM_Sections As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MNU_Sections_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_Section_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_Section_DEL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_Section_VIEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IMGL_InfoParatie As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PopupMenu1 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_EQ_Semirigid As Elegant.Ui.Button
    Friend WithEvents RBTM__EQ_RichardsShi As Elegant.Ui.Button
    Friend WithEvents RBTM_EQ_WoodAuto As Elegant.Ui.Button
    Friend WithEvents RBTM_EQ_User As Elegant.Ui.Button
    Friend WithEvents PopupMenu2 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_EQ_PAR_Pervious As Elegant.Ui.Button
    Friend WithEvents RBTM_EQ_PAR_Impervious As Elegant.Ui.Button
    Friend WithEvents PopupMenu3 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_Analysis_Conventional As Elegant.Ui.Button
    Friend WithEvents RBTM_Analysis_Paratie As Elegant.Ui.Button
    Friend WithEvents PopupMenu6 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_Drained_Drained As Elegant.Ui.Button
    Friend WithEvents RBTM_Drained_Undrained As Elegant.Ui.Button
    Friend WithEvents RBTM_Drained_SelectUndrained As Elegant.Ui.Button
    Friend WithEvents PopupMenu7 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_Water_Hydrostatic As Elegant.Ui.Button
    Friend WithEvents RBTM_Water_SimpleFlow As Elegant.Ui.Button
    Friend WithEvents RBTM_Water_Flownet As Elegant.Ui.Button
    Friend WithEvents RBTM_Water_UserMode As Elegant.Ui.Button
    Friend WithEvents PopupMenu8 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_DR_D_No As Elegant.Ui.Button
End Class
End Namespace
