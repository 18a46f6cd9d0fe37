' Part of a partial user control that declares designer-created tab pages, toggle buttons and
' panels alongside state shared across the class. It holds separate drawing states for plan,
' sections and side views, the currently selected block references, hatch and polyline selectors,
' two slider bounds and a DxLinkWrapperClass reference. Integer constants give each collapsible
' panel a code.
Imports DEEPEX2014.CalnotoCad

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(True)> _
Partial Public Class CTRL_3DWallItemNew
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer

    Friend WithEvents TabPageElevationView As Elegant.Ui.TabPage
    Friend WithEvents TabPagePlanView As Elegant.Ui.TabPage
    Friend WithEvents TabPageSections As Elegant.Ui.TabPage
    Friend WithEvents ToggleButtonPlanViewOptions As Elegant.Ui.ToggleButton
    Friend WithEvents ToggleButtonUpdateItem As Elegant.Ui.ToggleButton
    Friend WithEvents ToggleButtonCreateItem As Elegant.Ui.ToggleButton
    Friend WithEvents PanelUpdateItem As Elegant.Ui.Panel
    Friend WithEvents PanelCreateItem As Elegant.Ui.Panel
    Friend WithEvents ToggleButtonComposition As Elegant.Ui.ToggleButton
    Friend WithEvents ToggleButtonWizards As Elegant.Ui.ToggleButton
    Friend WithEvents ToggleButtonDebug As Elegant.Ui.ToggleButton
    Friend WithEvents PanelWizards As Elegant.Ui.Panel
    Friend WithEvents PanelHeader As Elegant.Ui.Panel
    Friend WithEvents ToggleButtonPerimeter As Elegant.Ui.ToggleButton
    Friend WithEvents PanelPerimeter As Elegant.Ui.Panel

    Public GetVals As Boolean

    Public CommandLine As String
    ''' <summary>
    ''' Each view gets its own classDrawingUI field, so the plan, sections and side views keep
    ''' independent drawing state.
    ''' </summary>
    Private drStatePlan As classDrawingUI
    Private drStateSections As classDrawingUI
    Private drStateSide As classDrawingUI


    Private SelectedSegmentBlockRef As sBlockReference
    Private SelectedSegmentBlockVerticalRef As sBlockReference

    Private SelectorSectionDimCache As sVertexType

    Private SelectorItem As sHatchType
    Private SelectorSegment As sHatchType
    Private SelectorSection As sPolylineType
    ''' <summary>
    ''' Both slider bounds start at 0 until code assigns them.
    ''' </summary>
    Private sliderTop As Integer
    Private sliderBottom As Integer

    Private dxWrapper As DxLinkWrapperClass

    'Document wide Variables

    ' ====================== COLLAPSIBLE PANEL HELPER ======================
    Private Const PANEL_NONE As Integer = -1
    ''' <summary>
    ''' The panel codes run 0 through 5, while PANEL_NONE is -1, outside that range, so it cannot
    ''' match a real panel.
    ''' </summary>
    Private Const PANEL_PERIMETER As Integer = 0
    Private Const PANEL_COMPOSITION As Integer = 1
    Private Const PANEL_WIZARDS As Integer = 2
    Private Const PANEL_UPDATE As Integer = 3
    Private Const PANEL_CREATE As Integer = 4
    Private Const PANEL_DEBUG As Integer = 5

End Class
End Namespace
