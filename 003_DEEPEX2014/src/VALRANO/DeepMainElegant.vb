' Event handlers for the main form. They turn tree-view clicks and context-menu picks into
' numbered action codes, forward drawing-tool toolbar clicks to DeepCommandManager.PushButton as a
' command name plus the button's checked state, and flip module-wide display flags before
' redrawing. Most handlers finish by calling refreshViews, which redraws the selected
' design-section tab and rebuilds the section list when it no longer matches
' Project3D.DesignSections. Tree actions always read the selected path first and then pass that
' same MyPath array to the matching action routine. The view-tab handlers reuse an existing tab
' when one with the same caption exists.
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form




    Private Sub TREE_ALL_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TREE_ALL.DoubleClick
        ' Whatever SelectedTreeAllPath leaves in MyPath is discarded here; only the call made with
        ' True matters on double-click.
        Dim MyPath() As Integer
        SelectedTreeAllPath(MyPath, True)
    End Sub

    Private Sub TREE_ALL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TREE_ALL.KeyDown
        Dim MyPath() As Integer
        Try


            ' KeyValue is compared with the Keys enumeration, so only the Delete key starts an
            ' action.
            Dim MyKey As Integer = e.KeyValue

            MyKey = MyKey
            If MyKey = Keys.Delete Then

                ' The read and the action sit in separate Try blocks, so a failure while reading
                ' the path still lets the delete action run with whatever MyPath holds.
                Try
                    SelectedTreeAllPath(MyPath, False)
                Catch ex As Exception

                End Try

                Try
                    ' Code 1 is the same code the context menu's Delete item passes.
                    SelectedTreeAllPath_Action(MyPath, 1)
                Catch ex As Exception

                End Try

            End If


        Catch ex As Exception

        End Try

    End Sub

    Private Sub TREE_ALL_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TREE_ALL.MouseClick
        Dim MyPath() As Integer
        Dim NodeIsGood As Boolean = False

        If e.Button = MouseButtons.Right Then
            Try
                ' Lets check if a node is selected
                SelectedTreeAllPath(MyPath, False)
                ' The trailing comment says -1 means "include not visible nodes". The action
                ' call's Boolean result decides whether the menu is shown.
                Dim test As Integer
                test = -1 'normal mode, on right click include not visible nodes 
                NodeIsGood = SelectedTreeAllPath_Action(MyPath, test)

                ' The menu opens only for a node the action call accepts, at the click position
                ' relative to TREE_ALL.
                If NodeIsGood Then
                    CNTM_Right.Show(TREE_ALL, e.Location)
                End If


            Catch ex As Exception

            End Try

        End If
    End Sub
    Private Sub Tree_allRClick(sender As Object, e As MouseEventArgs)
        Dim MyPath() As Integer
        Dim NodeIsGood As Boolean = False
        If e.Button = MouseButtons.Right Then
            ' Left and Top are set from the click position before Show, which again places the
            ' menu at e.Location relative to TREE_ALL.
            CNTM_Right.Left = e.Location.X
            CNTM_Right.Top = e.Location.Y

            Try
                SelectedTreeAllPath(MyPath, False)
                Dim test As Integer
                test = -1 'normal mode, on right click include not visible nodes 
                NodeIsGood = SelectedTreeAllPath_Action(MyPath, test)

                If NodeIsGood Then

                    CNTM_Right.Show(TREE_ALL, e.Location)
                End If

            Catch
            End Try

        End If
    End Sub


    Private Sub Tree_allRClick_Focus(sender As Object, e As EventArgs) Handles CNTM_Right.GotFocus
        Dim MyNode As Integer
        Try
            ' CInt on the menu's Tag throws when the Tag is empty or not numeric; the Catch then
            ' falls back to -1.
            MyNode = CInt(CNTM_Right.Tag)
        Catch
            MyNode = -1
        End Try

    End Sub
    ''' <summary>
    ''' The four tree-menu handlers share one pattern: read the selected path, run the action with a
    ''' fixed code (Add 0, Delete 1, Activate 2, Deactivate 3), then give focus back to the form.
    ''' The action runs even if reading the path failed.
    ''' </summary>
    Private Sub CNTM_R_Add_Click(sender As Object, e As EventArgs) Handles CNTM_R_Add.Click
        Dim MyPath() As Integer
        Try
            SelectedTreeAllPath(MyPath, False)
        Catch

        End Try
        Try
            SelectedTreeAllPath_Action(MyPath, 0)
        Catch

        End Try
        ' Returns focus to the form after the context menu has closed.
        Me.Focus()
    End Sub

    Private Sub CNTM_R_Del_Click(sender As Object, e As EventArgs) Handles CNTM_R_Del.Click
        Dim MyPath() As Integer
        Try
            SelectedTreeAllPath(MyPath, False)
        Catch

        End Try
        Try
            SelectedTreeAllPath_Action(MyPath, 1)
        Catch

        End Try
        Me.Focus()
    End Sub

    Private Sub CNTM_R_Act_Click(sender As Object, e As EventArgs) Handles CNTM_R_Act.Click
        Dim MyPath() As Integer
        Try
            SelectedTreeAllPath(MyPath, False)
        Catch

        End Try
        Try
            SelectedTreeAllPath_Action(MyPath, 2)
        Catch

        End Try
        Me.Focus()
    End Sub
    Private Sub CNTM_R_Deact_Click(sender As Object, e As EventArgs) Handles CNTM_R_Deact.Click
        Dim MyPath() As Integer
        Try
            SelectedTreeAllPath(MyPath, False)
        Catch

        End Try
        Try
            SelectedTreeAllPath_Action(MyPath, 3)
        Catch

        End Try
        Me.Focus()
    End Sub


    ''' <summary>
    ''' The 3D-tree menu items map to codes 0 to 5 through TakeAction3Dtree: add, delete, activate,
    ''' deactivate, activate from this stage and deactivate up to this stage.
    ''' </summary>
    Private Sub CNTM_R3D_ADD_Click(sender As Object, e As EventArgs) Handles CNTM_R3D_ADD.Click

        Call TakeAction3Dtree(0)
    End Sub

    Private Sub CNTM_R3D_DELETE_Click(sender As Object, e As EventArgs) Handles CNTM_R3D_DELETE.Click

        Call TakeAction3Dtree(1)
    End Sub

    Private Sub CNTM_R3D_ACT_Click(sender As Object, e As EventArgs) Handles CNTM_R3D_ACT.Click
        Call TakeAction3Dtree(2)
    End Sub

    Private Sub CNTM_R3D_DEACT_Click(sender As Object, e As EventArgs) Handles CNTM_R3D_DEACT.Click
        Call TakeAction3Dtree(3)
    End Sub
    Private Sub CNTM_R3D_ACT_fromThisStage_CLick(sender As Object, e As EventArgs) Handles CNTM_R3D_Act_FromThisStage.Click
        Call TakeAction3Dtree(4)
    End Sub
    Private Sub CNTM_R3D_DeactToThisStage(sender As Object, e As EventArgs) Handles CNTM_R3D_DeactUpToStage.Click
        Call TakeAction3Dtree(5)
    End Sub
    ''' <summary>
    ''' Reads the selected 3D-tree path, then applies the action to Project3D. The two steps have
    ''' separate Try blocks so a failed read does not stop the action call. MyAct is ByRef, but
    ''' every caller passes a literal.
    ''' </summary>
    Private Sub TakeAction3Dtree(ByRef MyAct As Integer)
        Dim MyPath() As Integer
        Try
            SelectedTreeAllPath_3D(MyPath, False)
        Catch

        End Try

        Try
            SelectedTreeAllPath_Action_3D(MyPath, MyAct, Project3D)
        Catch

        End Try
        Me.Focus()
    End Sub
    Private Sub Tool_select_Click(sender As Object, e As EventArgs) Handles Tool_select.Click, Tool_select2.Click
        ' sender is late-bound, so Checked is resolved at run time; that lets one handler serve
        ' both the Tool_select and Tool_select2 buttons.
        Call DeepCommandManager.PushButton("PushSelect", sender.Checked)
    End Sub

    Private Sub Tool_DrawLine_Click(sender As Object, e As EventArgs) Handles Tool_DrawLine.Click
        Call DeepCommandManager.PushButton("PushAddPrescribed", Tool_DrawLine.Checked)
    End Sub

    Private Sub Tool_Erase_Click(sender As Object, e As EventArgs) Handles Tool_Erase3.Click
        ' This button reports its state through pressed rather than Checked, and the value is also
        ' read late-bound from sender.
        Call DeepCommandManager.PushButton("PushErase", sender.pressed)

    End Sub

    ''' <summary>
    ''' Tool_Erase and Tool_Erase2 send the same PushErase command name as Tool_Erase3.
    ''' </summary>
    Private Sub Tool_EraseTool_Click(sender As Object, e As EventArgs) Handles Tool_Erase.Click, Tool_Erase2.Click
        Call DeepCommandManager.PushButton("PushErase", sender.Checked)
    End Sub

    Private Sub Tool_Split_Click(sender As Object, e As EventArgs) Handles Tool_Split.Click, Tool_Split2.Click
        Call DeepCommandManager.PushButton("PushSplit", sender.Checked)
    End Sub

    Private Sub Tool_Footing_Click(sender As Object, e As EventArgs) Handles Tool_Footing.Click
        Call DeepCommandManager.PushButton("PushAddFooting", Tool_Footing.Checked)
    End Sub


    Private Sub Tool_Tieback_Click(sender As Object, e As EventArgs) Handles Tool_Tieback.Click
        Call DeepCommandManager.PushButton("PushAddTieback", Tool_Tieback.Checked)
    End Sub

    Private Sub Tool_Strut_Click(sender As Object, e As EventArgs) Handles Tool_Strut.Click
        Call DeepCommandManager.PushButton("PushAddStrut", Tool_Strut.Checked)
    End Sub


    Private Sub Tool_Raker_Click(sender As Object, e As EventArgs) Handles Tool_Raker.Click
        Call DeepCommandManager.PushButton("PushAddRaker", Tool_Raker.Checked)
    End Sub

    Private Sub Tool_Slab_Click(sender As Object, e As EventArgs) Handles Tool_Slab.Click
        Call DeepCommandManager.PushButton("PushAddSlab", Tool_Slab.Checked)
    End Sub

    Private Sub Tool_FixedSupport_Click(sender As Object, e As EventArgs) Handles Tool_FixedSupport.Click
        Call DeepCommandManager.PushButton("PushAddFixity", Tool_FixedSupport.Checked)
    End Sub

    Private Sub Tool_Spring_Click(sender As Object, e As EventArgs) Handles Tool_Spring.Click
        Call DeepCommandManager.PushButton("PushAddSpring", Tool_Spring.Checked)
    End Sub

    Private Sub Tool_Surcharge_Click(sender As Object, e As EventArgs) Handles Tool_Surcharge.Click
        Call DeepCommandManager.PushButton("PushAddSurcharge", Tool_Surcharge.Checked)
    End Sub

    Private Sub Tool_PointLoad_Click(sender As Object, e As EventArgs) Handles Tool_PointLoad.Click
        Call DeepCommandManager.PushButton("PushAddPointLoad", Tool_PointLoad.Checked)
    End Sub
    Private Sub Tool_AddWallSurcharge_Click(sender As Object, e As EventArgs) Handles Tool_AddWallSurcharge.Click
        Call DeepCommandManager.PushButton("PushAddWallSurcharge", Tool_AddWallSurcharge.Checked)
    End Sub
    Private Sub Tool_AddWallLineLoad_Click(sender As Object, e As EventArgs) Handles Tool_AddWallLineLoad.Click
        Call DeepCommandManager.PushButton("PushAddWallLineLoad", Tool_AddWallLineLoad.Checked)
    End Sub

    Private Sub Tool_AddBldg_Click(sender As Object, e As EventArgs) Handles Tool_AddBldg.Click
        Call DeepCommandManager.PushButton("PushAddBuilding", Tool_AddBldg.Checked)
    End Sub

    Private Sub Tool_Excavate_Click(sender As Object, e As EventArgs) Handles Tool_Excavate.Click, Tool_Excavate2.Click
        Call DeepCommandManager.PushButton("PushExcavate", sender.Checked)
    End Sub
    Private Sub Tool_Backfill_Click(sender As Object, e As EventArgs) Handles Tool_Backfill.Click, Tool_Backfill2.Click
        Call DeepCommandManager.PushButton("PushBackfill", sender.Checked)
    End Sub

    Private Sub Tool_AutoDesign_Click(sender As Object, e As EventArgs) Handles Tool_AutoDesign.Click
        Call DeepCommandManager.PushButton("PushAutodesign", Tool_AutoDesign.Checked)
    End Sub

    Private Sub ToolBarButton45NN_Click(sender As Object, e As EventArgs) Handles ToolBarButton45NN.Click

        ' The display flag and the matching ribbon button are set from the toolbar button, which
        ' keeps both controls showing the same state before the redraw.
        Show_Soil_CF = ToolBarButton45NN.Pressed
        RBTN_Show_CF.Pressed = ToolBarButton45NN.Pressed
        refreshViews()
    End Sub
    ''' <summary>
    ''' Redraws the current view in three independent Try blocks, so an error in one step does not
    ''' skip the next.
    ''' </summary>
    Public Sub refreshViews()

        ' Update forces any pending paint of the tab control before its hosted drawing is asked to
        ' redraw.
        TabControlDesignSection.Update()

        Try
            If TabControlDesignSection.TabPages.Count > 0 Then


                ' tabFormHash maps each tab page to its hosted form, and only the selected tab's
                ' form is redrawn.
                tabFormHash(TabControlDesignSection.SelectedTab).UpdateDrawing()
            End If

        Catch ex As Exception

        End Try

        Try
            If TabControlDesignSection.TabPages IsNot Nothing Then
                If TabControlDesignSection.SelectedTab IsNot Nothing Then
                    ' The tab is matched by its caption, so this text must stay the same as the
                    ' caption set in Add_Frame3D_ViewTab.
                    If TabControlDesignSection.SelectedTab.Text = "Project Plan" Then
                        TabControlDesignSection.SelectedTab.Refresh()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        'refresdesign sectiontabs
        Try
            ' The list holds one item per design section. For example, 3 list items against an
            ' upper bound of 3 (four sections) means the list is out of date, so the list and tabs
            ' are rebuilt around nDesignSection.
            If LST_Sections.Items.Count - 1 <> Project3D.DesignSections.GetUpperBound(0) Then
                UpdateDesignSectionListAndTabs(nDesignSection)
                Me.Refresh()


            End If
        Catch
        End Try


    End Sub


    Private Sub ToolBarButton46NN_Click(sender As Object, e As EventArgs) Handles ToolBarButton46NN.Click
        'set and show x,y points in 2d model 
        Dim nS As Integer = ModMain.nDesignSection
        Show_XY = ToolBarButton46NN.Pressed
        ' Both axis-value flags always follow Show_XY together, so X and Y values are shown or
        ' hidden as a pair.
        If Show_XY Then
            Project3D.DesignSections(nS).SurfaceSettings(0).ShowYvalues = True
            Project3D.DesignSections(nS).SurfaceSettings(0).ShowXvalues = True
        Else
            Project3D.DesignSections(nS).SurfaceSettings(0).ShowYvalues = False
            Project3D.DesignSections(nS).SurfaceSettings(0).ShowXvalues = False
        End If
        RBTN_ShowXY.Pressed = Show_XY
        refreshViews()
    End Sub


    Private Sub ToolBarButton47NN_Click(sender As Object, e As EventArgs) Handles ToolBarButton47NN.Click

        Show_Dimensions = ToolBarButton47NN.Pressed
        RBTN_Show_Dim.Pressed = Show_Dimensions
        refreshViews()
    End Sub

    Private Sub TLB_ShowAssumptions_Click(sender As Object, e As EventArgs) Handles TLB_ShowAssumptions.Click
        Show_Assumptions = TLB_ShowAssumptions.Pressed
        RBTN_Show_Assumptions.Pressed = Show_Assumptions
        refreshViews()
    End Sub

    Private Sub ToolBarButton45N_Click(sender As Object, e As EventArgs) Handles ToolBarButton45N.Click, RBTN_ZoomIn.Click
        ' Zoom in passes 1/1.1, about 0.909, and zoom out passes 1.1, so the two buttons undo each
        ' other's step.
        Dim ZoomFactor As Double = 1.1
        Zoom_InOut(Project3D.DesignSections(ModMain.nDesignSection).MyInfo, 1 / ZoomFactor, Project3D.DesignSections(ModMain.nDesignSection))
        refreshViews()
    End Sub

    Private Sub ToolBarButton46N_Click(sender As Object, e As EventArgs) Handles ToolBarButton46N.Click, RBTN_ZoomOut.Click
        Dim ZoomFactor As Double = 1.1
        Zoom_InOut(Project3D.DesignSections(ModMain.nDesignSection).MyInfo, ZoomFactor, Project3D.DesignSections(ModMain.nDesignSection))

        refreshViews()

    End Sub

    Private Sub ToolBarButton47N_Click(sender As Object, e As EventArgs) Handles ToolBarButton47N.Click
        ' The zoom-move mode goes through the command manager like the drawing tools, using the
        ' button's Pressed state.
        Call DeepCommandManager.PushButton("ZoomMoveButton", ToolBarButton47N.Pressed)

    End Sub

    Private Sub RibbonButton7_Click(sender As Object, e As EventArgs) Handles TOG_Zoom1to1.Click
        Try
            ' The old SameScales value is kept so the redraw happens only when the toggle actually
            ' changes it.
            Dim OldState As Boolean = Project3D.DesignSections(ModMain.nDesignSection).GlobalXY.SameScales
            Project3D.DesignSections(ModMain.nDesignSection).GlobalXY.SameScales = TOG_Zoom1to1.Pressed
            If Not (OldState = Project3D.DesignSections(ModMain.nDesignSection).GlobalXY.SameScales) Then
                refreshViews()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ToolBarButton48N_Click(sender As Object, e As EventArgs) Handles ToolBarButton48N.Click, RBTN_ZoomAll.Click

        ' Zoom-all copies the four ProjectInfo extents into MyInfo, resetting the view window of
        ' the current section to the full project extent.
        Project3D.DesignSections(ModMain.nDesignSection).MyInfo.Left = Project3D.DesignSections(ModMain.nDesignSection).ProjectInfo.Left
        Project3D.DesignSections(ModMain.nDesignSection).MyInfo.Right = Project3D.DesignSections(ModMain.nDesignSection).ProjectInfo.Right
        Project3D.DesignSections(ModMain.nDesignSection).MyInfo.Top = Project3D.DesignSections(ModMain.nDesignSection).ProjectInfo.Top
        Project3D.DesignSections(ModMain.nDesignSection).MyInfo.Bottom = Project3D.DesignSections(ModMain.nDesignSection).ProjectInfo.Bottom
        refreshViews()
    End Sub
    Private Sub TLSTR_TopView_Click(sender As Object, e As EventArgs) Handles TLSTR_TopView.Click
        Try
            ' Tabs are found by caption, so clicking again selects the existing "Top view" tab
            ' instead of adding a duplicate.
            For Each TB As TabPage In Me.TabControlDesignSection.TabPages
                If TB.Text = "Top view" Then
                    TabControlDesignSection.SelectTab(TB)
                    Exit Sub
                End If
            Next

            ' The second constructor argument is False here and True for the "Project Plan" tab,
            ' which is the only difference between the two view forms.
            Dim MyForm As New FRM_DrawPlanNew(ModMain.nDesignSection, False)
            Dim tab1 As New Elegant.Ui.TabPage("Top view")
            tab1.Controls.Add(MyForm)
            TabControlDesignSection.TabPages.Add(tab1)
            TabControlDesignSection.SelectTab(tab1)
            ' The section records the new tab as its TabContainer; this is overwritten whenever
            ' another view tab is added for the same section.
            Project3D.DesignSections(ModMain.nDesignSection).TabContainer = tab1

            ' Docking to Fill after the form is added makes the hosted form resize with the tab
            ' page.
            MyForm.Dock = DockStyle.Fill
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TLSTR_2Dplan_Click(sender As Object, e As EventArgs) Handles TLSTR_2Dplan.Click
        Add_Frame3D_ViewTab()
    End Sub

    Public Sub Add_Frame3D_ViewTab()

        For Each TB As TabPage In Me.TabControlDesignSection.TabPages
            If TB.Text = "Project Plan" Then
                TabControlDesignSection.SelectTab(TB)
                Exit Sub
            End If
        Next


        ' The form is built before the support levels are refreshed, and a failure in that refresh
        ' is swallowed, so the tab is still added.
        Dim MyForm As New FRM_DrawPlanNew(ModMain.nDesignSection, True)
        Try
            Update3DsupportLevels()
        Catch
        End Try

        Try
            Dim tab1 As New Elegant.Ui.TabPage("Project Plan")
            tab1.Controls.Add(MyForm)
            TabControlDesignSection.TabPages.Add(tab1)
            TabControlDesignSection.SelectTab(tab1)
            Project3D.DesignSections(ModMain.nDesignSection).TabContainer = tab1
            MyForm.Dock = DockStyle.Fill
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Update3DsupportLevels() 'ADD LEVELS 


        ' The level list is rebuilt from Project3D after RESET_3D_LEVELS.
        Project3D.RESET_3D_LEVELS()
        CBX_SupportLevels.Items.Clear()
        ' Index 0 is the "Show lowest level" entry, so level i of D3_Levels sits at combo index i
        ' + 1. For example, 12.34567 is listed as "Elev. 12.346".
        CBX_SupportLevels.Items.Add("Show lowest level")
        If Project3D.D3_Levels IsNot Nothing Then
            For Levi As Integer = 0 To Project3D.D3_Levels.GetUpperBound(0)
                CBX_SupportLevels.Items.Add("Elev. " & CStr(Math.Round(Project3D.D3_Levels(Levi), 3)))
            Next
        End If

        ' The combo is enabled and reset to the "Show lowest level" entry even when D3_Levels is
        ' Nothing and that is the only item.
        CBX_SupportLevels.Enabled = True
        CBX_SupportLevels.SelectedIndex = 0

    End Sub

    Private Sub btnGRID_Click(sender As Object, e As EventArgs) Handles btnGRID.Click
        ' One grid flag drives both the X and Y major grids of the current section.
        GridOn = btnGRID.pressed
        Project3D.DesignSections(ModMain.nDesignSection).GlobalXY.UseMajorGridX = GridOn
        Project3D.DesignSections(ModMain.nDesignSection).GlobalXY.UseMajorGridY = GridOn
        refreshViews()
    End Sub
    Private Sub btnSNAP_Click(sender As Object, e As EventArgs) Handles btnSNAP.Click
        SnapOn = btnSNAP.Pressed
        ' Snap has no redraw, because it only affects later input; the ribbon button is synced to
        ' the same state.
        RBTN_Snap.Pressed = SnapOn
    End Sub


    Private Sub btnSnapOption_Click(sender As Object, e As EventArgs) Handles btnSnapOption.Click
        ' The snap dialog receives Snap in its constructor, and the form is disposed right
        ' afterwards inside a Try.
        Dim frm As New FRM_Snap(Snap)
        Try
            frm.Dispose()
        Catch

        End Try
    End Sub

    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click

        ' The language index is saved before the settings dialog so a change can be detected
        ' afterwards.
        Dim SavedSettingInx As Integer = LangNumber
        Dim frm As New FRM_Settings(False)


        If ResetDefault Then

            ' MyProjectFilename is swapped to the defaults path so FastSaveMyFile writes there,
            ' then restored. Keep the restore after the save, or the project would keep pointing
            ' at the defaults file.
            Dim OldFilename As String = MyProjectFilename
            Dim sDocuments = GetDeepEXDocumentsFolder()
            ' Builds Documents\<TemporaryFilesDirectory>DEFAULT\Default<FileEXT>.
            ' TemporaryFilesDirectory is concatenated directly with "DEFAULT\", so it must end
            ' with its own separator.
            MyProjectFilename = sDocuments & "\" & TemporaryFilesDirectory & "DEFAULT\" & "Default" & FileEXT
            FastSaveMyFile(102, MyInputVersion, Project3D.DesignSections(ModMain.nDesignSection))
            MyProjectFilename = OldFilename
            ' The flag is cleared so the defaults file is written only once per request.
            ResetDefault = False
        End If


        Try
            frm.Dispose()
        Catch

        End Try

        Try
            UpdateShowButtons()
        Catch

        End Try

        Try

            ' The language list is updated only when the index changed, so its selection handler
            ' does not run again for an unchanged language.
            If Not (SavedSettingInx = LangNumber) Then
                listLanguages.SelectedIndex = LangNumber
            End If

        Catch

        End Try
        autosaveTimer.Enabled = AutoSave

        ' AutoSaveTime is in minutes and Interval in milliseconds, with a floor of 360000 ms (6
        ' minutes). For example, 10 gives 600000, while 2 gives 120000 and is raised to 360000.
        autosaveTimer.Interval = Math.Max(AutoSaveTime * 1000 * 60, 360000)
        refreshViews()
        ' Invalidate queues a repaint of the whole form after refreshViews has redrawn the active
        ' tab.
        Me.Invalidate()

    End Sub
End Class


End Namespace
