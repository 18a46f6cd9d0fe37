' Declares the main form's ribbon, popup-menu and menu controls as Friend WithEvents fields in one
' part of a partial form class. WithEvents lets any method of the class with a matching Handles
' clause receive these controls' events. If a field is reassigned, those handlers are attached to
' the new object instead. Option Explicit On requires every variable to be declared. Option Strict
' Off still allows implicit narrowing conversions and late binding anywhere in this file.
#Region "Imports"

Option Explicit On 'This requires you predefine ALL variables
Option Strict Off
Imports DEEPEX2014.StratumTestData
Imports TopSoilProject
Imports Elegant.Ui
Imports Newtonsoft.Json
Imports System.Net.Http
Imports Microsoft.Extensions.Configuration
Imports Microsoft.Extensions.Logging
Imports TSPT = TopSoilProject
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars

#End Region

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region "Main Elegant UI items"
    ''' <summary>
    ''' The report buttons are Friend fields, so code anywhere in the same assembly can reach them,
    ''' not only the form.
    ''' </summary>
    Friend WithEvents BTN_REP_Print_Current As Elegant.Ui.Button
    Friend WithEvents BTN_REP_Print_AllDS As Elegant.Ui.Button
    Friend WithEvents BTN_REP_Print_DSreportALL As Elegant.Ui.Button
    Friend WithEvents BTN_REP_Print_DSreport As Elegant.Ui.Button
    Friend WithEvents BTN_REP_Print_QuickSummary As Elegant.Ui.Button
    Friend WithEvents BTN_REP_FullOptions As Elegant.Ui.Button
    Friend WithEvents Separator15 As Elegant.Ui.Separator
    ''' <summary>
    ''' This is the only field declared with a System.Windows.Forms type; every other control here
    ''' is from Elegant.Ui.
    ''' </summary>
    Friend WithEvents MNU_Sections_AddAsNew As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' In this run of controls only RBTM_EQ_WoodManual is a ToggleButton; RBTM_EQ_Mononobe and
    ''' RBTM_EQ_Rigid are plain Buttons without a pressed state.
    ''' </summary>
    Friend WithEvents RBTM_EQ_WoodManual As Elegant.Ui.ToggleButton
    Friend WithEvents Separator16 As Elegant.Ui.Separator
    Friend WithEvents RBTM_EQ_Mononobe As Elegant.Ui.Button
    Friend WithEvents Separator17 As Elegant.Ui.Separator
    Friend WithEvents Separator18 As Elegant.Ui.Separator
    Friend WithEvents Separator19 As Elegant.Ui.Separator
    Friend WithEvents RBTM_EQ_Rigid As Elegant.Ui.Button
    Friend WithEvents RibbonGroup4 As Elegant.Ui.RibbonGroup
    ''' <summary>
    ''' The split button, panel, check box, combo box and label are declared together as the
    ''' load-combination controls.
    ''' </summary>
    Friend WithEvents SPLT_LoadComb As Elegant.Ui.SplitButton
    Friend WithEvents PANEL_LoadComb As Elegant.Ui.Panel
    Friend WithEvents CHK_UseLC As Elegant.Ui.CheckBox
    Friend WithEvents CBX_LoadCombs As Elegant.Ui.ComboBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents PopupMenu31 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_ShowLoadCombinations As Elegant.Ui.Button
    Friend WithEvents Separator23 As Elegant.Ui.Separator
    Friend WithEvents BTN_GenerateLCpermutations As Elegant.Ui.Button
    Friend WithEvents Separator24 As Elegant.Ui.Separator
    Friend WithEvents BTN_GenerateAllDS As Elegant.Ui.Button
    Friend WithEvents PopupMenu32 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_STRC_US_ALLOW As Elegant.Ui.Button
    Friend WithEvents BTN_STRC_US_LRFD As Elegant.Ui.Button
    Friend WithEvents BTN_STRC_EUR As Elegant.Ui.Button
    Friend WithEvents Separator25 As Elegant.Ui.Separator
    Friend WithEvents Separator26 As Elegant.Ui.Separator
    Friend WithEvents BTN_CodeAdvanced As Elegant.Ui.Button
    Friend WithEvents RibbonTabPage14 As Elegant.Ui.RibbonTabPage
    Friend WithEvents RibbonGroup5 As Elegant.Ui.RibbonGroup
    ''' <summary>
    ''' TXT_Tieback_FS_Geo is a TextBox, so its value arrives as a string, and any numeric use must
    ''' parse it.
    ''' </summary>
    Friend WithEvents CHK_Use_Custom_FS_TBGEO As Elegant.Ui.CheckBox
    Friend WithEvents TXT_Tieback_FS_Geo As Elegant.Ui.TextBox
    ''' <summary>
    ''' Each ToggleButton keeps an on or off state between clicks, which the Button fields above do
    ''' not.
    ''' </summary>
    Friend WithEvents TOG_ShowMcap As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ShowVcap As Elegant.Ui.ToggleButton
    Friend WithEvents Separator27 As Elegant.Ui.Separator
    Friend WithEvents TOG_ConsiderServiceConc As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Axial As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_iHYD As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_STRC_ITA As Elegant.Ui.Button
    Friend WithEvents Separator28 As Elegant.Ui.Separator
    Friend WithEvents TOG_CodesShowIndividual As Elegant.Ui.ToggleButton
#End Region
End Class
End Namespace
