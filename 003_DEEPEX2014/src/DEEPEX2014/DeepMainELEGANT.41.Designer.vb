Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents BTN_EditStrutPressLevels3D As Elegant.Ui.Button
    Friend WithEvents BTN_WIZ_BREAKWATER As Elegant.Ui.Button
    Friend WithEvents BTN_ImportBoringsAI As Elegant.Ui.Button
    Public WithEvents DeepRECO As System.Speech.Recognition.SpeechRecognitionEngine
End Class
End Namespace
