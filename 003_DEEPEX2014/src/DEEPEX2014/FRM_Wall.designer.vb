Namespace DEEPEX2014

    Partial Class FRM_Wall
        Inherits System.Windows.Forms.Form

        Friend WithEvents CNTM_AddRow As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents AddRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents LAB_L6 As System.Windows.Forms.Label
        Friend WithEvents Label85 As System.Windows.Forms.Label
        Friend WithEvents LAB_L5 As System.Windows.Forms.Label
        Friend WithEvents Label22 As System.Windows.Forms.Label
        Friend WithEvents LAB_L4 As System.Windows.Forms.Label
        Friend WithEvents Label21 As System.Windows.Forms.Label
        Friend WithEvents LAB_L1 As System.Windows.Forms.Label
        Friend WithEvents Label12 As System.Windows.Forms.Label
        Friend WithEvents GRB_UserBeams As System.Windows.Forms.GroupBox
        Friend WithEvents DGR1 As System.Windows.Forms.DataGridView
        Friend WithEvents PBX_WallType As System.Windows.Forms.PictureBox
        Friend WithEvents D_rt As System.Windows.Forms.Label
        Friend WithEvents LAB_D8 As System.Windows.Forms.Label
        Friend WithEvents D_Zyy As System.Windows.Forms.Label
        Friend WithEvents LAB_SX4 As System.Windows.Forms.Label
        Friend WithEvents LAB_SX3 As System.Windows.Forms.Label
        Friend WithEvents D_Zxx As System.Windows.Forms.Label
        Friend WithEvents D_Cw As System.Windows.Forms.Label
        Friend WithEvents LAB_Cw As System.Windows.Forms.Label
        Friend WithEvents LAB_I3 As System.Windows.Forms.Label
        Friend WithEvents D_J As System.Windows.Forms.Label
        Friend WithEvents LAB_WL1 As System.Windows.Forms.Label
        Friend WithEvents Label98 As System.Windows.Forms.Label
        Friend WithEvents D_ry As System.Windows.Forms.Label
        Friend WithEvents LAB_D5 As System.Windows.Forms.Label
        Friend WithEvents LAB_D3 As System.Windows.Forms.Label
        Friend WithEvents D_rx As System.Windows.Forms.Label
        Friend WithEvents PICB_Steel_Ibeam As System.Windows.Forms.PictureBox
        Friend WithEvents LAB_D7 As System.Windows.Forms.Label
        Friend WithEvents Label30 As System.Windows.Forms.Label
        Friend WithEvents LAB_D6 As System.Windows.Forms.Label
        Friend WithEvents LabelTw As System.Windows.Forms.Label
        Friend WithEvents LAB_D4 As System.Windows.Forms.Label
        Friend WithEvents TXT_tfLab As System.Windows.Forms.Label
        Friend WithEvents LAB_D2 As System.Windows.Forms.Label
        Friend WithEvents D_bf As System.Windows.Forms.Label
        Friend WithEvents D_Syy As System.Windows.Forms.Label
        Friend WithEvents LAB_SX2 As System.Windows.Forms.Label
        Friend WithEvents LAB_SX1 As System.Windows.Forms.Label
        Friend WithEvents D_Sxx As System.Windows.Forms.Label
        Friend WithEvents D_Iyy As System.Windows.Forms.Label
        Friend WithEvents LAB_I2 As System.Windows.Forms.Label
        Friend WithEvents LAB_I1 As System.Windows.Forms.Label
        Friend WithEvents D_Ixx As System.Windows.Forms.Label
        Friend WithEvents LAB_A1 As System.Windows.Forms.Label
        Friend WithEvents Label39 As System.Windows.Forms.Label
        Friend WithEvents LAB_D1 As System.Windows.Forms.Label
        Friend WithEvents D_D As System.Windows.Forms.Label
        Friend WithEvents LAB_L8 As System.Windows.Forms.Label
        Friend WithEvents Label103 As System.Windows.Forms.Label
        Friend WithEvents TXT_SheetInfo As System.Windows.Forms.Label
        Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
        Friend WithEvents LAB_D12 As System.Windows.Forms.Label
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents LAB_D11 As System.Windows.Forms.Label
        Friend WithEvents Label40 As System.Windows.Forms.Label
        Friend WithEvents LAB_D10 As System.Windows.Forms.Label
        Friend WithEvents Label42 As System.Windows.Forms.Label
        Friend WithEvents LAB_SXL1 As System.Windows.Forms.Label
        Friend WithEvents Label48 As System.Windows.Forms.Label
        Friend WithEvents LAB_IL1 As System.Windows.Forms.Label
        Friend WithEvents Label52 As System.Windows.Forms.Label
        Friend WithEvents LAB_AL1 As System.Windows.Forms.Label
        Friend WithEvents Label54 As System.Windows.Forms.Label
        Friend WithEvents LAB_D9 As System.Windows.Forms.Label
        Friend WithEvents Label56 As System.Windows.Forms.Label
        Friend WithEvents Label35 As System.Windows.Forms.Label
        Friend WithEvents LAB_D23 As System.Windows.Forms.Label
        Friend WithEvents Label26 As System.Windows.Forms.Label
        Friend WithEvents LAB_D22 As System.Windows.Forms.Label
        Friend WithEvents LAB_A6 As System.Windows.Forms.Label
        Friend WithEvents Label18 As System.Windows.Forms.Label
        Friend WithEvents Label20 As System.Windows.Forms.Label
        Friend WithEvents LAB_D17 As System.Windows.Forms.Label
        Friend WithEvents LAB_D18 As System.Windows.Forms.Label
        Friend WithEvents Label79 As System.Windows.Forms.Label
        Friend WithEvents Label46 As System.Windows.Forms.Label
    End Class

End Namespace
