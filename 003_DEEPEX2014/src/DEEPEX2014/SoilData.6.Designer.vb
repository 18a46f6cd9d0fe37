Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    Private WithEvents CHK_IsDrained As Elegant.Ui.RadioButton
    Private WithEvents CHK_Undrained As Elegant.Ui.RadioButton
    Private WithEvents BTN_EstPlFromSPT As Elegant.Ui.Button
    Private WithEvents Button9N2 As Elegant.Ui.Button
    Private WithEvents Button1 As Elegant.Ui.Button
    Private WithEvents Button2 As Elegant.Ui.Button
End Class
End Namespace
