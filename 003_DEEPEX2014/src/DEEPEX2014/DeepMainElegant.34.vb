' Event handlers for the main form's ribbon, tabs and numeric fields, each routing a user action
' to an operation on the shared Project3D model. Most result buttons read the current design
' section index nDesignSection and its StageCur. They then check the stage's IsCalculated flag and
' the form-level IsCalculated flag, and open a non-modal FRM_ResultDiagram_new or
' FRM_ResultDiagram window chosen by an integer selector. Editing handlers call
' mybackup.BackUpProject before changing anything, then rebuild the stage tree, water texts and
' views. Tab selection keeps nDesignSection and LST_Sections in step with the chosen tab, and
' value-changed handlers forward to the matching Validated handlers unless MyTabsAreUpdatingNow is
' set. Most failures are caught and discarded so the form keeps running.
Imports Networker
Imports Elegant.Ui


Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Backs up the project, then raises the quick calculation options with argument 22; any
    ''' exception there is discarded, but the refresh and invalidate below sit outside the Try and
    ''' always run.
    ''' </summary>
    Private Sub SPL_AdvancedNLoptions_ButtonClick(sender As Object, e As EventArgs) Handles SPL_AdvancedNLoptions.ButtonClick
        Try
            mybackup.BackUpProject(Project3D, 1, Nothing)
            RaiseQuickCalculationOptions(22)
        Catch ex As Exception
            'disregerd
        End Try
        refreshViews()
        Invalidate()
    End Sub
    ''' <summary>
    ''' Builds FRM_ShowWarnings for the current section with a Go_Calc flag that starts False,
    ''' disposes it, and always returns focus to this form even if disposal raised.
    ''' </summary>
    Private Sub RBTN_Showwarnings_click(sender As Object, e As EventArgs) Handles RBTN_ShowWarnings.Click
        Dim Go_Calc As Boolean = False
        Dim ShowWarnings As New FRM_ShowWarnings(False, nDesignSection, Go_Calc)
        Try
            ShowWarnings.Dispose()
            If Go_Calc = True Then
            End If
        Catch ex As Exception
            'do nothing
        End Try
        Focus()
    End Sub


    ''' <summary>
    ''' Passes the combo's SelectedIndex, the current design section, the fixed sizes 60 and 80 and
    ''' the project to CopySpriteDrawingToClipboard; SelectedIndex is passed as is, so a cleared
    ''' combo sends -1, and any error is ignored.
    ''' </summary>
    Private Sub CBX_DrawItemToGraphics_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles CBX_DrawItemToGraphics.SelectedIndexChanged
        Dim cx As Integer = 60
        Dim cy As Integer = 80
        Try
            CopySpriteDrawingToClipboard(CBX_DrawItemToGraphics.SelectedIndex, Project3D.DesignSections(nDesignSection), _
                                         cx, cy, project3d)

        Catch ex As Exception
            'no nothing
        End Try
    End Sub


    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        ' The hash entry must be removed while SelectedTab still names this page; after Dispose
        ' the selection moves to another tab, and that tab's entry would be removed instead.
        tabFormHash.Remove(TabControlDesignSection.SelectedTab)
        TabControlDesignSection.SelectedTab.Dispose()

    End Sub

    Private Sub TabControlDesignSection_SelectedIndexChanged(ByVal sender As System.Object,
                                                 ByVal e As System.EventArgs) Handles TabControlDesignSection.SelectedIndexChanged
        ' Tab changes made while a file is opening are ignored, so section switching and the view
        ' refresh wait until loading has finished.
        If fileisbeingopened = True Then Exit Sub
        Try
            Dim NewstageIndex As Integer
            Dim curDS As Integer
            ' Holds the selected tab's index, not a count; with no tab selected it is -1,
            ' TabPages(-1) throws, and the Catch ends the handler without changing the section.
            Dim numberofOpenSections As Integer = TabControlDesignSection.SelectedIndex

            ' Finds the section whose Name equals the tab text; the first match wins if names
            ' repeat, and if none matches nDesignSection keeps its old value. For example, tabs
            ' "A","B" over sections named "A","B" with index 1 selected set nDesignSection to 1.
            For ds As Integer = 0 To Project3D.DesignSections.GetUpperBound(0)
                If CStr(TabControlDesignSection.TabPages(numberofOpenSections).Text) = Project3D.DesignSections(ds).Name Then
                    nDesignSection = ds
                    Exit For
                End If
            Next ds

            curDS = nDesignSection
            With Project3D.DesignSections(curDS)
                ' StageCur indexes the stage list S of the first Staging entry, which is the stage
                ' handed to UpdateNewGUIdesignSection.
                NewstageIndex = .StageCur
                UpdateNewGUIdesignSection(Project3D.DesignSections(curDS), .Staging(0).S(NewstageIndex))
            End With

            ' The tab text is lowercased before comparing, so "Project Plan" in any casing also
            ' runs ExamineResultTabItems for the stage read above.
            If CStr(TabControlDesignSection.TabPages(numberofOpenSections).Text).ToLower = "project plan" Then
                ExamineResultTabItems(Project3D.DesignSections(nDesignSection), NewstageIndex)
            End If


            ' Clearing first leaves curDS as the only selected list entry, which relies on
            ' LST_Sections listing sections in the same order as DesignSections.
            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(curDS)

            refreshViews()

        Catch ec As Exception
            ''do nothing
        End Try

    End Sub


    ''' <summary>
    ''' Shows nothing unless both the current stage and the form report a calculation; the window
    ''' opens non-modally with selector 0.
    ''' </summary>
    Private Sub RibbonButtonForcesMoments_Click(sender As Object, e As EventArgs)

        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If

        Dim maxMinForce As New FRM_ResultDiagram_new(0, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, _
                         nWINDEX)
        maxMinForce.Show()
    End Sub
    ''' <summary>
    ''' Same guard as the handler above, opening one window with selector 1.
    ''' </summary>
    Private Sub RibbonButtonForcesShear_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If

        Dim maxMinForce As New FRM_ResultDiagram_new(1, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, _
                         nWINDEX)
        maxMinForce.Show()
    End Sub
    ''' <summary>
    ''' Opens two separate windows, selectors 0 and 1, which are the same windows the two handlers
    ''' above open on their own.
    ''' </summary>
    Private Sub RibbonButtonForcesAll_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If
        Dim maxMinForce As New FRM_ResultDiagram_new(0, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, _
                         nWINDEX)

        maxMinForce.Show()
        Dim maxMinForce2 As New FRM_ResultDiagram_new(1, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, _
                         nWINDEX)

        maxMinForce2.Show()
    End Sub
    ''' <summary>
    ''' Each pressure handler from here on uses the same calculation guard and differs only in the
    ''' selector: 2 here, then 3, 4, 9, 5 and 6.
    ''' </summary>
    Private Sub RibbonButtonPressureSoil_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If
        Dim ShowPressuresDiagram As New FRM_ResultDiagram_new(2, nDesignSection, _
                        Project3D.DesignSections(nDesignSection).StageCur, nWINDEX)

        ShowPressuresDiagram.Show()

    End Sub
    Private Sub RibbonButtonPressureWater_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If
        Dim ShowPressuresDiagram As New FRM_ResultDiagram_new(3, nDesignSection, _
                        Project3D.DesignSections(nDesignSection).StageCur, nWINDEX)

        ShowPressuresDiagram.Show()

    End Sub
    Private Sub RibbonButtonPressureSurcharge_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If
        Dim ShowPressuresDiagram As New FRM_ResultDiagram_new(4, nDesignSection, _
                        Project3D.DesignSections(nDesignSection).StageCur, nWINDEX)

        ShowPressuresDiagram.Show()

    End Sub
    ''' <summary>
    ''' The guard is written as a single-line If, so Exit Sub belongs to that line and no End If
    ''' follows.
    ''' </summary>
    Private Sub RibbonButtonPressureSeismic_Click(sender As Object, e As EventArgs)

        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then Exit Sub

        Dim ShowPressuresDiagram As New FRM_ResultDiagram_new(9, nDesignSection, _
                Project3D.DesignSections(nDesignSection).StageCur, nWINDEX)

        ShowPressuresDiagram.Show()
    End Sub

    Private Sub RibbonButtonPressureTotal_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If
        Dim ShowPressuresDiagram As New FRM_ResultDiagram_new(5, nDesignSection, _
                        Project3D.DesignSections(nDesignSection).StageCur, nWINDEX)

        ShowPressuresDiagram.Show()

    End Sub
    Private Sub RibbonButtonPressureAll_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If
        Dim ShowPressuresDiagram As New FRM_ResultDiagram_new(6, nDesignSection, _
                        Project3D.DesignSections(nDesignSection).StageCur, nWINDEX)

        ShowPressuresDiagram.Show()
    End Sub
    ''' <summary>
    ''' Same calculation guard, opening the window with selector 7.
    ''' </summary>
    Private Sub RibbonButtonDisplHorizontal_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If
        Dim ShowDisplacementDiagram As New FRM_ResultDiagram_new(7, nDesignSection, _
                                Project3D.DesignSections(nDesignSection).StageCur, nWINDEX)

        ShowDisplacementDiagram.Show()

    End Sub

    ''' <summary>
    ''' Cost diagrams also need the current stage's CostIsCalculated; if any of the three flags is
    ''' False the handler exits before CheckStageChild runs.
    ''' </summary>
    Private Sub RibbonButtonCostVsStage_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Or _
            Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).CostIsCalculated = False Then
            Exit Sub
        End If
        Try
            ' An error from CheckStageChild is ignored, and both windows below still open.
            CheckStageChild()
        Catch ex As Exception
            'do nothing
        End Try
        ' Two windows open for selector 8: a FRM_ResultDiagram built from the section alone, and a
        ' FRM_ResultDiagram_new that also receives the current stage and nWINDEX.
        Dim CostvsStages As New FRM_ResultDiagram(8, nDesignSection)
        CostvsStages.Show()


        Dim CostvsStages_new As New FRM_ResultDiagram_new(8, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, _
                                nWINDEX)
        CostvsStages_new.Show()


    End Sub
    ''' <summary>
    ''' Has no calculation guard, so the selector 14 window opens whatever the calculation state.
    ''' </summary>
    Private Sub RibbonButtonCostVsTime_Click(sender As Object, e As EventArgs)
        Try
        Catch ex As Exception
            'do nothing
        End Try
        Dim costTimeDiagram As New FRM_ResultDiagram(14, nDesignSection)
        costTimeDiagram.Show()
    End Sub
    ''' <summary>
    ''' Same three-flag guard as the cost handler above, opening a FRM_ResultDiagram with selector
    ''' 10.
    ''' </summary>
    Private Sub RibbonButtonExcavationCost_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
              Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Or _
            Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).CostIsCalculated = False Then
            Exit Sub
        End If

        Try
        Catch ex As Exception
            'do nothing
        End Try

        Dim excavCost As New FRM_ResultDiagram(10, nDesignSection)
        excavCost.Show()
    End Sub
    ''' <summary>
    ''' Same three-flag guard, selector 11.
    ''' </summary>
    Private Sub RibbonButtonWallCost_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
              Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Or _
            Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).CostIsCalculated = False Then
            Exit Sub
        End If

        Try
        Catch ex As Exception
            'do nothing
        End Try

        Dim wallCostDiagram As New FRM_ResultDiagram(11, nDesignSection)
        wallCostDiagram.Show()
    End Sub

    ''' <summary>
    ''' Same three-flag guard, and it runs CheckStageChild before opening selector 12.
    ''' </summary>
    Private Sub RibbonButtonSupportCost_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
              Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Or _
            Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).CostIsCalculated = False Then
            Exit Sub
        End If

        Try
            CheckStageChild()
        Catch ex As Exception
            'do nothing
        End Try

        Dim supportCostDiagram As New FRM_ResultDiagram(12, nDesignSection)
        supportCostDiagram.Show()
    End Sub


    ''' <summary>
    ''' Same three-flag guard, selector 13.
    ''' </summary>
    Private Sub RibbonButtonDewateringCost_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
              Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Or _
            Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).CostIsCalculated = False Then
            Exit Sub
        End If

        Try
        Catch ex As Exception
            'do nothing
        End Try

        Dim dewateringCostDiagram As New FRM_ResultDiagram(13, nDesignSection)
        dewateringCostDiagram.Show()
    End Sub


    ''' <summary>
    ''' Opens the selector 15 window only when at least one stage has both Clough flags set;
    ''' otherwise it shows a message box instead.
    ''' </summary>
    Private Sub RibbonButtonCloughDxHexc_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If
        Try
        Catch ex As Exception
            'do nothing
        End Try
        Dim i As Integer, cloughNum As Integer
        ' The upper bound is inclusive, so stages 0 through GetNumberOfStages are checked. For
        ' example, with stages 0 to 2 where only stage 1 has both flags True, cloughNum ends at 1
        ' and the window opens.
        For i = 0 To Project3D.DesignSections(nDesignSection).GetNumberOfStages
            If Project3D.DesignSections(nDesignSection).Staging(0).S(i). _
                          Clough_IsCalculated _
                          And Project3D.DesignSections(nDesignSection).Staging(0).S(i). _
                          Clough_Calculate _
                           Then cloughNum += 1

        Next i

        If cloughNum > 0 Then
            Dim cloughDiagram As New FRM_ResultDiagram_new(15, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, _
                                nWINDEX)
            cloughDiagram.Show()
        Else
            ' The message text is lstr entries 5163 and 5164 on two lines, titled with 5165;
            ' MsgBox style 0 shows only an OK button.
            Dim msgg As String = lstr(5163) & vbCrLf
            msgg = msgg & lstr(5164)
            MsgBox(msgg, 0, lstr(5165))
        End If

    End Sub

    ''' <summary>
    ''' Same Clough count as the handler above, but it runs CheckStageChild first and opens selector
    ''' 16.
    ''' </summary>
    Private Sub RibbonButtonCloughDx_Click(sender As Object, e As EventArgs)
        If Project3D.DesignSections(nDesignSection). _
            Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Or _
            IsCalculated = False Then
            Exit Sub
        End If
        Try
            CheckStageChild()
        Catch ex As Exception
            'do nothing
        End Try

        Dim i As Integer, cloughNum As Integer
        For i = 0 To Project3D.DesignSections(nDesignSection).GetNumberOfStages
            If Project3D.DesignSections(nDesignSection).Staging(0).S(i).Clough_IsCalculated And _
                Project3D.DesignSections(nDesignSection).Staging(0).S(i).Clough_Calculate Then
                cloughNum += 1
            End If
        Next i

        If cloughNum > 0 Then
            Dim cloughDiagram As New FRM_ResultDiagram_new(16, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, _
                                nWINDEX)
            cloughDiagram.Show()
        Else
            Dim msgg As String = lstr(5163) & vbCrLf
            msgg = msgg & lstr(5164)
            MsgBox(msgg, 0, lstr(5165))
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        ' Reuses the results handler with this button's sender and event arguments.
        RBTN_Results_Sht_Wall_Click(sender, e)
    End Sub

    Private Sub RTXT_SurfaceEL_Center_ValueChanged(sender As Object, e As EventArgs) Handles RTXT_SurfaceEL_Center.ValueChanged
        ' While MyTabsAreUpdatingNow is True, value changes are not forwarded to the Validated
        ' handlers; the same guard is in each value-changed handler below.
        If MyTabsAreUpdatingNow = True Then Exit Sub
        RTXT_SURFACE_C_Validated(sender, e)
    End Sub

    Private Sub RTXT_SurfaceEL_EL_ValueChanged(sender As Object, e As EventArgs) Handles RTXT_SurfaceEL_EL.ValueChanged
        If MyTabsAreUpdatingNow = True Then Exit Sub
        RTXT_SURFACE_L_Validated(sender, e)
    End Sub

    Private Sub RTXT_SurfaceEL_R_ValueChanged(sender As Object, e As EventArgs) Handles RTXT_SurfaceEL_R.ValueChanged
        If MyTabsAreUpdatingNow = True Then Exit Sub
        RTXT_SURFACE_R_Validated(sender, e)
        ' After the right surface level is validated, focus moves on to the right water level
        ' field.
        RTXT_Water_Right.Focus()
    End Sub

    Private Sub RTXT_Water_Left_ValueChanged(sender As Object, e As EventArgs) Handles RTXT_Water_Left.ValueChanged
        If MyTabsAreUpdatingNow = True Then Exit Sub
        ' Each water field forwards to the gwt handler for its own side: Left to L, Center to C,
        ' Right to R.
        RTXT_gwt_L_Validated(sender, e)
    End Sub

    Private Sub RTXT_Water_Center_ValueChanged(sender As Object, e As EventArgs) Handles RTXT_Water_Center.ValueChanged
        If MyTabsAreUpdatingNow = True Then Exit Sub
        RTXT_gwt_C_Validated(sender, e)
    End Sub

    Private Sub RTXT_Water_Right_ValueChanged(sender As Object, e As EventArgs) Handles RTXT_Water_Right.ValueChanged
        If MyTabsAreUpdatingNow = True Then Exit Sub
        RTXT_gwt_R_Validated(sender, e)
    End Sub
    Private Sub ButtonNew_Click(sender As Object, e As EventArgs) Handles ButtonNew.Click
        NewProject()
    End Sub

    ''' <summary>
    ''' One handler serves three controls, so every open control runs the same OpenProject.
    ''' </summary>
    Private Sub ButtonOpen_Click(sender As Object, e As EventArgs) Handles ButtonOpen.Click, _
        DropOpen.Click, BTN_Open2.Click
        OpenProject()
    End Sub

    ''' <summary>
    ''' Save from any of the three controls goes through SaveProject.
    ''' </summary>
    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click, _
        DropSave.Click, BTN_Save2.Click
        SaveProject()
    End Sub

    Private Sub ButtonSaveAs_Click(sender As Object, e As EventArgs) Handles ButtonSaveAs_.Click
        SaveProjectAs()
    End Sub

    Private Sub SaveAsVersion2007_Click(sender As Object, e As EventArgs) Handles SaveAsVersion2007_.Click
        SaveProjectAsVersion2007()
    End Sub

    Private Sub SaveAsVersion2006_Click(sender As Object, e As EventArgs) Handles SaveAsVersion2006_.Click
        SaveProjectAsVersion2006()
    End Sub

    Private Sub ButtonImport_Click(sender As Object, e As EventArgs) Handles ButtonImport.Click
        ImportFromParatie7()
    End Sub

    Private Sub ApplicationMenu1_ExitButtonClick(sender As Object, e As EventArgs) Handles ApplicationMenu1.ExitButtonClick
    End Sub

    Private Sub RBTM_Surface_Reset_Click(sender As Object, e As EventArgs) Handles RBTM_Surface_Reset.Click
        ' Levels are edited on the parent section from GetMyDSparent, while the stage tree below
        ' is rebuilt for nDesignSection itself.
        Dim my_ds_parent As Integer = nDesignSection

        ''lamella
        my_ds_parent = GetMyDSparent(Project3D.DesignSections, my_ds_parent)
        Dim stg As Integer = 0
        Dim stgdraw As Integer = Project3D.DesignSections(nDesignSection).StageCur

        ' The backup sits outside any Try, so an exception here leaves the handler before the
        ' dialog, tree or views are touched; it passes Nothing as the section list.
        mybackup.BackUpProject(Project3D, 1, Nothing)
        Try
            ' FRM_LEVEL is constructed with the current stage, mode argument 2, stage 0 and the
            ' parent section, then disposed; errors from either step are ignored.
            Dim edit_Dialog2 As New FRM_LEVEL(stgdraw, 2, 0, my_ds_parent)
            Try
                edit_Dialog2.Dispose()
            Catch ex As Exception
                'do nothing

            End Try

        Catch ex As Exception
            'do nothing
        End Try


        Try
            ' The tree update and the water texts below run even if the dialog step failed, so the
            ' display is rebuilt from whatever state the project is in.
            Update_GenTreeStageAssumptions(nDesignSection, stgdraw, Project3D.DesignSections, TREE_ALL, Project3D)

        Catch ex As Exception

        End Try

        Dim stg2 As Integer = stgdraw
        UpdateWaterTexts(Project3D.DesignSections(my_ds_parent), stg2)
        refreshViews()

        Invalidate()
    End Sub

    ''' <summary>
    ''' Everything up to the tree update is in one outer Try; if reading StageCur throws, stgdraw
    ''' stays at its default 0, and the tree and water texts below are refreshed for stage 0.
    ''' </summary>
    Private Sub RBTM_Surface_LeftLevel_Click(sender As Object, e As EventArgs) Handles RBTM_Surface_LeftLevel.Click
        Dim my_ds_parent As Integer = nDesignSection

        ''lamella
        my_ds_parent = GetMyDSparent(Project3D.DesignSections, my_ds_parent)
        Dim stg As Integer = 0
        Dim stgdraw As Integer
        Try
            stg = 0
            stgdraw = Project3D.DesignSections(nDesignSection).StageCur
            ' Unlike the reset handler, the backup is given the list of sections linked to the
            ' parent, from DesignSection.ListOfLinkedDS.
            mybackup.BackUpProject(Project3D, 1, _
            DesignSection.ListOfLinkedDS(Project3D.DesignSections, my_ds_parent))
            Dim edit_Dialog2 As New FRM_LEVEL(stgdraw, -1, stg, my_ds_parent)
            Try
                edit_Dialog2.Dispose()
            Catch ex As Exception
                'do nothing

            End Try
            Try
                ' Loads and water for stage 0 of the parent section are rechecked before the
                ' stages are; each recheck has its own Try, so a failure in the first does not
                ' skip the second.
                Recheck_LoadsWaterAndOthers(Project3D.DesignSections(my_ds_parent), stg, Project3D)
            Catch ex As Exception

            End Try
            Try
                Recheck_Stages(Project3D.DesignSections(my_ds_parent).ProjectInfo, Project3D.DesignSections(my_ds_parent), Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception
            'do nothing
        End Try

        Try
            ' Runs after the outer Try whether or not the edit succeeded, so the tree, water texts
            ' and views always reflect the current project.
            Update_GenTreeStageAssumptions(nDesignSection, stgdraw, Project3D.DesignSections, TREE_ALL, Project3D)
        Catch ex As Exception
            'do nothing
        End Try

        Dim stg2 As Integer = stgdraw
        UpdateWaterTexts(Project3D.DesignSections(my_ds_parent), stg2)
        refreshViews()
        Invalidate()
    End Sub

End Class
End Namespace
