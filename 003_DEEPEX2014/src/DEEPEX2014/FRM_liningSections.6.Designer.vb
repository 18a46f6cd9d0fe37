Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    Private WithEvents TXT_Ws As Elegant.Ui.TextBox
    Private WithEvents BTN_lattice_EDIT As Elegant.Ui.Button
    Private WithEvents CBX_latticeMat As Elegant.Ui.ComboBox
    Private WithEvents Label5 As Elegant.Ui.Label
    Private WithEvents CBX_latticeDatabase As Elegant.Ui.ComboBox
    Private WithEvents CBX_latticeType As Elegant.Ui.ComboBox
    Private WithEvents TXT_latticeH As Elegant.Ui.TextBox
    Private WithEvents TXT_latticeB As Elegant.Ui.TextBox
    Private WithEvents TXT_LatticeTheta As Elegant.Ui.TextBox
    Private WithEvents TXT_latticeYc As Elegant.Ui.TextBox
    Private WithEvents TXT_latticeS As Elegant.Ui.TextBox
    Private WithEvents TXT_latticeIxx As Elegant.Ui.TextBox
    Private WithEvents TXT_latticeIyy As Elegant.Ui.TextBox
End Class
End Namespace
