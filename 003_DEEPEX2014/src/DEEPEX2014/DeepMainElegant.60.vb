' Event handlers for the main form's ribbon and toolbar controls, which mostly turn a click or
' toggle into a change on the shared project model followed by a redraw. Many handlers map the
' current design section (nDesignSection) to its parent through GetMyDSparent and open a dialog.
' Only when the dialog's GetVals-style result is True do they call ExamineAllLinks on that section
' and then refreshViews. State is shared through Project3D (design sections, wale segments,
' struts, levels), module-level collections such as PileAnalysisProfiles, PlanImages and
' GeoTechData, and static display flags on the graph classes, so the model is changed before links
' are examined and views redrawn.
Imports DEEPEX2014.MOD_LoadProjectClass
Imports System.Math
Imports netDxf.Tables
Imports netDxf.Entities
Imports netDxf
Imports Elegant.Ui
Imports System.Windows.Forms
Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form


#Region "Click procedures"
    ''' <summary>
    ''' Options are edited on the parent section, but the stage comes from the current section's
    ''' StageCur. Links are re-examined and views redrawn only when the dialog reports accepted
    ''' values.
    ''' </summary>
    Private Sub BTN_MinDrivingPressures_Click(sender As Object, e As EventArgs) Handles BTN_MinDrivingPressures.Click

        Dim Parent As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim nStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim FormMissingPressures As New FRM_MinPressureOptions(Parent, nStage, -1)

        If FormMissingPressures.GetVals Then
            ExamineAllLinks(Parent, Project3D.DesignSections)
            refreshViews()
        End If
    End Sub
    Private Sub TOG_3D_SNAP_clicked(sender As Object, e As EventArgs) Handles TOG_3D_SNAP.Click

        ' The toggle's Pressed state after the click is copied straight into the shared 3D snap
        ' flag; no redraw is requested.
        Project3D_Deep.SnapOn = TOG_3D_SNAP.Pressed

    End Sub
    Private Sub BTN_Calc3D_Settings_Click(sender As Object, e As EventArgs) Handles BTN_Calc3D_Settings.Click

        Dim FRMFREAME As New FRM_3D_FRAME_ANALYSIS_SETTINGS

    End Sub
    Private Sub BTN_ADD_WALLRIGHT_Click(sender As Object, e As EventArgs) Handles BTN_ADD_WALLRIGHT.Click

        Dim Parent As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        ' The wall is added to the parent section, so a child section selected in the UI still
        ' changes its parent's geometry.
        DeepCommandCenter.ADD_WALL_TO_RIGHT(Project3D.DesignSections(Parent), Project3D)

        ' The prompt and edit dialog sit in a Try with an empty Catch, so an exception there is
        ' absorbed and the menu, button and redraw updates below still run.
        Try
            Dim MSGSTR As String = "Would you like to edit new wall now?"
            If MsgBox(MSGSTR, MsgBoxStyle.YesNo, MyProgName + ":  Option") = vbYes Then
                ' The value GetNumberOfWalls returns after the addition is passed as the wall to
                ' edit; the right-wall delete handler passes the same value to DELETE_WALL.
                Dim nLeftWall As Integer = Project3D.DesignSections(Parent).GetNumberOfWalls
                Dim FRM_WALL_EDIT_RIGHT As FRM_QuickWall = New FRM_QuickWall(Parent, nLeftWall, False, False)
            End If
        Catch ex As Exception

        End Try

        ' The menu text and the second wall's edit button are switched over because the section
        ' now has a right wall.
        MNU_UseRightWall.Text = "Del right wall"
        btnEditWall2B.Visible = True
        ExamineAllLinks(Parent, Project3D.DesignSections)
        refreshViews()
    End Sub
    Private Sub BTN_DELETE_WALLRIGHT_CLICK(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_DELETE_WALL_RIGHT.Click

        Dim nParent As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim Response As Integer
        Dim MSGSTR As String
        Dim nWall As Integer = Project3D.DesignSections(nParent).GetNumberOfWalls

        ' With a count of zero there is no prompt and no deletion, but links are still re-examined
        ' and views redrawn below.
        If nWall > 0 Then       'Check if at least 1 wall exists

            MSGSTR = lstr(5061) + ControlChars.NewLine + lstr(5057)
            ' The caption joins the form's Tag with a localized string. Answering No exits before
            ' the links are re-examined.
            Response = MsgBox(MSGSTR, MsgBoxStyle.YesNo, Me.Tag & lstr(5000))

            If Response = vbYes Then
                ' The right wall is addressed by the GetNumberOfWalls value, while the left-wall
                ' handler below always passes index 0.
                DeepCommandCenter.DELETE_WALL(nWall, Project3D.DesignSections(nParent), nParent, Project3D)
            Else
                Exit Sub
            End If
        End If

        ExamineAllLinks(nParent, Project3D.DesignSections)
        refreshViews()
    End Sub
    Private Sub BTN_DELETE_LEFTWALL_CLICK() Handles BTN_DeleteLeftWall.Click

        Dim nParent As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim Response As Integer
        Dim MSGSTR As String
        Dim nWall As Integer = Project3D.DesignSections(nParent).GetNumberOfWalls

        ' Same flow as the right-wall delete, but the prompt uses a different localized message
        ' and wall index 0 is removed.
        If nWall > 0 Then       'Check if at least 1 wall exists

            MSGSTR = lstr(5311) + ControlChars.NewLine + lstr(5057)
            Response = MsgBox(MSGSTR, MsgBoxStyle.YesNo, Me.Tag & lstr(5000))

            If Response = vbYes Then

                DeepCommandCenter.DELETE_WALL(0, Project3D.DesignSections(nParent), nParent, Project3D)
            Else
                Exit Sub
            End If
        End If

        ExamineAllLinks(nParent, Project3D.DesignSections)
        refreshViews()

    End Sub
    Private Sub BTN_EditPileAnalysisProfile_Click(sender As Object, e As EventArgs) Handles BTN_EditPileAnalysisProfile.Click

        ' SelectedIndex is -1 when nothing is chosen, and Max turns that into 0, so the first
        ' profile is edited. This requires PileAnalysisProfiles to hold at least one entry.
        Dim ProfileNum As Integer = CBX_PileAnalysisProfile.SelectedIndex
        ProfileNum = Math.Max(ProfileNum, 0)

        Dim Form_PileAnalysisSettings As New FRM_PileAnalysisSettings(PileAnalysisProfiles(ProfileNum), PileAnalysisProfiles(ProfileNum).Name, ProfileNum)
        If Form_PileAnalysisSettings.GetVals Then
            ' Accepted profile changes call ResetALLDesignSections on the project. The redraw
            ' below happens whether or not the dialog was accepted.
            Project3D.ResetALLDesignSections()
        End If

        refreshViews()
    End Sub
    Private Sub UpdatePileAnalysisProfileList()

        ' The combo is rebuilt in list order, so a combo index equals a PileAnalysisProfiles
        ' index, which the edit handler relies on.
        CBX_PileAnalysisProfile.Items.Clear()
        For II As Integer = 0 To PileAnalysisProfiles.Count - 1
            CBX_PileAnalysisProfile.Items.Add(PileAnalysisProfiles(II).Name)
        Next
        ' Selecting index 0 requires at least one profile in the rebuilt list.
        CBX_PileAnalysisProfile.SelectedIndex = 0

    End Sub
    Private Sub BTN_ResetSurface3D_Anchors_Click(sender As Object, e As EventArgs) Handles BTN_ResetSurface3D_Anchors.Click

        Dim FormReset3DSurf As New FRM_ResetSurface3DfromAnchors

        If FormReset3DSurf.GetVals Then

        End If

    End Sub
    Private Sub BTN_FEM_OPT_Click(sender As System.Object, e As System.EventArgs) Handles BTN_FEM_OPT.Click
        Dim Parent As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        ' The mesh dialog is seeded with the parent section's ten current finite-element settings,
        ' from discretization through minimum cohesion.
        Dim MeshParams As New MeshProperties(Project3D.DesignSections(Parent).MeshDiscritization, _
                                             Project3D.DesignSections(Parent).AlgorithmicMethod, _
                                             Project3D.DesignSections(Parent).FE_UserdefinedMesh, _
                                             Project3D.DesignSections(Parent).FE_soilmeshDL, _
                                             Project3D.DesignSections(Parent).FE_wallmeshN, _
                                             Project3D.DesignSections(Parent).FE_supportmeshN, _
                                             Project3D.DesignSections(Parent).FE_HardeningSoil_Solution, _
                                             Project3D.DesignSections(Parent).FEMenableK0Conditions, _
                                             Project3D.DesignSections(Parent).FE_UseMinimumCohesion, _
                                             Project3D.DesignSections(Parent).FE_MinCohesion)

        If MeshParams.GetVals Then
            ' ExamineAllLinks is called with False as its third argument, unlike most handlers,
            ' and no redraw follows here.
            ExamineAllLinks(Parent, Project3D.DesignSections, False)
        End If

    End Sub
    Private Sub BTN_FEM_CALC_RESUME_FROM_LAST_Click(sender As Object, e As EventArgs) Handles BTN_FEM_CALC_RESUME_FROM_LAST.Click

        ' The resume flag is set only for this run and cleared at the end, so later analyses of
        ' this section run without it.
        Project3D.DesignSections(nDesignSection).RunFromLastStage = True
        ' AnalyzeOneSection restricts the calculation that follows to a single section.
        AnalyzeOneSection = True

        ' In demo mode the warning is only informational; the calculation below still runs.
        If VersionDemo Then
            Beep()
            MsgBox("DeepEX is in limited capapabilities DEMO mode.Certain options have been disabled.", MsgBoxStyle.OkOnly, MyProgName & ": Software not activated")
        End If

        Me.Cursor = Cursors.WaitCursor

        CalculateAllT_FromDEEP()
        ' Failures in CheckStageChild are swallowed so the cursor is restored and the views and
        ' section list images are refreshed.
        Try
            CheckStageChild()
        Catch ex As Exception

        End Try

        Me.Cursor = Cursors.Default

        refreshViews()
        updateSectionListImages()

        Project3D.DesignSections(nDesignSection).RunFromLastStage = False
    End Sub
    Private Sub TOG_SLP_USERAUTOSTART_Click(sender As Object, e As EventArgs) Handles TOG_SLP_USERAUTOSTART.Click

    End Sub
    Private Sub btnAddWallLineLoad2_PressedChanged(sender As System.Object, e As System.EventArgs) Handles btnAddWallLineLoad2.PressedChanged

    End Sub
    Private Sub RTXT_SurfaceEL_EL_Layout(sender As Object, e As LayoutEventArgs) Handles RTXT_SurfaceEL_EL.Layout

    End Sub
    Private Sub BTN_EditBearingPlates_Click(sender As Object, e As EventArgs) Handles BTN_EditBearingPlates.Click

        Dim FormPlates As FRM_BearingPlates = New FRM_BearingPlates(0, nDesignSection, 0, False)
        If FormPlates.GetValues Then

        End If

    End Sub
    Private Sub TimerVoice_Tick(sender As Object, e As EventArgs) Handles TimerVoice.Tick

        ' The tick ends the voice-command window by clearing ReadyForCommand, resetting the prompt
        ' text and stopping the timer, so it fires once per start.
        DeepCommandCenters.ReadyForCommand = False
        TXT_Speech.Text = "Say Hey DeepX to start the next command."
        TimerVoice.Stop()


    End Sub
    Private Sub BTN_RollerLoads_Click(sender As Object, e As EventArgs) Handles BTN_RollerLoads.Click
        ' Roller loads work on the current section itself, not on its parent.
        Dim nDSecNum As Integer = nDesignSection

        Dim nWallNum As Integer = 0
        ' The wall comes from CHK_UseWall only when GetNumberOfWalls is above zero, clamped to 0
        ' if nothing is selected; otherwise wall 0 is used.
        If Project3D.DesignSections(nDSecNum).GetNumberOfWalls > 0 Then
            nWallNum = Math.Max(CHK_UseWall.SelectedIndex, 0)
        End If
        Dim FormRollerLoad As FRM_RollerLoads = _
            New FRM_RollerLoads(nDSecNum, Project3D.DesignSections(nDSecNum).StageCur, nWallNum)

        If FormRollerLoad.getVals Then
            ExamineAllLinks(nDSecNum, Project3D.DesignSections)
            refreshViews()
        End If
    End Sub
    Private Sub BTN_FEM_STAGE_OPTIONS_Click(sender As System.Object, e As System.EventArgs) Handles BTN_FEM_STAGE_OPTIONS.Click
        Dim nDSecnum As Integer = nDesignSection
        ' FEM stage options use the current section and its current stage; accepted values
        ' re-examine links with False as the third argument, then redraw.
        Dim FormLenghts As New FRM_FEM_ARC_LENGTH(nDSecnum, Project3D.DesignSections(nDSecnum).StageCur, False)
        If FormLenghts.GetVals Then
            ExamineAllLinks(nDSecnum, Project3D.DesignSections, False)
            refreshViews()
        End If

    End Sub
    Private Sub BTN_OptSTRUTS3D_Exist_Click(sender As Object, e As EventArgs) Handles BTN_OptSTRUTS3D_Exist.Click

        Dim Calculator3Dwall As New Calculator3D()
        ' The optimizer receives the project's struts, wale segments, design sections and wall
        ' perimeters together with the project itself; no redraw follows.
        Calculator3Dwall.OptimizeStrutsFromExistingSections(Project3D.Struts3D, Project3D.WaleSegments, Project3D.DesignSections, Project3D.WallPerimeters, Project3D)
    End Sub
    Private Sub BTN_Move3Dlevel_Click(sender As Object, e As EventArgs) Handles BTN_Move3Dlevel.Click
        Dim ProjectStage As Integer = Project3D.StageNumber

        ' A negative StageNumber means no 3D stage is active, so nothing is moved.
        If ProjectStage < 0 Then Exit Sub

        Try

            ' The combo selection is remembered because Update3DsupportLevels rebuilds the level
            ' list; it is restored after the move.
            Dim LevelLocation As Integer = CBX_SupportLevels.SelectedIndex
            ' The dialog's default is the lowest elevation of the current 3D level at the current
            ' stage, shown as text.
            Dim elvstr As Double = Project3D_Deep.Return_3D_LowestLevel(ProjectStage, Project3D.WaleSegments, Project3D.D3_CurrentLevel, Project3D)
            Dim txtfrm As New FRM_GenericInput("Move support level at selected elevation", "Enter new Elevation", CStr(elvstr))
            txtfrm.ShowDialog()

            ' An empty reply leaves the levels untouched. Non-numeric text makes CDbl throw before
            ' MoveElevation, and the empty Catch leaves the levels unchanged.
            If txtfrm.getValue <> "" Then
                elvstr = CDbl(txtfrm.getValue)
                WaleSegment.MoveElevation(Project3D.WaleSegments, elvstr, ProjectStage, Project3D.D3_CurrentLevel, Project3D)
                Update3DsupportLevels()
                refreshViews()
                CBX_SupportLevels.SelectedIndex = LevelLocation
            End If

        Catch ex As Exception

        End Try

    End Sub
    Private Sub BTN_3D_RENAME_STRUTS_WALERS_Click(sender As Object, e As EventArgs) Handles BTN_3D_RENAME_STRUTS_WALERS.Click

        ' Walers and struts are renamed by level first, and the 3D tree is rebuilt afterwards so
        ' it shows the new names.
        Project3D.RenameWalersAndSupportsForLevels(Project3D.D3_Levels, Project3D.Struts3D, Project3D.WaleSegments)
        Update_GenTree_3D(TREE_3D, True, 0, False, Project3D)
        refreshViews()
    End Sub
    Private Sub BTN_3D_ActivatePreviousStage_Click(sender As Object, e As EventArgs) Handles BTN_3D_ActivatePreviousStage.Click
        ' The stage handlers differ only in the activate flag and the stage offset: -1 for
        ' previous, +1 for next, 0 for current. All but activate-current pass True as the third
        ' argument.
        Project3D.ActivateDeactivateCurrentLevel(True, Project3D.StageNumber - 1, True)
        refreshViews()
    End Sub
    Private Sub BTN_3D_DeactivatePreviousStage_Click(sender As Object, e As EventArgs) Handles BTN_3D_DeactivatePreviousStage.Click
        Project3D.ActivateDeactivateCurrentLevel(False, Project3D.StageNumber - 1, True)
        refreshViews()
    End Sub
    Private Sub BTN_3D_ActivateNextStage_Click(sender As Object, e As EventArgs) Handles BTN_3D_ActivateNextStage.Click
        Project3D.ActivateDeactivateCurrentLevel(True, Project3D.StageNumber + 1, True)
        refreshViews()

    End Sub
    Private Sub BTN_3D_DeactNextStage_Click(sender As Object, e As EventArgs) Handles BTN_3D_DeactNextStage.Click
        Project3D.ActivateDeactivateCurrentLevel(False, Project3D.StageNumber + 1, True)
        refreshViews()
    End Sub
    Private Sub BTN_3D_DeactivateCurrentStage_Click(sender As Object, e As EventArgs) Handles BTN_3D_DeactivateCurrentStage.Click
        Project3D.ActivateDeactivateCurrentLevel(False, Project3D.StageNumber, True)
        refreshViews()
    End Sub
    Private Sub BTN_3D_ActivateCurrentStage_Click(sender As Object, e As EventArgs) Handles BTN_3D_ActivateCurrentStage.Click
        ' Activate-current is the only stage handler that passes False as the third argument.
        Project3D.ActivateDeactivateCurrentLevel(True, Project3D.StageNumber, False)
        refreshViews()
    End Sub
    Private Sub BTN_3D_AddNewSupportLevel_Click(sender As Object, e As EventArgs) Handles BTN_3D_AddNewSupportLevel.Click
        ' The level is added to the model first; failures while refreshing the level list and 3D
        ' tree are swallowed so the redraw still runs.
        Project3D_Utilities.SupportLevel.AddSupportLevel(Project3D)
        Try
            Update3DsupportLevels()
            Update_TreeALL_3D(TREE_3D, True, -1, True)
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub
    Private Sub BTN_TimberStrutSections_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_TimberStrutSections.Click
        ' A backup with code 14 is taken before the dialog, so it exists even when the edit is
        ' cancelled.
        MyBackUp.BackUpProject(Project3D, 14, Nothing)
        Dim FRM_TIMBER_STRUTS As FRM_TimberSection

        FRM_TIMBER_STRUTS = New FRM_TimberSection(Project3D.TimberStrutSections, ": Strut Sections")
        If FRM_TIMBER_STRUTS.GetVals Then
            ' Accepted strut section edits reset the calculated state of the design sections.
            ' Unlike the waler handler, no redraw follows.
            ResetCalculatedDesignSection(Project3D.DesignSections)
        End If
    End Sub
    Private Sub BTN_TimberWaleSections_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_TimberWaleSections.Click

        MyBackUp.BackUpProject(Project3D, 14, Nothing)

        Dim FRM_TIMBER_STRUTS As FRM_TimberSection
        ' Same flow as the strut sections, but on the waler collection, and the views are redrawn
        ' whether or not the dialog was accepted.
        FRM_TIMBER_STRUTS = New FRM_TimberSection(Project3D.TimberWalerSections, ": Waler Sections")

        If FRM_TIMBER_STRUTS.GetVals Then
            ResetCalculatedDesignSection(Project3D.DesignSections)
        End If
        refreshViews()

    End Sub
    ''' <summary>
    ''' Three toggles share this handler; each toggle's Tag holds the status code, read late-bound
    ''' and converted to Integer.
    ''' </summary>
    Private Sub TOG_Wall1_General_Click(sender As Object, e As EventArgs) Handles TOG_Wall1_General.Click, TOG_Wall1_Temporary.Click, TOG_Wall1_Permanent.Click

        Dim nStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim nStatus As Integer = sender.Tag
        ' The wall 1 handler passes wall index 0 in UseTree; the wall 2 handler passes 1.
        Dim UseTree As Integer = 0

        ' The condition is applied to the current section at its current stage.
        DeepCommandCenter.ApplyWallConditionDS(Project3D.DesignSections, nDesignSection, UseTree, nStage, nStatus, True, False, False, True)

        refreshViews()


    End Sub
    Private Sub TOG_Wall2_General_Click(sender As Object, e As EventArgs) Handles TOG_Wall2_General.Click, TOG_Wall2_Temporary.Click, TOG_Wall2_Permanent.Click


        ' A GetNumberOfWalls value of 0 means there is no second wall, so the wall 2 toggles do
        ' nothing.
        If Project3D.DesignSections(nDesignSection).GetNumberOfWalls = 0 Then
            Exit Sub
        End If


        Dim nStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim nStatus As Integer = sender.Tag
        Dim UseTree As Integer = 1

        DeepCommandCenter.ApplyWallConditionDS(Project3D.DesignSections, nDesignSection, UseTree, nStage, nStatus, True, False, False, True)

        refreshViews()


    End Sub
    Private Sub BTN_WebMapLocate_Click(sender As Object, e As EventArgs) Handles SPLT_MAP.ButtonClick, BTN_MAP2.Click

        Dim MapForm As New FRM_MapLocateNew(False)
        Dim AddProjectPlanTab As Boolean
        ' Only when a location is chosen is an existing "Project Plan" tab removed and then
        ' re-added through Add_Frame3D_ViewTab, so the tab is rebuilt rather than created when it
        ' was absent.
        If MapForm.GetVals Then   'Check if a section has been chosen

            'Check if tab exists
            Try

                If TabControlDesignSection.TabPages IsNot Nothing Then
                    For Each subtab As System.Windows.Forms.TabPage In TabControlDesignSection.TabPages

                        If subtab.Text = "Project Plan" Then        'Remove section plot tab.

                            AddProjectPlanTab = True
                            TabControlDesignSection.TabPages.Remove(subtab)
                        End If

                    Next
                End If

            Catch ex As Exception

            End Try

            ' The flag is set before the removal, so the tab is re-added even if an exception
            ' ended the loop early.
            If AddProjectPlanTab Then Add_Frame3D_ViewTab()

        End If
    End Sub
    Private Sub BTN_Duration_Click(sender As Object, e As EventArgs) Handles BTN_Duration.Click

        Dim Parent As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim nstage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim DurationForm As FRM_StageDuration = New FRM_StageDuration(nstage, Parent)

        refreshViews()

    End Sub
    Private Sub TOG_PartialConsolidation_Click(sender As Object, e As EventArgs) Handles TOG_PartialConsolidation.Click

        ' The pressed state drives both consolidation arguments below; when it is on, the c-phi
        ' toggle is released so both are not pressed together.
        Dim FullConsolidation As Boolean = TOG_PartialConsolidation.Pressed
        Dim nstage As Integer = Project3D.DesignSections(nDesignSection).StageCur

        If FullConsolidation Then
            TOG_FEM_PERFORM_C_PHI.Pressed = False
        End If

        ' Start and end stage are the same, so only the current stage of the current section is
        ' changed.
        DeepCommandCenter.ApplyPerformConsolidationDS(Project3D.DesignSections, nDesignSection, nstage, nstage, FullConsolidation, FullConsolidation, False)

        refreshViews()


    End Sub
    Private Sub BTN_ImgPlan_Click(sender As Object, e As EventArgs) Handles BTN_ImgPlan2.Click

        ' The images are copied into an Object list so the dialog can edit them without touching
        ' PlanImages directly.
        Dim PlanImageList As New List(Of Object)

        For Each img As ProjectPlanImage In PlanImages
            PlanImageList.Add(img)
        Next

        Dim ImageForm As New FRM_PlanImages(PlanImageList)
        If ImageForm.GetVals Then

            ' Only on acceptance is PlanImages replaced by the edited list's contents; a cancel
            ' leaves it as it was.
            PlanImages.Clear()
            For Each img As ProjectPlanImage In PlanImageList
                PlanImages.Add(img)
            Next

        End If

    End Sub
    Private Sub TOG_DrawTiedown_Click(sender As Object, e As EventArgs) Handles TOG_DrawTiedown.Click
        ' Each drawing toggle forwards a command name and its late-bound Pressed state to the
        ' command manager, which starts or ends that drawing mode.
        DeepCommandManager.PushButton("PushAddSupportElementTieback", sender.Pressed)
    End Sub
    Private Sub TOG_DrawPinColumn_Click(sender As Object, e As EventArgs) Handles TOG_DrawPinColumn.Click
        DeepCommandManager.PushButton("PushAddSupportElementPinColumn", sender.Pressed)
    End Sub
    Private Sub TOG_DrawSlabElem_Click(sender As Object, e As EventArgs) Handles TOG_DrawSlabElem.Click
        DeepCommandManager.PushButton("PushAddSupportElementSlab", sender.Pressed)
    End Sub
    Private Sub TOG_DrawPileEleme_Click(sender As Object, e As EventArgs) Handles TOG_DrawPileElem.Click
        DeepCommandManager.PushButton("PushAddSupportElementPile", sender.Pressed)
    End Sub
    Private Sub TOG_ADD_RAKER_PILE_Click(sender As Object, e As EventArgs) Handles TOG_ADD_RAKER_PILE.Click
        DeepCommandManager.PushButton("PushAddSupportRakerPile", sender.Pressed)
    End Sub
    Private Sub BTN_AdvancedSoilEstimation_Click(sender As Object, e As EventArgs) Handles BTN_AdvancedSoilEstimation.Click, SPLT_STATISTICAL_RES.ButtonClick

        Dim MyStatisticalEst As New FRM_SoilEstimationSet
        ' Results are offered only when the dialog was accepted and PerformAnalysis reports
        ' success.
        If MyStatisticalEst.GetVals Then
            If MyStatisticalEst.PerformAnalysis Then

                Dim msg As String = "Would you like to view the analysis results?"
                If MsgBox(msg, MsgBoxStyle.YesNo, MyProgName + ":  Next action") = vbYes Then
                    Dim StatValForm As New FRM_StatisticalResults
                End If
            End If
        End If

    End Sub
    Private Sub BTN_ViewStatSoil_Click(sender As Object, e As EventArgs) Handles BTN_ViewStatSoil.Click

        Dim StatValForm As New FRM_StatisticalResults

    End Sub
    Private Sub TOG_EST_DENSITY_Click(sender As Object, e As EventArgs) Handles TOG_EST_DENSITY.Click

        ' Each estimate toggle sets one static display flag on SoilStatisticalDrawGraph and
        ' redraws, so the flags apply to every graph drawn afterwards.
        SoilStatisticalDrawGraph.Show_Estimate_Density = TOG_EST_DENSITY.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_EST_FRICTION_Click(sender As Object, e As EventArgs) Handles TOG_EST_FRICTION.Click

        SoilStatisticalDrawGraph.Show_Estimate_Friction = TOG_EST_FRICTION.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_EST_Su_Click(sender As Object, e As EventArgs) Handles TOG_EST_Su.Click

        SoilStatisticalDrawGraph.Show_Estimate_Su = TOG_EST_Su.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_EST_E_Click(sender As Object, e As EventArgs) Handles TOG_EST_E.Click

        SoilStatisticalDrawGraph.Show_Estimate_E = TOG_EST_E.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_EST_ShowPTvals_Clicked(sender As Object, e As EventArgs) Handles TOG_EST_ShowPTvals.Click

        SoilStatisticalDrawGraph.Show_PointValues = TOG_EST_ShowPTvals.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_EST_ShowLegent_Click(sender As Object, e As EventArgs) Handles TOG_EST_SHOW_LEGEND.Click

        SoilStatisticalDrawGraph.Show_Legend = TOG_EST_SHOW_LEGEND.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_EST_DR_Click(sender As Object, e As EventArgs) Handles TOG_EST_DR.Click

        SoilStatisticalDrawGraph.Show_Estimate_DR = TOG_EST_DR.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_EST_e50_Click(sender As Object, e As EventArgs) Handles TOG_EST_e50.Click

        SoilStatisticalDrawGraph.Show_Estimate_e50 = TOG_EST_e50.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_EST_kReese_Click(sender As Object, e As EventArgs) Handles TOG_EST_Kreese.Click

        SoilStatisticalDrawGraph.Show_Estimate_kReese = TOG_EST_Kreese.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_OCR_EST_Click(sender As Object, e As EventArgs) Handles TOG_OCR_EST.Click

        SoilStatisticalDrawGraph.Show_Estimate_OCR = TOG_OCR_EST.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_EST_BONDS_Click(sender As Object, e As EventArgs) Handles TOG_EST_BONDS.Click
        SoilStatisticalDrawGraph.Show_Estimate_BOND = TOG_EST_BONDS.Pressed
        refreshViews()
    End Sub
    Private Sub BTN_SOILEST_PLAN_Click(sender As Object, e As EventArgs) Handles BTN_SOILEST_PLAN.Click

        ' The plan view needs at least one estimation set, so the handler stops with a warning
        ' when there are none.
        If SoilEstimationSets.Count = 0 Then
            MsgBox("Statistical soil analysis has not been performed.", MsgBoxStyle.OkOnly, MyProgName + ":  Warning")
            Exit Sub
        End If

        ' The shared plan view object is passed to the dialog, and the redraw happens only if the
        ' dialog reports accepted values.
        Dim StatisticalPlanstuff As Object = SoilStatPlanView
        Dim FrmPlanStatView As New FRM_STATVIEWPLAN(StatisticalPlanstuff)
        If FrmPlanStatView.getvals Then
            refreshViews()
        End If

    End Sub
    Private Sub BTN_Atterberg_limits_Click(sender As Object, e As EventArgs) Handles BTN_Atterberg_limits.Click

        Dim CompressionList As New List(Of Object)
        ' The Atterberg tests are wrapped as an Object list, and both dialog styles receive it
        ' with test type code 6.
        CompressionList = GeotechTest.GenerateObjectList(GeoTechData.AtterbergLimits)

        Dim FormResults As Boolean
        ' UseTableFormat chooses between the table view and the per-test form; both results end up
        ' in FormResults.
        If GeoBaseProject.UseTableFormat Then
            Dim FormCompression As FRM_GeoTechTestTableView = New FRM_GeoTechTestTableView(CompressionList, 6)
            FormResults = FormCompression.getval

        Else
            Dim FormCompression As New FRM_GeoTechTest(6, CompressionList)
            FormResults = FormCompression.GetVals
        End If


        ' On acceptance the stored tests are replaced by the list's contents, each cast back to
        ' GeotechTest; a cancel leaves them unchanged.
        If FormResults Then
            GeoTechData.AtterbergLimits.Clear()
            For Each Test As GeotechTest In CompressionList
                GeoTechData.AtterbergLimits.Add(Test)
            Next
        End If

    End Sub
    Private Sub TOG_Show_AtterbergLimits_Click(sender As Object, e As EventArgs) Handles TOG_Show_AtterbergLimits.Click

        ' The flag is static on GeotechTestGrapher, so it affects every later Atterberg plot until
        ' toggled again.
        GeotechTestGrapher.Show_AtterbergLimits = TOG_Show_AtterbergLimits.Pressed
        refreshViews()

    End Sub
#End Region
    End Class
End Namespace
