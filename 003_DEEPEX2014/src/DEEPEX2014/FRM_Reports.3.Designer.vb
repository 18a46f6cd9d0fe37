Namespace DEEPEX2014
Partial Class FRM_Reports
    Inherits System.Windows.Forms.Form

    Friend WithEvents brep112 As Elegant.Ui.Button
    Friend WithEvents brep113 As Elegant.Ui.Button
    Friend WithEvents brep12 As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu8 As Elegant.Ui.PopupMenu
    Friend WithEvents brep121 As Elegant.Ui.Button
    Friend WithEvents brep122 As Elegant.Ui.Button
    Friend WithEvents brep123 As Elegant.Ui.Button
    Friend WithEvents brep13 As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu9 As Elegant.Ui.PopupMenu
    Friend WithEvents brep131 As Elegant.Ui.Button
    Friend WithEvents brep2 As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu10 As Elegant.Ui.PopupMenu
    Friend WithEvents brep21 As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu11 As Elegant.Ui.PopupMenu
    Friend WithEvents brep211 As Elegant.Ui.Button
    Friend WithEvents brep212 As Elegant.Ui.Button
    Friend WithEvents brep132 As Elegant.Ui.Button
    Friend WithEvents brep133 As Elegant.Ui.Button
    Friend WithEvents brep213 As Elegant.Ui.Button
    Friend WithEvents brep22 As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu12 As Elegant.Ui.PopupMenu
    Friend WithEvents brep221b As Elegant.Ui.Button
    Friend WithEvents brep222b As Elegant.Ui.Button
    Friend WithEvents brep223b As Elegant.Ui.Button
    Friend WithEvents brep23 As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu13 As Elegant.Ui.PopupMenu
    Friend WithEvents brep231 As Elegant.Ui.Button
    Friend WithEvents brep232 As Elegant.Ui.Button
    Friend WithEvents brep233 As Elegant.Ui.Button
    Friend WithEvents advProjectInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtReportLogo As Elegant.Ui.TextBox
    Friend WithEvents lblSelLogo As Elegant.Ui.Label
    Friend WithEvents btnBrowseLogo As Elegant.Ui.Button
    Friend WithEvents lblLogoPrev As Elegant.Ui.Label
    Friend WithEvents advBldDetails As System.Windows.Forms.GroupBox
    Friend WithEvents chkBldGeneralWallDetails As Elegant.Ui.CheckBox
    Friend WithEvents chkBldColumnDetails As Elegant.Ui.CheckBox
    Friend WithEvents chkBldFloorDetails As Elegant.Ui.CheckBox
    Friend WithEvents chkBldFootingDetails As Elegant.Ui.CheckBox
    Friend WithEvents chkBldWallDetails As Elegant.Ui.CheckBox
    Friend WithEvents btnSelNot As Elegant.Ui.Button
    Friend WithEvents btnSelAll As Elegant.Ui.Button
    Public WithEvents imgReportLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnErase As Elegant.Ui.Button
    Friend WithEvents btnSelNotV As Elegant.Ui.Button
    Friend WithEvents btnSelAllV As Elegant.Ui.Button
    Friend WithEvents brep221 As Elegant.Ui.Button
    Friend WithEvents brep223 As Elegant.Ui.Button
    Friend WithEvents brep222 As Elegant.Ui.Button
    Friend WithEvents lstStageGraphs As System.Windows.Forms.CheckedListBox
    Friend WithEvents BTN_Drag As Elegant.Ui.Button
    Friend WithEvents Label1 As Elegant.Ui.Label
End Class
End Namespace
