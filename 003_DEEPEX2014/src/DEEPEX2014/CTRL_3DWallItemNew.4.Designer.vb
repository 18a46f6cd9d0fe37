Namespace DEEPEX2014
Partial Class CTRL_3DWallItemNew
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents TextBoxNewDx As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNewDy As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSelectedItem As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents ButtonAddItem As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxNewRelativeTo As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_Naming As System.Windows.Forms.GroupBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TextBoxStartNumbers As System.Windows.Forms.TextBox
    Friend WithEvents CHK_ContinueNumbering As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_SecondaryNames As System.Windows.Forms.Panel
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSecondaryNames As System.Windows.Forms.TextBox
    Friend WithEvents CHK_NameSecondary As System.Windows.Forms.CheckBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNamePrimary As System.Windows.Forms.TextBox
    Friend WithEvents LabelItemName As System.Windows.Forms.Label
    Friend WithEvents CBX_WallSectionCustom As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ListBoxItems As System.Windows.Forms.ListBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents PanelPlanViewOptions As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxDrawSupports As System.Windows.Forms.CheckBox
    Friend WithEvents LabelMinElev As System.Windows.Forms.Label
    Friend WithEvents TrackBarTop As System.Windows.Forms.TrackBar
    Friend WithEvents LabelMaxElev As System.Windows.Forms.Label
    Friend WithEvents CheckBoxItemConnections As System.Windows.Forms.CheckBox
    Friend WithEvents TrackBarBottom As System.Windows.Forms.TrackBar
    Friend WithEvents CheckBoxItemLabels As System.Windows.Forms.CheckBox
    Friend WithEvents MyDrawingSections As System.Windows.Forms.PictureBox
    Friend WithEvents myDrawingPreview As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents CHK_HideUnreinforcedPiles As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_SecantoHideConrete As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAutoZoom As System.Windows.Forms.CheckBox
    Friend WithEvents MyDrawingSideView As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonAutoComplete As Elegant.Ui.Button
    Friend WithEvents ButtonAutoCompleteAllWallSegs As Elegant.Ui.Button
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents ButtonRenameWallItems As Elegant.Ui.Button
    Friend WithEvents ComboBoxPerimeters As Elegant.Ui.ComboBox
    Friend WithEvents ButtonDeleteItem As Elegant.Ui.Button
    Friend WithEvents ButtonUpdateItem As Elegant.Ui.Button
    Friend WithEvents ComboBoxSegments As Elegant.Ui.ComboBox
    Friend WithEvents ComboBoxRelativeTo As Elegant.Ui.ComboBox
    Friend WithEvents ComboBoxRelativeTags As Elegant.Ui.ComboBox
    Friend WithEvents CheckBoxUseSingleSection As Elegant.Ui.CheckBox
    Friend WithEvents TextBoxItemName As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxItemSelection As Elegant.Ui.CheckBox
    Friend WithEvents TabControlViews As Elegant.Ui.TabControl
End Class
End Namespace
