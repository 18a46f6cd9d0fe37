' Handles the main drawing control's context menus and its stage tab strip, all working on the
' shared Project3D, the current section nSectionCur, CurrentBuilding and CurrentSupport. Most
' edits first call MyBackUp.BackUpProject, then change the model, then raise redraw flags
' (UpdateGenTreeNow, UpdateTreeAll, UpdateTreeItem) and invalidate. Stage add, insert and delete
' lower UpdateTabStagesNow and raise doNotRepaint during the change. They then raise
' UpdateTabStagesNow and call Update_TBstages to rebuild the tabs before selecting one. Selecting
' a tab raises TBStages_IndexChanged, which relies on TabsRebuilding, UpdateFormMainNewTabsNow and
' UpdateTabStagesNow to tell a user click from a programmatic rebuild.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
    Partial Public Class FormMainNew
        Inherits UserControl

        ''' <summary>
        ''' Makes the selected building active only in the current stage of the current section. The
        ''' backup runs outside the Try, so it is taken even when the change then throws; any
        ''' exception is swallowed and the menu stays open.
        ''' </summary>
        Private Sub BLDG_ACT_Click(sender As Object, e As EventArgs) Handles BLDG_ACT.Click
            Call MyBackUp.BackUpProject(Project3D, 29, Nothing)
            Try
                ' IsActive is indexed by stage, so other stages of the same building keep their
                ' own state.
                Project3D.Buildings(CurrentBuilding).IsActive(Project3D.DesignSections(nSectionCur).StageCur) = True
                Project3D.ResetALLDesignSections()
                Me.InvokePaint(Me, Nothing)
                BuildingMenu.Hide()
            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Mirror of BLDG_ACT_Click that sets the flag False, with the same backup-first order and
        ''' swallowed exceptions.
        ''' </summary>
        Private Sub BLDG_DEACT_Click(sender As Object, e As EventArgs) Handles BLDG_DEACT.Click
            Call MyBackUp.BackUpProject(Project3D, 29, Nothing)
            Dim p As Project3D_Deep
            Try
                p = Project3D
                Project3D.Buildings(CurrentBuilding).IsActive(p.DesignSections(nSectionCur).StageCur) = False
                Project3D.ResetALLDesignSections()
                BuildingMenu.Hide()
                Me.InvokePaint(Me, Nothing)

            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Runs the building wizard for the selected building and then requests a tree refresh
        ''' limited to item 8 (UpdateTreeAll False), unlike the change-command handlers, which
        ''' refresh the whole tree.
        ''' </summary>
        Private Sub BLDG_EDIT_Click(sender As Object, e As EventArgs) Handles BLDG_EDIT.Click
            Try
                ' With no building selected or an empty list, nothing is backed up and the Exit
                ' Sub leaves before the repaint steps at the end.
                If CurrentBuilding >= 0 And Project3D.Buildings.Count > 0 Then
                    Call MyBackUp.BackUpProject(Project3D, 29, Nothing)
                Else
                    Exit Sub
                End If

                With Project3D
                    ' The wizard receives the parent section index, not nSectionCur, so a child
                    ' section edits its parent's building data.
                    Dim DS As Integer = GetMyDSparent(.DesignSections, nSectionCur)
                    Dim F_BuildingWiz As New FRM_BuildingWiz(CurrentBuilding, False, 0.0, 0.0, DS)
                    UpdateGenTreeNow = True
                    UpdateTreeAll = False
                    UpdateTreeItem = 8
                    Try
                        BuildingMenu.Hide()
                        ' The wizard is constructed and disposed here without any Show call from
                        ' this method.
                        F_BuildingWiz.Dispose()
                    Catch ex0 As Exception
                    End Try

                End With
            Catch ex As Exception
            End Try
            ' Repaint runs in its own Try so that a failure inside the wizard block still reaches
            ' the parent invalidate.
            Try
                Me.InvokePaint(Me, Nothing)
            Catch ex As Exception
            End Try
            Me.Parent.Invalidate()
        End Sub
        ''' <summary>
        ''' Opens the damage results form for the selected building with the same guard as
        ''' BLDG_EDIT_Click, but takes no backup and triggers no redraw.
        ''' </summary>
        Private Sub BLDG_DamageAssessmentToolStripMenuItem(sender As Object, e As EventArgs) Handles DamageAssessmentToolStripMenuItem.Click
            Try
                If CurrentBuilding >= 0 And Project3D.Buildings.Count > 0 Then
                Else
                    Exit Sub
                End If

                With Project3D
                    Dim F_BuildingDamageResults As New FRM_BuildingDamageResults(.Buildings(CurrentBuilding), CurrentBuilding, True)
                End With
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Renders the current section and stage into an off-screen bitmap and puts it on the
        ''' clipboard instead of capturing the window.
        ''' </summary>
        Private Sub MNU_CopyScreen_Click(sender As Object, e As EventArgs) Handles MNU_CopyScreen.Click
            Dim w As Integer = Me.Width
            ' Height is the control height minus ZoGen plus 100, e.g. Height 600 and ZoGen 150
            ' give a 550-pixel image.
            Dim h As Integer = Me.Height - ZoGen + 100
            Dim aImage As New Bitmap(w, h)
            Dim aGraphic As Graphics = Graphics.FromImage(aImage)

            'flip X
            Try
                aGraphic.Clear(Color.White)
                With Project3D
                    Dim DS As Integer = GetMyDSparent(.DesignSections, nSectionCur)
                    ' Draws into a width of w - 60, with 60 passed as a separate offset argument,
                    ' using the current section's own stage, info and GlobalXY.
                    DrawDeepEX2D.UpdateExcavationStages(Project3D, .DesignSections(nSectionCur), aGraphic, w - 60, h, .DesignSections(nSectionCur).MyInfo, .DesignSections(nSectionCur).GlobalXY, .DesignSections(nSectionCur).StageCur, XoGen, 60, Show_InfoOnSide, False, True, DrawMyResults, nSectionCur, 6.0F, 8.0F, 10.0F, False, -1, -1)
                End With

                ' The True argument asks the clipboard to keep the data after the application
                ' exits.
                Clipboard.SetDataObject(aImage, True)

            Catch ex As Exception
                ' Unlike the other handlers, a drawing or clipboard failure is shown to the user
                ' with the full exception text.
                MsgBox(ex.ToString)
            Finally
                ' Graphics and bitmap are released whether or not the copy succeeded.
                aGraphic.Dispose()
                aImage.Dispose()
            End Try

        End Sub
        ''' <summary>
        ''' Each MNU_Change_* handler follows the same order: find the parent section, back up it
        ''' and its linked sections with code 1, run FRM_ChangeCommand at the current stage, then
        ''' request a full tree refresh. Only the first argument to the form differs; here it is 0.
        ''' </summary>
        Private Sub MNU_Change_Any_Click(sender As Object, e As EventArgs) Handles MNU_Change_Any.Click
            Dim p As Project3D_Deep = Project3D
            Dim DS As Integer = GetMyDSparent(p.DesignSections, nSectionCur)
            ' The backup is taken before the form is constructed, so it holds the state from
            ' before any change the form makes.
            Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DS))
            Dim F_ChangeCommand As New FRM_ChangeCommand(0, DS, p.DesignSections(nSectionCur).StageCur, -2)
            Me.Invalidate()
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            UpdateTreeAll = True
            Me.ParentForm.Invalidate()
        End Sub

        ''' <summary>
        ''' Same sequence as MNU_Change_Any_Click; the form's first argument is 4.
        ''' </summary>
        Private Sub MNU_Change_FR_Click(sender As Object, e As EventArgs) Handles MNU_Change_FR.Click
            Dim p As Project3D_Deep = Project3D
            Dim DS As Integer = GetMyDSparent(p.DesignSections, nSectionCur)
            Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DS))
            Dim F_ChangeCommand As New FRM_ChangeCommand(4, DS, p.DesignSections(nSectionCur).StageCur, -2)
            Me.Invalidate()
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            UpdateTreeAll = True
            Me.ParentForm.Invalidate()
        End Sub

        ''' <summary>
        ''' Same sequence as MNU_Change_Any_Click; the form's first argument is 3.
        ''' </summary>
        Private Sub MNU_Change_c_Click(sender As Object, e As EventArgs) Handles MNU_Change_c.Click
            Dim p As Project3D_Deep = Project3D
            Dim DS As Integer = GetMyDSparent(p.DesignSections, nSectionCur)
            Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DS))
            Dim F_ChangeCommand As New FRM_ChangeCommand(3, DS, p.DesignSections(nSectionCur).StageCur, -2)
            Me.Invalidate()
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            UpdateTreeAll = True
            Me.ParentForm.Invalidate()
        End Sub

        ''' <summary>
        ''' Same sequence as MNU_Change_Any_Click; the form's first argument is 8.
        ''' </summary>
        Private Sub MNU_Change_Su_Click(sender As Object, e As EventArgs) Handles MNU_Change_Su.Click
            Dim p As Project3D_Deep = Project3D
            Dim DS As Integer = GetMyDSparent(p.DesignSections, nSectionCur)
            Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DS))
            Dim F_ChangeCommand As New FRM_ChangeCommand(8, DS, p.DesignSections(nSectionCur).StageCur, -2)
            Me.Invalidate()
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            UpdateTreeAll = True
            Me.ParentForm.Invalidate()
        End Sub

        ''' <summary>
        ''' Same sequence as MNU_Change_Any_Click; the form's first argument is 9.
        ''' </summary>
        Private Sub MNU_Change_Eu_Click(sender As Object, e As EventArgs) Handles MNU_Change_Eu.Click
            Dim p As Project3D_Deep = Project3D
            Dim DS As Integer = GetMyDSparent(p.DesignSections, nSectionCur)
            Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DS))
            Dim F_ChangeCommand As New FRM_ChangeCommand(9, DS, p.DesignSections(nSectionCur).StageCur, -2)
            Me.Invalidate()
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            UpdateTreeAll = True
            Me.ParentForm.Invalidate()
        End Sub

        ''' <summary>
        ''' Same sequence as MNU_Change_Any_Click; the form's first argument is SEL_ITEM_PRESCRIBED.
        ''' </summary>
        Private Sub MNU_Change_Kwu_Click(sender As Object, e As EventArgs) Handles MNU_Change_Kwu.Click
            Dim p As Project3D_Deep = Project3D
            Dim DS As Integer = GetMyDSparent(p.DesignSections, nSectionCur)
            Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DS))
            Dim F_ChangeCommand As New FRM_ChangeCommand(SEL_ITEM_PRESCRIBED, DS, p.DesignSections(nSectionCur).StageCur, -2)
            Me.Invalidate()
            UpdateGenTreeNow = True
            UpdateTreeItem = 0
            UpdateTreeAll = True
            Me.ParentForm.Invalidate()
        End Sub
        Private Sub MNU_Rstat_Click(sender As Object, e As EventArgs)
        End Sub

        ''' <summary>
        ''' Shows the statistical results graph for CurrentSupport at the current stage. It runs
        ''' only after a calculation, only for sections with STAT_Use set and only for supports
        ''' active in that stage.
        ''' </summary>
        Private Sub MNU_Rstat_This_Click(sender As Object, e As EventArgs) Handles MNU_Rstat1.Click

            Dim nSeries As Integer
            Dim nSupports As Integer
            Dim iCur As Integer
            Dim Sname As String
            Dim Rs() As Double
            Dim nStageCur As Integer

            If Not IsCalculated Then Exit Sub
            With Project3D
                If Not .DesignSections(nSectionCur).STAT_Use Then Exit Sub
                nStageCur = .DesignSections(nSectionCur).StageCur
                nSeries = .DesignSections(nSectionCur).Staging(0).S(0).STAT.GetUpperBound(0)
                If Not .DesignSections(nSectionCur).Supports(CurrentSupport).IsActive(nStageCur) Then
                    MsgBox("Support not active for this stage." + vbCrLf + "Statistical results can not be generated.", , ModMain.MyProgName + ": Warning")
                    Exit Sub
                End If

                Dim iDepth As Integer = -1
                ' iDepth is passed as -1 and Sname is filled by the call; a Nothing result ends
                ' the handler without any message.
                Rs = .DesignSections(nSectionCur).ReturnSupportStatisticalResults(CurrentSupport, iDepth, Sname)
                If Rs Is Nothing Then Exit Sub
                nSupports = CurrentSupport
                iCur = nStageCur
                Dim Rtarget As Double
                Dim Rmin As Double
                ' Rtarget becomes the larger magnitude of this support's Rmax and Rmin in the
                ' current stage, e.g. Rmax 120 and Rmin -150 give 150, while Rmin is passed on
                ' with its sign.
                Rtarget = .DesignSections(nSectionCur).Stages(iCur).STAT_ConfidenceParameters.Rmax(nSupports)
                Rmin = .DesignSections(nSectionCur).Stages(iCur).STAT_ConfidenceParameters.Rmin(nSupports)
                Rtarget = System.Math.Max(System.Math.Abs(Rtarget), System.Math.Abs(Rmin))

                Dim F_StatisticsGraph As New FRM_StatisticsGraph(1, .DesignSections(nSectionCur).ProjectInfo.UnitSystem, Rs, 5, SEL_ITEM_LEFTSURFACE, Sname, Rmin, Rtarget, False, True)
                Try

                    ' The graph opens modelessly; a failure while showing it is ignored.
                    F_StatisticsGraph.Show()
                Catch ex As Exception

                End Try

            End With

        End Sub

        Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs)
        End Sub
        ''' <summary>
        ''' Set while Update_TBstages clears and refills the tabs: Mono raises SelectedIndexChanged
        ''' when TabPages.Clear empties them and when the first tab is added, which .NET does not,
        ''' and the handler's redraw would start the rebuild again from inside it.
        ''' </summary>
        Private TabsRebuilding As Boolean
        ''' <summary>
        ''' Keeps the tab strip in step with the stages in DS.Staging(0).S in two phases: an
        ''' optional trim of surplus tabs, then a full clear and refill.
        ''' </summary>
        Private Sub Update_TBstages(ByRef DS As DesignSection, ByRef TB As TabControl)
            Dim StageName As String
            Dim h As Integer
            Dim AlreadyCheckedN As Integer
            ' Trim phase, used after stage deletion. With 3 stages (h = 2), 5 tabs and StageCur 4,
            ' StageCur becomes 2, tab 2 is selected and tabs 4 and 3 are removed. The loop runs
            ' backwards so the indices still to be removed stay valid.
            If UpdateFormMainNewTabsNow Then
                AlreadyCheckedN = DS.StageCur
                h = DS.Staging(0).S.Count - 1
                If AlreadyCheckedN > DS.Staging(0).S.Count - 1 Or AlreadyCheckedN < TB.TabPages.Count - 1 Then
                    If TB.TabPages.Count > (h + 1) Then
                        ' The flag is cleared before SelectTab, and TabsRebuilding is not set on
                        ' this path, so the SelectedIndexChanged raised here takes the ordinary
                        ' branch of TBStages_IndexChanged.
                        UpdateFormMainNewTabsNow = False
                        DS.StageCur = h
                        TB.SelectTab(h)
                        For AlreadyCheckedN = TB.TabPages.Count - 1 To h + 1 Step -1
                            TB.TabPages.RemoveAt(AlreadyCheckedN)
                        Next
                        Exit Sub
                    End If
                End If
            End If

            TabsRebuilding = True
            Try
                AlreadyCheckedN = TB.TabPages.Count - 1
                ' A tab count that differs from the stage count forces a rebuild through AddTabs
                ' even when UpdateTabStagesNow is False; this check is skipped while a file is
                ' being opened.
                If Not FileIsBeingOpened Then
                    If AlreadyCheckedN <> DS.Staging(0).S.Count - 1 Then
                        TB.TabPages.Clear()
                        GoTo AddTabs
                    End If
                End If

            Catch ex0 As Exception
            End Try

            ' Otherwise the tabs are rebuilt only on request, and never while a file is being
            ' opened.
            If UpdateTabStagesNow And Not FileIsBeingOpened Then

                Try
                    AlreadyCheckedN = TB.TabPages.Count
                    If AlreadyCheckedN >= 1 Then
                        TB.TabPages.Clear()
                    End If
                Catch exe1 As Exception
                    ' A failed clear is retried once, and a second failure is ignored.
                    Try
                        TB.TabPages.Clear()
                    Catch Exe2 As Exception
                    End Try
                End Try

AddTabs:
                Try

                    AlreadyCheckedN = DS.Staging(0).S.Count - 1

                    For h = 0 To AlreadyCheckedN
                        StageName = "Stage " & CStr(h)
                        ' A stage named with a single space gets the default "Stage h", and the
                        ' right-wall staging gets the same name when in use. An empty name keeps
                        ' its stored value but still shows the default. For example, names "Dig",
                        ' "" and " " give tabs "Dig", "Stage 1" and "Stage 2".
                        If DS.Staging(0).S(h).Name = " " Then
                            DS.Staging(0).S(h).Name = StageName
                            If DS.UseRightWall Then
                                Try
                                    DS.Staging(1).S(h).Name = StageName
                                Catch ex As Exception
                                End Try
                            End If

                        End If
                        If DS.Staging(0).S(h).Name <> "" Or DS.Staging(0).S(h).Name = " " Then StageName = DS.Staging(0).S(h).Name
                        TB.TabPages.Add(StageName)
                    Next

                Catch ex As Exception
                End Try
                ' The request flag is consumed here, so later selection changes are treated as
                ' user clicks.
                UpdateTabStagesNow = False
            End If
            TabsRebuilding = False

        End Sub

        ''' <summary>
        ''' Handles both SelectedIndexChanged and TabIndexChanged, so one change can run it more
        ''' than once.
        ''' </summary>
        Public Sub TBStages_IndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TBC_Stages.SelectedIndexChanged, TBC_Stages.TabIndexChanged
            Dim CurrSelectedIndex As Integer
            If TabsRebuilding Then Exit Sub
            If UpdateFormMainNewTabsNow Then ' FormMainNew and Form3Dnew are given a priority. Everywhere else the stage tabs use UpdateTabStagesNow
                CurrSelectedIndex = Project3D.DesignSections(nSectionCur).StageCur
                UpdateFormMainNewTabsNow = False ' must keep these 2 otherwise duplicates might be created
                UpdateTabViewsNow = True
                ' Setting SelectedIndex re-enters this handler; because the flag above is already
                ' cleared, the nested call takes the Else branch.
                TBC_Stages.SelectedIndex = Project3D.DesignSections(nSectionCur).StageCur
                TBC_Stages.SelectedTab = TBC_Stages.TabPages(CurrSelectedIndex)
            Else
                Try
                    CurrSelectedIndex = TBC_Stages.SelectedIndex
                Catch exC As Exception
                End Try
                If Not UpdateTabStagesNow And Not FileIsBeingOpened Then ' control triggered by a click on the tab
                    ' A click on a different tab makes it the current stage and redraws;
                    ' UpdateTabViewsNow stays raised because the clearing step below is not
                    ' reached.
                    If CurrSelectedIndex <> Project3D.DesignSections(nSectionCur).StageCur Then
                        UpdateGenTreeNow = False
                        UpdateTabViewsNow = True
                        MyTabsAreUpdatingNow = True
                        Project3D.DesignSections(nSectionCur).StageCur = CurrSelectedIndex
                        Me.ParentForm.Invalidate()
                        Call DrawRoutines123()
                        Exit Sub
                    End If
                End If
                If Not (UpdateTabStagesNow And Not FileIsBeingOpened) Then Exit Sub
            End If

            Try
                MyTabsAreUpdatingNow = True
                ' SelectedIndex is -1 when no tab is selected, so StageCur is left unchanged in
                ' that case.
                If CurrSelectedIndex >= 0 Then
                    Project3D.DesignSections(nSectionCur).StageCur = CurrSelectedIndex
                    Call DrawRoutines123()
                End If

            Catch ex As Exception
            End Try

            UpdateTabViewsNow = False

            Try
                UpdateGenTreeNow = False
                Me.ParentForm.Invalidate()
            Catch ex0 As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Adds a stage after the current section's stages. The prompt appears only when results
        ''' exist (Ris defaults to vbYes otherwise), and its text is Italian when LangNumber is 1.
        ''' </summary>
        Private Sub AddStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddStageToolStripMenuItem.Click
            Dim Ris As Integer = vbYes
            Dim str As String
            Dim p As Project3D_Deep = Project3D
            UpdateTabStagesNow = False
            doNotRepaint = True
            Dim MsgTiles As String
            If IsCalculated Then
                If LangNumber = 1 Then
                    If LangNumber = 1 Then
                        MsgTiles = MyProgName + ":  Avviso"
                        str = "Questa azione cancellerà i risultati dell’analisi precedente." & vbNewLine
                        str += "Si desidera procedere?"
                    End If
                Else
                    MsgTiles = MyProgName + ":  Warning results will be reset"
                    str = "WARNING: THIS ACTION WILL RESET THE ANALYSIS RESULTS." & vbNewLine
                    str += "Do you want to proceed ?"
                End If
                Ris = MsgBox(str, MsgBoxStyle.YesNoCancel, MsgTiles)
            End If

            ' Only Yes adds the stage; No or Cancel still refresh the tabs and move the current
            ' stage to the last one.
            If Ris = vbYes Then
                Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSectionCur))
                DeepCommandCenter.AddStageDS(p.DesignSections, nSectionCur, Project3D)
            End If
            ' Raising the flag makes Update_TBstages clear and refill the tabs, and that call
            ' lowers it again.
            UpdateTabStagesNow = True
            Call Update_TBstages(p.DesignSections(nSectionCur), TBC_Stages)
            p.DesignSections(nSectionCur).StageCur = p.DesignSections(nSectionCur).Staging(0).S.Count - 1

            UpdateGenTreeNow = True
            doNotRepaint = False
            Me.ParentForm.Invalidate()


            Try
                ' The selection is set again after invalidation and kept inside a Try, since a
                ' missing tab index would otherwise throw.
                p.DesignSections(nSectionCur).StageCur = p.DesignSections(nSectionCur).Staging(0).S.Count - 1
                TBC_Stages.SelectedIndex = p.DesignSections(nSectionCur).StageCur
            Catch ex As Exception
            End Try

            Me.Refresh()

            Exit Sub
        End Sub

        ''' <summary>
        ''' Deletes the current stage after a Yes/No prompt (Italian when LangNumber is 1), then
        ''' clamps the current stage and moves related sections back one stage.
        ''' </summary>
        Private Sub DeleteStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteStageToolStripMenuItem.Click
            Dim Ris As Integer
            Dim str As String
            Dim str2 As String
            Dim p As Project3D_Deep = Project3D

            doNotRepaint = True

            UpdateTabStagesNow = False
            str = "WARNING: THIS ACTION WILL DELETE THE CURRENT STAGE: " + p.DesignSections(nSectionCur).Stages(p.DesignSections(nSectionCur).StageCur).Name + vbCrLf
            str += "Do you want to delete the current stage (" + CStr(p.DesignSections(nSectionCur).StageCur) + ")?"
            str2 = ModMain.MyProgName + ":  Warning Delete STAGE?"

            If ModMain.LangNumber = 1 Then
                str2 = ModMain.MyProgName + ": Avviso. Fase da eliminare"
                str = "Quest'azione rimuoverà la fase corrente " + CStr(p.DesignSections(nSectionCur).StageCur) + ", " + p.DesignSections(nSectionCur).Stages(p.DesignSections(nSectionCur).StageCur).Name + vbCrLf + "Vuoi proseguire?"
            End If
            Ris = MsgBox(str, MsgBoxStyle.YesNo, str2)

            If Ris = vbYes Then
                ' The module flag is raised only around the backup and the deletion, and is
                ' cleared again after the tab selection.
                MOD_DesignSections.UserIsDeletingStagesNow = True
                Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSectionCur))
                p.DesignSections(0).DeleteStageDS(p.DesignSections, nSectionCur, p.DesignSections(nSectionCur).StageCur, False, Project3D)
            End If

            p.DesignSections(nSectionCur).StageCur = Math.Max(p.DesignSections(nSectionCur).StageCur, 0)

            Dim Children() As Integer
            Dim i As Integer
            Try
                ' Clamps StageCur into 0 to last index. For example, if StageCur is 3 and three
                ' stages remain, it becomes 2.
                p.DesignSections(nSectionCur).StageCur = Math.Min(p.DesignSections(nSectionCur).StageCur, p.DesignSections(nSectionCur).Staging(0).S.Count - 1)
                Dim n As Integer
                Dim ii As Integer
                Dim DS As Integer = GetMyDSparent(p.DesignSections, nSectionCur)
                Dim curStage As Integer = p.DesignSections(nSectionCur).StageCur

                ' Select deleted stage for me and my children
                FindAllChildrenIndexes(Children, nSectionCur, p)
                If Not (Children Is Nothing) Then
                    n = Children.GetUpperBound(0)
                    For i = 0 To n
                        ii = Children(i)
                        ' Children, and the parent, are set to the stage before the clamped
                        ' current one, never below 0. For example, curStage = 2 gives 1 and curStage = 0
                        ' gives 0. The current section keeps curStage. The parent is updated only when
                        ' children were found.
                        p.DesignSections(ii).StageCur = Math.Max(0, curStage - 1)
                    Next
                    p.DesignSections(DS).StageCur = Math.Max(0, curStage - 1)
                End If
                ' Tabs are not rebuilt here. UpdateTabStagesNow and UpdateFormMainNewTabsNow are
                ' raised below so that the next Update_TBstages call trims any surplus tabs.
                TBC_Stages.SelectTab(p.DesignSections(nSectionCur).StageCur)
            Catch ex1 As Exception
            End Try

            UpdateTabStagesNow = True
            MOD_DesignSections.UserIsDeletingStagesNow = False
            MOD_DesignSections.UpdateFormMainNewTabsNow = True
            UpdateGenTreeNow = True
            doNotRepaint = False
            Me.ParentForm.Invalidate()
            Me.Refresh()
        End Sub

        ''' <summary>
        ''' Inserts a stage at the current stage position without any prompt and marks results as
        ''' not calculated.
        ''' </summary>
        Private Sub InsertStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertStageToolStripMenuItem.Click

            Dim SelectedLast As Integer

            IsCalculated = False
            doNotRepaint = True

            UpdateTabStagesNow = False
            With Project3D
                SelectedLast = .DesignSections(nSectionCur).StageCur
                Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSectionCur))
                .DesignSections(nSectionCur).InsertStageDS(.DesignSections, nSectionCur, .DesignSections(nSectionCur).StageCur, Project3D)
                ' Nstages is set to the last stage index, e.g. 5 stages give 4.
                .DesignSections(nSectionCur).Nstages = .DesignSections(nSectionCur).Staging(0).S.Count - 1
            End With

            UpdateTabStagesNow = True
            Call Update_TBstages(Project3D.DesignSections(nSectionCur), TBC_Stages)

            ' to recover the selectedtab
            Try
                ' The stage that was selected before the insert is restored first; the later
                ' selection uses StageCur after the insert, so it wins if the two differ.
                TBC_Stages.SelectedIndex = SelectedLast
            Catch ex As Exception
            End Try

            UpdateGenTreeNow = True
            doNotRepaint = False
            Me.ParentForm.Invalidate()


            Try
                TBC_Stages.SelectedIndex = Project3D.DesignSections(nSectionCur).StageCur
            Catch ex As Exception
            End Try

            Me.Refresh()

        End Sub

        ''' <summary>
        ''' Also runs on a tab double-click. It lays the MTXT_VAL editor over MTXT_Command, fills it
        ''' with the selected stage's name and focuses it. With no tab selected, i is -1, the name
        ''' lookup throws and the box is moved but not shown.
        ''' </summary>
        Private Sub EditNameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditNameToolStripMenuItem.Click, TBC_Stages.DoubleClick
            With Project3D

                Try
                    Dim i As Integer = TBC_Stages.SelectedIndex
                    MTXT_VAL.Left = MTXT_Command.Left
                    MTXT_VAL.Top = MTXT_Command.Top
                    MTXT_VAL.Height = MTXT_Command.Height
                    MTXT_VAL.Width = MTXT_Command.Width
                    MTXT_VAL.Text = .DesignSections(nSectionCur).Stages(i).Name
                    MTXT_VAL.BringToFront()
                    MTXT_VAL.Visible = True
                    MTXT_VAL.Show()
                    MTXT_VAL.Focus()
                Catch ex As Exception
                End Try
            End With
        End Sub

    End Class

End Namespace
