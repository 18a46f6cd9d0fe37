Namespace DEEPEX2014
Partial Class CTRL_3DWallItemNew
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private SelectedSegmentTag As String = ""
    Private fl_RenderLabels As Boolean = True
    Private fl_RenderConnections As Boolean = True
    Private fl_RenderDebugFrames As Boolean = False
    Private fl_RenderSupports As Boolean = True
    Private fl_RenderFootings As Boolean = True
    Private fl_RenderBuildings As Boolean = True
    Private fl_RenderDtm As Boolean = False
    Private fl_RenderGraphs As Boolean = False
    Private SelectedPerimeterIndex As Integer = 0
    Private SelectedItemIndex As Integer = 0
    Private SelectedSectionIndex As Integer = 0
    Private SelectedStage As Integer = 0
    Private SectionSelectorVerticalOffset As Double = 1.1
    Private sw_PerimetersAlreadyUpdating As Boolean = False
    Private newCount As Integer = 0
    Private changeIndicator As String = " [*]"
    Private prefixMain As String = "Item "
    Private prefixSecondary As String = "Sec "
    Private SelectIndividualItemsOnPlan As Boolean = False
    Private slidersUpdating As Boolean = False
    Private panels_updating As Boolean = False

End Class
End Namespace
