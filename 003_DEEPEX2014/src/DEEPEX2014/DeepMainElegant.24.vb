' Ribbon handlers on the main form that change analysis settings for the current stage of the
' selected design section. Each handler reads the stage index from nDesignSection and then writes
' to its parent section, found with GetMyDSParent. The four water-mode handlers share one path:
' collect the walls checked in CHK_UseWall, back up the project and its linked sections, pass a
' numeric context code to ApplyUpdateCommandWithAsk, copy the chosen button's icons onto
' RibbonDrop_WaterMode, and rebuild the stage tree. The toggle handlers write the pressed state
' straight into stage records, per wall when the section has walls and into the section's own
' Stages otherwise. Apart from SPLT_Basal_ButtonClick, every handler re-checks links, refreshes
' views and repaints after its Try, so that step also runs when the change fails.
Imports DEEPEX2014
Imports MOD_DesignSectionClass
Imports MOD_DeepCommandCenter
Imports MOD_3D_Project
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ribbon toggle whose Click is handled by CHK_Clough_Click; its Pressed state becomes
    ''' Clough_Calculate.
    ''' </summary>
    Friend WithEvents TOG_Clough As Elegant.Ui.ToggleButton
    ''' <summary>
    ''' Ribbon toggle whose Click is handled by CHK_Clough_MOD_Click; its Pressed state becomes
    ''' Clough_Factors for one stage or for all stages.
    ''' </summary>
    Friend WithEvents TOG_CloughUseMod As Elegant.Ui.ToggleButton
    ''' <summary>
    ''' Its small and large icons are copied onto the water-mode drop-down by
    ''' WAT_TransientPressuresToolStripMenuItem.
    ''' </summary>
    Friend WithEvents RBTM_Water_Transient As Elegant.Ui.Button

    ''' <summary>
    ''' Sets the water mode using context code 83 and then shows the unconfined-flow icons on the
    ''' drop-down.
    ''' </summary>
    Private Sub WAT_UnconfinedFlowToolStripMenuItem()

        Dim mySG, myChk, MyWll As Integer
        ' ApplyUpdateCommandWithAsk receives this code unchanged; only the code differs between
        ' the water-mode handlers.
        Dim MyContext As Integer = 83
        Try
            Dim MyUndoTextAction, MyUndoTextSS As String
            Dim MyUnd As List(Of Integer)
            ' These two localized strings go to ApplyUpdateCommandWithAsk as its two text
            ' arguments; CHK_Clough_MOD_Click uses the same ids for its message box text and
            ' caption.
            MyUndoTextAction = Reports.lstr(5092)
            MyUndoTextSS = Reports.lstr(5000)

            ' The stage comes from the selected section, not from its parent, so the parent is
            ' changed at the selected section's current stage index. If section 3 is selected, is
            ' at stage 2 and has section 1 as its parent, stage 2 of section 1 is updated.
            MySG = Project3D.DesignSections(nDesignSection).StageCur
            MyChk = nDesignSection
            ' All later calls use the parent index, so a change made from a child section lands on
            ' the parent and its links.
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            MyWll = CHK_UseWall.SelectedIndex
            ' An empty selection gives SelectedIndex = -1, which becomes 0 here.
            MyWll = Math.Max(MyWll, 0)
            ' Indices of the checked walls; the update command receives them to limit which walls
            ' it changes.
            MyUnd = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)

            ' The backup covers the parent and every section that ListOfLinkedDS returns for it,
            ' and it is taken before the command, so the snapshot holds the state before the
            ' change.
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, MyChk))

            ' The fifth argument, True here, holds the value applied. WAT_UseWaterLiner passes its
            ' caller's flag in this position.
            DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, MyChk, MySG, MyContext, True, 0, True, MyUnd, 0, 0, MyUndoTextSS, MyUndoTextAction, True, False)

            'change icons:
            Me.RibbonDrop_WaterMode.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, Me.RBTM_Water_UnconfinedFlow.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            ' The icons change only if the command returned without throwing; otherwise the
            ' drop-down keeps its old icons.
            Me.RibbonDrop_WaterMode.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, Me.RBTM_Water_UnconfinedFlow.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))

            Try
                ' The inner Try stops a failure in the tree rebuild from reaching the outer Catch,
                ' so the setting stays applied.
                Call Update_GenTreeStageAssumptions(MyChk, MySG, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception
        End Try
        ' This runs after the Try whether or not it failed. If the failure came before MyChk was
        ' set, MyChk keeps its default 0 and section 0's links are examined.
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' The same path as the unconfined-flow handler, with context code 16 and the user-mode
    ''' button's icons.
    ''' </summary>
    Private Sub WAT_UserPressuresToolStripMenuItem()

        Dim mySG, myChk, MyWll As Integer
        Dim MyContext As Integer = 16
        Try
            Dim MyUndoTextAction, MyUndoTextSS As String
            Dim MyUnd As List(Of Integer)
            MyUndoTextAction = Reports.lstr(5092)
            MyUndoTextSS = Reports.lstr(5000)

            MySG = Project3D.DesignSections(nDesignSection).StageCur

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            MyWll = CHK_UseWall.SelectedIndex
            MyWll = Math.Max(MyWll, 0)
            MyUnd = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)

            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, MyChk))
            DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, MyChk, MySG, MyContext, True, 0, True, MyUnd, 0, 0, MyUndoTextSS, MyUndoTextAction, True, False)

            'change icons:
            Me.RibbonDrop_WaterMode.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, Me.RBTM_Water_UserMode.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            Me.RibbonDrop_WaterMode.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, Me.RBTM_Water_UserMode.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            Try
                Call Update_GenTreeStageAssumptions(MyChk, MySG, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Applies context 35 with the caller's flag as the value. It is the only water handler that
    ''' takes a value, and it changes no icons. MyVALB is ByRef but is only read here.
    ''' </summary>
    Private Sub WAT_UseWaterLiner(ByRef MyVALB As Boolean)
        Dim mySG, myChk, MyWll As Integer
        Dim MyContext As Integer = 35
        Try
            Dim MyUndoTextAction, MyUndoTextSS As String
            Dim MyUnd As List(Of Integer)
            MyUndoTextAction = Reports.lstr(5092)
            MyUndoTextSS = Reports.lstr(5000)

            MySG = Project3D.DesignSections(nDesignSection).StageCur

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            MyWll = CHK_UseWall.SelectedIndex
            MyWll = Math.Max(MyWll, 0)
            MyUnd = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)


            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, MyChk))
            ' MyVALB takes the position where the other water handlers pass True, so False clears
            ' the setting.
            DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, MyChk, MySG, MyContext, MyVALB, 0, True, MyUnd, 0, 0, MyUndoTextSS, MyUndoTextAction, True, False)
            Try
                Call Update_GenTreeStageAssumptions(MyChk, MySG, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The same path as the other water modes, with context code 88 and the transient button's
    ''' icons.
    ''' </summary>
    Private Sub WAT_TransientPressuresToolStripMenuItem()
        Dim mySG, myChk, MyWll As Integer
        Dim MyContext As Integer = 88
        Try
            Dim MyUndoTextAction, MyUndoTextSS As String
            Dim MyUnd As List(Of Integer)
            MyUndoTextAction = Reports.lstr(5092)
            MyUndoTextSS = Reports.lstr(5000)
            MySG = Project3D.DesignSections(nDesignSection).StageCur

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            MyWll = CHK_UseWall.SelectedIndex
            MyWll = Math.Max(MyWll, 0)

            MyUnd = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, MyChk))
            DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, MyChk, MySG, MyContext, True, 0, True, MyUnd, 0, 0, MyUndoTextSS, MyUndoTextAction, True, False)
            'change icons:
            Me.RibbonDrop_WaterMode.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, Me.RBTM_Water_Transient.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            Me.RibbonDrop_WaterMode.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, Me.RBTM_Water_Transient.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            Try
                Call Update_GenTreeStageAssumptions(MyChk, MySG, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try

        Catch ex As Exception
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Sets AnalyzeSlopeStability from the check box on every wall, whether or not the wall is
    ''' checked in CHK_UseWall. When the box is turned on and AskForWeakLayerSearch returns True, a
    ''' FRM_SlopeOptions is built from the stage's slope search assumptions. It finishes with
    ''' ExamineAllLinksSlope instead of ExamineAllLinks.
    ''' </summary>
    Private Sub CHK_SlopeStab_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_Slope_Use.Click
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.CHK_Slope_Use.Checked

            ' Sections with walls keep stage data per wall in Staging(i).S; sections with no walls
            ' keep it in Stages.
            If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                ' Both loop bounds are inclusive, so GetNumberOfWalls = 2 writes indices 0, 1 and
                ' 2.
                For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                    Project3D.DesignSections(MyChk).Staging(i).S(nstage).AnalyzeSlopeStability = MyChecked
                Next
            Else
                Project3D.DesignSections(MyChk).Stages(nstage).AnalyzeSlopeStability = MyChecked
            End If

            If MyChecked = True Then
                ' The options object is built only when the check box was just turned on and the
                ' weak-layer question returns True.
                If MOD_SlopeStabl.SlidingSurface.AskForWeakLayerSearch(Project3D.DesignSections(MyChk), nstage, Project3D) Then
                    Dim MySearch As MOD_SlopeStabl.SlopeSearch = Project3D.DesignSections(MyChk).ReturnSlopeSearchAssumptionsOnStage(nstage)
                    Dim MySlopeGui As New FRM_SlopeOptions(MySearch, MyChk)

                End If
            End If

        Catch
        End Try
        ' Uses MyChk, so it runs even when the Try failed. In that case MyChk is the parent index,
        ' or 0 if the failure came before MyChk was set.
        Project3D.ExamineAllLinksSlope(MyChk)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Sets Use_FS_PAS on the current stage from the toggle. Only walls checked in CHK_UseWall
    ''' change; a section with no walls changes its own stage entry.
    ''' </summary>
    Private Sub CHK_FS_PAS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles TOG_ToeFS_passive.Click
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.TOG_ToeFS_passive.Pressed
            If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                ' CHK_UseWall must hold an item for each index this loop visits. Otherwise
                ' GetItemCheckState throws, the empty Catch swallows the error, and walls already
                ' visited keep their new value.
                For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(MyChk).Staging(i).S(nstage).Use_FS_PAS = MyChecked
                    End If
                Next
            Else
                Project3D.DesignSections(MyChk).Stages(nstage).Use_FS_PAS = MyChecked
            End If
        Catch
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Sets UseBaseResistanceInToeFS on the current stage for checked walls, or on the section's
    ''' stage when it has no walls.
    ''' </summary>
    Private Sub TOG_TOE_FS_UseTipResistance_Click(sender As Object, e As EventArgs) Handles TOG_TOE_FS_UseTipResistance.Click
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.TOG_TOE_FS_UseTipResistance.Pressed
            If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(MyChk).Staging(i).S(nstage).UseBaseResistanceInToeFS = MyChecked
                    End If
                Next
            Else
                Project3D.DesignSections(MyChk).Stages(nstage).UseBaseResistanceInToeFS = MyChecked
            End If
        Catch
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Sets Use_FS_ROT on the current stage for checked walls, or on the section's stage when it
    ''' has no walls.
    ''' </summary>
    Private Sub CHK_FS_ROT_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles TOG_ToeFS_Rotation.Click
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.TOG_ToeFS_Rotation.Pressed
            If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(MyChk).Staging(i).S(nstage).Use_FS_ROT = MyChecked
                    End If
                Next
            Else
                Project3D.DesignSections(MyChk).Stages(nstage).Use_FS_ROT = MyChecked
            End If
        Catch
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Sets Use_FS_ROT_NETMETHOD from its own toggle, separately from Use_FS_ROT; it follows the
    ''' same per-wall or section-level rule.
    ''' </summary>
    Private Sub TOG_FS_ROTNETMETHOD_CLICK(sender As Object, e As EventArgs) Handles TOG_FS_ROT_NETMETHOD.Click
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.TOG_FS_ROT_NETMETHOD.Pressed
            If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(MyChk).Staging(i).S(nstage).Use_FS_ROT_NETMETHOD = MyChecked
                    End If
                Next
            Else
                Project3D.DesignSections(MyChk).Stages(nstage).Use_FS_ROT_NETMETHOD = MyChecked
            End If
        Catch
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The length toggle writes Use_FS_Embed on the current stage for checked walls, or on the
    ''' section's stage when it has no walls.
    ''' </summary>
    Private Sub CHK_FS_Length_Click(sender As System.Object, e As System.EventArgs) Handles TOG_ToeFS_Length.Click
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.TOG_ToeFS_Length.Pressed
            If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(MyChk).Staging(i).S(nstage).Use_FS_Embed = MyChecked
                    End If
                Next
            Else
                Project3D.DesignSections(MyChk).Stages(nstage).Use_FS_Embed = MyChecked
            End If
        Catch
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Sets Use_FS_Circular on the current stage for checked walls, or on the section's stage when
    ''' it has no walls.
    ''' </summary>
    Private Sub CHK_FS_Circular_Click(sender As System.Object, e As System.EventArgs) Handles TOG_FS_embed_Circ.Click
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.TOG_FS_embed_Circ.Pressed
            If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(MyChk).Staging(i).S(nstage).Use_FS_Circular = MyChecked
                    End If
                Next
            Else
                Project3D.DesignSections(MyChk).Stages(nstage).Use_FS_Circular = MyChecked
            End If
        Catch
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Sets Use_FS_TipWedge on the current stage for checked walls, or on the section's stage when
    ''' it has no walls.
    ''' </summary>
    Private Sub TOG_FS_TipWedge_Click(sender As System.Object, e As System.EventArgs) Handles TOG_FS_TIP_WEDGE.Click
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.TOG_FS_TIP_WEDGE.Pressed
            If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(MyChk).Staging(i).S(nstage).Use_FS_TipWedge = MyChecked
                    End If
                Next
            Else
                Project3D.DesignSections(MyChk).Stages(nstage).Use_FS_TipWedge = MyChecked
            End If

        Catch
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Sets Calculate_BasalFS on the current stage for checked walls, or on the section's stage
    ''' when it has no walls.
    ''' </summary>
    Private Sub CHK_FS_Basal_Click(sender As Object, e As EventArgs) Handles TOG_BasalFS.Click
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try
            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.TOG_BasalFS.Pressed
            If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(MyChk).Staging(i).S(nstage).Calculate_BasalFS = MyChecked
                    End If
                Next
            Else
                Project3D.DesignSections(MyChk).Stages(nstage).Calculate_BasalFS = MyChecked
            End If
        Catch
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()

    End Sub


    ''' <summary>
    ''' Sets Clough_Calculate on the current stage for checked walls, or on the section's stage when
    ''' it has no walls.
    ''' </summary>
    Private Sub CHK_Clough_Click(sender As System.Object, e As System.EventArgs) Handles TOG_Clough.Click
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.TOG_Clough.Pressed
            If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(MyChk).Staging(i).S(nstage).Clough_Calculate = MyChecked
                    End If
                Next
            Else
                Project3D.DesignSections(MyChk).Stages(nstage).Clough_Calculate = MyChecked
            End If
        Catch
        End Try
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Builds FRM_QuickCalcOptions for the current stage of the selected section. It passes
    ''' nDesignSection itself, not its parent, and skips the link check and view refresh; only
    ''' Invalidate runs afterwards.
    ''' </summary>
    Private Sub SPLT_Basal_ButtonClick(sender As System.Object, e As System.EventArgs) Handles SPLT_Basal.ButtonClick
        Try
            Dim MyST As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Dim MyQuickCalc As New FRM_QuickCalcOptions(MyST, -1, nDesignSection, 19)
        Catch
        End Try
        Invalidate()
    End Sub
    Private Sub CHK_Clough_MOD_Click(sender As System.Object, e As System.EventArgs) Handles TOG_CloughUseMod.Click
        ' Returns at once while MyTabsAreUpdatingNow is True, so no prompt appears and nothing is
        ' written while that flag is set.
        If MyTabsAreUpdatingNow = True Then Exit Sub
        Dim MyChk, nstage As Integer
        Const MyContext As Integer = -1
        Try

            MyChk = nDesignSection
            MyChk = GetMyDSParent(Project3D.DesignSections, MyChk)
            nstage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nth As Integer = 0
            Dim MyChecked As Boolean = Me.TOG_CloughUseMod.Pressed
            Dim nq, mq As Integer
            Dim MyAns As MsgBoxResult
            ' allSS is set on Yes but is not read later in this method.
            Dim allSS As Boolean
            ' Without a Yes answer the range stays at the current stage alone.
            nq = nstage
            mq = nstage
            ' Yes extends the change to stages 0 through GetNumberOfStages, both inclusive. With
            ' current stage 3, No writes only j = 3; Yes with GetNumberOfStages = 5 writes j = 0
            ' to 5.
            MyAns = MsgBox(Reports.lstr(5092), MsgBoxStyle.YesNo, Reports.lstr(5000))
            If (MyAns = MsgBoxResult.Yes) Then
                allSS = True
                nq = 0
                mq = Project3D.DesignSections(MyChk).GetNumberOfStages()
            End If
            For j = nq To mq
                If Project3D.DesignSections(MyChk).GetNumberOfWalls > 0 Then
                    For i = 0 To Project3D.DesignSections(MyChk).GetNumberOfWalls
                        If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                            Project3D.DesignSections(MyChk).Staging(i).S(j).Clough_Factors = MyChecked
                        End If
                    Next
                Else
                    ' Unlike the other toggles, a section with no walls is written through
                    ' Staging(0).S(j) and not Stages(j).
                    Project3D.DesignSections(MyChk).Staging(0).S(j).Clough_Factors = MyChecked
                End If
            Next
        Catch
        End Try
        ' Runs after the Try, so links are re-examined even when the write loop stopped partway
        ' through.
        MOD_DesignSections.ExamineAllLinks(MyChk, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()

    End Sub
End Class
End Namespace
