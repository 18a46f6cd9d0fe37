' Part of the main form that launches design wizards and table dialogs for design sections,
' toggles drawing options and rebuilds the design-section tabs after a wizard has run. All
' handlers share the form's current index nDesignSection and the project model Project3D. Several
' of them first resolve the parent section with GetMyDSparent before opening a dialog. Nearly
' every handler ends with refreshViews to redraw. The display toggles copy a ribbon button's
' Pressed state into a shared flag and its twin toolbar button, and most then regenerate the
' bitmaps of all design sections before refreshing.
Imports System.Windows.Forms
Imports System.Windows.Forms.Form
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the tab area in a fixed order: clear tabs, refresh the section list, load the GUI
    ''' from section 0's first stage, rebuild the tree, then build one view for DSindex. Each step
    ''' has its own empty Try, so a failing step does not stop the later ones. ProbType picks the
    ''' extra 3D tabs. The default of -1 matches none of them.
    ''' </summary>
    Private Sub WizardTabsRegen(ByVal DSindex As Integer, Optional ByVal ProbType As Integer = -1)
        Dim i As Integer = DSindex
        Dim k As Integer
        Try
            tabFormHash.Clear()
            TabControlDesignSection.TabPages.Clear()
        Catch ex As Exception
        End Try
        Try
            Call MOD_DesignSections.Update_DesignSectionElegant(Me.LST_Sections, Project3D.DesignSections, Project3D)
        Catch ex As Exception
        End Try
        Try
            Call UpdateNewGUIdesignSection(Project3D.DesignSections(0), Project3D.DesignSections(0).Staging(0).S(0))
        Catch ex As Exception
        End Try
        Try
            Call Update_TreeALL(TREE_ALL, True, 0, False)
        Catch ex As Exception
        End Try
        Try
            ' Cleared a second time, so only the single view built below remains, whatever pages
            ' the earlier updates created.
            TabControlDesignSection.TabPages.Clear()
        Catch ex As Exception
        End Try
        Try
            ' The loop runs exactly once, with k equal to DSindex.
            For k = i To i
                Call newDesignSectionView(k)
            Next k
        Catch ex As Exception
        End Try
        Try
            ' nDesignSection takes DSindex, but the list highlight always goes to entry 0.
            nDesignSection = (i)
            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(0)
        Catch ex As Exception
        End Try
        ' Types 7, 8 and 20 always get the 3D frame tab. The FEM tab is added only when
        ' Enable_FEM3D is set and the user answers Yes.
        If ProbType = 8 Or ProbType = 7 Or ProbType = 20 Then
            Call Add_Frame3D_ViewTab()
            If Enable_FEM3D Then
                Dim prompt As String = "Would you like to all add a 3D FEM model tab"
                Dim Msg1 As MsgBoxResult = MsgBox(prompt, MsgBoxStyle.YesNo, MyProgName & ": Create a 3D FEM model")
                If Msg1 = MsgBoxResult.Yes Then
                    Call Add3DtabOrFocus()
                End If
            End If
        End If
        ' VB's And does not short-circuit, so WallPerimeters.Count is read even when ProbType is
        ' not 9. A first perimeter with 5 segments adds both 3D tabs without asking, while a
        ' 4-segment one adds neither.
        If ProbType = 9 And Project3D.WallPerimeters.Count > 0 Then
            If Project3D.WallPerimeters(0).SEGS.Count > 4 Then
                Call Add_Frame3D_ViewTab()
                Call Add3DtabOrFocus()
            End If
        End If

        ' This call has no Try, so an exception here reaches the caller.
        Call MOD_Draw2DPlan.Update_TreeALL_3D(Me.TREE_3D, True, 0, False)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The wall index is capped at the wall count. For example, selected index 5 with 3 walls gives
    ''' 3. The project is backed up before the wizard opens. The tree and tabs update only when
    ''' GetVals reports success. refreshViews runs even after an error message.
    ''' </summary>
    Private Sub RBTN_Wizard3D_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles SPLT_3D_WIZ.ButtonClick
        Try
            Dim DSindex = nDesignSection
            Dim wIndex = Math.Min(CHK_UseWall.SelectedIndex, Project3D.DesignSections(DSindex).GetNumberOfWalls)
            Call MyBackUp.BackUpProject(Project3D, 39, Nothing)
            Dim ff As New FRM_3Dwizard(DSindex, wIndex, Nothing, Me, -1, -1, -1)
            If ff.GetVals Then
                Try
                    Call MOD_Draw2DPlan.Update_TreeALL_3D(Me.TREE_3D, True, -1, True)
                Catch ex As Exception
                End Try
                FRM_DrawPlanNew.UpdateStagesNow = True
                Call Add_Frame3D_ViewTab()
            End If
        Catch ex As Exception
            Call MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName)
        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Runs the station slab/wall generator directly on the parent section, with no dialog in
    ''' between.
    ''' </summary>
    Private Sub BTN_BasementWiz_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BTN_BasementWiz.Click
        Dim i As Integer = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Call MOD_Wizard2D.WizardDEEP2D.GenerateStationSlabsWallsSubwaySettings(Project3D.DesignSections(i), i, Project3D)
        refreshViews()
    End Sub
    ''' <summary>
    ''' The dialog is given the parent section and its index. Views refresh once construction
    ''' returns.
    ''' </summary>
    Private Sub BTN_StationWizFull_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BTN_StationWizFull.Click
        Dim i As Integer = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim ff As New FRM_BasementWizard(Project3D.DesignSections(i), i, Project3D)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Forwards the button's pressed state to the command manager under the key "PushAddFooting".
    ''' </summary>
    Private Sub btnToolAddFooting2_Click(sender As Object, e As EventArgs) Handles btnDrawFooting2.Click
        Call DeepCommandManager.PushButton("PushAddFooting", btnDrawFooting2.Pressed)
    End Sub
    ''' <summary>
    ''' The dialog receives the current section's StageCur but the parent index. After it returns,
    ''' links across sections are re-examined starting from the parent.
    ''' </summary>
    Private Sub RBTN_StripLoads_Table_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        Dim i As Integer = nDesignSection
        i = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, i)
        Dim ff As New FRM_Surcharges_Man(Project3D.DesignSections(nDesignSection).StageCur, i)
        Try
            Call Update_TreeALL(TREE_ALL, False, 0, True)
        Catch ex As Exception
        End Try
        Call MOD_DesignSections.ExamineAllLinks(i, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Same sequence as the strip-load table: current stage, parent index, tree update, then link
    ''' check.
    ''' </summary>
    Private Sub RBTN_SupportsTable_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        Dim i As Integer = nDesignSection
        i = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, i)
        Dim ff As New FRM_SupportsManual(Project3D.DesignSections(nDesignSection).StageCur, i)

        Try
            Call Update_TreeALL(TREE_ALL, False, 0, True)
        Catch ex As Exception
        End Try
        Call MOD_DesignSections.ExamineAllLinks(i, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Unlike the other two tables, this one uses nDesignSection without resolving a parent, and it
    ''' passes 7 to the tree update.
    ''' </summary>
    Private Sub RBTN_FootingTable_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        Dim ff As New FRM_FootingsManual(Project3D.DesignSections(nDesignSection).StageCur, nDesignSection)
        Try
            Call Update_TreeALL(TREE_ALL, False, 7, True)
        Catch ex As Exception
        End Try
        Try
            refreshViews()
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The soil flag and toolbar button follow the ribbon button. All section bitmaps are then
    ''' regenerated so the change appears.
    ''' </summary>
    Private Sub RBTN_ShowCF_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles RBTN_Show_CF.Click
        Show_Soil_CF = RBTN_Show_CF.Pressed
        ToolBarButton45NN.Pressed = RBTN_Show_CF.Pressed
        Call MOD_DesignSections.UpdateBitmapsNow(Project3D.DesignSections, True, 0)
        refreshViews()

    End Sub

    ''' <summary>
    ''' Both the X and Y value flags are set together, and only on the first surface setting of the
    ''' current section.
    ''' </summary>
    Private Sub RBTN_ShowXY_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles RBTN_ShowXY.Click
        Dim nDS = nDesignSection
        Show_XY = RBTN_ShowXY.Pressed
        If Show_XY Then
            Project3D.DesignSections(nDS).SurfaceSettings(0).ShowYvalues = True
            Project3D.DesignSections(nDS).SurfaceSettings(0).ShowXvalues = True
        Else
            Project3D.DesignSections(nDS).SurfaceSettings(0).ShowYvalues = False
            Project3D.DesignSections(nDS).SurfaceSettings(0).ShowXvalues = False
        End If
        ToolBarButton46NN.Pressed = Show_XY
        Call MOD_DesignSections.UpdateBitmapsNow(Project3D.DesignSections, True, 0)
        refreshViews()
    End Sub
    Private Sub RBTN_ShowDim_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles RBTN_Show_Dim.Click
        Show_Dimensions = RBTN_Show_Dim.Pressed
        ToolBarButton47NN.Pressed = Show_Dimensions
        Call MOD_DesignSections.UpdateBitmapsNow(Project3D.DesignSections, True, 0)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Only the flag changes here. No bitmaps are regenerated before the refresh.
    ''' </summary>
    Private Sub TOG_ShowTiebackDimensions_Click(sender As Object, e As EventArgs) Handles TOG_ShowTiebackDims.Click
        ShowTiebackDimensions = TOG_ShowTiebackDims.Pressed
        refreshViews()
    End Sub
    Private Sub RBTN_ShowAssumptions_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles RBTN_Show_Assumptions.Click
        Show_Assumptions = RBTN_Show_Assumptions.Pressed
        TLB_ShowAssumptions.Pressed = Show_Assumptions
        Call MOD_DesignSections.UpdateBitmapsNow(Project3D.DesignSections, True, 0)
        refreshViews()
    End Sub
    ''' <summary>
    ''' Snap only syncs the flag and the toolbar button. Nothing is redrawn.
    ''' </summary>
    Private Sub rbtnSNAP_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles RBTN_Snap.Click
        SnapOn = RBTN_Snap.Pressed
        btnSNAP.Pressed = SnapOn
    End Sub


    Private Sub RibbonDrop_ChangeCommands_DoubleClick(ByVal sender As System.Object, ByVal e As EventArgs)
        Try
            Dim f As New FRM_ChangeCommand(0, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, -1)
        Catch ex As Exception
            Call MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName)
        End Try
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Backs up the parent section together with its linked sections before opening the options
    ''' dialog. A dialog failure shows the full exception text. A failure while reading the wall
    ''' index is ignored silently.
    ''' </summary>
    Private Sub RaiseQuickCalculationOptions(ByVal OptionSelect As Integer)
        Dim DSindex As Integer = nDesignSection
        DSindex = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, DSindex)
        Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DSindex))
        Try
            Dim selectWallIndex As Integer = ReturnSelectedWallIndex(Project3D.DesignSections(DSindex))
            Try
                Dim f As New FRM_QuickCalcOptions(Project3D.DesignSections(nDesignSection).StageCur, selectWallIndex, DSindex, OptionSelect)
            Catch ex As Exception
                Call MsgBox(ex.ToString, 0, lstr(5133))
            End Try
        Catch ex As Exception
        End Try
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Returns 0 when the section has no walls. It returns -1 when the checked count is one more
    ''' than the wall count. For example, 3 walls with 4 checked items gives -1. Otherwise it
    ''' returns the highlighted item's index, raised to 0 when nothing is highlighted (-1).
    ''' </summary>
    Private Function ReturnSelectedWallIndex(ByRef DS As DesignSection) As Integer
        If Not (DS.GetNumberOfWalls > 0) Then Return 0
        Dim selectedWalls As New List(Of Integer)
        For i = 0 To CHK_UseWall.Items.Count - 1
            If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                selectedWalls.Add(i)
            End If
        Next
        If selectedWalls.Count - 1 = DS.GetNumberOfWalls Then Return -1
        Dim selectWallIndex As Integer = CHK_UseWall.SelectedIndex
        selectWallIndex = Math.Max(selectWallIndex, 0)
        Return selectWallIndex
    End Function


End Class
End Namespace
