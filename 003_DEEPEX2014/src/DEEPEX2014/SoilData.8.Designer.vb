Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_EST_KVC As Elegant.Ui.Button
End Class
End Namespace
