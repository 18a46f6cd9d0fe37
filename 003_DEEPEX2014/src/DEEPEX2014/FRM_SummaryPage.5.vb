' Adjusts which summary controls are shown and fills the tunnel result grids. EnableSimpleSPW
' hides most result toggles and several columns of the extended grid, leaving only the extended
' single-design-section toggle visible. The load and visibility handlers set and clear the shared
' VoiceOffForForm flag, so it stays on from load until the form is hidden. Each tunnel grid is
' filled from a two-dimensional string table built by the report routines: one table covers all
' tunnels and design sections, the other depends on the design section chosen in
' listDesignSections and the entry chosen in CBX_TUNNEL2D. Any error while building a grid is
' shown in a message box instead of being raised.
Imports DEEPEX2014.CLS_DeepExLM
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DeepSpeech
Imports DEEPEX2014.MOD_Tunnels
Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Public Class FRM_SummaryPage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Of the toggles set here, TOG_ExtendedOneDS is the only one left visible, so the extended
    ''' single-design-section view is the one offered. Columns are addressed by index, so
    ''' DGV_ExtendedOneDS must already have at least 31 columns or an out-of-range exception is
    ''' raised.
    ''' </summary>
    Private Sub EnableSimpleSPW()
        TOG_SUMMARY.Visible = False

        TOG_Supports.Visible = False
        TOG_WallM.Visible = False
        ToggleButton1.Visible = False
        ToggleButton2.Visible = False

        TOG_SupportCheckVsStageDS.Visible = False
        TOG_ToeFSvsStage.Visible = False
        TOG_SupportRvsStage.Visible = False
        TOG_ToeFS_ResistDrive.Visible = False
        TOG_wallV.Visible = False
        TOG_SummaryDSview.Visible = False
        TOG_SummaryExtendedDS.Visible = False
        TOG_ExtendedOneDS.Visible = True

        TOG_KaKpDS.Visible = False
        TOG_SupportRvsStageEach.Visible = False
        TOG_Reinforcement.Visible = False
        TOG_Lagging.Visible = False
        TOG_Basal.Visible = False
        TOG_Cracking.Visible = False
        TOG_RT_Wall.Visible = False
        TOG_SlopeOneDS.Visible = False
        TOG_WaleBeamsOneDS.Visible = False
        TOG_SoilNailsOneDS.Visible = False
        TOG_CostSummaryOneDS.Visible = False
        TOG_HeelBlock.Visible = False
        ToggleButton3.Visible = False
        ToggleButton4.Visible = False

        'EXTENDED DGV

        DGV_ExtendedOneDS.Columns(2).Visible = False            'phi of soil
        DGV_ExtendedOneDS.Columns(10).Visible = False           ' qu
        DGV_ExtendedOneDS.Columns(11).Visible = False           'Total Support Force 
        DGV_ExtendedOneDS.Columns(17).Visible = False           'max moment at stage
        DGV_ExtendedOneDS.Columns(21).Visible = False           'Lagging
        DGV_ExtendedOneDS.Columns(22).Visible = False           'Cracking
        DGV_ExtendedOneDS.Columns(23).Visible = False           'Slope
        DGV_ExtendedOneDS.Columns(27).Visible = False           'basal stage
        DGV_ExtendedOneDS.Columns(28).Visible = False           'minimum safety factor
        DGV_ExtendedOneDS.Columns(29).Visible = False           'top wall freedom
        DGV_ExtendedOneDS.Columns(30).Visible = False           ' total support freedom

        BTN_FrameRES.Visible = False

        CHK_ReportWallElements.Visible = False

    End Sub

    ''' <summary>
    ''' Sets the shared flag when the form loads; Form_VisibleChanged clears it again.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Only hiding the form clears the flag; showing it again does not set it back, because
        ' Load is raised once per form instance.
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If

    End Sub

    Private Sub UpdateTunnelInstanceGrid(ByRef P3 As Project3D_Deep)
        Try

            Dim tempstring(,) As String
            tempstring = Reports.SubReport.TunnelInstanceGenerateSummaryTableForAllTunnelsAndDesignSections(P3)

            MOD_DesignSections.GenerateGridFromString(DGV_TUNNEL_ALL_DS, tempstring, True, False)

            ' Sizing is set after the grid is filled so that the row and column headers fit the
            ' text just written.
            DGV_TUNNEL_ALL_DS.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
            DGV_TUNNEL_ALL_DS.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ' triggered when CBX_TUNNEL2D_SelectedIndexChanged is changed

    Private Sub CBX_TUNNEL2D_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TUNNEL2D.SelectedIndexChanged

        Dim nTUNNEL As Integer = CBX_TUNNEL2D.SelectedIndex
        ' The rows are cleared before the selection checks, so a missing tunnel or design section
        ' selection leaves an empty grid rather than stale rows.
        DGV_TUNNEL_DS.Rows.Clear()
        If (nTUNNEL < 0) Then Return

        ' THIS WILL BE THE FIRST POSITION
        Dim nDS As Integer

        nDS = listDesignSections.SelectedIndex
        If (nDS < 0) Then Return

        UpdateTunnelResultsSingleDS(nDS, nTUNNEL)

    End Sub


    ''' <summary>
    ''' nCBX is the combo index. Zero gives the summary across all tunnel instances of design
    ''' section nDS. A value n above zero gives the per-stage table of TunnelInstances(n - 1); for
    ''' example, index 2 reads TunnelInstances(1).
    ''' </summary>
    Private Sub UpdateTunnelResultsSingleDS(nDS As Integer, nCBX As Integer)

        Dim nTinst As Integer = nCBX


        Try
            Dim tempstring(,) As String

            ' Both zero and negative values take the all-instances branch, but the combo handler
            ' returns before a negative index reaches this method.
            If nTinst <= 0 Then
                tempstring = Reports.SubReport.TunnelInstanceGenerateSummaryTableForAllTunnelInstances(Project3D.DesignSections(nDS))

            Else
                tempstring = Reports.SubReport.TunnelInstanceGenerateSummaryTableForEachStage(Project3D.DesignSections(nDS).TunnelInstances(nTinst - 1), Project3D.DesignSections(nDS))

            End If

            MOD_DesignSections.GenerateGridFromString(DGV_TUNNEL_DS, tempstring, True, False)


            DGV_TUNNEL_DS.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
            DGV_TUNNEL_DS.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub LinkLabel1_502_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1_502.LinkClicked
        Dim s As String
        s = "https://www.vendor.example/post/stability-analysis-issue-502"
        ' The address is started through the shell, so it opens in whatever default handler the
        ' system has for it.
        Dim psi As New System.Diagnostics.ProcessStartInfo(s)
        System.Diagnostics.Process.Start(psi)
    End Sub

End Class

End Namespace
