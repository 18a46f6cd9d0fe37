Namespace DEEPEX2014
Partial Class FRM_DXFview
    Inherits System.Windows.Forms.Form

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents SplitContainerTab1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PanelTools As System.Windows.Forms.Panel
    Friend WithEvents myDrawing As System.Windows.Forms.PictureBox
    Friend WithEvents TrackBarSectionIndex As System.Windows.Forms.TrackBar
    Friend WithEvents ToolStripStatusLabelCoord As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CheckBoxInactiveSupports As System.Windows.Forms.CheckBox
    Friend WithEvents LabelStage As System.Windows.Forms.Label
    Friend WithEvents TabControlView As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainerTab2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents myDrawingWalls As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TrackBarNumElements As System.Windows.Forms.TrackBar
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainerTab3 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents myDrawingProfile As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBoxStage As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxDS As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDS As System.Windows.Forms.Label
    Friend WithEvents ComboBoxStageProfile As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxInactiveSupportsProfile As System.Windows.Forms.CheckBox
    Friend WithEvents TrackBarSectionIndexProfile As System.Windows.Forms.TrackBar
    Friend WithEvents CheckBoxSoil As CheckBox
    Friend WithEvents CheckBoxDimensions As CheckBox
    Friend WithEvents CheckBoxRenderJustActive As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TrackBarCutOff As TrackBar
    Friend WithEvents RadioButtonRightW As RadioButton
    Friend WithEvents RadioButtonLeftW As RadioButton
    Friend WithEvents ButtonSettings1 As Button
    Friend WithEvents TrackBarScale1 As TrackBar
    Friend WithEvents LabelFontSize1 As Label
    Friend WithEvents ButtonExportDS As Button
    Friend WithEvents ButtonExportWalls As Button
    Friend WithEvents ButtonExportSketch As Button
    Friend WithEvents ButtonSettings2 As Button
    Friend WithEvents ButtonSettings3 As Button
    Friend WithEvents CheckBoxRenderAllStages As CheckBox
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents Panel3 As Panel
    Friend WithEvents ButtonExportPressure As Button
    Friend WithEvents ButtonSettings4 As Button
    Friend WithEvents myDrawingPressure As PictureBox
    Friend WithEvents LabelFontSize2 As Label
    Friend WithEvents TrackBarScale2 As TrackBar
    Friend WithEvents LabelFontSize3 As Label
    Friend WithEvents TrackBarScale3 As TrackBar
    Friend WithEvents LabelFontSize4 As Label
    Friend WithEvents TrackBarScale4 As TrackBar
    Friend WithEvents RadioButtonRightWpres As RadioButton
    Friend WithEvents RadioButtonLeftWpres As RadioButton
End Class
End Namespace
