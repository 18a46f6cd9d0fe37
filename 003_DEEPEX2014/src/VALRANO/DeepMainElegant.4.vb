' Handles the main form's button and toggle clicks that edit the shared Project3D model and its
' design sections: stage insertion, cantilever shear limits, tie-downs and piles, wall perimeter
' elevations, 3D anchors, 3D FEM result display and animated GIF export. Most editing handlers run
' in the same order: optionally save a backup through MyBackUp, change Project3D or a design
' section, rebuild the FEM model with Project3D.update3DFEM, update the project tree when items
' were added or removed, then call refreshViews. Design-section settings are written to the parent
' section returned by GetMyDSparent, while the current stage is read from the section at
' nDesignSection. Handlers that act on the embedded 3D view find it as the control on the tab
' titled "3D FEM view".
Imports WallGeneralDefinitions
Imports MathNet.Numerics
Imports DeepExLink
Imports VBGeneral.WallGeneralDefinitions
Imports VBGeneral.FloodSlopeSurchargeDefinitions
Imports VBGeneral
Namespace DEEPEX2014

Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form



#Region " Form Events"


    ''' <summary>
    ''' Inserts a copy of the current stage and adds a matching tab to the 3D view's stage tabs.
    ''' StageNumber is read before InsertStage so the same index is used for the new tab; for
    ''' example, with stage 2 current, a tab named "Stage 2 copy" is inserted at index 2.
    ''' </summary>
    Private Sub BTN_FEM3D_INSERTSTAGE_Click(sender As System.Object, e As System.EventArgs) Handles BTN_FEM3D_InsertStage.Click
        Dim newstagenumber As Integer
        newstagenumber = Project3D.StageNumber
        Project3D.InsertStage(newstagenumber)

        For Each tP As TabPage In TabControlDesignSection.TabPages
            If tP.Text = "3D FEM view" Then
                Dim my3dview As FRM_3DFEM
                ' The view is taken as the first child control of the tab; the cast assumes that
                ' control is an FRM_3DFEM.
                my3dview = tP.Controls.Item(0)
                my3dview.TBC_Stages.TabPages.Insert(newstagenumber, "Stage " + CStr(newstagenumber) + " copy")


            End If
        Next

    End Sub





#End Region

    ''' <summary>
    ''' Turns the cantilever shear limit on or off to match the toggle, for the current stage only
    ''' or, if the user answers Yes, for the whole stage range of the parent design section. The
    ''' wall argument passed here is -1, whereas the value handler below passes the selected wall
    ''' index.
    ''' </summary>
    Private Sub TOG_LimitCantileverShear_Click(sender As Object, e As EventArgs) Handles TOG_LimitCantileverShear.Click
        Dim DoLimit As Boolean = TOG_LimitCantileverShear.Pressed
        Dim nDS As Integer
        Try


            nDS = nDesignSection

            ' The limit is stored on the parent design section, so the current index is mapped to
            ' its parent before use.
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)

            Dim ST As Integer = Project3D.DesignSections(nDesignSection).StageCur


            Dim nwallselected As Integer = 0
            nwallselected = CHK_UseWall.SelectedIndex
            nwallselected = Math.Max(nwallselected, 0)
            Dim msg As String = lstr(5123)

            Dim msgTitle As String = lstr(5124)

            ' Both ends default to the current stage, so answering No changes only that stage.
            Dim startstage As Integer = ST
            Dim endstage As Integer = ST
            Dim applytoallstages As Boolean


            If MsgBox(msg, vbYesNo, msgTitle) = vbYes Then
                applytoallstages = True
                startstage = 0
                ' endstage becomes the stage count itself; whether that bound is inclusive is
                ' decided inside ApplyCantileverShearLimit.
                endstage = Project3D.DesignSections(nDS).GetNumberOfStages
            End If

            DeepCommandCenter.ApplyCantileverShearLimit(Project3D.DesignSections(nDS), DoLimit, startstage, endstage, -1)


        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, MyProgName + ": Error")
        End Try
        ' These calls follow End Try, so they also run after an error; nDS then holds the last
        ' index it reached, which is 0 if the failure came before the first assignment.
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()

    End Sub

    ''' <summary>
    ''' Asks for the factor m and applies it to the parent design section for the current stage or,
    ''' on Yes, for the stage range starting at 0. Cancelling the input dialog exits before anything
    ''' changes, and a non-numeric entry makes CDbl throw, which the Catch reports.
    ''' </summary>
    Private Sub BTN_LimitCantileverShear_Click(sender As Object, e As EventArgs) Handles BTN_LimitCantileverShear.Click

        Try


            Dim nDS = nDesignSection

            nDS = GetMyDSparent(Project3D.DesignSections, nDS)

            Dim ST As Integer = Project3D.DesignSections(nDesignSection).StageCur


            Dim nwallselected As Integer = 0
            nwallselected = CHK_UseWall.SelectedIndex
            ' SelectedIndex is -1 when no wall is selected; clamping it to 0 makes the first
            ' wall's staging supply the default factor and receive the new value.
            nwallselected = Math.Max(nwallselected, 0)
            Dim msg As String = lstr(5123)

            Dim msgTitle As String = lstr(5124)

            Dim startstage As Integer = ST
            Dim endstage As Integer = ST
            Dim applytoallstages As Boolean

            ' The prompt is prefilled with the current stage's ShearLimitCantileveFactor. As the
            ' prompt states, entering 0.5 limits negative shear to 0.5 times the maximum.
            Dim m As New FRM_GenericInput("factor m", "Limit negative shear to value times max:", CStr(Project3D.DesignSections(nDS).Staging(nwallselected).S(ST).ShearLimitCantileveFactor))
            If m.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            Dim val As Double = CDbl(m.getValue)
            If MsgBox(msg, vbYesNo, msgTitle) = vbYes Then
                applytoallstages = True
                startstage = 0
                endstage = Project3D.DesignSections(nDS).GetNumberOfStages
            End If

            DeepCommandCenter.ApplyCantileverShearLimitValue(Project3D.DesignSections(nDS), val, startstage, endstage, nwallselected)

        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, MyProgName + ": Error")
        End Try

    End Sub

    Private Sub CHK_UNDO_DISABLE_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UNDO_DISABLE.Click
        ' Backups are active exactly while this box is cleared.
        MyBackUp.IsActive = Not CHK_UNDO_DISABLE.Checked
    End Sub


    ''' <summary>
    ''' The only input the summary form gets is whether HasFEM3Dresults reports 3D FEM results.
    ''' </summary>
    Private Sub BTN_FEM3D_SUMMARY_Click(sender As System.Object, e As System.EventArgs) Handles BTN_FEM3D_SUMMARY.Click
        Dim nloads As Boolean
        nloads = Project3D.HasFEM3Dresults()
        Dim my3dsummary As New FRM_Frame3Dsummary(nloads)

    End Sub

    Private Sub BTN_FEM_STAGEALL_Click(sender As Object, e As EventArgs) Handles BTN_FEM_STAGEALL.Click
        ' The stage property form receives the project's own FEM3d_stageproperties object, and the
        ' views are refreshed once the form call returns.
        Dim x As New FRM_FEM3D_StageProperties(Project3D.FEM3d_stageproperties)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Opens the tie-down wizard in mode 0 for the current stage; the tree and views update only
    ''' when getVALS reports that values were accepted.
    ''' </summary>
    Private Sub BTN_ADD_TIEDOWNS_SLAB3D_Click(sender As Object, e As EventArgs) Handles BTN_ADD_TIEDOWNS_SLAB3D.Click

        Dim my3dwiz As New FRM_TIEDOWN_WIZ(Project3D.GeneralInfo, Project3D, Project3D.StageNumber, 0)
        If my3dwiz.getVALS Then

            Update_TreeALL_3D(TREE_3D, False, 7, True)
            refreshViews()

        End If

    End Sub

    ''' <summary>
    ''' Same wizard in mode 1. The backup is taken only after the wizard is accepted, and a backup
    ''' failure is ignored so the tree and view updates still run.
    ''' </summary>
    Private Sub BTN_ADD_PILES_GROUP_SLAB3D_Click(sender As Object, e As EventArgs) Handles BTN_ADD_PILES_GROUP_SLAB3D.Click

        Dim my3dwiz As New FRM_TIEDOWN_WIZ(Project3D.GeneralInfo, Project3D, Project3D.StageNumber, 1)
        If my3dwiz.getVALS Then

            Try
                MyBackUp.BackUpProject(Project3D, 40, Nothing)
            Catch ex As Exception

            End Try

            Update_TreeALL_3D(TREE_3D, False, 12, True)
            refreshViews()

        End If


    End Sub

    Private Sub TOG_FEMadjustWalers_Click(sender As Object, e As EventArgs) Handles TOG_FEMadjustWalers.Click
        ' Only the project flag is set here; no FEM rebuild or view refresh is triggered.
        Project3D.FEM3D_AdjustWalerMomentsForShearDifferences = TOG_FEMadjustWalers.Pressed
    End Sub

    Private Sub BTN_REFRESH_FEM3D_Click(sender As Object, e As EventArgs) Handles BTN_REFRESH_FEM3D.Click
        Project3D.update3DFEM(0)
        refreshViews()
    End Sub

    Private Sub BTN_3D_ADD_WALL_PERIMETER_SURCHARGES_Click(sender As Object, e As EventArgs) Handles BTN_3D_ADD_WALL_PERIMETER_SURCHARGES.Click
        ' The list is built with the True flag and the selection is read as one-based: 0 or less
        ' does nothing, and other values are shifted down by one, so a selection of 2 targets
        ' perimeter index 1.
        Dim lst As List(Of String) = Project3D.generatelistofWallPerimeternames(True)
        Dim S As FRM_SelectFromList = New FRM_SelectFromList(lst, 0, "")
        If S.val > 0 Then

            ' The backup is saved before the surcharges are generated, so the previous state can
            ' be restored.
            MyBackUp.BackUpProject(Project3D, 33, Nothing)

            WizardDeepEX3D.GenerateUniformAreaSuchargesToProject(Project3D, S.val - 1, False)
            Project3D.update3DFEM(33)
            Update_TreeALL(TREE_3D, False, 18, True)
            refreshViews()

        End If
    End Sub

    Private Sub TOG_FEM3D_VIEWMAXSCALES_Clicked(sender As Object, e As EventArgs) Handles TOG_FEM3D_VIEWMAXSCALES.Click

        ' Stores the option on the model properties and redraws so the new scale mode shows at
        ' once.
        Project3D.FEM3D_modelproperties.ViewMaxScalesAllStages = TOG_FEM3D_VIEWMAXSCALES.Pressed
        refreshViews()

    End Sub

    Private Sub TOG_DRAW_STRUT_SPLAY_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DRAW_STRUT_SPLAY.Click
        ' The toggle state is passed by command name to DeepCommandManager instead of being
        ' applied here.
        DeepCommandManager.PushButton("PushDrawStrutSplayConfig", TOG_DRAW_STRUT_SPLAY.Pressed)
    End Sub

    ''' <summary>
    ''' Deletes duplicate extruded structures and reports how many were removed, only when at least
    ''' one was. An empty list exits early, skipping the FEM rebuild.
    ''' </summary>
    Private Sub BTN_REMOVE_DUPLICATE_STR_Click(sender As Object, e As EventArgs) Handles BTN_REMOVE_DUPLICATE_STR.Click
        If Project3D.ExtrudedStructures.Count = 0 Then Exit Sub
        Dim nRemoved As Integer = ExtrudedStructure.RemoveDuplicateStructures(Project3D.ExtrudedStructures)
        If nRemoved > 0 Then
            Dim smg As String = CStr(nRemoved) + " duplicate structures deleted."
            MsgBox(smg, vbOKOnly, MyProgName + ": Operation Summary")
        End If

        Project3D.update3DFEM(8)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Re-derives wall top elevations of one wall perimeter from the topography. A single perimeter
    ''' is used without asking; with more, the user picks from a list labelled "index: name", and a
    ''' negative selection cancels.
    ''' </summary>
    Private Sub BTN_REGEN_WALLPERIMETER_ELEV_Click(sender As Object, e As EventArgs) Handles BTN_REGEN_WALLPERIMETER_ELEV.Click
        If Project3D.WallPerimeters.Count = 0 Then Exit Sub
        Dim nWPSelected As Integer = 0
        Select Case Project3D.WallPerimeters.Count
            Case 1
                nWPSelected = 0
            Case Else
                Dim lst As New List(Of String)
                For ii = 0 To Project3D.WallPerimeters.Count - 1
                    lst.Add(CStr(ii) + ": " + Project3D.WallPerimeters(ii).Name)
                Next
                Dim myWP As New FRM_SelectFromList(lst, nWPSelected, "")
                If myWP.val < 0 Then Exit Sub


                nWPSelected = myWP.val


        End Select


        ' The backup is saved before any prompt below, so an invalid elevation entry still leaves
        ' this backup behind.
        MyBackUp.BackUpProject(Project3D, 24, Nothing)
        Dim elevs = Project3D.WallPerimeters(nWPSelected).ReturnMinMaxElevations(Project3D)
        ' Abs makes the span independent of which of the two values is larger.
        Dim elevspan As Double = Math.Abs(elevs(0) - elevs(1))
        ' The threshold is 15 when UnitSystem is 1 or less and 5 otherwise; for example, tops from
        ' 90 to 110 give a span of 20, which exceeds 15 and triggers the question.
        Dim maxspan As Double = 15
        If Project3D.GeneralInfo.UnitSystem > 1 Then maxspan = 5.0#
        Dim adjuststagestoo As Boolean = False


        ' The default level is elevs(0), the first elevation shown in the question's title, and it
        ' stays in use when the input is left empty.
        Dim levtoadjust As Double = elevs(0)
        If elevspan > maxspan Then
            Dim ss As String
            ss = "Wall segments might already be at very different levels. Would you like to redetermine the top of wall for segments above a certain elevation?"
            If MsgBox(ss, vbYesNo, MyProgName + ": Wall top ranges from EL. " + CStr(Math.Round(elevs(0), 3)) + " to " + CStr(Math.Round(elevs(1), 3))) = MsgBoxResult.Yes Then
                adjuststagestoo = True
                Dim M As New FRM_GenericInput("Min wall EL", "Adjust wall segments above EL", CStr(levtoadjust))
                M.ShowDialog()
                If M.getValue <> "" Then
                    If Not Double.TryParse(M.getValue, levtoadjust) Then
                        MsgBox("Invalid elevation", vbOKOnly, MyProgName + ": Error")
                        Exit Sub
                    End If
                End If
            End If
        End If


        ' adjuststagestoo is True only when the span was large and the user answered Yes.
        Project3D_Deep.AdjustWallPerimeterElevationsForTopo(Project3D.WallPerimeters(nWPSelected), Project3D, True, adjuststagestoo, levtoadjust)
        Project3D.update3DFEM(1)

        refreshViews()

    End Sub

    Private Sub BTN_Anchors3DIntersect_Click(sender As Object, e As EventArgs) Handles BTN_Anchors3DIntersect.Click
        ' The intersection check requires the 3D FEM module flag; without it the user is told and
        ' nothing is computed.
        If Enable_FEM3D = False Then
            Dim errmsg As String = "Feature available with 3D FEM module. Visit vendor.example to purchase"
            MsgBox(errmsg, vbOKOnly, MyProgName + ": Option not available")
            Exit Sub
        End If
        ' SetInterectionLists builds the intersection lists before the report; a negative count or
        ' a missing table stops before the table form is created.
        Dim Nints = Anchor3Dintesector.SetInterectionLists(Project3D)
        If Nints < 0 Then
            Exit Sub
        End If
        Dim table As String(,)
        table = Anchor3Dintesector.GeneratenTableReport(Project3D)
        If table Is Nothing Then Exit Sub
        Dim T As New FRM_Table(table, "List of interecting tieback installation cones")
    End Sub

    Private Sub BTN_Anchor3DIntersectionRep_Click(sender As Object, e As EventArgs) Handles BTN_Anchor3DIntersectionRep.Click
        ' Unlike the handler above, this takes the count from NumberOfIntersectingAnchors without
        ' calling SetInterectionLists and has no Enable_FEM3D check.
        Dim Nints = Anchor3Dintesector.NumberOfIntersectingAnchors(Project3D)
        If Nints < 0 Then
            Exit Sub
        End If
        Dim table As String(,)
        table = Anchor3Dintesector.GeneratenTableReport(Project3D)
        If table Is Nothing Then Exit Sub
        Dim T As New FRM_Table(table, "List of interecting tieback installation cones")
    End Sub

    Private Sub TOG_ANCHOR3D_SHOW_INTERSECTED_Click(sender As Object, e As EventArgs) Handles TOG_ANCHOR3D_SHOW_INTERSECTED.Click
        ' The flag lives on ProjectPlanDraw, so it affects drawing only and is applied by the
        ' refresh.
        ProjectPlanDraw.ShowIntersectingAnchors = TOG_ANCHOR3D_SHOW_INTERSECTED.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_ShowIntersectionCones_Click(sender As Object, e As EventArgs) Handles TOG_ShowIntersectionCones.Click
        ProjectPlanDraw.ShowIntersectingAnchorCones = TOG_ShowIntersectionCones.Pressed
        refreshViews()
    End Sub

    ''' <summary>
    ''' Sets the same vertical angle angleZ on every 3D anchor. An empty entry leaves the angles
    ''' unchanged but still rebuilds the model; a non-numeric entry makes CDbl throw, so the rebuild
    ''' and refresh are skipped and the error is shown.
    ''' </summary>
    Private Sub BTN_ANCH3D_SetAngles_Click(sender As Object, e As EventArgs) Handles BTN_ANCH3D_SetAngles.Click
        Dim myinput As New FRM_GenericInput("Angle (deg)", "Enter tieback vertical angle", "25")
        Dim newangle As Double
        Try
            myinput.ShowDialog()
            If myinput.getValue <> "" Then
                newangle = CDbl(myinput.getValue)
                For Each a As Anchor3D In Project3D.Anchors3D
                    a.angleZ = newangle
                Next
            End If

            Project3D.update3DFEM(28)

            refreshViews()

        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, MyProgName + ": Error")
        End Try
    End Sub

    Private Sub BTN_ANCH3D_TO_ROCK_ALL_Click(sender As Object, e As EventArgs) Handles BTN_ANCH3D_TO_ROCK_ALL.Click
        ' Applies SetAnchor3DFreeToRock to the full anchor list, then rebuilds the FEM model and
        ' redraws.
        Project3D.SetAnchor3DFreeToRock(Project3D.Anchors3D)
        Project3D.update3DFEM(28)
        refreshViews()

    End Sub

    Private Sub BTN_MoveTopAnchorRows_Click(sender As Object, e As EventArgs) Handles BTN_MoveTopAnchorRows.Click


    End Sub

    ''' <summary>
    ''' Deletes 3D anchors relative to the wall tops using an offset entered by the user; the
    ''' default offset is 4 when UnitSystem is 1 or less and 1.25 otherwise.
    ''' </summary>
    Private Sub BTN_DeleteAnchorsAboveWalls_Click(sender As Object, e As EventArgs) Handles BTN_DeleteAnchorsAboveWalls.Click
        If Project3D.Anchors3D.Count = 0 Then Exit Sub
        Dim defminoffset As Double = 4
        If Project3D.GeneralInfo.UnitSystem > 1 Then defminoffset = 1.25
        Dim minoffset As Double = 0.0#

        ' The backup is saved before the dialog, so cancelling still leaves a backup.
        MyBackUp.BackUpProject(Project3D, 28, Nothing)
        Dim M As New FRM_GenericInput("Min offset from top", "Depth to top of walls to remove anchors", CStr(defminoffset))
        If M.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim minOffsetText As String = M.getValue
        ' An empty entry keeps minoffset at 0, not at the default shown in the dialog.
        If minOffsetText <> "" Then
            If Not Double.TryParse(minOffsetText, minoffset) Then
                MsgBox("Invalid offset", vbOKOnly, MyProgName + ": Error")
                Exit Sub
            End If
        End If


        ' The number deleted is the difference in list length, e.g. 40 before and 34 after reports
        ' 6; the tree is updated only when the count changed, while the FEM model is rebuilt in
        ' every case.
        Dim ncountbefore = Project3D.Anchors3D.Count
        Project3D.DeleteAnchors3DaboveWallTop(minoffset, Project3D.Anchors3D)
        If ncountbefore <> Project3D.Anchors3D.Count Then
            Dim ndeleted As Integer = ncountbefore - Project3D.Anchors3D.Count
            MsgBox(CStr(ndeleted) + " anchors 3d were deleted", vbOKOnly, MyProgName + ": Operation completed")
            Update_GenTree_3D(TREE_3D, False, 6, False, Project3D)
        End If

        Project3D.update3DFEM(6)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Merges matching nodes and then updates the whole model.
    ''' </summary>
    Private Sub BTN_3D_NODES_MERGE_DELETE_Click(sender As Object, e As EventArgs) Handles BTN_3D_NODES_MERGE_DELETE.Click
        MyBackUp.BackUpProject(Project3D, 20, Nothing)
        Project3D.MergeMatchingNodes()

        ' DeepExEntity.dbRef is pointed at this project's global database before UpdateAllInModel
        ' and set again afterwards, so the shared reference points to it both during and after the
        ' update.
        DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
        Project3D.UpdateAllInModel(True)

        DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB

        refreshViews()
    End Sub


    Private Sub TOG_PILE_ABUT_MODE_Clicked(sender As Object, e As EventArgs) Handles TOG_PILE_ABUT_MODE.Click
        'Toggle button to change the way action of piles within an abutment 
        Dim nDS = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        ' The mode is stored on the parent design section: the ULT constant when pressed, the
        ' default constant otherwise.
        If TOG_PILE_ABUT_MODE.Pressed Then
            Project3D.DesignSections(nDS).PileAbutmentPileMODE = DesignSection.PileAbutmentPileMODE_ULT
        Else
            Project3D.DesignSections(nDS).PileAbutmentPileMODE = DesignSection.PileAbutmentPileMODE_DEFAULT
        End If

        ' The apply-to-all question is asked only when there is more than one design section, i.e.
        ' the upper bound is above 0.
        If Project3D.DesignSections.GetUpperBound(0) > 0 Then
            Dim smg As String
            smg = "Would you like to apply this change to all design sections"

            If MsgBox(smg, vbYesNo, MyProgName + " Apply to all") = MsgBoxResult.Yes Then
                ' The value is read back from the parent section so every section receives the
                ' same constant.
                Dim myPAbutModel = Project3D.DesignSections(nDS).PileAbutmentPileMODE
                For Each D In Project3D.DesignSections
                    D.PileAbutmentPileMODE = myPAbutModel
                Next
            End If

        End If


    End Sub

    ''' <summary>
    ''' One handler serves six result toggles; each toggle's Tag holds an integer result type. A
    ''' non-negative tag also presses TOG_RESFEM_SOIL_NONE.
    ''' </summary>
    Private Sub TOG_RESFEM3_U_NoRES_Click(sender As Object, e As EventArgs) Handles TOG_RESFEM3_U_PressuresSteady.Click, TOG_RESFEM3_U_NoRES.Click, TOG_RESFEM3_U_Excess.Click, TOG_RESFEM3_U_Waterflow.Click, TOG_RESFEM3_U_FlowX.Click, TOG_RESFEM3_U_TotalHead.Click

        Dim ntagselected As Integer = CInt(sender.tag)
        If ntagselected >= 0 Then
            TOG_RESFEM_SOIL_NONE.Pressed = True
        End If

        ' The selection is stored in the shared SoilFEMresults field and redrawn only when a 3D
        ' model exists and its post-process type is results; otherwise the click changes only the
        ' toggles.
        If IsNothing(Project3D.systematic3d) Then Exit Sub
        If Project3D.systematic3d.PostProcesstype = systematicFEMmodel3D.PostProcesstype_Results Then
            systematicFEMmodel3D.SoilFEMresults = ntagselected
            Update3DFEMgraphics()
        End If

    End Sub

    ''' <summary>
    ''' Exports an animated GIF of all stages of the current design section to the chosen file, at
    ''' the size held in DrawDeepEX2D.
    ''' </summary>
    Private Sub BTN_GIF_EXPORT_Click(sender As Object, e As EventArgs) Handles BTN_GIF_EXPORT.Click
        Dim MYSAVE As SaveFileDialog

        MYSAVE = New SaveFileDialog
        MYSAVE.Filter = "GIF Files (*.GIF)|*.GIF"
        MYSAVE.Title = "Export gif animated file from design section"
        MYSAVE.OverwritePrompt = True
        If MYSAVE.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim nfilename As String
            nfilename = MYSAVE.FileName
            DrawDeepEX2D.GenerateAnimatedGifAllStages(Project3D.DesignSections(nDesignSection), nDesignSection, Project3D, DrawDeepEX2D.GIF_Image_Width, DrawDeepEX2D.GIF_Image_Height, nfilename)
        End If
    End Sub

    ''' <summary>
    ''' Lists every design section as "index: name"; cancelling or selecting none exits before the
    ''' save dialog appears.
    ''' </summary>
    Private Sub BTN_GIF_ExportMultDS_Click(sender As Object, e As EventArgs) Handles BTN_GIF_ExportMultDS.Click

        Dim lstdsinclude As New List(Of Integer)
        Dim lstds As New List(Of String)
        For ii = 0 To Project3D.DesignSections.GetUpperBound(0)
            lstds.Add(CStr(ii) + ": " + Project3D.DesignSections(ii).Name)
        Next
        Dim Mymultsel As New FRM_MultiSelect(lstds, True, "Select design sections to include")
        If Mymultsel.getVals = False Then Exit Sub
        If Mymultsel.val.Count = 0 Then Exit Sub
        lstdsinclude.AddRange(Mymultsel.val)

        Dim MYSAVE As SaveFileDialog

        MYSAVE = New SaveFileDialog
        MYSAVE.Filter = "GIF Files (*.GIF)|*.GIF"
        MYSAVE.Title = "Export gif animated file from design section"
        MYSAVE.OverwritePrompt = True
        If MYSAVE.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim nfilename As String
            nfilename = MYSAVE.FileName
            DrawDeepEX2D.GenerateAnimatedGifAllStagesAdaptive(lstdsinclude, Project3D, DrawDeepEX2D.GIF_Image_Width, DrawDeepEX2D.GIF_Image_Height, nfilename)
        End If

    End Sub


    Private Sub SPLT_GIF_GENERATOR_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_GIF_GENERATOR.ButtonClick
        Dim myForm As New FRM_GIF_SETTINGS
    End Sub

    ''' <summary>
    ''' A negative StageNumber opens the steady-state water form for stage 0 instead of the current
    ''' stage.
    ''' </summary>
    Private Sub SPLT_WAT_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_FEM3D_WAT.ButtonClick
        If Project3D.StageNumber > -1 Then
            Dim myform As New FRM_SteadyStateWater3DFEM(Project3D.FEM3d_stageproperties, Project3D.StageNumber)
            myform.ShowDialog()
        Else
            Dim mform As New FRM_SteadyStateWater3DFEM(Project3D.FEM3d_stageproperties, 0)
            mform.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Calls GenerateAnimatedGIF with False on the first FRM_3DFEM found on the 3D view tab, then
    ''' exits at once, so only that view is used.
    ''' </summary>
    Private Sub BTN_GEN_FEM3D_GIF_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_ExportGIF.Click
        For Each t As TabPage In TabControlDesignSection.TabPages
            If t.Text = "3D FEM view" Then
                For Each M3DView As FRM_3DFEM In t.Controls
                    M3DView.GenerateAnimatedGIF(False)
                    Exit Sub
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same search as the export above, but GenerateAnimatedGIF receives True.
    ''' </summary>
    Private Sub BTN_FEM3D_GIF_LAST_CLEAR_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_GIF_LAST_CLEAR.Click
        For Each t As TabPage In TabControlDesignSection.TabPages
            If t.Text = "3D FEM view" Then
                For Each M3DView As FRM_3DFEM In t.Controls
                    M3DView.GenerateAnimatedGIF(True)
                    Exit Sub
                Next
            End If
        Next
    End Sub

    Private Sub DRP_FEM3D_soilcutsection_Click(sender As Object, e As EventArgs) Handles DRP_FEM3D_soilcutsection.Click

    End Sub


    Private Sub BTN_GEN_FEM3D_2D_SECTION_Click(sender As Object, e As EventArgs) Handles BTN_GEN_FEM3D_2D_SECTION.Click
        ' When no 3D model exists yet, the 3D tab is added or focused before the cut-section
        ' dialog opens.
        If Project3D.systematic3d Is Nothing Then
            Add3DtabOrFocus()
        End If
        Dim MY2Dsection As New FRM_cutsectionProperties(Project3D)
        MY2Dsection.ShowDialog()
    End Sub

    Private Sub TOG_FEM3D_Hide2Dsections_Click(sender As Object, e As EventArgs) Handles TOG_FEM3D_Hide2Dsections.Click

    End Sub

    Private Sub BTN_FEM3D_LineViewItems_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_LineViewItems.Click

    End Sub

    Private Sub TOG_FEM3D_LinesVisible_Click(sender As Object, e As EventArgs) Handles TOG_FEM3D_LinesVisible.Click

    End Sub

    Private Sub TOG_FEM3D_DIS_EXTRUDE_PressedChanged(sender As Object, e As EventArgs) Handles TOG_FEM3D_DIS_EXTRUDE.PressedChanged
        ' extrudeView is the inverse of the toggle, and the graphics redraw only when a 3D model
        ' exists.
        Project3D.FEM3D_modelproperties.extrudeView = Not TOG_FEM3D_DIS_EXTRUDE.Pressed
        If Not IsNothing(Project3D.systematic3d) Then
            Update3DFEMgraphics()
        End If

    End Sub

    Private Sub TOG_FEM3D_Hide2Dsections_PressedChanged(sender As Object, e As EventArgs) Handles TOG_FEM3D_Hide2Dsections.PressedChanged

    End Sub
    Sub Stability502Critical()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Opens heel block options for the parent design section at the current stage of the section
    ''' at nDesignSection; links are re-examined and views refreshed only when GetVals reports
    ''' success.
    ''' </summary>
    Private Sub BTN_HEELBLOCKS_Click(sender As Object, e As EventArgs) Handles BTN_HEELBLOCKS.Click
        Dim nds = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim nst = Project3D.DesignSections(nDesignSection).StageCur
        Dim vals As New FRM_HeelBlockOpts(nds, nst, -1)
        If vals.GetVals Then
            ExamineAllLinks(nds, Project3D.DesignSections)
            refreshViews()
        End If

    End Sub

    Private Sub TOG_FEM3D_HIDE_SOILZONES_PressedChanged(sender As Object, e As EventArgs) Handles TOG_FEM3D_HIDE_SOILZONES.PressedChanged

    End Sub

    Private Sub TOG_HDD_RES_Pmax_Click(sender As Object, e As EventArgs) Handles TOG_HDD_RES_Pmax.Click
        ' The hydraulic fracture result flags are kept in HYDfractureResultViewOptions, and each
        ' toggle redraws at once.
        HYDfractureResultViewOptions.ViewPmax = TOG_HDD_RES_Pmax.Pressed
        refreshViews()

    End Sub

    Private Sub TOG_HDD_RES_Pallow_Click(sender As Object, e As EventArgs) Handles TOG_HDD_RES_Pallow.Click
        HYDfractureResultViewOptions.ViewPallow = TOG_HDD_RES_Pallow.Pressed
        refreshViews()

    End Sub

    Private Sub TOG_HDD_RES_Ufluid_Click(sender As Object, e As EventArgs) Handles TOG_HDD_RES_Ufluid.Click
        HYDfractureResultViewOptions.ViewFluidPressure = TOG_HDD_RES_Ufluid.Pressed
        refreshViews()

    End Sub

End Class
End Namespace
