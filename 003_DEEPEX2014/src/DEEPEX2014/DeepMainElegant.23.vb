' Handlers on the main form that edit the groundwater assumptions of the current stage of the
' selected design section. Each edit is redirected to the parent section returned by
' GetMyDSparent. The project and its linked sections are backed up before any change. Afterwards
' the stage-assumption tree is rebuilt, the links are re-examined and the views are redrawn. The
' state they share is Project3D, nDesignSection, the wall checklist CHK_UseWall and the ribbon
' water drop-down, whose image is kept in step with the chosen water mode.
Imports DEEPEX2014.MODsuport
Imports DEEPEX2014.MODcalculations
Imports GMap.NET.Projections
Imports Elegant.Ui
Imports System.ComponentModel
Imports ZedGraph
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Handles both LostFocus and Validated, so it usually runs twice per edit. It returns at once
   ''' while MyTabsAreUpdatingNow is set, so values put into the box during that time are not
   ''' written back.
   ''' </summary>
   Private Sub RTXT_gwt_R_Validated(sender As Object, e As EventArgs) Handles RTXT_Water_Right.LostFocus, RTXT_Water_Right.Validated
      If MyTabsAreUpdatingNow Then Exit Sub
      Dim nDSparent As Integer, nStage As Integer
      Dim nNewWall As Integer = (-1)
      Dim nWs As Integer
      Dim Dtest As Double, IfApplyToLinkedDS As Boolean
      Try
         nDSparent = nDesignSection
         ' Values are written to the parent section, but the stage index is read from the
         ' currently selected section.
         nDSparent = GetMyDSparent(Project3D.DesignSections, nDSparent)
         nStage = Project3D.DesignSections(nDesignSection).StageCur

         nWs = 0
         nWs = CHK_UseWall.SelectedIndex
         ' A SelectedIndex of -1, meaning nothing is selected, is clamped to wall 0.
         nWs = Math.Max(nWs, 0)

         ' CDbl throws on non-numeric text; the empty Catch swallows it, so nothing is stored, but
         ' the link check and redraw after the Try still run.
         Dtest = CDbl(RTXT_Water_Right.Value)
         ' With UseRightWall set, the level goes into water slot 1; otherwise it goes into slot 0
         ' and the water type is forced to 2.
         If Project3D.DesignSections(nDSparent).UseRightWall Then
            ' An unchanged value leaves before the backup, so it creates no undo entry; this is
            ' how the second of the two events ends. Exit Sub here also skips the link check and
            ' redraw at the end.
            If Dtest = Project3D.DesignSections(nDSparent).Water(1, nStage).Zexc Then Exit Sub
            ' The backup must come before the mutation so the previous level can be restored for
            ' this section and every linked one.
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDSparent))

            Project3D.DesignSections(nDSparent).Water(1, nStage).Zexc = CDbl(RTXT_Water_Right.Value)

            ' When the parent has more than one wall, the same level is copied into Staging(2) for
            ' this stage. For example, with two walls and an entry of -3.5, both Water(1,
            ' stage).Zexc and Staging(2).S(stage).Water.Z become -3.5.
            If Project3D.DesignSections(nDSparent).GetNumberOfWalls() > 1 Then
               Project3D.DesignSections(nDSparent).Staging(2).S(nStage).Water.Z = Project3D.DesignSections(nDSparent).Water(1, nStage).Zexc
            End If

         Else
            If Dtest = Project3D.DesignSections(nDSparent).Water(0, nStage).Zexc Then Exit Sub
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDSparent))
            Project3D.DesignSections(nDSparent).Water(0, nStage).Zexc = CDbl(RTXT_Water_Right.Value)
            Project3D.DesignSections(nDSparent).Water(0, nStage).Type = 2
         End If


         nNewWall = nDesignSection

         ' The result replaces nNewWall as the section to receive the value, and IfApplyToLinkedDS
         ' decides whether that section is written at all; it starts as False.
         nNewWall = CheckLinkedDS_Limitations(Project3D.DesignSections, nDSparent, nStage, 0, IfApplyToLinkedDS, "RTXT_Water_Right.LostFocus", True, False)

         If IfApplyToLinkedDS Then

            ' For the linked section, the slot is chosen by how many entries CHK_UseWall holds,
            ' not by the parent's UseRightWall flag.
            If CHK_UseWall.Items.Count > 1 Then
               Project3D.DesignSections(nNewWall).Water(1, nStage).Zexc = CDbl(RTXT_Water_Right.Value)
            Else
               Project3D.DesignSections(nNewWall).Water(0, nStage).Zexc = CDbl(RTXT_Water_Right.Value)
               Project3D.DesignSections(nNewWall).Water(0, nStage).Type = 2
            End If

         End If

         Update_GenTreeStageAssumptions(nDSparent, nStage, Project3D.DesignSections, TREE_ALL, Project3D)

      Catch ex As Exception

      End Try
      ' Runs after the Try whether or not an earlier step threw, so links and views are always
      ' refreshed unless an early Exit Sub was taken.
      ExamineAllLinks(nDSparent, Project3D.DesignSections)
      refreshViews()
      Me.Invalidate()
   End Sub
   ''' <summary>
   ''' Key value 13 is Enter: it commits the value immediately and then moves focus to the left box.
   ''' </summary>
   Private Sub RTXT_gwt_R_KeyPressed(ByVal sender As Object, ByVal e As KeyEventArgs) Handles RTXT_Water_Right.KeyDown

      Dim sKlik As String
      Try
         sKlik = e.KeyValue.ToString

         If sKlik = "13" Then
            ' Nothing is passed for the event args because the validated handler never reads them.
            RTXT_gwt_R_Validated(sender, Nothing)
            RTXT_Water_Left.Focus()
         End If
      Catch ex As Exception

      End Try

   End Sub
   ''' <summary>
   ''' Shared by the three water boxes. The Text property is read late-bound from sender, and a
   ''' value CDbl cannot parse cancels validation, so focus stays in the box.
   ''' </summary>
   Private Sub RTXT_gwt_L_Validating(sender As Object, e As CancelEventArgs) Handles RTXT_Water_Left.Validating, RTXT_Water_Center.Validating, RTXT_Water_Right.Validating
      Try
         Dim myCDWL As Double

         myCDWL = CDbl(sender.Text)
      Catch ex As Exception
         e.Cancel = True
      End Try

   End Sub
   Private Sub TLSTR_WaterOpt_Click(sender As Object, e As EventArgs) Handles btnWater.ButtonClick, RibbonDrop_WaterMode.ButtonClick
      Dim zz As Double
      Dim sHmsg As String, sVmsg As String, sTITLE As String, zExtents As Double
      Dim MyStageType As ProjectDefinition.DesignStageTypes, nDSparent As Integer, MaxWall As Double, MaxStages As Double, i As Double
      Dim zSTR As String, F As Boolean = False, j As Integer, k As Integer

      ' Reading Water(0, 0).Z fails when no water has been defined yet for this section; the flag
      ' F records that case.
      Try
         zz = Project3D.DesignSections(nDesignSection).Water(0, 0).Z
      Catch ex As Exception
         F = True
      End Try


      nDSparent = nDesignSection
      nDSparent = GetMyDSparent(Project3D.DesignSections, nDSparent)


      Try
         If F Then ' there was no water define yet  so i need to copy all water from stage (0)
            ' Stage 0 water is copied into Staging(0) through Staging(MaxWall), inclusive, only
            ' when the selected section is not the last one in the array.
            If nDesignSection < Project3D.DesignSections.GetUpperBound(0) Then
               MaxWall = Project3D.DesignSections(nDSparent).GetNumberOfWalls()
               MaxStages = Project3D.DesignSections(nDSparent).GetNumberOfStages()

               For i = 0 To MaxWall
                  CopyWater(Project3D.DesignSections(nDSparent).Staging(0).Water,
                            Project3D.DesignSections(nDSparent).Staging(i).Water, True, True)
               Next
            End If
         End If

         MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDSparent))
         ' The dialog receives the wall side, nWINDEX, the parent and the current stage. If
         ' GetValues returns False, the jump to QQ skips the tree update and the ribbon image
         ' update but still redraws. Using disposes the dialog on both paths.
         Using MYACTION As New WaterData(Project3D.DesignSections(nDSparent).UseRightWall, nWINDEX, nDSparent, Project3D.DesignSections(nDesignSection).StageCur, "TLSTR_Water")
            If Not MYACTION.GetValues Then GoTo QQ
            Update_GenTreeStageAssumptions(nDSparent, Project3D.DesignSections(nDesignSection).StageCur, Project3D.DesignSections, TREE_ALL, Project3D)
         End Using
      Catch ex As Exception
         ' Any failure in this block is shown to the user with title text lstr(5303) instead of
         ' being swallowed.
         MsgBox(ex.ToString, , lstr(5303))
      End Try

      Try   ' to update the buttons images on the Ribbon when Ribbon button is pressed
         ' Redraws the ribbon water button images from the parent's current stage; errors are
         ' ignored.
         UpdateNewGUIdesignSection(Project3D.DesignSections(nDSparent), Project3D.DesignSections(nDSparent).Stages(Project3D.DesignSections(nDesignSection).StageCur))
      Catch ex As Exception
      End Try

' QQ is the shared exit point for a cancelled dialog and for the normal path.
QQ:   refreshViews()
      Me.Invalidate()
   End Sub
   Private Sub RBTN_Water_DefineUserPress_Click(sender As Object, e As EventArgs) Handles RBTN_Water_DefineUserPress.Click
      Dim UseRwall As Boolean = False
      Dim nDSparent As Integer = nDesignSection
      Dim nWs As Integer


      nDSparent = GetMyDSparent(Project3D.DesignSections, nDSparent)

      ' The right wall is used only when the parent has at least one wall and index 1 is selected
      ' in the wall list; otherwise the left side is used.
      If Project3D.DesignSections(nDSparent).GetNumberOfWalls() > 0 Then

         nWs = CHK_UseWall.SelectedIndex
         nWs = Math.Max(nWs, 0)

         If nWs = 1 Then UseRwall = True
      End If

      MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDSparent))

      ' The form is constructed with the current stage, the wall side and the parent section, and
      ' it is disposed right after construction; errors from Dispose are ignored.
      Dim customPressureForm As New FRM_CustomUpress(Project3D.DesignSections(nDesignSection).StageCur, UseRwall, nDSparent)
      Try
         customPressureForm.Dispose()
      Catch ex As Exception

      End Try
   End Sub
   ''' <summary>
   ''' This and the following four routines share one sequence: read the stage, resolve the parent,
   ''' collect the checked walls, back up, apply the option with a confirmation prompt, swap the
   ''' ribbon image and rebuild the tree. They differ only in lOptVal and the source image.
   ''' </summary>
   Private Sub WAT_HydrostaticToolStripMenuItem1()
      Dim nSparent As Integer, nStage As Integer, nWs As Integer
      ' Option code 13 is passed to ApplyUpdateCommandWithAsk for the hydrostatic assumption.
      Dim lOptVal As Integer = 13
      Try
         Dim sHmsg As String = lstr(5092)  '"Are you sure you want to change all water assumptions from section " 
         Dim sTitMessage As String = lstr(5000)
         Dim lUserSelectedWalls As List(Of Integer)
         nStage = Project3D.DesignSections(nDesignSection).StageCur
         nSparent = nDesignSection
         nSparent = GetMyDSparent(Project3D.DesignSections, nSparent)

         nWs = CHK_UseWall.SelectedIndex
         nWs = Math.Max(nWs, 0)
         ' Only the walls ticked in CHK_UseWall are passed on, so unticked walls keep their water
         ' settings.
         lUserSelectedWalls = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
         MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSparent))

         ' Nothing returned by this call is inspected, so the ribbon images below are set
         ' afterwards in every case.
         DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, nSparent, nStage, lOptVal, True, 0, True, lUserSelectedWalls, 0, 0, sTitMessage, sHmsg, True, False)
         ' Copies the selected mode's normal-state small and large images onto the drop-down, so
         ' the ribbon shows the active mode.
         RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Hydrostatic.SmallImages.GetImage(RibbonGroupState.Normal))
         RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Hydrostatic.LargeImages.GetImage(RibbonGroupState.Normal))
         Try
            Update_GenTreeStageAssumptions(nSparent, nStage, Project3D.DesignSections, TREE_ALL, Project3D)
         Catch ex As Exception
         End Try
      Catch ex As Exception

      End Try

      ' Sits outside the Try. If reading the stage throws first, nSparent keeps its default 0 and
      ' section 0 is examined.
      ExamineAllLinks(nSparent, Project3D.DesignSections)
      refreshViews()
      Me.Invalidate()
   End Sub
   Private Sub WAT_SimplifiedFlowToolStripMenuItem1()
      Dim nSparent As Integer, nStage As Integer, nWs As Integer
      ' Option code 14 selects the simplified-flow assumption; otherwise the same as the
      ' hydrostatic routine.
      Dim lOptVal As Integer = 14
      Try

         Dim sHmsg As String = lstr(5092)   '"Are you sure you want to change all water assumptions from section " 
         Dim sTitMessage As String = lstr(5000)
         Dim lUserSelectedWalls As List(Of Integer)
         nStage = Project3D.DesignSections(nDesignSection).StageCur
         nSparent = nDesignSection
         nSparent = GetMyDSparent(Project3D.DesignSections, nSparent)

         nWs = CHK_UseWall.SelectedIndex
         nWs = Math.Max(nWs, 0)

         lUserSelectedWalls = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
         MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSparent))

         DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, nSparent, nStage, lOptVal, True, 0, True, lUserSelectedWalls, 0, 0, sTitMessage, sHmsg, True, False)

         RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_SimpleFlow.SmallImages.GetImage(RibbonGroupState.Normal))
         RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_SimpleFlow.LargeImages.GetImage(RibbonGroupState.Normal))
         Try
            Update_GenTreeStageAssumptions(nSparent, nStage, Project3D.DesignSections, TREE_ALL, Project3D)
         Catch ex As Exception
         End Try
      Catch ex As Exception

      End Try

      ExamineAllLinks(nSparent, Project3D.DesignSections)
      refreshViews()
      Me.Invalidate()
   End Sub
   Private Sub WAT_BalancedFlowToolStripMenuItem1()
      Dim nSparent As Integer, nStage As Integer, nWs As Integer
      ' Option code 72 selects the balanced-flow assumption.
      Dim lOptVal As Integer = 72
      Try
         Dim sHmsg As String = lstr(5092)  '"Are you sure you want to change all water assumptions from section " 
         Dim sTitMessage As String = lstr(5000)
         Dim lUserSelectedWalls As List(Of Integer)
         nStage = Project3D.DesignSections(nDesignSection).StageCur
         nSparent = nDesignSection
         nSparent = GetMyDSparent(Project3D.DesignSections, nSparent)

         nWs = CHK_UseWall.SelectedIndex
         nWs = Math.Max(nWs, 0)
         lUserSelectedWalls = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
         MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSparent))
         DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, nSparent, nStage, lOptVal, True, 0, True, lUserSelectedWalls, 0, 0, sTitMessage, sHmsg, True, False)
         RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Balance.SmallImages.GetImage(RibbonGroupState.Normal))
         RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Balance.LargeImages.GetImage(RibbonGroupState.Normal))
         Try
            Update_GenTreeStageAssumptions(nSparent, nStage, Project3D.DesignSections, TREE_ALL, Project3D)
         Catch ex As Exception
         End Try
      Catch ex As Exception

      End Try
      ExamineAllLinks(nSparent, Project3D.DesignSections)
      refreshViews()
      Me.Invalidate()
   End Sub
   Private Sub WAT_BalancedFlowWallThickToolStripMenuItem1()
      Dim nSparent As Integer, nStage As Integer, nWs As Integer
      ' Option code 76 selects the balanced-flow variant whose ribbon image is
      ' RBTM_Water_BalanceThick.
      Dim lOptVal As Integer = 76
      Try
         Dim sHmsg As String = lstr(5092)  '"Are you sure you want to change all water assumptions from section " 
         Dim sTitMessage As String = lstr(5000)
         Dim lUserSelectedWalls As List(Of Integer)
         nStage = Project3D.DesignSections(nDesignSection).StageCur
         nSparent = nDesignSection
         nSparent = GetMyDSparent(Project3D.DesignSections, nSparent)

         nWs = CHK_UseWall.SelectedIndex
         nWs = Math.Max(nWs, 0)
         lUserSelectedWalls = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
         MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSparent))
         DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, nSparent, nStage, lOptVal, True, 0, True, lUserSelectedWalls, 0, 0, sTitMessage, sHmsg, True, False)
         RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_BalanceThick.SmallImages.GetImage(RibbonGroupState.Normal))
         RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_BalanceThick.LargeImages.GetImage(RibbonGroupState.Normal))
         Try
            Update_GenTreeStageAssumptions(nSparent, nStage, Project3D.DesignSections, TREE_ALL, Project3D)
         Catch ex As Exception
         End Try
      Catch ex As Exception

      End Try
      ExamineAllLinks(nSparent, Project3D.DesignSections)
      refreshViews()
      Me.Invalidate()
   End Sub
   Private Sub WAT_FullFlownetToolStripMenuItem()
      Dim nSparent As Integer, nStage As Integer, nWs As Integer
      ' Option code 15 selects the full flownet assumption.
      Dim lOptVal As Integer = 15

      Try

         Dim sHmsg As String = lstr(5092)  '"Are you sure you want to change all water assumptions from section " 
         Dim sTitMessage As String = lstr(5000)
         Dim lUserSelectedWalls As List(Of Integer)
         nStage = Project3D.DesignSections(nDesignSection).StageCur
         nSparent = nDesignSection
         nSparent = GetMyDSparent(Project3D.DesignSections, nSparent)

         nWs = CHK_UseWall.SelectedIndex
         nWs = Math.Max(nWs, 0)
         lUserSelectedWalls = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
         MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSparent))
         DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, nSparent, nStage, lOptVal, True, 0, True, lUserSelectedWalls, 0, 0, sTitMessage, sHmsg, True, False)

         RibbonDrop_WaterMode.SmallImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Flownet.SmallImages.GetImage(RibbonGroupState.Normal))
         RibbonDrop_WaterMode.LargeImages.SetImage(RibbonGroupState.Normal, RBTM_Water_Flownet.LargeImages.GetImage(RibbonGroupState.Normal))
         Try
            Update_GenTreeStageAssumptions(nSparent, nStage, Project3D.DesignSections, TREE_ALL, Project3D)
         Catch ex As Exception
         End Try

      Catch ex As Exception

      End Try

      ' As in the other mode routines, the link check and redraw run even if the apply step
      ' failed.
      ExamineAllLinks(nSparent, Project3D.DesignSections)
      refreshViews()
      Me.Invalidate()
   End Sub

End Class
End Namespace
