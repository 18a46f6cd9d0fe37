' Ribbon event handlers for the main form that pass button and toggle presses on to project data,
' wizards, analysis modules and dialogs. Most handlers work on the shared Project3D and the
' current design-section index nDesignSection, then call refreshViews so the views redraw from the
' changed state. Drawing and picking toggles do not edit data here; they hand a named command and
' the toggle's pressed state to DeepCommandManager.PushButton. Section-wide options are stored on
' the parent section returned by GetMyDSparent, while stage options go on the current section's
' current stage. Each tunnel load-factor text box commits through its own parse, clamp and store
' routine, run on Validated, LostFocus or Enter.
Imports System.Data
Imports System.Threading.Thread
Imports DEEPEX2014.MOD_PersonalizeMenu
Imports System.Linq
Imports netDxf.Blocks
Imports System.Windows.Forms.Integration
Imports System.Security.Cryptography
Imports YieldPointLink
Imports netDxf.Entities
Imports netDxf
Imports System.Math
Imports GeometryLibNet
Imports DeepExLinkCsharp
Imports DeepExCloud
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Private Sub TOG_DRAW_STONE_COLUMN_GROUP_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DRAW_STONE_COLUMN_GROUP.Click
        ' sender is read late-bound, so whichever control raises Click must expose a Pressed
        ' property; that state tells the command manager whether to enter or leave the
        ' stone-column drawing mode.
        DeepCommandManager.PushButton("PushDrawStoneColumnGroup", sender.Pressed)
    End Sub

    Private Sub BTN_STONEC_DEL_ALL_Click(sender As Object, e As EventArgs) Handles BTN_STONEC_DEL_ALL.Click
        ' The delete request gets the current section index, and the views are redrawn after it
        ' returns.
        DeepCommandCenter.AskDeleteAllStoneColumns(nDesignSection, Project3D)
        refreshViews()
    End Sub

    Private Sub BTN_WIZ_EMBANKMENT_Click(sender As Object, e As EventArgs) Handles BTN_WIZ_EMBANKMENT.Click
        DeepCommandCenter.HandleWizardForEmbankment2D(nDesignSection, Project3D)
        refreshViews()
    End Sub

    Private Sub BTN_WIZ_BREAKWATER_Click(sender As Object, e As EventArgs) Handles BTN_WIZ_BREAKWATER.Click
        DeepCommandCenter.HandleWizardForBreakWaters2D(nDesignSection, Project3D)
        refreshViews()
    End Sub

    Private Sub BTN_RailwaySpeedProf_Click(sender As Object, e As EventArgs) Handles BTN_RailwaySpeedProf.Click
        Dim frm1 As New FRM_RailwaySpeedProfSelect(Project3D.SubwayOperations.RailwaySpeedProfiles)
    End Sub
    Private Sub BTN_EQUATIONS_INCLUDE_Click(sender As Object, e As EventArgs) Handles BTN_EQUATIONS_INCLUDE.Click
        ' Equation includes are read from the parent design section, not from nDesignSection, so a
        ' child section opens its parent's list.
        Dim jparent As Integer = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim frm1 As New FRM_EquationsToInclude(Project3D.DesignSections(jparent).EquationInclude)
    End Sub
    Private Sub BTN_WALESEG_RECONNECT_Click(sender As Object, e As EventArgs) Handles BTN_WALESEG_RECONNECT.Click
        ' Any exception from reconnecting is swallowed, so the views are still refreshed even when
        ' the reconnect fails partway.
        Try
            Project3D.ReconnectWaleSegments(0)
        Catch ex As Exception
        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Both wizard buttons share this handler.
    ''' </summary>
    Private Sub BTN_3D_WIZ_CATERPILLAR_SOE_Click(sender As Object, e As EventArgs) Handles BTN_3D_WIZ_CATERPILLAR_SOE.Click, BTN_3D_WIZ_CATERPILLAR_SOE2.Click
        Dim frm1 As New FRM_3D_Wiz_Caterpilar_SOE

        ' A cancelled or rejected dialog exits before the backup, leaving the project untouched.
        If frm1.GetVals = False Then Exit Sub

        Try
            ' The backup is taken before the wizard changes Project3D; a failed backup is ignored
            ' and does not stop generation.
            MyBackUp.BackUpProject(Project3D, 0, Nothing)
        Catch ex As Exception
        End Try
        WizardDeepEX3D.GenerateNewCaterpillarSOEwiz(Project3D, frm1)
        Try
            ' The order matters: the tree is rebuilt from the generated model, the 3D view tab is
            ' added, the FEM model is updated, and only then are the views redrawn.
            Update_TreeALL_3D(TREE_3D, True, -1, True)
        Catch ex As Exception
        End Try
        Add_Frame3D_ViewTab()

        Project3D.update3DFEM(0)
        refreshViews()
    End Sub
    Private Sub BTN_3D_FEM_VIEW_MODEL_Click(sender As Object, e As EventArgs) Handles BTN_VIEW_3D_FEM.Click
        Add3DtabOrFocus()
    End Sub
    Private Sub BTN_3D_FEM_VIEW_MODEL_Click2(sender As Object, e As EventArgs) Handles BTN_3D_FEM_VIEW_MODEL.Click
        Dim frm1 As New FRM_femOn3D(0, 0, 0)
        frm1.ShowDialog()
    End Sub
    Private Sub TOG_FEM_HideTunnelResults_PressedChanged(sender As Object, e As EventArgs) Handles TOG_FEM_HideTunnelResults.Click
        ' A shared flag on the 2D drawing module, read on the next redraw, which is triggered
        ' right after.
        DrawDeepEX2D.HideTunnelsFEM = TOG_FEM_HideTunnelResults.Pressed
        refreshViews()
    End Sub
    Private Sub TOG_DRAW_WALL_TO_INSERT_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DRAW_WALL_TO_INSERT.Click
        DeepCommandManager.PushButton("PushDrawWallAtX", sender.Pressed)
    End Sub
    Private Sub BTN_SubwayOperationalSettings_Click(sender As Object, e As EventArgs) Handles BTN_SubwayOperationalSettings.Click
        Dim frm99 As New FRM_SubwayOperationGeneral(Project3D.SubwayOperations)
        If frm99.GetVals Then
            refreshViews()
        End If
    End Sub
    Private Sub BTN_SubwayOperationalAnalyze_Click(sender As Object, e As EventArgs) Handles BTN_SubwayOperationalAnalyze.Click

        Try
            SubwayOperationsCalculator.CalcSubwayOperationalCostOverTime(Project3D)

            ' Math.Round is applied after dividing by one million, so the shown figure is whole
            ' millions. For example, 37,600,000 gives 37.6 and then 38. The default banker's
            ' rounding turns an exact 2.5 into 2.
            Dim tCostMills As Double = Math.Round(Project3D.SubwayOperations.TotalCost.TOTAL.TotalAnnualCost / 1000000)
            Dim tCostMillAve As Double = tCostMills / Project3D.SubwayOperations.DesignLifeYears
            Dim msg1 As String = "Total cost over " & Project3D.SubwayOperations.DesignLifeYears & " years: " & tCostMills & " millions" & vbCrLf
            MsgBox(msg1, vbOKOnly, MyProgName & ": Subway Operational Analysis Completed")

            Dim frm99 As New FRM_SubwayCostAnalysisResults(Project3D.SubwayOperations.TotalCost, " : Total costs for new and existing lines")
        Catch ex As Exception
            ' Catches failures from the calculator as well as from building the message or results
            ' form, and shows the full exception text.
            MsgBox(ex.ToString(), vbOKOnly, MyProgName & ": Subway Operational Analysis Error")
        End Try
    End Sub
    Private Sub BTN_SubwayOperationalResults_Click(sender As Object, e As EventArgs) Handles BTN_SubwayOperationalResults.Click
        Dim frm99 As New FRM_SubwayCostAnalysisResults(Project3D.SubwayOperations.TotalCost, " : Total costs for new and existing lines")
    End Sub
    ''' <summary>
    ''' Unlike most toggles here, this one reacts to PressedChanged, so it also runs when Pressed is
    ''' changed in code.
    ''' </summary>
    Private Sub TOG_SOURCE_POINTS_SHOW_PressedChanged(sender As Object, e As EventArgs) Handles TOG_SOURCE_POINTS_SHOW.PressedChanged
        Project3D_Deep.Show_Transportation_SOURCE_POINTS = TOG_SOURCE_POINTS_SHOW.Pressed
        refreshViews()
    End Sub
    Private Sub BTN_SubwayOper_ShowNewResults_Click(sender As Object, e As EventArgs) Handles BTN_SubwayOper_ShowNewResults.Click
        Dim frm99 As New FRM_SubwayCostAnalysisResults(Project3D.SubwayOperations.NewCosts, " : Total costs for new lines")
    End Sub
    Private Sub BTN_SourcePointsRegen_Click(sender As Object, e As EventArgs) Handles BTN_SourcePointsRegen.Click
        Dim pdens As Double = Project3D.AssumedPopulationDensity
        ' A zero or negative stored density is replaced by 1 so the prompt opens with a usable
        ' default.
        If pdens <= 0 Then pdens = 1
        Dim str1 As String = "100m2"
        ' The unit label only changes the prompt text; the value entered is stored as typed, with
        ' no conversion between unit systems.
        If Project3D.GeneralInfo.UnitSystem = eUnitSystem.Imperial Then str1 = "1000ft2"
        Dim frm6 As New FRM_GenericInput("Population density/" & str1, "Enter population density", pdens)

        ' On cancel, both the stored density and the existing source points stay as they were.
        If frm6.ShowDialog = Windows.Forms.DialogResult.OK Then
            pdens = frm6.getValue
            Project3D.AssumedPopulationDensity = pdens
            Dim routingCalc As New RoutingCalculator
            ' The calculator is set up from the project before it generates points, so generation
            ' uses the density just stored.
            routingCalc.SetFromProject(Project3D)
            routingCalc.GenerateTransportSourcePointsFromProject3D(Project3D)
            Dim FR1 As New FRM_TransportAvailabilityService(Project3D.TransportSourcePoints)
            ' The route flag is set only on the OK path, after new source points exist.
            Project3D.initiateRoutes = True
        End If


    End Sub

    Private Sub BTN_ExportBIMfile_Click(sender As Object, e As EventArgs) Handles BTN_ExportBIMfile.Click
        ExportToBIM()
    End Sub
    Private Sub ExportToBIM()
        ' The export is refused up front when the 3D module is disabled, before any dialog opens.
        If Not EnableFrame3Dcalcs Then
            MsgBox("Exporting to BIM requires 3D module to be enabled", vbOKOnly, MyProgName & ": Module required")
            Exit Sub
        End If

        Try
            Using saveDialog As New SaveFileDialog
                saveDialog.Title = $"{MyProgName} - Export IFC File"
                saveDialog.Filter = "IFC Files (*.ifc)|*.ifc|All Files (*.*)|*.*"
                saveDialog.FilterIndex = 1
                saveDialog.AddExtension = True
                saveDialog.DefaultExt = "ifc"

                ' Set default filename based on current project
                Dim defaultFileName As String = ""
                ' When a project file is open, the default export sits next to it under the same
                ' base name. For example, Jobs\Site.dex becomes Jobs\Site.ifc. Otherwise a bare
                ' file name is offered in the dialog's current folder.
                If Not String.IsNullOrEmpty(MyProjectFilename) Then
                    Dim projectName As String = IO.Path.GetFileNameWithoutExtension(MyProjectFilename)
                    Dim projectPath As String = IO.Path.GetDirectoryName(MyProjectFilename)
                    defaultFileName = IO.Path.Combine(projectPath, projectName & ".ifc")
                Else
                    defaultFileName = "DeepEX_Export.ifc"
                End If
                saveDialog.FileName = defaultFileName

                If saveDialog.ShowDialog() = DialogResult.OK Then
                    ' Show wait cursor
                    Me.Cursor = Cursors.WaitCursor
                    Me.Text = $"{MyProgName} - Exporting IFC..."
                    ' DoEvents lets the wait cursor and the new title repaint before the export
                    ' call blocks the UI thread.
                    Application.DoEvents()

                    ' Generate IFC file
                    ExportDeepEX3DtoJSONBIM.GenerateIFCFile(Project3D, saveDialog.FileName)

                    ' Cursor and title are reset here on success; the catch block resets them on
                    ' failure.
                    Me.Cursor = Cursors.Default
                    Me.Text = MyProgName

                    ' Show success message
                    MessageBox.Show("IFC file exported successfully to:" & vbCrLf & saveDialog.FileName,
                                    $"{MyProgName} - Export Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' Ask if user wants to open the file location
                    Dim result As DialogResult = MessageBox.Show("Would you like to open the file location?",
                                                                 $"{MyProgName} - Export Complete", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result = DialogResult.Yes Then
                        ' The path is wrapped in quotes so Explorer's /select switch still works
                        ' when the path contains spaces.
                        Process.Start("explorer.exe", $"/select,""{saveDialog.FileName}""")
                    End If
                End If
            End Using
        Catch ex As Exception
            ' The Try covers dialog setup as well as export, so any error leaves the form with its
            ' normal cursor and title.
            Me.Cursor = Cursors.Default
            Me.Text = MyProgName
            MessageBox.Show("Error exporting IFC file:" & vbCrLf & ex.Message,
                            $"{MyProgName} - Export Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BTN_TrainTravelAnalysisResults_Click(sender As Object, e As EventArgs) Handles BTN_TrainTravelAnalysisResults.Click
        Dim frm1 As New FRM_TrainTravelResults(Project3D.SubwayOperations)
    End Sub

    Private Sub BTN_SEGMENTAL_RING_TEMPLATES_Click(sender As Object, e As EventArgs) Handles BTN_SEGMENTAL_RING_TEMPLATES.Click
        Dim frm300 As New FRM_TunnelRingTemplate(Project3D.TunnelData, -1)
        If frm300.GetVals Then
        End If
    End Sub

    Private Sub BTN_SEG_LINING_PANELS_Click(sender As Object, e As EventArgs) Handles BTN_SEG_LINING_PANELS.Click
        Dim frm300 As New FRM_SegmentalLining(Project3D.TunnelData, -1)
        If frm300.GetVals Then
        End If
    End Sub
    Private Sub TOG_FEM_RESET_DISPLACEMENTS_Click(sender As Object, e As EventArgs) Handles TOG_FEM_RESET_DISPLACEMENTS.Click
        Dim j1 As Integer = nDesignSection
        ' StageCur selects the stage, and the flag is written to that stage of the current
        ' section, not to its parent.
        Dim i1 As Integer = Project3D.DesignSections(j1).StageCur
        Try
            ' An exception here, such as an index out of range, is ignored, and the stored flag
            ' keeps its old value.
            Project3D.DesignSections(j1).Staging(0).S(i1).FE_resetdisps = TOG_FEM_RESET_DISPLACEMENTS.Pressed
        Catch ex As Exception
        End Try

    End Sub
    Private Sub TOG_UseSteelForSecantShear_Click(sender As Object, e As EventArgs) Handles TOG_UseSteelForSecantShear.Click
        ' This option is stored on the parent design section, so all of its child sections share
        ' it.
        Dim j As Integer = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Try
            Project3D.DesignSections(j).UseOnlySteelForSecantPileShearCheck = TOG_UseSteelForSecantShear.Pressed
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TOG_SHOW_TUNNEL_JOINT_STRESSES_Click(sender As Object, e As EventArgs) Handles TOG_SHOW_TUNNEL_JOINT_STRESSES.Click
        ' Joint-result display flags are shared on SegmentalJointResultHolder rather than kept per
        ' project, so they act on every drawing until toggled again.
        MOD_SegmentalLining.SegmentalJointResultHolder.ShowAllResults = TOG_SHOW_TUNNEL_JOINT_STRESSES.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_TUNNEL_JOINT_ROTATIONS_Click(sender As Object, e As EventArgs) Handles TOG_TUNNEL_JOINT_ROTATIONS.Click
        MOD_SegmentalLining.SegmentalJointResultHolder.ShowJointRotations = TOG_TUNNEL_JOINT_ROTATIONS.Pressed
        refreshViews()
    End Sub

    Private Sub BTN_TBM_Profiles_Click(sender As Object, e As EventArgs) Handles BTN_TBM_Profiles.Click
        Dim frm300 As New FRM_TBMprofiles(Project3D.TunnelData.TBMPROFILES, 0)
        If frm300.GetVals Then
        End If
    End Sub

    Private Sub BTN_TunnelGaskets_Click(sender As Object, e As EventArgs) Handles BTN_TunnelGaskets.Click
        Dim frm300 As New FRM_TunnelGaskets(Project3D.TunnelData, 0)
        If frm300.GETVALS Then
        End If
    End Sub
    Private Sub TXT_GASKET_FS_Validated(sender As Object, e As EventArgs) Handles TXT_FS_GasketTunnel.Validated, TXT_FS_GasketTunnel.LostFocus
        Dim val2 As Double
        Try
            ' Parses the text and raises any value below 1 to 1. For example, "0.8" is stored and
            ' shown as 1.
            val2 = CDbl(TXT_FS_GasketTunnel.Text)
            val2 = Math.Max(val2, 1)
            Dim cval As Double = Project3D.TunnelData.LoadFactorForGasketSealChecks
            ' An unchanged value exits before the refresh. Because both Validated and LostFocus
            ' are handled, a second run for the same edit ends here.
            If cval = val2 Then Exit Sub
            Project3D.TunnelData.LoadFactorForGasketSealChecks = val2
            ' The text is rewritten with the clamped value so the box shows what was actually
            ' stored.
            TXT_FS_GasketTunnel.Text = val2
        Catch ex As Exception
            Try
                ' Unparsable text is replaced by the stored factor; if even that cannot be read,
                ' the box falls back to 1.
                TXT_FS_GasketTunnel.Text = Project3D.TunnelData.LoadFactorForGasketSealChecks
            Catch ex2 As Exception
                TXT_FS_GasketTunnel.Text = 1
            End Try
        End Try
        refreshViews()
        Invalidate()
    End Sub
    Private Sub TXT_Gasket_FS_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_FS_GasketTunnel.KeyDown
        Dim numKey As String
        Try
            numKey = e.KeyValue.ToString()
            ' KeyValue 13 is the Enter key, which commits the value at once. Passing Nothing as e
            ' works because the validated handler never reads its event arguments.
            If numKey = "13" Then
                TXT_GASKET_FS_Validated(sender, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_PAN_HANG_FS_Validated(sender As Object, e As EventArgs) Handles TXT_FS_Panel_hanging.Validated, TXT_FS_Panel_hanging.LostFocus
        Dim val2 As Double
        Try
            val2 = CDbl(TXT_FS_Panel_hanging.Text)
            ' Uses the same rule as the gasket factor: values below 1 are raised to 1, and an
            ' equal value skips the refresh.
            val2 = Math.Max(val2, 1)
            Dim cval As Double = Project3D.TunnelData.LoadFactorForSegmentalLiningHanging
            If cval = val2 Then Exit Sub
            Project3D.TunnelData.LoadFactorForSegmentalLiningHanging = val2
            TXT_FS_Panel_hanging.Text = val2
        Catch ex As Exception
            Try
                TXT_FS_Panel_hanging.Text = Project3D.TunnelData.LoadFactorForSegmentalLiningHanging
            Catch ex2 As Exception
                ' The second fallback runs only when the stored factor itself cannot be read.
                TXT_FS_Panel_hanging.Text = 1
            End Try
        End Try
        refreshViews()
        Invalidate()
    End Sub
    Private Sub TXT_FS_Panel_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_FS_Panel_hanging.KeyDown
        Dim numKey As String
        Try
            numKey = e.KeyValue.ToString()
            If numKey = "13" Then
                TXT_PAN_HANG_FS_Validated(sender, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_TBM_ConcretePHI_Validated(sender As Object, e As EventArgs) Handles TXT_TBM_ConcretePHI.Validated, TXT_TBM_ConcretePHI.LostFocus
        Dim val2 As Double
        Try
            val2 = CDbl(TXT_TBM_ConcretePHI.Text)
            ' This reduction value is also held at 1 or more, so "0.9" is stored and shown as 1.
            val2 = Math.Max(val2, 1)
            Dim cval As Double = Project3D.TunnelData.ReduceConcreteForTBMinstallCheck
            If cval = val2 Then Exit Sub
            Project3D.TunnelData.ReduceConcreteForTBMinstallCheck = val2
            TXT_TBM_ConcretePHI.Text = val2
        Catch ex As Exception
            Try
                TXT_TBM_ConcretePHI.Text = Project3D.TunnelData.ReduceConcreteForTBMinstallCheck
            Catch ex2 As Exception
                TXT_TBM_ConcretePHI.Text = 1
            End Try
        End Try
        refreshViews()
        Invalidate()
    End Sub
    Private Sub TXT_TBM_ConcretePHI_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_TBM_ConcretePHI.KeyDown
        Dim numKey As String
        Try
            numKey = e.KeyValue.ToString()
            If numKey = "13" Then
                TXT_TBM_ConcretePHI_Validated(sender, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TOG_SUBWAYOPT_SHOW_STATIONS_PressedChanged(sender As Object, e As EventArgs) Handles TOG_SUBWAYOPT_SHOW_STATIONS.PressedChanged
        ' Only a shared display flag is set here, with no refresh call, so the change appears on
        ' the next redraw from elsewhere.
        SubwayPositionOptimization.ShowStations = TOG_SUBWAYOPT_SHOW_STATIONS.Pressed
    End Sub
    Private Sub BTN_SUBWAYOPT_GEN_STATIONS_FROM_ROADS_Click(sender As Object, e As EventArgs) Handles BTN_SUBWAYOPT_GEN_STATIONS_FROM_ROADS.Click

        Dim roadIndices As New List(Of Integer)
        ' Road indices 0 to 5, six entries in all, are always passed, whatever the number of roads
        ' in the project.
        For i = 0 To 5
            roadIndices.Add(i)
        Next
        WizardDeepEX3D.SetStationsForSubwayOptimization(Project3D, roadIndices)

    End Sub
    Private Sub TOG_FIT_SUBWAY_STATION_AT_POINT2_Click(sender As Object, e As EventArgs) Handles TOG_FIT_STATION_AT_POINT2.Click
        ' The start, end and at-point station fits, and both region drawings, each push their own
        ' command name with the toggle state.
        DeepCommandManager.PushButton("PushFitSubwayStationAtPoint", TOG_FIT_STATION_AT_POINT2.Pressed)
    End Sub
    Private Sub TOG_FIT_START_STATION_Click(sender As Object, e As EventArgs) Handles TOG_FIT_START_STATION.Click
        DeepCommandManager.PushButton("PushFitStartStation", TOG_FIT_START_STATION.Pressed)
    End Sub
    Private Sub TOG_FIT_END_STATION_Click(sender As Object, e As EventArgs) Handles TOG_FIT_END_STATION.Click
        DeepCommandManager.PushButton("PushFitEndStation", TOG_FIT_END_STATION.Pressed)
    End Sub
    Private Sub TOG_SUBWAYOPT_DRAW_REGION_Click(sender As Object, e As EventArgs) Handles TOG_SUBWAY_OPT_DRAW_REGION.Click
        DeepCommandManager.PushButton("PushSubwayOptDrawRegion", TOG_SUBWAY_OPT_DRAW_REGION.Pressed)
    End Sub
    Private Sub TOG_SUBWAYOPT_DRAW_NO_PASS_REGION_Click(sender As Object, e As EventArgs) Handles TOG_SUBWAY_SEARCH_NO_PASS_REGIONS.Click
        DeepCommandManager.PushButton("PushSubwayOptDrawRegionNoPass", TOG_SUBWAY_SEARCH_NO_PASS_REGIONS.Pressed)
    End Sub

    Private Sub SPLT_SUBWAY_OPTIMIZER_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_SUBWAY_OPTIMIZER.ButtonClick
        Dim frm1 As New FRM_SubwayOptimizer(Project3D.SubwayOptimizer)
        If frm1.GetVals Then
        End If
    End Sub

    Private Sub TOG_OPTIMIZE_TUNNEL_LINING_PressedChanged(sender As Object, e As EventArgs) Handles TOG_OPTIMIZE_TUNNEL_LINING.Click
        DeepCommandManager.PushButton("PushOptimizeTunnelLining", TOG_OPTIMIZE_TUNNEL_LINING.Pressed)
    End Sub

    Private Sub BTN_TunnelDataOpts_Click(sender As Object, e As EventArgs) Handles BTN_TunnelDataOpts.Click
        Dim frm1 As New FRM_TunnelDataOptions(Project3D.TunnelData)
    End Sub

    Private Sub SPLT_TUNNEL_ANALYSIS_OPTS_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_TUNNEL_ANALYSIS_OPTS.ButtonClick
        ' Links are re-examined from the parent section, and only when the options dialog is
        ' confirmed. The redraw happens either way.
        Dim j As Integer = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim ismain1 As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim frm1 As New FRM_TunnelAnalysisOpts()
        If frm1.GetVals Then

            MOD_DesignSections.ExamineAllLinks(j, Project3D.DesignSections)

        End If

        refreshViews()
    End Sub

    Private Sub BTN_SUBWAY_OPT_PERFORM_Click(sender As Object, e As EventArgs) Handles BTN_SUBWAY_OPT_PERFORM.Click
        'we always generate other subway alignments from the one selected 
        'or the last one if it is not selected
        If Project3D.selectedsubwayline = -1 Or Project3D.selectedsubwayline >= Project3D.SubwayLines.Count Then Project3D.selectedsubwayline = Project3D.SubwayLines.Count - 1
        For iiSB = 0 To Project3D.SubwayLines.Count - 1
            ' A line whose TAG matches the optimizer's alignment tag overrides that fallback. If
            ' several lines match, the last one wins.
            If Project3D.SubwayOptimizer.TAG_SUBWAY_ALIGNMENT = Project3D.SubwayLines(iiSB).TAG Then Project3D.selectedsubwayline = iiSB
        Next
        ' The bounds are checked again, since the fallback can leave -1 when the list is empty.
        If Project3D.selectedsubwayline > -1 And Project3D.selectedsubwayline < Project3D.SubwayLines.Count Then
            Project3D.SubwayLines(Project3D.selectedsubwayline).genereateOtherAligmentsFromOptimisationNearMe(Project3D, 0, 100, 200, 20, 40, 1000)
        Else
            MsgBox("Please select Your Subway line in order to start the optimization")
        End If
    End Sub

    Private Sub TOG_MOVE_ROADS_PressedChanged(sender As Object, e As EventArgs) Handles TOG_MOVE_ROADS.Click
        ' Road moving is an interactive mode run by the command manager; this handler only
        ' switches it on or off.
        DeepCommandManager.PushButton("PushMoveRoads", TOG_MOVE_ROADS.Pressed)

    End Sub

    Private Sub TOG_HideRoads_PressedChanged(sender As Object, e As EventArgs) Handles TOG_HideRoads.Click
        ' The road Draw flag is the inverse of the Hide toggle, so pressing Hide turns drawing
        ' off.
        CadMapperRoads.Draw = Not TOG_HideRoads.Pressed
        refreshViews()
    End Sub
End Class
End Namespace
