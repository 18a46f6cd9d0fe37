' Handles the form's ribbon commands for design sections: editing walls, adding copied or blank
' sections, deleting and reordering sections, switching placement tools, and running the analysis.
' All handlers work on the shared Project3D.DesignSections array and the selected index
' nDesignSection. Edits that change geometry map the selection to its parent section, then run the
' tree update, ExamineAllLinks and refreshViews, in that order. Tool buttons only forward their
' pressed state to DeepCommandManager. Calculation checks whether to offer multithreading before
' choosing between the sequential and the threaded run.
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The toggle buttons are declared WithEvents so the Handles clauses of the click handlers
    ''' below can bind to them.
    ''' </summary>
    Friend WithEvents btnAddTieback3 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddRaker2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddSlab2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddFixed2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddSpring2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddWalerSupport2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddHeelblock2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddStrut3 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddStripSurcharge2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddSurfaceLineLoad As Elegant.Ui.ToggleButton


    Private Sub editEditWall1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles editEditWall1.ButtonClick
        Dim MyAns As Boolean
        ' MyAns is read only after the FRM_QuickWall constructor returns, so the rechecks below
        ' depend on what that call leaves in it.
        Dim MyFormQW As New FRM_QuickWall(nDesignSection, 0, MyAns, False)
        Dim nDSparent As Integer
        nDSparent = nDesignSection
        ' Links are examined from the parent section, not from the selected section, so a child
        ' section's edit is propagated through its parent.
        nDSparent = GetMyDSparent(Project3D.DesignSections, nDSparent)
        If MyAns Then
            ' The order matters: stages are rechecked first, then stage 0's points against the
            ' shared wall sections, then support lengths, which read the points just rechecked.
            Recheck_Stages(Project3D.DesignSections(nDesignSection).ProjectInfo, Project3D.DesignSections(nDesignSection), Project3D)
            Recheck_StagePoints(Project3D.DesignSections(nDesignSection).Staging(0).S, Project3D.DesignSections(nDesignSection).Staging(0).MyWall, Project3D.WallSections)
            Try
                ' A failure in the support-length recheck is swallowed, so the tree and views are
                ' still refreshed after a wall edit.
                Recheck_SupportLengths(Project3D.DesignSections(nDesignSection).Supports, Project3D.DesignSections(nDesignSection).Staging(0).S, Project3D.DesignSections(nDesignSection).ProjectInfo, Project3D.DesignSections(nDesignSection), Project3D)
            Catch ex As Exception
            End Try

        End If

        Try
            ' Tree update errors are ignored so that link examination and redraw always run.
            Update_TreeALL(TREE_ALL, False, 0, True)

        Catch ex As Exception

        End Try


        ExamineAllLinks(nDSparent, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    Private Sub btnEditWall2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditWall2B.ButtonClick
        Dim nDSparent As Integer
        nDSparent = nDesignSection
        nDSparent = GetMyDSparent(Project3D.DesignSections, nDSparent)

        Try
            ' The edit form opens only when the parent section uses a right wall and has at least
            ' one wall; otherwise only the refresh steps run.
            If Project3D.DesignSections(nDSparent).UseRightWall And Project3D.DesignSections(nDSparent).GetNumberOfWalls > 0 Then
                DeepCommandCenter.LaunchEditWallForm(Project3D, nDSparent, Project3D.DesignSections, 1, False, True, False)
            End If
        Catch ex As Exception
        End Try

        Try
            Update_TreeALL(TREE_ALL, False, 0, True)
        Catch ex As Exception
        End Try

        Try
            ' The section and its stage list come from the parent, but the stage index comes from
            ' the selected section's StageCur.
            UpdateNewGUIdesignSection(Project3D.DesignSections(nDSparent), Project3D.DesignSections(nDSparent).Stages(Project3D.DesignSections(nDesignSection).StageCur))
        Catch ex As Exception
        End Try


        ExamineAllLinks(nDSparent, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    Private Sub btnDesignSectionAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDesignSectionAdd.Click
        ' The project is backed up before the section list changes.
        MyBackUp.BackUpProject(Project3D, 1, Nothing)
        addNewDesignSection(-1)
        Dim NewDS As Integer
        ' Takes the new section's index as the last array index, which relies on
        ' addNewDesignSection appending the section.
        NewDS = Project3D.DesignSections.GetUpperBound(0)
        AddNewViewForDS(NewDS)

    End Sub
    Private Sub buttonAddBlankDS_Click(sender As Object, e As EventArgs) Handles buttonAddBlankDS.Click

        Dim FromDS As Integer
        ' Clamps a selection of -1 to 0, so with nothing selected the new section is copied from
        ' section 0.
        FromDS = Math.Max(nDesignSection, 0)


        MyBackUp.BackUpProject(Project3D, 1, Nothing)
        addNewDesignSection(FromDS)


        Try
            ' FromDS now points to the newly appended copy, not the source, so the clearing below
            ' never touches the source section.
            FromDS = Project3D.DesignSections.GetUpperBound(0)

            Dim nStages As Integer = Project3D.DesignSections(FromDS).GetNumberOfStages
            Dim i As Integer

            ' Empties every element collection of the copy; anything addNewDesignSection set
            ' outside these collections is left in place.
            Project3D.DesignSections(FromDS).Supports.Clear()
            Project3D.DesignSections(FromDS).WallElements.Clear()
            Project3D.DesignSections(FromDS).Surcharges.Clear()
            Project3D.DesignSections(FromDS).SoilNails.Clear()
            Project3D.DesignSections(FromDS).LineLoads.Clear()
            Project3D.DesignSections(FromDS).MomentLoads.Clear()
            Project3D.DesignSections(FromDS).PrescribedLoads.Clear()
            Project3D.DesignSections(FromDS).Soil_Changes.Clear()
            Project3D.DesignSections(FromDS).MAT_Changes.Clear()
            Project3D.DesignSections(FromDS).Trains.Clear()
            Project3D.DesignSections(FromDS).SoilReinforcements.Clear()
            Project3D.DesignSections(FromDS).StoneColumns.Clear()
            Project3D.DesignSections(FromDS).SupportElements.Clear()
            Project3D.DesignSections(FromDS).SoilNailFacings.Clear()
            Project3D.DesignSections(FromDS).SoilReinforcements.Clear()
            Project3D.DesignSections(FromDS).StoneColumns.Clear()
            Project3D.DesignSections(FromDS).SoilZones.Clear()
            Project3D.DesignSections(FromDS).WaleBeams.Clear()
            Project3D.DesignSections(FromDS).TunnelInstances.Clear()
            Project3D.DesignSections(FromDS).HeelBlocks.Clear()


            ' Stages are deleted from the highest index down so that removing one does not shift
            ' the indices still to be deleted; for nStages = 3 this deletes 3, 2, 1 and keeps
            ' stage 0.
            If nStages >= 1 Then
                For i = nStages To 1 Step -1
                    DeleteStage(i, Project3D.DesignSections(FromDS), Project3D)
                Next
            End If

            ' The counters are reset by hand after the deletions, leaving the copy with stage 0 as
            ' current and a stage count of zero.
            Project3D.DesignSections(FromDS).StageCur = 0
            Project3D.DesignSections(FromDS).Nstages = 0
            AddNewViewForDS(FromDS)
        Catch ex As Exception
        End Try

        ' An exception above skips AddNewViewForDS but still requests a tree rebuild and a redraw.
        UpdateGenTreeNow = True
        Invalidate()

    End Sub

    Private Sub btnDeleteSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSection.Click
        deleteDesignSection()
    End Sub

    Private Sub btnDesignSectionView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDesignSectionView.Click
    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        Dim nMax As Integer
        ' An upper bound of 0 means only one section exists, so there is nothing to swap with and
        ' the user is told so.
        nMax = Project3D.DesignSections.GetUpperBound(0)
        If nMax = 0 Then
            Dim MyTitle As String
            Dim MyMess As String
            Dim i147 As Integer
            Dim i148 As Integer
            i147 = 5062 : MyTitle = lstr(i147)
            i148 = 5063 : MyMess = lstr(i148)
            MsgBox(MyMess, MsgBoxStyle.OkOnly, MyTitle)
            Exit Sub
        End If
        Dim I, J As Integer
        I = nDesignSection
        ' Section 0 cannot move up, and a selection of -1 also fails this test, so neither shows a
        ' prompt.
        If I > 0 Then
            J = I - 1
            Dim MyTitle As String
            Dim MyMess As String
            Dim i147 As Integer
            Dim i148 As Integer
            i147 = 5064 : MyTitle = lstr(i147)
            i148 = 5065 : MyMess = lstr(i148) + CStr(I) + ": " + Project3D.DesignSections(I).Name + vbCrLf
            i148 = 5066 : MyMess = MyMess + lstr(i148) + CStr(J) + vbCrLf
            i148 = 5057 : MyMess = MyMess + lstr(i148)
            If MsgBox(MyMess, MsgBoxStyle.YesNo, MyTitle) = MsgBoxResult.Yes Then
                MoveDesignSection(Project3D.DesignSections, I, J, Project3D)
                UpdateGenTreeNow = True
                Invalidate()
            End If
        End If

    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        Dim nMax As Integer
        nMax = Project3D.DesignSections.GetUpperBound(0)
        If nMax = 0 Then
            Dim MyTitle As String
            Dim MyMess As String
            Dim i147 As Integer
            Dim i148 As Integer
            i147 = 5062 : MyTitle = lstr(i147)
            i148 = 5063 : MyMess = lstr(i148)
            MsgBox(MyMess, MsgBoxStyle.OkOnly, MyTitle)
            Exit Sub
        End If
        Dim I, J As Integer
        I = nDesignSection
        ' The last section (I = nMax) cannot move down; with nMax = 3 only sections 0 to 2
        ' qualify.
        If I >= 0 And I < nMax Then
            J = I + 1
            Dim MyTitle As String
            Dim MyMess As String
            Dim i147 As Integer
            Dim i148 As Integer
            i147 = 5067 : MyTitle = lstr(i147)
            i148 = 5065 : MyMess = lstr(i148) + CStr(I) + ": " + Project3D.DesignSections(I).Name + vbCrLf
            i148 = 5066 : MyMess = MyMess + lstr(i148) + CStr(J) + vbCrLf
            i148 = 5057 : MyMess = MyMess + lstr(i148)

            If MsgBox(MyMess, MsgBoxStyle.YesNo, MyTitle) = MsgBoxResult.Yes Then
                MoveDesignSection(Project3D.DesignSections, I, J, Project3D)
                UpdateGenTreeNow = True
                refreshViews()
                Invalidate()
            End If
        End If
    End Sub

    Private Sub btnToolExcavate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolExcavate2.Click
        ' The toggle's Pressed state is passed along so the command manager can tell turning a
        ' tool on from turning it off.
        DeepCommandManager.PushButton("PushExcavate", btnToolExcavate2.Pressed)
    End Sub

    Private Sub btnToolBackfill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolBackfill2.Click
        DeepCommandManager.PushButton("PushBackfill", btnToolBackfill2.Pressed)
    End Sub

    Private Sub btnAddNail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNail.Click
        ' Pressed is read late-bound from sender, so this works only while the handler is bound to
        ' a control that exposes Pressed.
        DeepCommandManager.PushButton("PushAddSoilNail", CBool(sender.Pressed))
    End Sub
    Private Sub btnAddNailGRoup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNailGroup.Click
        DeepCommandManager.PushButton("PushAddSoilNailGroup", CBool(sender.Pressed))
    End Sub

    Private Sub btnAddTieback2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTieback3.Click
        DeepCommandManager.PushButton("PushAddTieback", btnAddTieback3.Pressed)
    End Sub
    Private Sub btnAddStrut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddStrut3.Click
        DeepCommandManager.PushButton("PushAddStrut", btnAddStrut3.Pressed)
    End Sub
    Private Sub btnAddWaleSupport2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddWalerSupport2.Click
        DeepCommandManager.PushButton("PushAddWaleSupport", btnAddWalerSupport2.Pressed)
    End Sub
    Private Sub btnAddRaker2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRaker2.Click
        DeepCommandManager.PushButton("PushAddRaker", btnAddRaker2.Pressed)
    End Sub
    Private Sub btnAddSlab2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSlab2.Click
        DeepCommandManager.PushButton("PushAddSlab", btnAddSlab2.Pressed)
    End Sub
    Private Sub btnAddFixity2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFixed2.Click
        DeepCommandManager.PushButton("PushAddFixity", btnAddFixed2.Pressed)
    End Sub
    Private Sub btnAddSpring2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSpring2.Click
        DeepCommandManager.PushButton("PushAddSpring", btnAddSpring2.Pressed)
    End Sub
    Private Sub btnAddHeelBlock2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddHeelblock2.Click
        DeepCommandManager.PushButton("PushAddHeelBlock", btnAddHeelblock2.Pressed)
    End Sub
    Private Sub btnToolSurcharge2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddStripSurcharge2.Click
        DeepCommandManager.PushButton("PushAddSurcharge", btnAddStripSurcharge2.Pressed)
    End Sub
    Private Sub btnToolPointLoad2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSurfaceLineLoad.Click
        DeepCommandManager.PushButton("PushAddPointLoad", btnAddSurfaceLineLoad.Pressed)
    End Sub
    Private Sub btnAddWallSurcharge2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddWallSurcharge2.Click
        DeepCommandManager.PushButton("PushAddWallSurcharge", btnAddWallSurcharge2.Pressed)
    End Sub
    Private Sub btnAddWallLineLoad2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddWallLineLoad2.Click
        DeepCommandManager.PushButton("PushAddWallLineLoad", btnAddWallLineLoad2.Pressed)
    End Sub
    Private Sub TOG_ADD_TRAIN_LOAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOG_ADD_TRAIN_LOAD.Click
        DeepCommandManager.PushButton("PushAddTrainLoad", TOG_ADD_TRAIN_LOAD.Pressed)
    End Sub
    Private Sub btnToolAddBldg2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddBuilding2.Click
        DeepCommandManager.PushButton("PushAddBuilding", btnAddBuilding2.Pressed)
    End Sub


    ''' <summary>
    ''' Runs the full analysis with voice output muted, then restores it from the TOG_Speech toggle
    ''' once the run ends.
    ''' </summary>
    Private Sub calculateAllSteps()
        DeepVoiceIsOn = False
        ProgressBar1.Show()
        AnalyzeOneSection = False
        If VersionDemo Then
            Beep()
            MsgBox("Program will run in DEMO mode.", MsgBoxStyle.OkOnly, MyProgName + ":  " + "Software not activated")
            VersionDemo = True
        End If

        ' Resets NLdesignSectionRunning to -1 before the run starts.
        NLdesignSectionRunning = -1

        ' A project with a single section (upper bound 0) always runs sequentially, even when
        ' threading is enabled; otherwise EnableThreading chooses the path.
        If Project3D.DesignSections.GetUpperBound(0) = 0 Or (Not EnableThreading) Then
            CalculateAllT_FromDEEP()
        Else
            PerformMultiThread()
        End If

        Try
            ' Errors from CheckStageChild are ignored so that the views are still refreshed after
            ' the analysis.
            CheckStageChild()
        Catch ex As Exception
        End Try

        DeepVoiceIsOn = TOG_Speech.Pressed

        refreshViews()
    End Sub
    Private Sub btnCalcAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcAll.Click
        Me.Cursor = Cursors.WaitCursor
        ProgressBar1.Show()

        AnalyzeCalibration = False

        ' Asked before calculateAllSteps so that a Yes answer already applies to this run's choice
        ' of the threaded path.
        CheckAskForMultiThreading()

        calculateAllSteps()

        Me.Cursor = Cursors.Default

        ' Section list images are refreshed after the cursor is restored, once all sections have
        ' results.
        updateSectionListImages()

        ' The Stability502Critical check runs only when RunsDX is greater than 4.
        If RunsDX > 4 Then
            Stability502Critical()
        End If
    End Sub


    ''' <summary>
    ''' Offers multithreading at most once: only while AskMultiThread is set, threading is off, and
    ''' there are at least nine sections (upper bound 8 or more); either answer clears
    ''' AskMultiThread so the question is not asked again.
    ''' </summary>
    Private Sub CheckAskForMultiThreading()
        If AskMultiThread = False Then Exit Sub
        If EnableThreading Then Exit Sub
        If Project3D.DesignSections.GetUpperBound(0) < 8 Then Exit Sub
        Dim MyMess As String
        MyMess = "Would you like to use multithreading for faster calculations?"
        If MsgBox(MyMess, MsgBoxStyle.YesNo, MyProgName + ": " + "Multithreading?") = MsgBoxResult.Yes Then
            EnableThreading = True
            AskMultiThread = False
        Else
            AskMultiThread = False
        End If

    End Sub

End Class
End Namespace
