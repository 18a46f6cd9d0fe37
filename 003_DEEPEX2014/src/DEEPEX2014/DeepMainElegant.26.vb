' Ribbon handlers on the main form that switch how earth pressures are computed for the current
' stage, on the driving side and on the resisting side. Most handlers find the parent of the
' selected design section and save an undo backup of it with its linked sections. They then send a
' numeric command code to DeepCommandCenters.ApplyUpdateCommandWithAsk and copy the chosen
' button's image onto the matching split button. After the change, the stage-assumption tree is
' rebuilt, links are re-examined with ExamineAllLinks and the views are refreshed. Each step has
' its own Try, so a failure in one step does not stop the refresh that follows it.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports Newtonsoft.Json
Imports System.Runtime.InteropServices

Imports System.Data.OleDb
Imports Microsoft.Win32
Imports ZedGraph

Imports DEEPEX2014.MOD_UNDO
Imports DEEPEX2014.MOD_DesignSectionClass


Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Split button for the driving side; its small and large Normal-state images are overwritten
    ''' with those of the method last applied, so it shows the current choice.
    ''' </summary>
    Friend WithEvents RibbonDrop_Drive As Elegant.Ui.SplitButton
    ''' <summary>
    ''' Split button for the resisting side; it is updated the same way by the RES_ handlers.
    ''' </summary>
    Friend WithEvents RibbonDrop_Resist As Elegant.Ui.SplitButton


    ''' <summary>
    ''' Sets method 4 and the rigid-wall flag on wall 0 of the parent section for the current stage.
    ''' When a right wall is used and walls exist, only the method is copied to the other walls; the
    ''' rigid flag stays on wall 0 alone.
    ''' </summary>
    Private Sub TLST_EQMethod_SelectRigid(ByVal SenderText As String)
        Dim nEq, nMethodID, nDS_Parent As Integer
        nDS_Parent = nDesignSection
        nDS_Parent = GetMyDSparent(Project3D.DesignSections, nDS_Parent)
        nMethodID = 4
        Try
            ' The stage index is read from the selected section, but the data it indexes belongs
            ' to the parent section.
            nEq = Project3D.DesignSections(nDesignSection).StageCur
            Project3D.DesignSections(nDS_Parent).Staging(0).S(nEq).EQ_Method = nMethodID
            Project3D.DesignSections(nDS_Parent).Staging(0).S(nEq).EQ_WallIsRigid = True
            If Project3D.DesignSections(nDS_Parent).UseRightWall = True And Project3D.DesignSections(nDS_Parent).GetNumberOfWalls > 0 Then
                ' The upper bound is inclusive, so a count of 1 updates walls 0 and 1. Iteration 0
                ' copies wall 0 onto itself.
                For ii = 0 To Project3D.DesignSections(nDS_Parent).GetNumberOfWalls
                    Project3D.DesignSections(nDS_Parent).Staging(ii).S(nEq).EQ_Method = Project3D.DesignSections(nDS_Parent).Staging(0).S(nEq).EQ_Method
                Next
            End If

        Catch ex As Exception

        End Try


        ' This runs outside the Try, so links are still re-examined when the assignments above
        ' threw.
        ExamineAllLinks(nDS_Parent, Project3D.DesignSections)

        refreshViews()
        Me.Invalidate()
    End Sub

#Region "Earth Pressures with K Method"

    ''' <summary>
    ''' Driving-side command 0. It calls DeepCommandCenters directly with the prompt text, instead
    ''' of going through the local wrapper, and passes ValBoolean True, side 0, no
    ''' apply-to-all-walls, value 0 and no all-stage ask or force.
    ''' </summary>
    Private Sub DriveKaToolStripMenuItem_Click()
        Dim CURDS As Integer
        Try
            Dim tempMSG As String = lstr(5092)
            Dim TitleSS As String = lstr(5000)
            Dim CurrentStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
            CURDS = nDesignSection
            CURDS = GetMyDSparent(Project3D.DesignSections, CURDS)
            ' SelectedIndex is -1 when no wall is selected; the Math.Max clamp turns that into
            ' wall 0.
            Dim nW1 As Integer = CHK_UseWall.SelectedIndex
            nW1 = Math.Max(nW1, 0)
            ' Indices of the checked walls. They travel with the command alongside the single
            ' selected wall nW1.
            Dim MyList As List(Of Integer) = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
            '--CreateUndoPoint---------------
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, CURDS))
            ' The backup taken just before this call covers the parent and all sections linked to
            ' it, so one undo restores every section the command may touch.
            DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, CURDS, CurrentStage, 0, True, 0, False, MyList, 0, nW1, TitleSS, tempMSG, False, False)

            ' The Ka button's Normal-state images are copied into the drive split button, so it
            ' displays the last method chosen.
            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_Ka.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_Ka.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            Try
                ' The tree update has its own Try so that its failure is ignored and does not
                ' count as a failure of the command itself.
                Update_GenTreeStageAssumptions(CURDS, CurrentStage, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try


        ' If an exception occurs before CURDS is assigned, it keeps its default of 0 and section 0
        ' is the one re-examined.
        ExamineAllLinks(CURDS, Project3D.DesignSections)

        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same sequence as the Ka handler, but with command 70 and the KaKo button image.
    ''' </summary>
    Private Sub DriveKaKoToolStripMenuItem_Click()
        Dim CURDS As Integer
        Try
            Dim tempMSG As String = lstr(5092)
            Dim TitleSS As String = lstr(5000)
            Dim CurrentStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
            CURDS = nDesignSection
            CURDS = GetMyDSparent(Project3D.DesignSections, CURDS)
            Dim nW1 As Integer = CHK_UseWall.SelectedIndex
            nW1 = Math.Max(nW1, 0)
            Dim MyList As List(Of Integer) = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
            '--CreateUndoPoint---------------
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, CURDS))
            DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, CURDS, CurrentStage, 70, True, 0, False, MyList, 0, nW1, TitleSS, tempMSG, False, False)

            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Drive_KaKo.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Drive_KaKo.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            Try
                Update_GenTreeStageAssumptions(CURDS, CurrentStage, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

        ExamineAllLinks(CURDS, Project3D.DesignSections)

        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Command 75. The wrapper already does the backup, tree update and link check, so this handler
    ''' only swaps the image and redraws.
    ''' </summary>
    Private Sub DriveKaMultToolStripMenuItem_Click()
        Try
            ApplyUpdateCommandWithAsk(75, False, False, False, 0)
            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_DRIVE_KaMULT.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_DRIVE_KaMULT.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Command 1. Unlike the Ka handlers it refreshes the views but does not call Invalidate.
    ''' </summary>
    Private Sub DriveKoToolStripMenuItem_Click()
        Try
            ApplyUpdateCommandWithAsk(1, False, False, False, 0)
            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_Ko.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_Ko.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Command 2. refreshViews sits inside the Try, so it is skipped when the image update throws.
    ''' </summary>
    Private Sub DrivePeckToolStripMenuItem_Click()
        Try
            ApplyUpdateCommandWithAsk(2, False, False, False, 0)
            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_Peck.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_Peck.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared path for most handlers: resolve parent and stage, take an undo backup, run the
    ''' command, rebuild the tree, re-examine links. Title and message default to lstr(5000) and
    ''' lstr(5092); a non-empty argument replaces the default. ValBoolean defaults to True, which
    ''' matches what the direct callers pass.
    ''' </summary>
    Private Sub ApplyUpdateCommandWithAsk(ByRef nB As Integer, ApplyToAllWallsB As Boolean, AskApplyToAllStages As Boolean,
                                          ForceAllStagesB As Boolean,
                                          MySide As Integer,
                                          Optional ValBoolean As Boolean = True,
                                          Optional ValueParameter As Integer = 0, Optional TitleSS As String = "", Optional tempMSG As String = "")
        Dim nDS_Parent As Integer
        Dim CurStage As Integer
        Try
            Dim nW1 As Integer
            Dim MsgText As String = lstr(5092)
            Dim tempMSG1 As String = lstr(5000)
            If TitleSS <> "" Then tempMSG1 = TitleSS
            If tempMSG <> "" Then MsgText = tempMSG
            ' The stage is taken from the selected section, while the command is applied to its
            ' parent.
            CurStage = Project3D.DesignSections(nDesignSection).StageCur
            nDS_Parent = nDesignSection
            nDS_Parent = GetMyDSparent(Project3D.DesignSections, nDS_Parent)
            nW1 = CHK_UseWall.SelectedIndex
            nW1 = Math.Max(nW1, 0)
            Dim MyList As List(Of Integer) = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
            '--CreateUndoPoint---------------
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS_Parent))

            ' Arguments are positional. MySide fills the slot where the direct callers pass 0, and
            ' the title goes before the message, as in those callers.
            DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, nDS_Parent, CurStage, nB, ValBoolean, MySide, ApplyToAllWallsB, MyList, ValueParameter, nW1, tempMSG1, MsgText, AskApplyToAllStages,
                                                         ForceAllStagesB)
        Catch ex As Exception

        End Try

        ' This runs even after a failure above. nDS_Parent is then 0, or the resolved parent if
        ' the failure came later.
        Try
            Update_GenTreeStageAssumptions(nDS_Parent, CurStage, Project3D.DesignSections, TREE_ALL, Project3D)
        Catch ex As Exception

        End Try

        ExamineAllLinks(nDS_Parent, Project3D.DesignSections)
    End Sub

    ''' <summary>
    ''' Command 4, shown with the two-step image.
    ''' </summary>
    Private Sub TwoStepRectToolStripMenuItem_Click()
        Try
            ApplyUpdateCommandWithAsk(4, False, False, False, 0)
            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_TwoStep.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_TwoStep.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Command 79 reuses the same two-step image as command 4, so the split button looks the same
    ''' for both.
    ''' </summary>
    Private Sub TwoStepRectToolStripMenuItem_ClickUser()
        Try
            ApplyUpdateCommandWithAsk(79, False, False, False, 0)
            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_TwoStep.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_TwoStep.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub


    ''' <summary>
    ''' Command 3. The parent is resolved here as well, so that ExamineAllLinks can run a second
    ''' time after the wrapper's own call.
    ''' </summary>
    Private Sub DriveCustomTrapezoidalToolStripMenuItem_Click()
        Dim nDS_Parent As Integer
        Dim CurStage As Integer = -1
        Try
            nDS_Parent = nDesignSection
            nDS_Parent = GetMyDSparent(Project3D.DesignSections, nDS_Parent)
            ApplyUpdateCommandWithAsk(3, False, False, False, 0)
            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_CustomTrap.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_CustomTrap.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try

        ExamineAllLinks(nDS_Parent, Project3D.DesignSections)

        refreshViews()
    End Sub

    ''' <summary>
    ''' Command 60, the adaptive apparent choice.
    ''' </summary>
    Private Sub DriveAdaptiveApparent_Click()
        Try
            ApplyUpdateCommandWithAsk(60, False, False, False, 0)
            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_AdaptiveApparent.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_AdaptiveApparent.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Command 5, the user choice.
    ''' </summary>
    Private Sub UserToolStripMenuItem_Click()
        Try
            ApplyUpdateCommandWithAsk(5, False, False, False, 0)
            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_User.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_User.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Command 6. refreshViews is inside the Try, so it is skipped when an earlier step fails.
    ''' </summary>
    Private Sub FHWAApparentToolStripMenuItem_Click()
        Try
            ApplyUpdateCommandWithAsk(6, False, False, False, 0)
            RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_FHWA.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_FHWA.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Command 7, applied through Update_Calc_CommandNewDS on the parent section object. This path
    ''' makes no undo backup and shows no prompt. nW1 fills two argument slots, and the all-stages
    ''' flag comes from the caller.
    ''' </summary>
    Private Sub DriveFrictionToolStripButton14_Click(ByVal tempB As Boolean, ByRef nW1 As Integer, ByVal ApplyToALLstagesB As Boolean)
        Dim nDS_Parent As Integer
        Dim CurStage As Integer
        Dim nCommand As Integer = -1
        Try
            nDS_Parent = nDesignSection
            ' This call passes a third argument of True, which the other handlers do not.
            nDS_Parent = GetMyDSparent(Project3D.DesignSections, nDS_Parent, True)
            CurStage = Project3D.DesignSections(nDesignSection).StageCur
            nCommand = 7
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nDS_Parent), CurStage, nCommand, tempB, nW1, ApplyToALLstagesB, False, nW1, 0)
            Try
                Update_GenTreeStageAssumptions(nDS_Parent, CurStage, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

        ExamineAllLinks(nDS_Parent, Project3D.DesignSections)

        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Resisting-side command 8. This is one of the calls that sets AskApplyToAllStages to True.
    ''' </summary>
    Private Sub RES_KpToolStripMenuItem_Click()
        Try
            ApplyUpdateCommandWithAsk(8, False, True, False, 0)
            RibbonDrop_Resist.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_RES_Kp.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Resist.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_RES_Kp.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Resisting-side command 9, shown with the Ko button image.
    ''' </summary>
    Private Sub RES_AtrestToolStripMenuItem_Click()
        Try
            ApplyUpdateCommandWithAsk(9, False, False, False, 0)
            RibbonDrop_Resist.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_RES_Ko.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Resist.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_RES_Ko.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Command 10. The image comes from the KoMult button, not from the Ko button used for command
    ''' 9.
    ''' </summary>
    Private Sub RES_KoToolStripMenuItem_Click()
        Try
            ApplyUpdateCommandWithAsk(10, False, False, False, 0)
            RibbonDrop_Resist.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_RES_KoMult.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Resist.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_RES_KoMult.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub
    ''' <summary>
    ''' Command 11, which also asks whether to apply to all stages.
    ''' </summary>
    Private Sub RES_KpFactorToolStripMenuItem_Click()
        Try
            ApplyUpdateCommandWithAsk(11, False, True, False, 0)
            RibbonDrop_Resist.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_RES_KpDivide.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Resist.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_RES_KpDivide.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Command 61, the user choice on the resisting side; it does not ask about all stages.
    ''' </summary>
    Private Sub RES_Kp_User_Click()
        Try
            ApplyUpdateCommandWithAsk(61, False, False, False, 0)
            RibbonDrop_Resist.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTN_Kp_USER.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Resist.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTN_Kp_USER.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Command 62, the passive-slope method. It asks about all stages and uses the passive-slope
    ''' button image.
    ''' </summary>
    Private Sub RES_Kp_User_PassiveSlopeMethod()
        Try
            ApplyUpdateCommandWithAsk(62, False, True, False, 0)
            RibbonDrop_Resist.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Resist_PassiveSlope.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_Resist.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Resist_PassiveSlope.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub

#End Region ' "Earth Pressures with K Method"

End Class
End Namespace
