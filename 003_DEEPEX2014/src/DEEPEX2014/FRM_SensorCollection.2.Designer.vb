Namespace DEEPEX2014
Partial Class FRM_SensorCollection
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_InputFormat As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_InstId As System.Windows.Forms.Label
    Friend WithEvents LBL_InstType As System.Windows.Forms.Label
    Friend WithEvents LBL_InstName As System.Windows.Forms.Label
    Friend WithEvents LBL_InstDate As System.Windows.Forms.Label
    Friend WithEvents CBX_Type As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_Status As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_InstStatus As System.Windows.Forms.Label
    Friend WithEvents TXT_ID As System.Windows.Forms.TextBox
    Friend WithEvents TXT_NAME As System.Windows.Forms.TextBox
    Friend WithEvents TXT_DATE As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents CHK_IsActive As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_TIMEZONE As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_GatewayID As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_NodeID As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_LocalFileName As System.Windows.Forms.TextBox
    Friend WithEvents BTN_OpenInclFolder As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LST_SENSORS As System.Windows.Forms.ListBox
    Friend WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents BTN_DELETE_CHANNEL As Elegant.Ui.Button
    Friend WithEvents GRB_CHANNELS As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_CHANNEL_IsActive As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_Units As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_UnitsRaw As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_ConversionFactor As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseConversion As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_HEADER_TYPE_VALUE As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_CHANNEL_HEADER_COLUMN_READ As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CBX_CHANNEL_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_ChannelNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_CHANNEL_NAME As System.Windows.Forms.TextBox
    Friend WithEvents PAN_CONV As System.Windows.Forms.Panel
    Friend WithEvents LBL_Zpos As System.Windows.Forms.Label
    Friend WithEvents L5 As System.Windows.Forms.Label
    Friend WithEvents TBX_Zpos As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Xpos As System.Windows.Forms.Label
    Friend WithEvents TBX_Xpos As System.Windows.Forms.TextBox
    Friend WithEvents L3 As System.Windows.Forms.Label
    Friend WithEvents LBL_Ypos As System.Windows.Forms.Label
    Friend WithEvents TBX_Ypos As System.Windows.Forms.TextBox
    Friend WithEvents L4 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TXT_Longitude As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TXT_LAT As System.Windows.Forms.TextBox
#End Region
End Class
End Namespace
