Namespace DEEPEX2014
Partial Class FRM_Reports
    Inherits System.Windows.Forms.Form

    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents modelTree As System.Windows.Forms.TreeView
    Friend WithEvents reportTree As System.Windows.Forms.TreeView
    Friend WithEvents templateView As System.Windows.Forms.ListBox
    Friend WithEvents tplSave As Elegant.Ui.Button
    Friend WithEvents advDetailTables As System.Windows.Forms.GroupBox
    Friend WithEvents tplLoad As Elegant.Ui.Button
    Friend WithEvents ContextMenuExtenderProvider1 As Elegant.Ui.ContextMenuExtenderProvider
    Friend WithEvents templateViewMenu As Elegant.Ui.ContextMenu
    Friend WithEvents menuDelete As System.Windows.Forms.Control
    Friend WithEvents btDelete As Elegant.Ui.Button
    Friend WithEvents tplSaveAs As Elegant.Ui.Button
    Friend WithEvents chkStep As Elegant.Ui.CheckBox
    Friend WithEvents chkDetails As System.Windows.Forms.CheckedListBox
    Friend WithEvents numStep As Elegant.Ui.NumericUpDown
    Friend WithEvents advStageGraphs As System.Windows.Forms.GroupBox
    Friend WithEvents grDelete As Elegant.Ui.Button
    Friend WithEvents grNew As Elegant.Ui.Button
    Friend WithEvents grLine2 As Elegant.Ui.TextBox
    Friend WithEvents grLine1 As Elegant.Ui.TextBox
    Friend WithEvents chkStageCurves As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkToPrint As Elegant.Ui.CheckBox
    Friend WithEvents lblTemplate As Elegant.Ui.TextBox
    Friend WithEvents lblPoints As Elegant.Ui.Label
    Friend WithEvents lblInclude As Elegant.Ui.Label
    Friend WithEvents advDefault As System.Windows.Forms.GroupBox
    Friend WithEvents lblAdvMess As System.Windows.Forms.Label
    Friend WithEvents lblFormat As Elegant.Ui.Label
    Friend WithEvents lblAvailable As Elegant.Ui.Label
    Friend WithEvents lblTplFile As Elegant.Ui.Label
    Friend WithEvents repQuick As Elegant.Ui.SplitButton
    Friend WithEvents repTemplate As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu2 As Elegant.Ui.PopupMenu
    Friend WithEvents repTemplate1 As Elegant.Ui.Button
    Friend WithEvents repTemplate2 As Elegant.Ui.Button
    Friend WithEvents repTemplate3 As Elegant.Ui.Button
    Friend WithEvents PopupMenu1 As Elegant.Ui.PopupMenu
    Friend WithEvents repQuick1 As Elegant.Ui.Button
    Friend WithEvents repQuick2 As Elegant.Ui.Button
    Friend WithEvents repQuick3 As Elegant.Ui.Button
    Friend WithEvents repQuickSelStage As Elegant.Ui.Button
    Friend WithEvents repQuickCurStage As Elegant.Ui.Button
    Friend WithEvents repDefault As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu3 As Elegant.Ui.PopupMenu
    Friend WithEvents repDefault1 As Elegant.Ui.Button
    Friend WithEvents repDefault2 As Elegant.Ui.Button
    Friend WithEvents repDefault3 As Elegant.Ui.Button
    Friend WithEvents repComplete As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu4 As Elegant.Ui.PopupMenu
    Friend WithEvents repComplete1 As Elegant.Ui.Button
    Friend WithEvents repComplete2 As Elegant.Ui.Button
    Friend WithEvents repComplete3 As Elegant.Ui.Button
    Friend WithEvents repExport As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu5 As Elegant.Ui.PopupMenu
    Friend WithEvents repExport1 As Elegant.Ui.Button
    Friend WithEvents repExport2 As Elegant.Ui.Button
    Friend WithEvents brep1 As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu6 As Elegant.Ui.PopupMenu
    Friend WithEvents brep11 As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu7 As Elegant.Ui.PopupMenu
    Friend WithEvents brep111 As Elegant.Ui.Button
End Class
End Namespace
