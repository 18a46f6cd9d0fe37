' Declares the Windows Forms controls and a few state fields of an inclinometer settings form,
' covering date format, custom elevations, fonts, marker size, database connection, coordinates
' and warning levels. Each control field is WithEvents, so handler methods with Handles clauses
' are attached and detached automatically whenever the field is assigned.
Imports System.Security.AccessControl
Imports DEEPEX2014
Imports DeepEx2.MOD_DeepEx2
Imports DeepExLinkCsharp
Imports DeepExCloud
Imports Newtonsoft.Json

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_InclinometerSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container that the designer pattern uses to hold components so they are disposed together
    ''' with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Public flags, so code outside the form can set them before showing it and read them after it
    ''' closes; both start as False.
    ''' </summary>
    Public GetVals As Boolean
    Public OptResetDates As Boolean
    Friend WithEvents PAN_DATE_FORMAT As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents CBX_DateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_IsHorizontal As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_CustomELEV As System.Windows.Forms.Panel
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents TXT_CustomBottomEL As System.Windows.Forms.TextBox
    Friend WithEvents TXT_CustomTopEL As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents CHK_UseCustomElev As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_GETELS As System.Windows.Forms.Button
    Friend WithEvents CBX_FontLegend As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents CBX_Font As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_MarkerSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents PAN_DATABASE As System.Windows.Forms.Panel
    Friend WithEvents PAN_DB2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' This button and the tab page and button further down are Elegant.Ui controls rather than
    ''' standard Windows Forms ones, so their properties and events follow that library.
    ''' </summary>
    Friend WithEvents BTN_DB_SELECT As Elegant.Ui.Button
    Friend WithEvents TXT_DataBaseName As System.Windows.Forms.TextBox
    Friend WithEvents CHK_ConnectedToDatabase As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_DB_POINTER As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Public path string that callers can read and assign; it is Nothing until something assigns
    ''' it.
    ''' </summary>
    Public InitDatabaseFileLoc As String
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents OpenDB As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CHK_ABS_DATABASE As System.Windows.Forms.CheckBox
    Friend WithEvents Geosense20000ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label36 As Label
    Friend WithEvents TXT_LAT As TextBox
    Friend WithEvents Label35 As Label
    Friend WithEvents TXT_Longitude As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TabPage7 As Elegant.Ui.TabPage
    Friend WithEvents BTN_WarningLevels As Elegant.Ui.Button
    Friend WithEvents CHK_UseCustomWarning As CheckBox
    Friend WithEvents CBX_DUX_FORMAT As ComboBox

    ''' <summary>
    ''' Dim at class level makes this array private to the form; it declares no size and stays
    ''' Nothing until assigned.
    ''' </summary>
    Dim WR As MOD_InclinoViewer.WarningLevel()

End Class
End Namespace
