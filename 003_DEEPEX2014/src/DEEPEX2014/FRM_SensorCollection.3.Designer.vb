Namespace DEEPEX2014
Partial Class FRM_SensorCollection
    Inherits System.Windows.Forms.Form

    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_CHANNEL_DESCRIBE As System.Windows.Forms.TextBox
    Friend WithEvents GRB_SENS_COORD As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_SENS_LAT As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TXT_SENS_LONG As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_SENS_Y As System.Windows.Forms.TextBox
    Friend WithEvents L6 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_SENS_X As System.Windows.Forms.TextBox
    Friend WithEvents L2 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_SENS_Z As System.Windows.Forms.TextBox
    Friend WithEvents CHK_HAS_COORD As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_Marker As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As Elegant.Ui.Label
    Friend WithEvents BTN_Color As System.Windows.Forms.Button
    Friend WithEvents Label23 As Elegant.Ui.Label
    Friend WithEvents CBX_MarkerSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents GRB_SENSOR_STYLE As Windows.Forms.GroupBox
    Friend WithEvents CBX_SENSOR_MARKER_SIZE As Windows.Forms.ComboBox
    Friend WithEvents Label24 As Windows.Forms.Label
    Friend WithEvents CBX_SENSOR_MARKER_STYLE As Windows.Forms.ComboBox
    Friend WithEvents Label25 As Elegant.Ui.Label
    Friend WithEvents BTN_SENSOR_COLOR As Windows.Forms.Button
    Friend WithEvents Label26 As Elegant.Ui.Label
    Friend WithEvents CHK_SENSOR_STYLE As Windows.Forms.CheckBox
    Friend WithEvents GRB_INIT_VAL As Windows.Forms.GroupBox
    Friend WithEvents TXT_USER_INIT_VAL As Windows.Forms.TextBox
    Friend WithEvents CHK_CUSTOM_INIT As Windows.Forms.CheckBox
    Friend WithEvents PAN_DIRECTION As Windows.Forms.Panel
    Friend WithEvents Label19 As Windows.Forms.Label
    Friend WithEvents Label17 As Windows.Forms.Label
    Friend WithEvents TXT_DIRECTION As Windows.Forms.TextBox
    Friend WithEvents CBX_EQ_TYPE As Windows.Forms.ComboBox
    Friend WithEvents PAN_CONV_FACTOR As Windows.Forms.Panel
    Friend WithEvents PAN_K As Windows.Forms.Panel
    Friend WithEvents Label21 As Windows.Forms.Label
    Friend WithEvents TXT_K As Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents PAN_OFFSET As Windows.Forms.Panel
    Friend WithEvents Label28 As Windows.Forms.Label
    Friend WithEvents TXT_OFFSET As Windows.Forms.TextBox
    Friend WithEvents PAN_C1 As Windows.Forms.Panel
    Friend WithEvents Label31 As Windows.Forms.Label
    Friend WithEvents TXT_C1 As Windows.Forms.TextBox
    Friend WithEvents PAN_B1 As Windows.Forms.Panel
    Friend WithEvents Label30 As Windows.Forms.Label
    Friend WithEvents TXT_B1 As Windows.Forms.TextBox
    Friend WithEvents PAN_a1 As Windows.Forms.Panel
    Friend WithEvents Label29 As Windows.Forms.Label
    Friend WithEvents TXT_a1 As Windows.Forms.TextBox
    Friend WithEvents BTN_DUPLICATE As Elegant.Ui.Button
    Friend WithEvents PAN_FILE_CONNECT As Windows.Forms.Panel
    Friend WithEvents Panel3 As Windows.Forms.Panel
    Friend WithEvents CBX_CONNECTION_TYPE As Windows.Forms.ComboBox
    Friend WithEvents Label32 As Windows.Forms.Label
End Class
End Namespace
