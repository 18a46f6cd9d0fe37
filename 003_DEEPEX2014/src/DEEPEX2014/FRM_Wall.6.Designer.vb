Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    Friend WithEvents Spassive10BfSwallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CBX_Timber As Elegant.Ui.ComboBox
    Private WithEvents Label69 As Elegant.Ui.Label
    Private WithEvents BTN_WhatIs_Spas As Elegant.Ui.Button
    Private WithEvents GAL_SoldierPiles As Elegant.Ui.Gallery
    Friend WithEvents Panel_temp As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_WallType As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GRB_UnbracedLengthOptions As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_PipeOptions As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_PipeConcreteEffective As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_ConcreteMat As System.Windows.Forms.Panel
    Friend WithEvents PAN_RebarMAT As System.Windows.Forms.Panel
    Friend WithEvents PAN_SteelBeam As System.Windows.Forms.Panel
    Friend WithEvents PAN_SheetPile As System.Windows.Forms.Panel
    Friend WithEvents GRB_DoubleChannelOptions As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_ConcreteRect As System.Windows.Forms.Panel
    Friend WithEvents PAN_PipeThreadReduce As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PAN_PipeType0 As System.Windows.Forms.Panel
    Private WithEvents RB_PipeType_0 As Elegant.Ui.RadioButton
    Friend WithEvents CBX_Pipe As System.Windows.Forms.ComboBox
    Private WithEvents RB_PipeType1 As Elegant.Ui.RadioButton
    Private WithEvents TXT_Pipe_Tp As Elegant.Ui.TextBox
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX61 As System.Windows.Forms.Label
    Private WithEvents TXT_Pipe_OD As Elegant.Ui.TextBox
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX60 As System.Windows.Forms.Label
    Friend WithEvents PAN_Ibeam1 As System.Windows.Forms.Panel
    Friend WithEvents Pan_Ibeam2 As System.Windows.Forms.Panel
    Friend WithEvents GRB_SteelBeamSec As System.Windows.Forms.GroupBox
    Friend WithEvents PICB_Steel_Channel As System.Windows.Forms.PictureBox
    Friend WithEvents PICB_Steel_Pipe As System.Windows.Forms.PictureBox
    Friend WithEvents PAN_Tpanel As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents PAN_ShearPics As System.Windows.Forms.Panel
    Friend WithEvents PIC_Shear_ViewTop As System.Windows.Forms.PictureBox
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents LAB_TopView As System.Windows.Forms.Label
    Friend WithEvents PIC_Shear_ViewElev As System.Windows.Forms.PictureBox
    Friend WithEvents IMGL_ShearElev As System.Windows.Forms.ImageList
    Friend WithEvents IMGL_ShearTop As System.Windows.Forms.ImageList
    Private WithEvents BTN_Beam_Reload As Elegant.Ui.Button
    Private WithEvents BTN_Pipe_ApplySection As Elegant.Ui.Button
    Friend WithEvents LAB_L20 As System.Windows.Forms.Label
    Private WithEvents TXT_Swater As Elegant.Ui.TextBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Private WithEvents Button3 As Elegant.Ui.Button
    Friend WithEvents CNTM_Swater As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FlangeSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PileDiameterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WallSpacingcontinuousWallsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
End Class
End Namespace
