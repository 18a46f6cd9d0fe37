' Holds the controls and per-form state for a window with three picture-box views: a separate
' CalnotoCad drawing state for plan, sections and side, selected block references, selector
' shapes, two slider positions and a DxLinkWrapperClass instance.
Imports System.ComponentModel

Namespace DEEPEX2014

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_3DWallItem
    Inherits System.Windows.Forms.Form

    '''<summary>
    '''Variabile di progettazione necessaria.
    '''</summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The controls are declared WithEvents so that handlers can attach to them through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents CheckBoxItemConnections As CheckBox
    Friend WithEvents TrackBarBottom As TrackBar
    Friend WithEvents CheckBoxItemLabels As CheckBox
    Friend WithEvents MyDrawingSections As PictureBox
    Friend WithEvents SplitContainerViewsHorizontal As SplitContainer
    Friend WithEvents Label43 As Label
    Friend WithEvents myDrawingPreview As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents CHK_HideUnreinforcedPiles As CheckBox
    Friend WithEvents CHK_SecantoHideConrete As CheckBox
    Friend WithEvents CheckBoxAutoZoom As CheckBox
    Friend WithEvents Label44 As Label
    Friend WithEvents MyDrawingSideView As PictureBox
    Friend WithEvents ButtonOpenNewForm As Elegant.Ui.Button


    ''' <summary>
    ''' These fields are public and have no initializer, so GetVals starts as False and CommandLine
    ''' as Nothing until a caller assigns them.
    ''' </summary>
    Public GetVals As Boolean
    Public CommandLine As String


    ' ---------------------------------------------------------------------------------------------------- CalnotoCad objects to the form
    Dim drStatePlan As CalnotoCad.classDrawingUI
    ''' <summary>
    ''' The sections and side views each keep their own classDrawingUI, so their drawing state is
    ''' held apart from the plan view's.
    ''' </summary>
    Dim drStateSections As CalnotoCad.classDrawingUI
    Dim drStateSide As CalnotoCad.classDrawingUI



    Private SelectedSegmentBlockRef As CalnotoCad.sBlockReference
    Private SelectedSegmentBlockVerticalRef As CalnotoCad.sBlockReference

    Private SelectorSectionDimCache As CalnotoCad.sVertexType
    Private SelectorItem As CalnotoCad.sHatchType
    Private SelectorSegment As CalnotoCad.sHatchType
    Private SelectorSection As CalnotoCad.sPolylineType

    Private sliderTop As Integer
    Private sliderBottom As Integer

    Private dxWrapper As DxLinkWrapperClass


    ' ----------------------------------------------------------------------------------------------------------------- 3D wall items



    Private slidersUpdating As Boolean

End Class

End Namespace
