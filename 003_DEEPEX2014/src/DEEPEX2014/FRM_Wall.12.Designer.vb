Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    Friend WithEvents LAB_L103 As System.Windows.Forms.Label
    Private WithEvents TXT_COR_Sxx As Elegant.Ui.TextBox
    Friend WithEvents Label13c As System.Windows.Forms.Label
    Private WithEvents TXT_COR_Ixx As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_B As Elegant.Ui.TextBox
    Friend WithEvents Label25c As System.Windows.Forms.Label
    Friend WithEvents LAB_L104 As System.Windows.Forms.Label
    Friend WithEvents LAB_SXX101 As System.Windows.Forms.Label
    Friend WithEvents Label14C As System.Windows.Forms.Label
    Friend WithEvents LAB_A12 As System.Windows.Forms.Label
    Private WithEvents TXT_COR_tSKIN As Elegant.Ui.TextBox
    Friend WithEvents Label32c As System.Windows.Forms.Label
    Friend WithEvents LAB_L105 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX102 As System.Windows.Forms.Label
    Friend WithEvents Label15c As System.Windows.Forms.Label
    Friend WithEvents Label105c As System.Windows.Forms.Label
    Private WithEvents TXT_COR_SideFlangeH As Elegant.Ui.TextBox
    Friend WithEvents LAB_IX101 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX107 As System.Windows.Forms.Label
    Friend WithEvents Label107c As System.Windows.Forms.Label
    Friend WithEvents Label16c As System.Windows.Forms.Label
    Private WithEvents TXT_COR_EndFlangeH As Elegant.Ui.TextBox
    Private WithEvents Label23c As Elegant.Ui.Label
    Friend WithEvents LAB_FY100 As System.Windows.Forms.Label
    Private WithEvents TXT_COR_fySkin As Elegant.Ui.TextBox
    Friend WithEvents Label19C As System.Windows.Forms.Label
    Friend WithEvents PAN_COR_NAME As System.Windows.Forms.Panel
    Friend WithEvents CBX_CorrugatedSheetName As System.Windows.Forms.ComboBox
    Private WithEvents Label722 As Elegant.Ui.Label
    Private WithEvents BTN_BoltDefault As Elegant.Ui.Button
    Friend WithEvents LAB_DX109 As System.Windows.Forms.Label
    Friend WithEvents TXT_BoltDistance As System.Windows.Forms.TextBox
    Friend WithEvents Label17c As Elegant.Ui.Label
    Friend WithEvents LAB_FY104 As System.Windows.Forms.Label
    Friend WithEvents TXT_BoltFy As System.Windows.Forms.TextBox
    Friend WithEvents Label31c As Elegant.Ui.Label
    Friend WithEvents LAB_FY103 As System.Windows.Forms.Label
    Private WithEvents TXT_COR_skinFu As Elegant.Ui.TextBox
    Friend WithEvents Label106C As System.Windows.Forms.Label
    Friend WithEvents Label29c As Elegant.Ui.Label
    Friend WithEvents TXT_COR_MAN As System.Windows.Forms.TextBox
    Friend WithEvents PAN_ModifySections As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_PERM1 As System.Windows.Forms.Label
    Private WithEvents TXT_Permeability As Elegant.Ui.TextBox
    Friend WithEvents LabelPerm As System.Windows.Forms.Label
    Friend WithEvents TAB_FEM3D As TabPage
    Friend WithEvents GRB_FEMPERCENT As GroupBox
    Friend WithEvents GRB_FEM3 As GroupBox
    Friend WithEvents CBX_FEMMODE As ComboBox
    Friend WithEvents LAB_P4 As Label
    Private WithEvents TXT_FEM3D_RATIOA23 As Elegant.Ui.TextBox
    Friend WithEvents Label704 As Label
    Friend WithEvents LAB_P3 As Label
    Private WithEvents TXT_FEM3D_RATIOA13 As Elegant.Ui.TextBox
    Friend WithEvents LAB_702 As Label
    Friend WithEvents LAB_P2 As Label
    Private WithEvents TXT_FEM3D_RATIOI12 As Elegant.Ui.TextBox
    Friend WithEvents Label701 As Label
End Class
End Namespace
