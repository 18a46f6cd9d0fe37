Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    Private WithEvents BTNCancel As Elegant.Ui.Button
End Class
End Namespace
