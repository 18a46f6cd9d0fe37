Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents RBTM_DR_D_Coulomb As Elegant.Ui.Button
    Friend WithEvents PopupMenu9 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_RES_D_Ignore As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_D_Coulomb As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_D_Caquot As Elegant.Ui.Button
    Friend WithEvents RBTM_RED_D_Lancellotta As Elegant.Ui.Button
    Friend WithEvents PopupMenu10 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_DR_D_No2 As Elegant.Ui.Button
    Friend WithEvents RBTM_DR_D_Coulomb2 As Elegant.Ui.Button
    Friend WithEvents PopupMenu11 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_RES_D_Ignore2 As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_D_Columb2 As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_D_Caquot2 As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_D_Lancellotta2 As Elegant.Ui.Button
    Friend WithEvents PopupMenu12 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_Drive_Ka As Elegant.Ui.Button
    Friend WithEvents RBTM_Drive_Ko As Elegant.Ui.Button
    Friend WithEvents RBTM_Drive_Peck As Elegant.Ui.Button
    Friend WithEvents RBTM_Drive_CustomTrap As Elegant.Ui.Button
    Friend WithEvents RBTM_Drive_FHWA As Elegant.Ui.Button
    Friend WithEvents RBTM_Drive_TwoStep As Elegant.Ui.Button
    Friend WithEvents RBTM_Drive_User As Elegant.Ui.Button
    Friend WithEvents PopupMenu13 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_SupportMode_Normal As Elegant.Ui.Button
    Friend WithEvents RBTM_SupportMode_Trib As Elegant.Ui.Button
    Friend WithEvents PopupMenu14 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_CANT_Free As Elegant.Ui.Button
    Friend WithEvents RBTM_CANT_Fixed As Elegant.Ui.Button
    Friend WithEvents PopupMenu15 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_DR_Below_Normal As Elegant.Ui.Button
    Friend WithEvents RBTM_DR_Below_Zero As Elegant.Ui.Button
    Friend WithEvents RBTM_DR_Below_Ka As Elegant.Ui.Button
    Friend WithEvents PopupMenu16 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_RES_Kp As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_Ko As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_KoMult As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_KpDivide As Elegant.Ui.Button
    Friend WithEvents RBTM_Analysis_Both As Elegant.Ui.Button
    Friend WithEvents PopupMenu17 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_WALL1_D_No As Elegant.Ui.Button
    Friend WithEvents RBTM_WALL1_D_PerCent As Elegant.Ui.Button
    Friend WithEvents RBTM_WALL1_D_SetD As Elegant.Ui.Button
    Friend WithEvents PopupMenu18 As Elegant.Ui.PopupMenu
End Class
End Namespace
