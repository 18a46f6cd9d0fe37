Namespace DEEPEX2014
Partial Class FRM_SummaryPage
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_Lagging As Elegant.Ui.ToggleButton
    Friend WithEvents TAB_Lagging As System.Windows.Forms.TabPage
    Friend WithEvents DGV_Lag As System.Windows.Forms.DataGridView
    Friend WithEvents TOG_Basal As Elegant.Ui.ToggleButton
    Friend WithEvents TAB_Basal As System.Windows.Forms.TabPage
    Friend WithEvents DGV_BasalFS As System.Windows.Forms.DataGridView
    Friend WithEvents COL_BasalCalc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_BasalFS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CloughEIcalc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CloughEI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CloughEIdxmax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CloughDxP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SettleMax1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SETTL_Am As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Avx As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Avz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TOG_Cracking As Elegant.Ui.ToggleButton
    Friend WithEvents TAB_Cracking As System.Windows.Forms.TabPage
    Friend WithEvents DGV_Cracking As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn43 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CR2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CR3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CR4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CR5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CR6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TOG_RT_Wall As Elegant.Ui.ToggleButton
    Friend WithEvents TAB_RTwall As System.Windows.Forms.TabPage
    Friend WithEvents DGV_RT_Wall As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn51 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn52 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn53 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn54 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn55 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn56 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column24 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHK_ReportWallElements As Elegant.Ui.CheckBox
    Friend WithEvents TOG_SlopeOneDS As Elegant.Ui.ToggleButton
    Friend WithEvents TAB_SlopeOneDS As System.Windows.Forms.TabPage

End Class
End Namespace
