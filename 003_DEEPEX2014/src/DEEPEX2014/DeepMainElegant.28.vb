' Validates the friction entries for the drive fields of the first and second walls, and handles
' the ribbon and menu commands that set the support model, drainage mode, cantilever earth
' condition and drive below subgrade for the current stage. The support, drainage and earth
' commands find the parent design section with GetMyDSparent and take the stage index from the
' selected section's StageCur. They write the left wall settings in Staging(0) and then update
' Staging(1) when the section uses a right wall that has at least one wall. Each command swaps the
' ribbon drop-down icon to the chosen option's image, then calls refreshViews and Invalidate; all
' but four below subgrade commands call ExamineAllLinks first. The below subgrade commands pass a
' fixed command code to ApplyUpdateCommandWithAsk.
Imports Elegant.Ui
Imports DeepEx2

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region "Drive and Support Commands"

    ''' <summary>
    ''' Clamps the first wall's drive friction entry to the range of the stored friction type (0 to
    ''' 100 for type 1, 0 to 80 for type 2) and writes the result back to the box. If the text can't
    ''' be read as a number, the stored value is put back. The design section lookup runs outside
    ''' the Try, so a failure there is not caught here.
    ''' </summary>
    Private Sub RTXT_WALl1_Ddrive_Validating(sender As Object, e As System.EventArgs) Handles RTXT_Wall1_Ddrive.Validating
        Dim CurS As Integer = nDesignSection
        Dim DS As Integer = GetMyDSparent(Project3D.DesignSections, CurS, True)
        Dim FR As Double
        Dim LastPercent As Double
        Dim CurrentPercent As Double
        Dim LePercent As Double
        Dim ReTo As Double

        Try
            ' A friction type other than 1 or 2 leaves CurrentPercent, LePercent and ReTo at 0, so
            ' the clamp below writes 0 to the box.
            Select Case Project3D.DesignSections(DS).Staging(0).MyWall.DFrictionType
                Case Is = 1 '% of Passive with F
                    FR = Project3D.DesignSections(DS).Staging(0).MyWall.DFR_AP
                    ' Assigning the text to a Double converts it implicitly. Text that isn't
                    ' numeric, such as "abc", throws and lands in the Catch, which is why FR is
                    ' read first.
                    CurrentPercent = RTXT_Wall1_Ddrive.Text
                    LePercent = 0
                    ReTo = 100
                    ' Only entries above 0 and no more than 1 go through
                    ' ReturnAdjustedValueToPercentage. An entry of 0, or of 1.5 or more, skips
                    ' that step and goes straight to the clamp.
                    If CurrentPercent > 0 And CurrentPercent <= 1 Then
                        ReturnAdjustedValueToPercentage(CurrentPercent)
                    End If
                Case Is = 2 'coefficient
                    FR = Project3D.DesignSections(DS).Staging(0).MyWall.DFR_A
                    CurrentPercent = RTXT_Wall1_Ddrive.Text
                    LePercent = 0
                    ReTo = 80
            End Select
            ' Worked example for type 2: an entry of 95 gives Max(95, 0) = 95, then Min(95, 80) =
            ' 80, so the box shows 80. An entry of -5 gives 0.
            CurrentPercent = Math.Max(CurrentPercent, LePercent)
            CurrentPercent = Math.Min(CurrentPercent, ReTo)
            RTXT_Wall1_Ddrive.Text = CurrentPercent
        Catch ex As Exception
            ' Restores the stored friction value. If the failure happened before FR was read, FR
            ' is still 0 and the box shows 0.
            RTXT_Wall1_Ddrive.Text = FR
        End Try
    End Sub
    ''' <summary>
    ''' Does the same clamp as the first wall handler, but for every wall that
    ''' GenerateWallListForSecondWall returns. Each pass reads the text again and overwrites FR and
    ''' the bounds, so the last wall in the list sets the range and the fallback value.
    ''' </summary>
    Private Sub RTXT_WALl2_D_Validating(sender As Object, e As System.EventArgs) Handles RTXT_Wall2_D.Validating
        Dim CurS As Integer = nDesignSection
        Dim DS As Integer = GetMyDSparent(Project3D.DesignSections, CurS, True)
        Dim FR As Double
        Dim LastPercent As Double
        Dim CurrentPercent As Double
        Dim LePercent As Double
        Dim ReTo As Double
        Dim FIRSTPercent As Double
        Try
            Dim WallList As List(Of Integer) = GenerateWallListForSecondWall()
            ' An empty wall list skips the loop, so CurrentPercent and both bounds stay 0 and the
            ' box is set to 0.
            For i = 0 To WallList.Count - 1
                Select Case Project3D.DesignSections(DS).MyWall(WallList(i)).DFrictionType
                    Case Is = 1 '% of Passive with F
                        ' This box stores the friction in DFRP and DFR. The drive box below uses
                        ' DFR_AP and DFR_A on the same walls.
                        FR = Project3D.DesignSections(DS).MyWall(WallList(i)).DFRP
                        CurrentPercent = RTXT_Wall2_D.Text
                        LePercent = 0
                        ReTo = 100
                        If CurrentPercent > 0 And CurrentPercent <= 1 Then
                            ' Only the first type-1 wall runs the adjustment; later ones reuse its
                            ' result so one entry is adjusted once, not once per wall.
                            If FIRSTPercent = 0 Then
                                ReturnAdjustedValueToPercentage(CurrentPercent)
                                FIRSTPercent = CurrentPercent
                            Else
                                CurrentPercent = FIRSTPercent
                            End If

                        End If
                    Case Is = 2 'coefficient
                        FR = Project3D.DesignSections(DS).MyWall(WallList(i)).DFR
                        CurrentPercent = RTXT_Wall2_D.Text
                        LePercent = 0
                        ReTo = 80
                End Select
            Next
            CurrentPercent = Math.Max(CurrentPercent, LePercent)
            CurrentPercent = Math.Min(CurrentPercent, ReTo)
            RTXT_Wall2_D.Text = CurrentPercent
        Catch ex As Exception
            RTXT_Wall2_D.Text = FR
        End Try

    End Sub
    ''' <summary>
    ''' Runs the same per-wall loop as the RTXT_Wall2_D handler, including reusing the first
    ''' adjusted value. It reads the drive friction fields DFR_AP and DFR_A instead.
    ''' </summary>
    Private Sub RTXT_WALl2_Ddrive_Validating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RTXT_Wall2_Drive.Validating
        Dim CurS As Integer = nDesignSection
        Dim DS As Integer = GetMyDSparent(Project3D.DesignSections, CurS, True)
        Dim FR As Double
        Dim LastPercent As Double
        Dim CurrentPercent As Double
        Dim LePercent As Double
        Dim ReTo As Double
        Dim FIRSTPercent As Double
        Try
            Dim WallList As List(Of Integer) = GenerateWallListForSecondWall()
            For i = 0 To WallList.Count - 1
                ' When the list holds walls of mixed types, the last one decides the bounds. For
                ' example, a type-1 wall followed by a type-2 wall gives a limit of 80, so an
                ' entry of 90 is saved as 80.
                Select Case Project3D.DesignSections(DS).MyWall(WallList(i)).DFrictionType
                    Case Is = 1 '% of Passive with F
                        FR = Project3D.DesignSections(DS).MyWall(WallList(i)).DFR_AP
                        CurrentPercent = RTXT_Wall2_Drive.Text
                        LePercent = 0
                        ReTo = 100
                        If CurrentPercent > 0 And CurrentPercent <= 1 Then
                            If FIRSTPercent = 0 Then
                                ReturnAdjustedValueToPercentage(CurrentPercent)
                                FIRSTPercent = CurrentPercent
                            Else
                                CurrentPercent = FIRSTPercent
                            End If

                        End If
                    Case Is = 2 'coefficient
                        FR = Project3D.DesignSections(DS).MyWall(WallList(i)).DFR_A
                        CurrentPercent = RTXT_Wall2_Drive.Text
                        LePercent = 0
                        ReTo = 80
                End Select
            Next
            CurrentPercent = Math.Max(CurrentPercent, LePercent)
            CurrentPercent = Math.Min(CurrentPercent, ReTo)
            RTXT_Wall2_Drive.Text = CurrentPercent
        Catch ex As Exception
            RTXT_Wall2_Drive.Text = FR
        End Try
    End Sub

    'support commands - called by menu and ribbon
    Private Sub TLST_FromBeamAnalysisToolStripMenuItem_Click()
        ' Sets the current stage to the fixed support model without distributed forces, first for
        ' the left wall and then, if it exists, for the right wall. Any error is ignored, and the
        ' icon and views are still updated.
        Dim CurSinDS As Integer
        Dim nDS As Integer = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Try
            ' The stage index comes from the selected section (nDesignSection), while the flags
            ' are written on its parent nDS. This assumes the two share stage numbering.
            CurSinDS = Project3D.DesignSections(nDesignSection).StageCur
            Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).Multi_DistributeF = False
            Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).Multi_Fixed = True
            ' The right wall settings live in Staging(1). They are copied from the left wall only
            ' when the section uses a right wall and reports more than zero walls, so single-wall
            ' sections never touch Staging(1).
            If Project3D.DesignSections(nDS).UseRightWall And Project3D.DesignSections(nDS).GetNumberOfWalls() > 0 Then
                Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).Multi_Fixed = Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).Multi_Fixed
                Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).Multi_DistributeF = Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).Multi_DistributeF
            End If
        Catch ex As Exception

        End Try


        ' update icon on Ribbon and tool strip
        RibbonDrop_SupportModel.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_SupportMode_Normal.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        ' The icon changes outside the Try, so it shows the chosen mode even if writing the flags
        ' failed.
        RibbonDrop_SupportModel.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_SupportMode_Normal.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        ' ExamineAllLinks runs before the redraw so the views show the updated links.
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Turns on both Multi_Fixed and Multi_DistributeF for the wall or walls picked in CHK_UseWall.
    ''' Unlike the other support commands, it sets the right wall directly instead of copying from
    ''' the left.
    ''' </summary>
    Private Sub TLST_TributaryAreaToolStripMenuItem_Click()
        Dim nDS As Integer
        Try
            Dim CurSinDS As Integer
            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            Dim WallCounter As Integer = -1
            CurSinDS = Project3D.DesignSections(nDesignSection).StageCur
            Dim WallId As Integer = 0
            ' SelectedIndex is -1 when nothing is selected, and the Max below turns that into 0,
            ' the left wall.
            WallId = CHK_UseWall.SelectedIndex
            WallId = Math.Max(WallId, 0) '=-1 if nothing is selected
            ' With two or more items and the first two both checked, WallId becomes 2, meaning
            ' both walls. For example, with Left and Right both checked, both Staging(0) and
            ' Staging(1) get the tributary flags, whatever item is selected.
            If CHK_UseWall.Items.Count > 1 Then
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    WallId = 2
                End If
            End If
            Try
                CurSinDS = Project3D.DesignSections(nDesignSection).StageCur
                If WallId = 0 Or WallId = 2 Then          'Left wall
                    ' WallId 0 or 2 writes the left wall in Staging(0). WallId 1 or 2 writes the
                    ' right wall below, and only if a right wall exists.
                    Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).Multi_Fixed = True
                    Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).Multi_DistributeF = True
                End If
                If WallId = 1 Or WallId = 2 Then          'Right wall
                    If Project3D.DesignSections(nDS).UseRightWall And Project3D.DesignSections(nDS).GetNumberOfWalls() > 0 Then
                        Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).Multi_Fixed = True
                        Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).Multi_DistributeF = True
                    End If
                End If
            Catch ex As Exception
            End Try

            ' update icon on Ribbon and tool strip
            RibbonDrop_SupportModel.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_SupportMode_Trib.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            ' These icon lines are inside the outer Try, so an error before them leaves the old
            ' icon in place, while ExamineAllLinks and the redraw still run.
            RibbonDrop_SupportModel.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_SupportMode_Trib.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        Catch ex As Exception

        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Sets UndrainedAnalysis for the current stage. The four drainage commands use codes 0, 1, 2
    ''' and 3, and each copies the code to the right wall when one exists.
    ''' </summary>
    Private Sub DRAIN_DrainedToolStripMenuItem1_Click()
        Dim nDS As Integer
        Try
            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            Dim CurSinDS As Integer = Project3D.DesignSections(nDesignSection).StageCur
            ' Code 0 is drained. The other handlers set 1 for undrained, 2 for user-selected
            ' undrained and 3 for total stress undrained.
            Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).UndrainedAnalysis = 0
            If Project3D.DesignSections(nDS).UseRightWall And Project3D.DesignSections(nDS).GetNumberOfWalls() > 0 Then 'assign left to riht
                Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).UndrainedAnalysis = Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).UndrainedAnalysis
            End If


            ' update icon on Ribbon and tool strip
            RibbonDrop_DrainedMode.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drained_Drained.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            ' The icon update is inside the Try, so a failed lookup leaves the drop-down showing
            ' the previous mode.
            RibbonDrop_DrainedMode.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_Drained_Drained.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        Catch ex As Exception

        End Try

        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Same order as the drained command, with UndrainedAnalysis set to 1.
    ''' </summary>
    Private Sub DRAIN_UndrainedToolStripMenuItem_Click()
        Dim nDS As Integer
        Try
            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            Dim CurSinDS As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).UndrainedAnalysis = 1 'UnDrained Analysis
            If Project3D.DesignSections(nDS).UseRightWall And Project3D.DesignSections(nDS).GetNumberOfWalls() > 0 Then
                Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).UndrainedAnalysis = Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).UndrainedAnalysis
            End If
            ' update icon on Ribbon and tool strip
            RibbonDrop_DrainedMode.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drained_Undrained.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_DrainedMode.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_Drained_Undrained.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        Catch ex As Exception

        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Same order as the drained command, with UndrainedAnalysis set to 2.
    ''' </summary>
    Private Sub DRAIN_SelectedUndrainedToolStripMenuItem1_Click()
        Dim nDS As Integer
        Try
            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            Dim CurSinDS As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).UndrainedAnalysis = 2 'User select undrained
            If Project3D.DesignSections(nDS).UseRightWall And Project3D.DesignSections(nDS).GetNumberOfWalls() > 0 Then
                Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).UndrainedAnalysis = Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).UndrainedAnalysis
            End If

            ' update icon on Ribbon and tool strip
            RibbonDrop_DrainedMode.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drained_SelectUndrained.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_DrainedMode.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_Drained_SelectUndrained.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        Catch ex As Exception

        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Same order as the drained command, with UndrainedAnalysis set to 3.
    ''' </summary>
    Private Sub DRAIN_TotalStressUndrainedToolStripMenuItem1_Click()
        Dim nDS As Integer
        Try
            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            Dim CurSinDS As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).UndrainedAnalysis = 3 'Total Stress Undrained
            If Project3D.DesignSections(nDS).UseRightWall And Project3D.DesignSections(nDS).GetNumberOfWalls() > 0 Then
                Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).UndrainedAnalysis = Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).UndrainedAnalysis
            End If


            ' update icon on Ribbon and tool strip
            RibbonDrop_DrainedMode.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drained_TOTALSTRESS.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_DrainedMode.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_Drained_TOTALSTRESS.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        Catch ex As Exception

        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Marks the current stage as free earth and clears fixed earth, so the two flags are always
    ''' set as an opposite pair. The right wall gets the same pair when it exists.
    ''' </summary>
    Private Sub TLST_FreeEarth_Click()
        Dim CurSinDS As Integer
        Dim nDS As Integer = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Try
            CurSinDS = Project3D.DesignSections(nDesignSection).StageCur
            Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).FreeEarth = True
            Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).FixedEarth = False
            If Project3D.DesignSections(nDS).UseRightWall And Project3D.DesignSections(nDS).GetNumberOfWalls() > 0 Then
                Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).FreeEarth = Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).FreeEarth
                Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).FixedEarth = Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).FixedEarth
            End If
        Catch ex As Exception

        End Try
        ' update icon on Ribbon and tool strip
        RibbonDropDown_Cantilever.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_CANT_Free.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDropDown_Cantilever.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_CANT_Free.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Mirror of the free earth command: FixedEarth is True and FreeEarth is False, and both are
    ''' copied to the right wall when it exists.
    ''' </summary>
    Private Sub TLST_FixedEarth_Click()
        Dim CurSinDS As Integer
        Dim nDS As Integer = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Try
            CurSinDS = Project3D.DesignSections(nDesignSection).StageCur
            Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).FreeEarth = False
            Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).FixedEarth = True
            If Project3D.DesignSections(nDS).UseRightWall And Project3D.DesignSections(nDS).GetNumberOfWalls() > 0 Then
                Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).FreeEarth = Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).FreeEarth
                Project3D.DesignSections(nDS).Staging(1).S(CurSinDS).FixedEarth = Project3D.DesignSections(nDS).Staging(0).S(CurSinDS).FixedEarth
            End If
        Catch ex As Exception

        End Try

        ' update icon on Ribbon and tool strip
        RibbonDropDown_Cantilever.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_CANT_Fixed.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDropDown_Cantilever.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_CANT_Fixed.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub

    'commands for drive below subgrade
    Private Sub TLSTR_BS_NormalToolStripMenuItem_Click()
        ' Command code 26 selects the normal below subgrade setting. The sibling handlers use 27
        ' for active, 80 for the NYCDEP option, 28 for zero and 39 for user slopes, all with the
        ' same remaining arguments.
        Dim CurC As Integer = 26
        Try
            ' If ApplyUpdateCommandWithAsk throws, the icon lines are skipped, but refreshViews
            ' still runs. This command does not call ExamineAllLinks.
            ApplyUpdateCommandWithAsk(CurC, False, True, False, 0, True, 0, "", "")


            ' update icon on Ribbon and tool strip
            RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Normal.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_DR_Below_Normal.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        Catch ex As Exception
        End Try
        refreshViews()
        Me.Invalidate()
    End Sub
    Private Sub TLSTR_BS_ActiveToolStripMenuItem_Click()
        ' Same flow as the normal command, with code 27 and the active (Ka) icon.
        Dim CurC As Integer = 27
        Try
            ApplyUpdateCommandWithAsk(CurC, False, True, False, 0, True, 0, "", "")

            ' update icon on Ribbon and tool strip
            RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Ka.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_DR_Below_Ka.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        Catch ex As Exception
        End Try
        refreshViews()
        Me.Invalidate()
    End Sub
    Private Sub TLSTR_BS_NYCDEPToolStripMenuItem_Click()
        ' Same flow as the normal command, with code 80 and the NYCDEP button's icon.
        Dim CurC As Integer = 80
        Try
            ApplyUpdateCommandWithAsk(CurC, False, True, False, 0, True, 0, "", "")

            ' update icon on Ribbon and tool strip
            RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_BelowExcNYCDEP.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, BTN_BelowExcNYCDEP.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        Catch ex As Exception
        End Try
        refreshViews()
        Me.Invalidate()

    End Sub
    Private Sub TLSTR_BS_ZeroToolStripMenuItem_Click()
        ' Same flow as the normal command, with code 28 and the zero icon.
        Dim CurC As Integer = 28
        Try
            ApplyUpdateCommandWithAsk(CurC, False, True, False, 0, True, 0, "", "")

            ' update icon on Ribbon and tool strip
            RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Zero.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_DR_Below_Zero.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))

        Catch ex As Exception
        End Try
        refreshViews()
        Me.Invalidate()
    End Sub
    Private Sub TLSTR_BS_UserSlopesToolStripMenuItem_Click()
        Dim nDS As Integer
        Dim CurSinDs As Integer
        ' Applies code 39 and shows the active (Ka) icon. It then checks whether the current
        ' stage's below grade slope settings are still unset and offers to open the slope form.
        Dim CurC As Integer = 39 'Set Pressures 
        Try
            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            CurSinDs = Project3D.DesignSections(nDesignSection).StageCur
            Dim WallId As Integer = 0
            ' Only the selected index is used here. Unlike the tributary command, checking both
            ' walls does not make WallId 2, so the slope form gets wall 0 or 1.
            WallId = CHK_UseWall.SelectedIndex
            WallId = Math.Max(WallId, 0)

            Dim Question As String = lstr(5092)
            Dim Title As String = lstr(5000)
            ApplyUpdateCommandWithAsk(CurC, False, True, False, 0, True, 0, "", "")

            ' update icon on Ribbon and tool strip
            RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Ka.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.ui.RibbonGroupState.Normal, RBTM_DR_Below_Ka.LargeImages.GetImage(Elegant.ui.RibbonGroupState.Normal))
            Dim mc As MsgBoxResult
            Dim ll As String
            ' The settings are read from Stages(CurSinDs) on the parent section, not from Staging.
            ' A zero in either ActiveSlope or ActiveSlopeBelowGWT triggers the yes/no prompt,
            ' built from lstr text.
            If Project3D.DesignSections(nDS).Stages(CurSinDs).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope = 0 Or Project3D.DesignSections(nDS).Stages(CurSinDs).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT = 0 Then
                ll = lstr(5119) + vbCrLf
                ll += lstr(5120)
                mc = MsgBox(ll, MsgBoxStyle.YesNo, lstr(5121))
                If mc = MsgBoxResult.Yes Then
                    ' Answering Yes creates FRM_Drive_UserSlopesBelowGrade for this parent
                    ' section, stage and wall. Answering No leaves the zero slopes as they are.
                    Dim Frm As FRM_Drive_UserSlopesBelowGrade = New FRM_Drive_UserSlopesBelowGrade(nDS, CurSinDs, WallId)
                End If
            End If
        Catch ex As Exception

        End Try
        ' Unlike the other below subgrade commands, this one also calls ExamineAllLinks. If the
        ' lookup failed early, nDS keeps whatever value it had reached.
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub

#End Region
End Class
End Namespace
