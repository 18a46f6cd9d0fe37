Namespace DEEPEX2014
Partial Class FRM_TableResults
    Inherits System.Windows.Forms.Form

    Private WithEvents Panel2 As Elegant.Ui.Panel
    Private WithEvents Panel1 As Elegant.Ui.Panel
    Private WithEvents PanelDatagrid As Elegant.Ui.Panel
End Class
End Namespace
