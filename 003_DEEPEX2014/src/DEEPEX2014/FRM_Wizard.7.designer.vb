Namespace DEEPEX2014
Partial Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents TabPage6 As TabPage
    Friend WithEvents CBX_SheetPile1 As ComboBox
    Friend WithEvents CBX_SoldierPile1 As ComboBox
    Friend WithEvents PBX_WallType As PictureBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GRB_2 As GroupBox
    Friend WithEvents CBX_Index As ComboBox
    Friend WithEvents GRB_1 As GroupBox
    Friend WithEvents PBX_Supports As PictureBox
    Friend WithEvents ImageList111 As ImageList
    Friend WithEvents ImageList_Structures2 As ImageList
    Friend WithEvents GRB_6 As GroupBox
    Friend WithEvents GRB_5 As GroupBox
    Friend WithEvents Label11 As Label
    Friend WithEvents PBX_Tie_Setback As PictureBox
    Friend WithEvents LAB_AngleB As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents Label15 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents LAB_Q1 As Label
    Friend WithEvents LAB_L11 As Label
    Friend WithEvents LAB_L12 As Label
    Friend WithEvents LAB_Q2 As Label
    Friend WithEvents LAB_L13 As Label
    Friend WithEvents LAB_Q3 As Label
    Friend WithEvents TBC_Wizard As TabControl
    Friend WithEvents IMGL_TB_Bench As ImageList
    Friend WithEvents DATE_1 As DateTimePicker
End Class
End Namespace
