' Ribbon and tab handlers for part of the main window, covering construction timeline display,
' slope stage overrides, tunnel settlement flags, topography import and monitoring, sensor
' connections, and building damage cost analysis. Most handlers follow one pattern: they read a
' control's Pressed state or Tag, or open a dialog whose GetVals result says whether to continue.
' They then write into shared state (Project3D, Project3D_Deep, MySite, or shared settings
' objects) and call refreshViews to redraw. Per-section settings are written to the design section
' index returned by GetMyDSparent, not to nDesignSection itself. The Update* methods work the
' other way, setting toggle states from that shared state so the ribbon matches the model after a
' bulk change.
Imports Elegant.Ui
Imports System.Xml.Serialization

Imports DeepEx2016.DeepWallLibs
Imports OpenTK
Imports DeepEx2014.MOD_DesignSectionLinks
Imports System.Windows.Forms
Imports DeepEx2014.MOD_DistributionMat
Imports DeepEx2014.MOD_DistributionMat3D
Imports DeepEx2014.MOD_FEM_Mesh
Imports DeepEx2014.MOD_3D_Project
Imports DeepEx2014.MOD_DesignSections
Imports DeepEx2014.MOD_Staging
Imports dll3dDE
Imports DeepEx2014.MOD_3D_Objects
Imports DeepEx2014.MOD_3d_ProjectSerialization
Imports DeepEx2014.MOD_GeoSlurper
Imports DeepEx2014.MOD_3DGeoSurface
Imports DeepEx2014.MOD_3DGeoSurfaceGL
Imports DeepEx2014.MOD_3DGeoSurfaceWorkingList
Imports DeepEx2014.MOD_2D3DGeoPointLayerMap
Imports DeepEx2014.MOD_HullLayerMap
Imports DeepExLinkCsharp
Imports DeepEx2014.Interface3DGeology
Imports DeepEx2014.Interface2DGeology
Imports DeepEx2014.MOD_3DDesignSub
Imports DeepEx2014.MOD_PropertyClipboard
Imports DeepOptionsGroupCsharp
Imports OpenTK.Graphics.OpenGL
Imports DeepEx2014.MOD_Reports
Imports DeepEx2014.Interface3DDesignSection
Imports DeepEx2014.SupportCustomOptions
Imports DeepEx2014.MOD_3DDraw2D
Imports DeepEx2014.MOD_Point2DLayerMap
Imports DeepEx2014.MOD_SiteClass
Imports DeepEx2014.MOD_SiteTabControl
Imports DeepEx2014.MOD_InclinoViewer
Imports DeepEx2014.MOD_GeoLevels
Imports DeepEx2014.MOD_3D_ObjectLevels
Imports DeepEx2014.MOD_Slope
Imports System.Net.Http
Imports DeepEx2014.MOD_STAMP
Imports DeepEx2014.MOD_MultiplierDisplacement
Imports DeepEx2014.MOD_Layout
Imports DeepEx2014.MOD_UnitLoad
Imports DeepEx2014.MOD_UtilityLine
Imports System.Text.Json
Imports DeepEx2014.MOD_SegmentedLine
Imports Networker
Imports DeepExCloud.MOD_CloudConnection
Imports DeepEx2014.MOD_BuildingSupport
Imports DeepEx2014.MOD_BuildingDamage
Imports DeepEx2014.MOD_SoilStress
Imports DeepEx2014.MOD_Point2D
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports GeometryLibNet.MOD_LineSegment2D
Imports System.Reflection
Imports DeepEx2014.MOD_3D_Points
Imports DeepEx2014.MOD_InclinoMeasure
Imports DeepEx2014.DeepSize
Imports DeepEx2014.MOD_MarkerBubble
Imports System.Net.Http.Json
Imports DeepEx2014.Drawing3D
Imports DeepEx2014.MOD_ConsolidationLayer
Imports DeepEx2014.MOD_ProfileDescriptor
Imports DeepEx2014.MOD_Profile
Imports DeepEx2014.MOD_LoadWizard
Imports DeepEx2014.MOD_FlexTable
Imports DeepEx2014.MOD_DamageReporting
Imports DeepEx2014.MOD_ExtrudedStructure
Imports DeepEx2014.MOD_BuildingDamageProfile
Imports DeepEx2014.MOD_StructureDamageEstimator
Imports DeepEx2014.MOD_DistanceMarker
Imports DeepEx2014.MOD_BuildingDamageCalculator
Imports DeepEx2014.MOD_ModelTransform
Imports DeepEx2014.MOD_BuildingBase
Imports DeepEx2014.MOD_WallTemplateData
Imports DeepEx2014.MOD_SoilDM
Imports DeepEx2014.MOD_BuildingDamageCostProfile
Imports DeepEx2014.MOD_SoilSampleGroup
Imports DeepEx2014.MOD_OrderOfMagnitude
Imports DeepEx2014.MOD_DamageData
Imports DeepEx2014.MOD_BuildingDamage2
Imports DeepEx2014.MOD_BuildingDamageClassification
Imports DeepEx2014.MOD_BuildingDamageClassificationProfile
Imports DeepEx2014.MOD_BuildingDamage2Report
Imports DeepEx2014.MOD_BuildingSettlementGroup
Imports DeepEx2014.MOD_BuildingDamageActionLimit
Imports DeepEx2014.MOD_BuildingDamageActionLimitProfile
Imports DeepEx2014.MOD_BuildingDamageMap
Imports DeepEx2014.MOD_TunnelSettlement
Imports DeepEx2014.MOD_RunningProc
Imports DeepEx2014.MOD_TunnelProfile
Imports DeepEx2014.MOD_OffsetProfile
Imports DevExpress.Pdf.Native.BouncyCastle.Asn1
Imports DeepEx2014.MOD_TopoPointConnector
Imports DeepEx2014.MOD_SensorConnectorDS
Imports DeepEx2014.MOD_SensorConnectorDS_Drawing

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
  Inherits Form

    Private Sub BTN_EditTimeLineEvents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditTimeLineEvents.Click, SPLT_TimeLine.ButtonClick
        ' The dialog edits the project's construction events list; the views are redrawn only when
        ' GetVals reports the edit was accepted. This runs from both the button and the timeline
        ' split button's main part.
        Dim frm As New FRM_TimeLineEvents(Project3D.ConstructionEvents, Project3D)

        If frm.GetVals Then
            refreshViews()
        End If
    End Sub

    Private Sub BTN_CTIME_SHOW_ALL_Click(sender As Object, e As EventArgs) Handles BTN_CTIME_SHOW_ALL.Click
        ' All three timeline flags are turned on together. UpdateConstructionTimeLineViewOptions
        ' then pushes them back to the toggles, which would otherwise still show their old pressed
        ' states.
        Project3D_Deep.Show_Anchors3D_TimeLine = True
        Project3D_Deep.Show_Struts3D_TimeLine = True
        Project3D_Deep.Show_Walls3D_TimeLine = True

        UpdateConstructionTimeLineViewOptions()
        refreshViews()
    End Sub

    ''' <summary>
    ''' Copies the three timeline display flags onto their toggles. It has to run after any code
    ''' that sets the flags directly instead of through a toggle click.
    ''' </summary>
    Private Sub UpdateConstructionTimeLineViewOptions()
        TOG_CTIME_ANCHORS.Pressed = Project3D_Deep.Show_Anchors3D_TimeLine
        TOG_CTIME_STRUTS.Pressed = Project3D_Deep.Show_Struts3D_TimeLine
        TOG_CTIME_WALLS.Pressed = Project3D_Deep.Show_Walls3D_TimeLine
    End Sub

    Private Sub TOG_CTIME_ANCHORS_Click(sender As Object, e As EventArgs) Handles TOG_CTIME_ANCHORS.Click
        ' Each toggle writes only its own flag, so the three timeline categories can be mixed
        ' freely.
        Project3D_Deep.Show_Anchors3D_TimeLine = TOG_CTIME_ANCHORS.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_CTIME_STRUTS_Click(sender As Object, e As EventArgs) Handles TOG_CTIME_STRUTS.Click
        Project3D_Deep.Show_Struts3D_TimeLine = TOG_CTIME_STRUTS.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_CTIME_WALLS_Click(sender As Object, e As EventArgs) Handles TOG_CTIME_WALLS.Click
        Project3D_Deep.Show_Walls3D_TimeLine = TOG_CTIME_WALLS.Pressed
        refreshViews()
    End Sub

    Private Sub BTN_CTIME_SHOW_STAGE_Click(sender As Object, e As EventArgs) Handles BTN_CTIME_SHOW_STAGE.Click
        ' This is the reverse of show-all: every timeline flag is cleared, and the toggles are
        ' resynced to match.
        Project3D_Deep.Show_Anchors3D_TimeLine = False
        Project3D_Deep.Show_Struts3D_TimeLine = False
        Project3D_Deep.Show_Walls3D_TimeLine = False
        UpdateConstructionTimeLineViewOptions()
        refreshViews()
    End Sub

    Private Sub BTN_SLOPE_CUSTOM_STAGE_Click(sender As Object, e As EventArgs) Handles BTN_SLOPE_CUSTOM_STAGE.Click


        ' The stage is read from the selected section, while the assumptions are stored on its
        ' parent from GetMyDSparent. A child section therefore shares its parent's stage
        ' overrides.
        Dim stgcur As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim ndm As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        ' Adds a stage-specific assumption only if none exists yet for stgcur. When one is added,
        ' it is seeded from the parent's first SlopeSR entry.
        SlopeStabilityStageAssumptions.AddOnlyIfDoesNotExistForStage(Project3D.DesignSections(ndm).SlopeStageAssumptions, stgcur, Project3D.DesignSections(ndm).SlopeSR(0))

        ' The options form and the GUI update both act on the last entry of SlopeStageAssumptions.
        ' For example, with two existing entries plus one just added, indxx is 2.
        Dim indxx As Integer = Project3D.DesignSections(ndm).SlopeStageAssumptions.Count - 1
        Dim Frm As New FRM_SlopeOptions(Project3D.DesignSections(ndm).SlopeStageAssumptions(indxx).SlopeSR, ndm)
        UpdateGUI_SlopeOptions(Project3D.DesignSections(ndm).SlopeStageAssumptions(indxx).SlopeSR)
        refreshViews()
    End Sub

    Private Sub BTN_SlopeDoNotUseCustom_Click(sender As Object, e As EventArgs) Handles BTN_SlopeDoNotUseCustom.Click

        Dim stgcur As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim ndm As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        ' Removes any custom slope settings held for the current stage on the parent section.
        SlopeStabilityStageAssumptions.DeleteSettingsAtStage(stgcur, Project3D.DesignSections(ndm).SlopeStageAssumptions)

        refreshViews()
    End Sub

    Private Sub TOG_Tunnel_Settlement_PressedChanged(sender As Object, e As EventArgs) Handles TOG_Tunnel_Settlement.Click
        Dim nDM As Integer
        Try
            ' Both index variables start from the selected section. nDM is then moved to the
            ' parent, because the Staging data edited below lives on the parent.
            nDM = nDesignSection
            Dim cstage As Integer
            nDM = GetMyDSparent(Project3D.DesignSections, nDM)
            Dim ny As Integer
            Dim stg_strt As Integer
            Dim stg_end As Integer
            Dim cs As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Dim response As MsgBoxResult
            Dim msg As String
            Dim cptn As String

            cptn = lstr(5124)
            msg = lstr(5122) & vbCrLf
            msg = msg & lstr(5123)
            ' The Yes/No answer sets the stage range. No limits the change to the current stage;
            ' Yes widens it to every stage of the parent.
            response = MsgBox(msg, MsgBoxStyle.YesNo, cptn)

            stg_strt = Project3D.DesignSections(nDesignSection).StageCur
            stg_end = stg_strt
            If response = MsgBoxResult.Yes Then
                ' Both loop bounds are inclusive. For example, if GetNumberOfStages returns 3, Yes
                ' updates stages 0, 1, 2 and 3, and each one for walls 0 through GetNumberOfWalls.
                stg_strt = 0
                stg_end = Project3D.DesignSections(nDM).GetNumberOfStages()
            End If

            Try
                ' An error inside the loop is shown to the user and ends the loop. Stages already
                ' visited keep their new value.
                For cstage = stg_strt To stg_end
                    For ny = 0 To Project3D.DesignSections(nDM).GetNumberOfWalls
                        Project3D.DesignSections(nDM).Staging(ny).S(cstage).TunnelOpts.PerformAnalysis = TOG_Tunnel_Settlement.Pressed
                    Next
                Next
            Catch ex As Exception
                MsgBox(ex.Message, , MyProgName & ": Error")
            End Try


        Catch ex As Exception

        End Try
        ' These steps sit outside both Try blocks, so they run even after an error was caught. nDM
        ' holds the parent index once GetMyDSparent has returned.
        ExamineAllLinks(nDM, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Uses the same stage-range prompt and inclusive loops as the tunnel settlement toggle, but
    ''' sets IncludeConsolidation instead of PerformAnalysis.
    ''' </summary>
    Private Sub TOG_Tunnel_Settlement_Consolidation_PressedChanged(sender As Object, e As EventArgs) Handles TOG_Tunnel_Settlement_Consolidation.Click
        Dim nDM As Integer
        Try
            nDM = nDesignSection
            Dim cstage As Integer
            nDM = GetMyDSparent(Project3D.DesignSections, nDM)
            Dim ny As Integer
            Dim stg_strt As Integer
            Dim stg_end As Integer
            Dim cs As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Dim response As MsgBoxResult
            Dim msg As String
            Dim cptn As String

            cptn = lstr(5124)
            msg = lstr(5122) & vbCrLf
            msg = msg & lstr(5123)
            response = MsgBox(msg, MsgBoxStyle.YesNo, cptn)

            stg_strt = Project3D.DesignSections(nDesignSection).StageCur
            stg_end = stg_strt
            If response = MsgBoxResult.Yes Then
                stg_strt = 0
                stg_end = Project3D.DesignSections(nDM).GetNumberOfStages()
            End If

            Try
                For cstage = stg_strt To stg_end
                    For ny = 0 To Project3D.DesignSections(nDM).GetNumberOfWalls
                        ' Only the consolidation flag changes here; PerformAnalysis is left as it
                        ' was on each stage.
                        Project3D.DesignSections(nDM).Staging(ny).S(cstage).TunnelOpts.IncludeConsolidation = TOG_Tunnel_Settlement_Consolidation.Pressed
                    Next
                Next
            Catch ex As Exception
                MsgBox(ex.Message, , MyProgName & ": Error")
            End Try


        Catch ex As Exception

        End Try
        ExamineAllLinks(nDM, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Turns on both tunnel flags for every design section, stage and wall, with all bounds
    ''' inclusive. There is no prompt and no redraw afterwards.
    ''' </summary>
    Private Sub BTN_TunnelSettlementAllDS_Click(sender As Object, e As EventArgs) Handles BTN_TunnelSettlementAllDS.Click
        Try
            ' GetUpperBound(0) makes this loop cover every entry of the DesignSections array,
            ' child sections included, not just parents.
            For ds As Integer = 0 To Project3D.DesignSections.GetUpperBound(0)
                For cstage As Integer = 0 To Project3D.DesignSections(ds).GetNumberOfStages
                    For ny As Integer = 0 To Project3D.DesignSections(ds).GetNumberOfWalls()
                        Project3D.DesignSections(ds).Staging(ny).S(cstage).TunnelOpts.PerformAnalysis = True
                        Project3D.DesignSections(ds).Staging(ny).S(cstage).TunnelOpts.IncludeConsolidation = True
                    Next
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message, , MyProgName & ": Error")
        End Try
    End Sub

    Private Sub BTN_ImportTopo_Click(sender As Object, e As EventArgs) Handles BTN_ImportTopo2.Click
        Dim frm As New FRM_TopoConnectionOptions(Project3D.TopoOptions)
        If frm.GetVals Then
            ' Files are copied and parsed only when the dialog reports a newly chosen file. Option
            ' changes alone just trigger a redraw.
            If frm.NewFileIsImported Then
                ' The path is read before the copy, and that same variable is passed to both the
                ' copy and the surface import.
                Dim newfname As String = Project3D.TopoOptions.FileSourceOptions.FullFilePath
                Project3D.TopoOptions.FileSourceOptions.ImportToLocalDirectory(MyProjectFilename, newfname)
                Project3D.ImportSurfaceFile(newfname)
            End If
            refreshViews()
        End If
    End Sub

    Private Sub TOG_SURFACEEL_DO_NOTSHOW_Click(sender As Object, e As EventArgs) Handles TOG_SURFACEEL_DO_NOTSHOW.Click, TOG_SURFACEEL_SHADED_CONTOURS.Click, TOG_SURFACEEL_CONTOURS_ONLY.Click, TOG_SURFACEEL_SHADES_CONTOURS.Click
        ' The late-bound Tag becomes the contour mode. UpdateTopoViewOpts maps values 0 to 3 back
        ' to these four toggles, so the Tags must use the same numbering.
        Project3D_Deep.SurfaceContourView = sender.tag
        refreshViews()
    End Sub

    Private Sub TOG_SURFACEEL_POINTS_Click(sender As Object, e As EventArgs) Handles TOG_SURFACEEL_POINTS.Click
        Project3D_Deep.SurfaceViewPoints = TOG_SURFACEEL_POINTS.Pressed
        refreshViews()
    End Sub

    Private Sub UpdateTopoViewOpts()
        TOG_SURFACEEL_POINTS.Pressed = Project3D_Deep.SurfaceViewPoints
        ' A value outside 0 to 3 matches no case, so none of the contour toggles is set here.
        Select Case Project3D_Deep.SurfaceContourView
            Case 0
                TOG_SURFACEEL_DO_NOTSHOW.Pressed = True
            Case 1
                TOG_SURFACEEL_SHADED_CONTOURS.Pressed = True
            Case 2
                TOG_SURFACEEL_CONTOURS_ONLY.Pressed = True
            Case 3
                TOG_SURFACEEL_SHADES_CONTOURS.Pressed = True
        End Select
        ' The topography view refresh also updates the design section displacement toggles.
        UpdateTopoDSViewToggleButtons()
    End Sub
    Private Sub BTN_GenSoilZoneWiz_Click(sender As Object, e As EventArgs) Handles BTN_GenSoilZoneWiz.Click

        Dim nDM As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim FRM As New FRM_GenerateDippedZonesWiz
        ' A return value of 0.0 from getVals means the wizard produced nothing, and the routine
        ' stops before any zones are created.
        If FRM.getVals = 0.0 Then Exit Sub
        ' The inclined zones are generated on the parent section, using the wizard's thickness,
        ' dip angle, spacing and first soil index.
        Project3D.DesignSections(nDM).GenerateInclinedSoilZones(FRM.thickness, FRM.dipAngle, FRM.spacing, FRM.SoilIndx1, Project3D)
        refreshViews()

    End Sub


    Private Sub addTopoViewControlTab()
        Try
            ' Without a site there is nothing to report, so no tab is created.
            If MySite Is Nothing Then Exit Sub
            Dim gpname_Topo As String
            ' The tab name includes the site name and serves as the lookup key. Pressing the
            ' button again selects the existing tab instead of adding a duplicate.
            gpname_Topo = "Topo monitoring: " & MySite.Name


            'check for tab
            For Each tab As System.Windows.Forms.TabPage In TabControlDesignSection.TabPages
                If tab.Name = gpname_Topo Then
                    TabControlDesignSection.SelectedTab = tab
                    Exit Sub
                End If
            Next

            ' The report control is built for the current site, docked to fill the new tab, and
            ' refreshed after the tab is selected. Any error in this method is silently swallowed.
            Dim loTopoView As New UCONTROL_TopoReport(MySite)
            Dim grtabTopo As New Elegant.Ui.TabPage(gpname_Topo)
            grtabTopo.Name = gpname_Topo
            grtabTopo.Controls.Add(loTopoView)
            Me.TabControlDesignSection.TabPages.Add(grtabTopo)
            Me.TabControlDesignSection.SelectTab(grtabTopo)
            loTopoView.Dock = System.Windows.Forms.DockStyle.Fill
            loTopoView.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_TopoGenGraphs_Click(sender As Object, e As EventArgs) Handles BTN_TopoGenGraphs.Click
        addTopoViewControlTab()
    End Sub

    Private Sub BTN_TopoReportInstances_Click(sender As Object, e As EventArgs) Handles BTN_TopoReportInstances.Click
        If MySite Is Nothing Then Exit Sub

        ' The dialog edits the site's report instance list directly; the views are redrawn only if
        ' GetVals is true.
        Dim frm As New FRM_TopoReportInstances(MySite.TopoReportInstances, MySite)
        If frm.GetVals Then refreshViews()

    End Sub

    Private Sub BTN_TOPO_AlertSets_Click(sender As Object, e As EventArgs) Handles BTN_TOPO_AlertSets.Click
        If MySite Is Nothing Then Exit Sub
        Dim frm As New FRM_BuildingDamageActionLimitProfList(MySite.TopoAlertLimitSets)
        If frm.GetVals Then
            ' After the limit sets are edited, the alert histories for the whole site are rebuilt
            ' so they reflect the new limits.
            MOD_TopoAlertHistoryGenerator.TopoAlertHistoryGenerator.GenerateAlertHistoriesForSite(MySite)
            refreshViews()
        End If
    End Sub

    Private Sub BTN_ConnectTopoToDS_Click(sender As Object, e As EventArgs) Handles BTN_ConnectTopoToDS.Click
        Dim nDM As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' The connector dialog works on the parent section's TopoConnects, with the site's
        ' topography points as the source.
        Dim frm As New FRM_TopoPointConnector(MySite, Project3D.DesignSections(nDM).TopoConnects, -1)
        If frm.GetVals Then refreshViews()
    End Sub

    Private Sub TOG_TOPO_DS_VIEW_Dxy_PressedChanged(sender As Object, e As EventArgs) Handles TOG_TOPO_DS_VIEW_Dxyz.Click, TOG_TOPO_DS_VIEW_DxDS.Click, TOG_TOPO_DS_VIEW_Dxy.Click, TOG_TOPO_DS_VIEW_Dz.Click, TOG_TOPO_DS_VIEW_Dx.Click, TOG_TOPO_DS_VIEW_Dy.Click
        ' The Tag is a result code kept in a shared list. Pressing a toggle adds the code once,
        ' and releasing it removes the code, so the list never holds duplicates.
        Dim ibv As Integer = sender.Tag
        If sender.Pressed Then
            If Not TopoPointConnectorDS.ShowResult.Contains(ibv) Then TopoPointConnectorDS.ShowResult.Add(ibv)
        Else
            If TopoPointConnectorDS.ShowResult.Contains(ibv) Then TopoPointConnectorDS.ShowResult.Remove(ibv)
        End If
        refreshViews()
    End Sub

    Private Sub TOG_TOPO_DS_VIEW_CLEAR_PressedChanged(sender As Object, e As EventArgs) Handles TOG_TOPO_DS_VIEW_CLEAR.Click
        ' Clearing the list hides all displacement result views at once.
        TopoPointConnectorDS.ShowResult.Clear()
        refreshViews()
    End Sub

    Private Sub TOG_TOPO_STORE_DS_GRAPHS_Click(sender As Object, e As EventArgs) Handles TOG_TOPO_STORE_DS_GRAPHS.Click
        Dim nDM As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' StoreGraphs is saved on the parent section only. Nothing is redrawn here.
        Project3D.DesignSections(nDM).TopoConnects.StoreGraphs = TOG_TOPO_STORE_DS_GRAPHS.Pressed
    End Sub

    Private Sub UpdateTopoDSViewToggleButtons()
        ' The codes used here are 5 for Dx, 6 for Dy, 4 for Dz, 1 for DxDS, 3 for Dxy and 2 for
        ' Dxyz. They must match the Tags on the toggles that add them to ShowResult.
        TOG_TOPO_DS_VIEW_Dx.Pressed = TopoPointConnectorDS.ShowResult.Contains(5)
        TOG_TOPO_DS_VIEW_Dy.Pressed = TopoPointConnectorDS.ShowResult.Contains(6)
        TOG_TOPO_DS_VIEW_Dz.Pressed = TopoPointConnectorDS.ShowResult.Contains(4)
        TOG_TOPO_DS_VIEW_DxDS.Pressed = TopoPointConnectorDS.ShowResult.Contains(1)
        TOG_TOPO_DS_VIEW_Dxy.Pressed = TopoPointConnectorDS.ShowResult.Contains(3)
        TOG_TOPO_DS_VIEW_Dxyz.Pressed = TopoPointConnectorDS.ShowResult.Contains(2)
        ' The clear toggle is set pressed only when the list is empty. It is not released here
        ' when codes are present.
        If TopoPointConnectorDS.ShowResult.Count = 0 Then TOG_TOPO_DS_VIEW_CLEAR.Pressed = True
        TOG_BDG_MultiThread.Pressed = BuildingDamageCalc.UseMultithread
    End Sub

    Private Sub BTN_SensorConnect2D_New_Click(sender As Object, e As EventArgs) Handles BTN_SensorConnect2D_New.Click

        Dim nDM As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)


        ' The new connector is built before the dialog so the form can edit its Connect data. It
        ' is added to the parent section only if the user confirms.
        Dim sc As New SensorConnector2D_Simple
        Dim frm As New FRM_SensorToSupportConnection(sc.Connect, Project3D.DesignSections(nDM))
        If frm.GetVals Then
            Project3D.DesignSections(nDM).SensorConnects.Connectors.Add(sc)
            ' Graph curves are rebuilt for the whole parent section from the site data once the
            ' connector has been added.
            MOD_SensorConnectorDS_Drawing.SensorConnectorDS_Drawing.GenerateGraphCurvesForDS(Project3D.DesignSections(nDM), MySite)
        End If
    End Sub

    Private Sub TOG_DS_ForceKaFactorAASHTO_Click(sender As Object, e As EventArgs) Handles TOG_DS_ForceKaFactorAASHTO.Click
        Dim nDSM As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' The flag is set on the parent section. ExamineAllLinks is then run for that parent
        ' before the redraw.
        Project3D.DesignSections(nDSM).UseActiveFactorBelowExcavation = TOG_DS_ForceKaFactorAASHTO.Pressed
        MOD_DesignSections.ExamineAllLinks(nDSM, Project3D.DesignSections)
        refreshViews()
    End Sub

    Private Sub TOG_Damage_Cost_Do_NotPerform_Click(sender As Object, e As EventArgs) Handles TOG_Damage_Cost_Do_NotPerform.Click, TOG_Damage_Cost_Perform.Click
        ' The Tag sets the analysis mode, and mode 0 stops immediately with nothing else changed.
        Project3D.BuildingDamageCostAnalysis.AnalysisMode = sender.Tag
        If Project3D.BuildingDamageCostAnalysis.AnalysisMode = 0 Then Exit Sub
        ' If the stored ProfileTag matches no cost profile, the mode is saved but nothing else
        ' runs.
        Dim profile As BuildingDamageCostProfile = BuildingDamageCostProfile.GetByTag(Project3D.BuildingDamageCostAnalysis.ProfileTag, Project3D.BuildingDamageCostProfiles)
        If profile Is Nothing Then Exit Sub

        ' Every extruded structure is switched to damage mode 2, before the user is asked about
        ' calculating. In the global mode picker below, 2 is the second list entry, the quick 3D
        ' settlement analysis.
        ExtrudedStructure.ApplyDamageModeToList(Project3D.ExtrudedStructures, 2)

        Dim strMsg As String = "Would you like to perform the damage cost estimation calculations now?"
        ' Answering No leaves the mode and structure changes in place but skips the cost
        ' calculation.
        Dim Result As MsgBoxResult = MsgBox(strMsg, MsgBoxStyle.YesNo, MyProgName & ": Warning")
        If Result = MsgBoxResult.No Then Exit Sub

        Dim calculator As New BuildingDamageCalculator
        calculator.CalculateDamageCostsAllBuildings(Project3D.ExtrudedStructures, Project3D)
        refreshViews()
    End Sub

    Private Sub SPLT_BuildingDamageCost_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_BuildingDamageCost.ButtonClick

        ' The dialog edits the profile list and receives the project's profile counter.
        Dim frm As New FRM_BuildingDamageCostProfiles(Project3D.BuildingDamageCostProfiles, Project3D.CounterNextBuildingDamageCostProfile)
        If frm.GetVals Then
            Dim profile As BuildingDamageCostProfile = BuildingDamageCostProfile.GetByTag(Project3D.BuildingDamageCostAnalysis.ProfileTag, Project3D.BuildingDamageCostProfiles)
            ' If the selected profile was deleted in the dialog, the selection falls back to the
            ' first profile. When the list is empty, the old tag is kept.
            If profile Is Nothing Then
                If Project3D.BuildingDamageCostProfiles.Count > 0 Then
                    Project3D.BuildingDamageCostAnalysis.ProfileTag = Project3D.BuildingDamageCostProfiles(0).TAG
                End If
            End If
        End If

    End Sub

    Private Sub BTN_DamageCost_selectProfile_Click(sender As Object, e As EventArgs) Handles BTN_DamageCost_selectProfile.Click

        ' The choice list holds profile names in list order, so the chosen index maps straight
        ' back to BuildingDamageCostProfiles.
        Dim lst As New List(Of String)
        For Each profile As BuildingDamageCostProfile In Project3D.BuildingDamageCostProfiles
            lst.Add(profile.NAME)
        Next

        Dim current As Integer
        Dim selected As BuildingDamageCostProfile = BuildingDamageCostProfile.GetByTag(Project3D.BuildingDamageCostAnalysis.ProfileTag, Project3D.BuildingDamageCostProfiles)
        If selected IsNot Nothing Then
            ' The current profile's index is preselected, with Max guarding against a negative
            ' value; if no profile matches, index 0 is used. For example, if the second profile is
            ' selected, current is 1.
            current = Math.Max(0, Project3D.BuildingDamageCostProfiles.IndexOf(selected))
        End If
        Dim frm As New FRM_SelectFromList(lst, current, "")
        current = frm.val

        ' A negative value means the selection was cancelled, and the stored ProfileTag is left
        ' unchanged.
        If current < 0 Then Exit Sub
        Project3D.BuildingDamageCostAnalysis.ProfileTag = Project3D.BuildingDamageCostProfiles(current).TAG

    End Sub

    Private Sub BTN_DamageCostCalculateNow_Click(sender As Object, e As EventArgs) Handles BTN_DamageCostCalculateNow.Click
        ' Recalculates costs for all extruded structures using the current settings. Nothing is
        ' redrawn afterwards.
        Dim calculator As New BuildingDamageCalculator
        calculator.CalculateDamageCostsAllBuildings(Project3D.ExtrudedStructures, Project3D)
    End Sub

    Private Sub BTN_DGM_COST_CALC_Click(sender As Object, e As EventArgs) Handles BTN_DGM_COST_CALC.Click
        ' The combined run requires the damage module. Without it, neither step runs.
        If Not Enable_BuildingDamage Then
            MsgBox("Feature requires damage module to be enabled", , MyProgName & ": Module required")
            Exit Sub
        End If

        ' The damage assessment runs first with its messages shown, and the cost calculation
        ' follows it.
        PerformDamageAssesmentCalcs()

        Dim calculator As New BuildingDamageCalculator
        calculator.CalculateDamageCostsAllBuildings(Project3D.ExtrudedStructures, Project3D)

    End Sub
    Private Sub PerformDamageAssesmentCalcs(Optional ByVal ShowMessages As Boolean = True)
        Try
            ' Nothing is calculated when the project has no buildings, extruded structures or
            ' utility lines.
            If Project3D.Buildings.Count > 0 Or Project3D.ExtrudedStructures.Count > 0 Or Project3D.UtilityLines.Count > 0 Then
                Try
                    Dim bd As New MOD_BuildingDamageCalculator.BuildingDamageCalculator
                    ' The new calculator's method list is replaced with a copy of the shared
                    ' DamageMethods list.
                    bd.DamageMethods.Clear()
                    bd.DamageMethods.AddRange(MOD_BuildingDamageCalculator.BuildingDamageCalc.DamageMethods)
                    ' The FEM 3D route is used whenever the project has FEM 3D results; otherwise
                    ' the standard route runs. Both routes get the same collections.
                    If Project3D.HasFEM3Dresults Then
                        bd.CalculateAllBuildingsAndStructuresFEM3D(Project3D.Buildings, Project3D.DesignSections, GlobalSettlements3D, Project3D.WallPerimeters, Project3D.ExtrudedStructures, Project3D)
                    Else
                        bd.CalculateAllBuildingsAndStructures(Project3D.Buildings, Project3D.DesignSections, GlobalSettlements3D, Project3D.WallPerimeters, Project3D.ExtrudedStructures, Project3D)
                    End If
                    If ShowMessages Then
                        MsgBox("Building & Utility damage calculation completed.", , MyProgName & ":  Note")
                    End If
                Catch ex As Exception
                    ' With ShowMessages False, both the completion note and any calculation error
                    ' are suppressed. The outer Try swallows anything else.
                    If ShowMessages Then MsgBox(ex.ToString, , MyProgName & ":  Error in damage assesment")
                End Try
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TOG_BDAMAGE_SHOW_COST_AVERAGE_Click(sender As Object, e As EventArgs) Handles TOG_BDAMAGE_SHOW_COST_AVERAGE.Click
        ' Stored in a shared settings object, so it is not tied to a single project instance.
        BuildingDamageCostAnalysisSettings.ShowAverageCosts = TOG_BDAMAGE_SHOW_COST_AVERAGE.Pressed
        refreshViews()
    End Sub

    Private Sub BTN_EXT_Damage_AllStructuresGlobal_Click(sender As Object, e As EventArgs) Handles BTN_EXT_Damage_AllStructuresGlobal.Click
        Dim lst As New List(Of String)
        lst.Add("Full 3D settlement analysis")
        lst.Add("Quick 3d settlement analysis")
        Dim frm As New FRM_SelectFromList(lst, 1, "")
        If frm.val < 0 Then Exit Sub
        ' List index 0 (full analysis) becomes mode 1 and index 1 (quick) becomes mode 2. Quick is
        ' preselected, and a cancel gives a negative value that exits first.
        Dim mode As Integer = frm.val + 1
        ExtrudedStructure.ApplyDamageModeToList(Project3D.ExtrudedStructures, mode)
    End Sub

    Private Sub BTN_EXT_DamageIgnore_Click(sender As Object, e As EventArgs) Handles BTN_EXT_DamageIgnore.Click
        ' Mode 0 is applied to every extruded structure.
        ExtrudedStructure.ApplyDamageModeToList(Project3D.ExtrudedStructures, 0)
    End Sub

    Private Sub TOG_DAMAGE_COST_CONTOUR_NONE_Click(sender As Object, e As EventArgs) Handles TOG_DAMAGE_COST_CONTOUR_NONE.Click, TOG_DAMAGE_COST_CONTOUR_AVERAGE_UNIT.Click, TOG_DAMAGE_COST_CONTOUR_COST95.Click, TOG_DAMAGE_COST_CONTOUR_TOTAL.Click, TOG_DAMAGE_COST_CONTOUR_TOTAL_95.Click, TOG_DAMAGE_COST_CONTOUR_CATEGORY.Click
        ' The late-bound Tag of whichever contour toggle was clicked becomes the shared contour
        ' result mode, and the views are redrawn to show it.
        BuildingDamageCostAnalysisSettings.ContourResults = sender.TAG
        refreshViews()
    End Sub

End Class
End Namespace
