Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_KpP As System.Windows.Forms.TextBox
    Friend WithEvents LAB_KpP As System.Windows.Forms.Label
    Friend WithEvents TXT_KaP As System.Windows.Forms.TextBox
    Friend WithEvents LAB_KaP As System.Windows.Forms.Label
    Friend WithEvents TXT_KpCV As System.Windows.Forms.TextBox
    Friend WithEvents LAB_KpCV As System.Windows.Forms.Label
    Friend WithEvents TXT_KaCV As System.Windows.Forms.TextBox
    Friend WithEvents LAB_KaCV As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TXT_v As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Caquot_KeriselKP As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Auto_KaKP As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TXT_Cr As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Cc As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ch As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Cv As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TXT_Eoed As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TXT_rKur As System.Windows.Forms.TextBox
    Friend WithEvents Label_rKur As System.Windows.Forms.Label
    Friend WithEvents LAB_Kc2 As System.Windows.Forms.Label
    Friend WithEvents TXT_f As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents LAB_KC1 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TXT_Kwu As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents TXT_AlphaH As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TXT_AlphaV As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents TXT_nOCR As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TXT_KoNC As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents LAB_c2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Su As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents BTN_EST_EsandNSPT As System.Windows.Forms.Button
    Friend WithEvents BTN_EST_Eqc As System.Windows.Forms.Button
    Friend WithEvents CNTM_EST_EXP As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LooseSand05ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
