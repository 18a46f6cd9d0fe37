' These handlers connect the main form's 3D tree, ribbon buttons and toggles to the shared
' Project3D model, and redraw through refreshViews. Tree events first resolve the selected node
' path with SelectedTreeAllPath_3D, then pass that path to SelectedTreeAllPath_Action_3D with an
' action code: 1 deletes and -1 asks for a context menu. Drawing toggles only report a command
' string and their pressed state to DeepCommandManager. The calculation, optimization and
' limit-equilibrium handlers change the project directly and then refresh. Several handlers back
' up the project through MyBackUp before editing, and several swallow exceptions silently.
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports DEEPEX2014.MOD_WALLDEBBRIS
Imports DEEPEX2014.MODsoils
Imports TOLERANCEClass
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MODmohr
Imports DEEPEX2014.MOD_LinezClass
Imports DEEPEX2014.MOD_StrutAnchor
Imports DEEPEX2014.MOD_DeepDisplayParameters
Imports DEEPEX2014.MOD_DRAW3D
Imports DEEPEX2014.MOD_ContourClass
Imports DEEPEX2014.MOD_3D_ProjectDraw
Imports DEEPEX2014.MOD_Geometry3D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_WalerStrutConfig
Imports DEEPEX2014.MOD_3DCalculator
Imports DEEPEX2014.MOD_MultiPropertyClass
Imports DEEPEX2014.MOD_Pinpile

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form

    ''' <summary>
    ''' A double click passes True as the second argument, while the key and right-click handlers
    ''' pass False. Nothing else is done with the resolved path here.
    ''' </summary>
    Private Sub TREE_3D_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TREE_3D.DoubleClick

        Dim nodestring As Integer()
        SelectedTreeAllPath_3D(nodestring, True)

    End Sub
    Private Sub TREE_3D_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TREE_3D.KeyDown

        Try
            Dim keyValue = e.KeyValue
            Select Case keyValue
                ' Only the Delete key is handled, and every other key does nothing.
                Case Keys.Delete
                    Dim nodestring As Integer()
                    ' Path resolution and deletion each have their own Try. If resolution fails,
                    ' the delete is still attempted with whatever nodestring holds, and its
                    ' failure is also ignored.
                    Try
                        SelectedTreeAllPath_3D(nodestring, False)
                    Catch ex As Exception

                    End Try


                    Try
                        SelectedTreeAllPath_Action_3D(nodestring, 1, Project3D) 'delete
                    Catch ex As Exception

                    End Try
            End Select

        Catch ex As Exception

        End Try

    End Sub


    Private Sub TREE_3D_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TREE_3D.MouseClick


        Dim booled As Boolean = False

        If e.Button = Windows.Forms.MouseButtons.Right Then 'Open appropriate Context Menu

            Try
                Dim nodestring As Integer()
                SelectedTreeAllPath_3D(nodestring, False)
                ' With action -1 the call only reports whether the clicked node has a context
                ' menu. The menu opens at the mouse position only when it returns True.
                booled = SelectedTreeAllPath_Action_3D(nodestring, -1, Project3D) 'context
                If booled = True Then CNTM_Right_3D.Show(TREE_3D, e.Location)
            Catch ex As Exception

            End Try

        End If

    End Sub
    Private Sub BTN_WaleSections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_WaleSections.Click

        ' The backup is taken before the form opens, so it exists even if nothing is changed. No
        ' Show call follows, and ValuesChanged is read straight after construction.
        MyBackUp.BackUpProject(Project3D, 15, Nothing)

        Dim iWale As Integer = 0
        Dim WS As FRM_WaleSections
        WS = New FRM_WaleSections(iWale)
        If WS.ValuesChanged = True Then
            Update_TreeALL(TREE_ALL, True, 0, False)
            refreshViews()
        End If

    End Sub
    Private Sub BTN_HydWaleSections_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_HydWaleSections.Click

        MyBackUp.BackUpProject(Project3D, 13, Nothing)
        Dim iWale As Integer = 0
        Dim WS As FRM_HydraulicWaler
        WS = New FRM_HydraulicWaler(iWale)
        If WS.GetValues = True Then
            Update_TreeALL(TREE_ALL, True, 0, False)
            Dim W As New WaleSegment(False, Project3D)
            If W.HYDwalersExist(Project3D.WaleSegments) = True Then
                W.AutoGenerateHYDwale(Project3D.WaleSegments, Project3D)
            End If

            refreshViews()
        End If

    End Sub
    Private Sub TOG_ADD_3DSTRUT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_ADD_3DSTRUT.Click

        ' Like the other drawing toggles, this only forwards a command name and the pressed state,
        ' so pressing and releasing are both reported.
        DeepCommandManager.PushButton("PushAddStrut3D", TOG_ADD_3DSTRUT.Pressed)
    End Sub
    Private Sub TOG_ADD_3DRAKER_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_ADD_3DRAKER.Click

        DeepCommandManager.PushButton("PushAddRaker3D", TOG_ADD_3DRAKER.Pressed)
    End Sub
    Private Sub TOG_PointOfInterestAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_PointOfInterestAdd.Click
        DeepCommandManager.PushButton("PushAddPointOfInterest", TOG_PointOfInterestAdd.Pressed)
    End Sub
    Private Sub TOG_DRAW_3D_WALESTRUTCONFIG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_DRAW_3D_WALESTRUTCONFIG.Click

        'NOTE IMPORTANT
        'THIS NEED TO CREATE WALER AND STRUTS FIRST THEN SELECT BOTH 
        'USE OPTIMIZE 3D
        DeepCommandManager.PushButton("PushAddWaleStrutConfig3D", TOG_DRAW_3D_WALESTRUTCONFIG.Pressed)
        If TOG_DRAW_3D_WALESTRUTCONFIG.Pressed = True Then
            Dim f As New FRM_3D_Add_WaleStrutConfig
            If f.GetVals = 0 Then
                'Do nothing
            Else


            End If

        End If

    End Sub
    Private Sub TOG_DRAW_3D_PERIMETER_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_DRAW_3D_PERIMETER.Click
        DeepCommandManager.PushButton("PushDrawPerimeter3D", TOG_DRAW_3D_PERIMETER.Pressed)
    End Sub
    Private Sub TOG_DRAW_WALLSEGMENT3D_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_DrawWallSegment3D.Click
        DeepCommandManager.PushButton("PushDrawWallSegment3D", TOG_DrawWallSegment3D.Pressed)
    End Sub
    Private Sub TOG_DrawWaler3DOnWallSeg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_DrawWaler3DonWallSeg.Click
        DeepCommandManager.PushButton("PushDrawWalerFull3D", TOG_DrawWaler3DonWallSeg.Pressed)
    End Sub
    Private Sub TOG_ADD_3DANCHOR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_ADD_3DANCHOR.Click
        DeepCommandManager.PushButton("PushAddAnchor3D", TOG_ADD_3DANCHOR.Pressed)
    End Sub
    Private Sub TOG_3D_SPLIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_3D_SPLIT.Click
        DeepCommandManager.PushButton("PushSplit3D", TOG_3D_SPLIT.Pressed)
    End Sub
    Private Sub TOG_DRAW_3D_PINPILE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_DRAW_3D_PINPILE.Click
        DeepCommandManager.PushButton("PushDrawPinPile3D", TOG_DRAW_3D_PINPILE.Pressed)
    End Sub
    Private Sub BTN_Calculate3D_Frames_Click(sender As Object, e As EventArgs) Handles BTN_CALC_3DFRAME.Click, BTN_Calculate3D_Frames.Click, SPLT_CALC_3D.ButtonClick
        ' Nothing runs unless 3D frame calculations are enabled. The overwrite prompt appears only
        ' when FEM results exist and FEM is enabled, and answering No leaves those results
        ' untouched.
        If EnableFrame3Dcalcs = False Then Exit Sub
        If Project3D.HasFEM3Dresults = True Then
            If Enable_FEM3D = True Then
                If MsgBox("The current model has 3D FEM results. This calculation button will use 2D sections to determine waler and bracing forces and replace 3D FEM results. Do you want to continue?",
                          MsgBoxStyle.YesNo, MyProgName & ": 3D FEM results exist") = MsgBoxResult.No Then Exit Sub
            End If
        End If
        Dim C As New Calculator3D
        Try
            C.Analyze(Project3D.DesignSections, Project3D)
            ' Analyze is expected to set Frame3DisCalculated. If it stays False, the handler
            ' leaves before costing, so there is no refresh and no ribbon tab switch.
            If Project3D.Frame3DisCalculated = False Then Exit Sub 'NOTE IMPORTANT
            Dim C3D As New COST3D_Calculator
            C3D.Calculate3Dcosts(Cost3D, Project3D.DEEP_COST(0), Project3D)
            ' The summary form gets False here, while the cost-only handler passes True and False.
            Dim F As New FRM_Frame3Dsummary(False)
        Catch ex As Exception
            ' After an error the full exception text is shown, and the views are still refreshed
            ' below.
            MsgBox(ex.ToString, MsgBoxStyle.OkCancel, MyProgName & ": 3D Calc Error")
        End Try

        refreshViews()
        Me.Focus()
        ' On success the ribbon switches to RibbonTabPage7.
        Ribbon1.CurrentTabPage = RibbonTabPage7
    End Sub
    ''' <summary>
    ''' Only costs are recomputed from the current project state. Frame3DisCalculated is not checked
    ''' first.
    ''' </summary>
    Private Sub BTN_CALC_COST3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Calc3D_CostONLY.Click
        If EnableFrame3Dcalcs = False Then Exit Sub
        Try

            Dim C3D As New COST3D_Calculator
            C3D.Calculate3Dcosts(Cost3D, Project3D.DEEP_COST(0), Project3D)
            Dim F As New FRM_Frame3Dsummary(True, False)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkCancel, MyProgName & ": 3D Cost Calc Error")
        End Try

        refreshViews()
        Me.Focus()
        Ribbon1.CurrentTabPage = RibbonTabPage7
    End Sub
    Private Sub BTN_Refresh3Dsupports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Refresh3Dsupports.Click
        Try
            ' Support levels are recomputed before the 3D tree is rebuilt, so the tree reflects
            ' the new levels.
            Update3DsupportLevels()
            Update_TreeALL_3D(TREE_3D, True, -1, True)
        Catch ex As Exception
        End Try

    End Sub
    Private Sub CBX_SupportLevels_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_SupportLevels.SelectedIndexChanged
        ' The level is one less than the combo index, so index 0 gives -1 and index 3 gives level
        ' 2. RegenViewLimitsNow makes the next redraw recompute the view limits.
        Project3D.D3_CurrentLevel = CBX_SupportLevels.SelectedIndex - 1
        Project3D.RegenViewLimitsNow = True
        refreshViews()
    End Sub
    Private Sub SPL_CodeOptions_ButtonClick(sender As Object, e As EventArgs) Handles SPL_CodeOptions.ButtonClick
        ' The options form opens for the current design section. Accepting it resets all design
        ' sections, not only that one.
        Dim frm As New FRM_CodeOptions(nDesignSection)
        If frm.GetValues = True Then
            Project3D.ResetALLDesignSections()
            refreshViews()
        End If
    End Sub
    Private Sub TOG_BlackWhite3D_PressedChanged(sender As Object, e As EventArgs) Handles TOG_BlackWhite3D.PressedChanged
        ' The shared flag is read by the drawing code, so a refresh applies it at once.
        D3_ShowBlackWhite = TOG_BlackWhite3D.Pressed
        refreshViews()
    End Sub
    Private Sub BTN_3DExplode_Click(sender As Object, e As EventArgs) Handles BTN_3DExplode.Click
        ' The form does its work on construction, and the views are refreshed whatever it returns.
        Dim F As New FRM_Explode3D(Project3D)
        refreshViews()
    End Sub
    Private Sub BTN_OPTIMIZE_3DFRAME_Click(sender As Object, e As EventArgs) Handles BTN_OPTIMIZE_3DFRAME2.Click
        ' Style 4 is Yes/No. Any answer other than Yes cancels before anything is optimized.
        Dim a As String = lstr(5232)
        Dim mb As MsgBoxStyle = 4
        If MsgBox(a, mb, lstr(5000)) <> MsgBoxResult.Yes Then Exit Sub
        Dim C3D As New Calculator3D
        C3D.OptimizeFrame(Project3D.WaleSegments, Project3D.Struts3D, Project3D.WaleSections, Project3D.Struts, Project3D)
        a = "Would you like to optimize all steel connections?"
        ' The steel-connection step runs only when the project has connections. If the module is
        ' disabled, a notice is shown instead.
        If Project3D.SteelConnections.Count > 0 Then
            If EnableSteelConnections = True Then
                ' A No leaves connections untouched, and only Yes runs the optimizer.
                If MsgBox(a, MsgBoxStyle.YesNo, MyProgName & ":  Steel-connections") = MsgBoxResult.No Then
                Else
                    ' The optimizer returns messages, which are shown one per line. A null or
                    ' empty list shows nothing.
                    Dim RSVP = SteelConnectionDeepCalculator.OptimizeAllConnections(Project3D.SteelConnections, Project3D)
                    If RSVP IsNot Nothing Then
                        If RSVP.Count > 0 Then
                            Dim MSG = ""
                            For Each itm In RSVP
                                MSG &= itm & vbCrLf
                            Next
                            MsgBox(MSG, MsgBoxStyle.OkOnly, MyProgName & ":  Steel Connection Optimization")
                        End If
                    End If
                End If
            Else
                MsgBox("Steel-connection module not enabled. Please contact ZalreRel to purchase.", vbOKOnly, MyProgName & ":  Steel-connections")
            End If
        End If
        ' Optimization changes member sizes, so the frame is marked uncalculated and the strut,
        ' anchor and waler draw nodes are rebuilt. The old results are not shown as current.
        Project3D.Frame3DisCalculated = False
        Project3D.ResetStrutAnchorWalerDrawNodes()
        refreshViews()


    End Sub
    Private Sub BTN_StartSettings_Click(sender As Object, e As EventArgs) Handles BTN_StartSettings.Click
        ' Any error jumps to L0 and ends the handler, which also skips the tree and view refresh.
        On Error GoTo L0
        Dim iFolder As String = GetDeepEXDocumentsFolder()
        iFolder &= "\"
        Dim iFileName = iFolder & TemporaryFilesDirectory & "CountrySettings19.TXT"
        ' File number 98 is the handle used by FileOpen, PrintLine and FileClose below.
        Dim FileVERtxt As Integer = 98
        Dim ShowVER As Boolean = 0
        Dim frm As New FRM_StartSettings(ShowVER)
        If frm.GetVals = True Then

            Dim a As String = lstr(5233)
            Dim mb As MsgBoxStyle = 4
            ' Style 4 is Yes/No. The settings file is rewritten only on Yes, but the tabs, tree
            ' and views are updated whenever the form was accepted.
            If MsgBox(a, mb, lstr(5234)) = MsgBoxResult.Yes Then
                ' OpenMode.Output replaces the file, which holds CountryCase and UseNetFSrot in
                ' that order, one per line.
                FileOpen(FileVERtxt, iFileName, OpenMode.Output)
                PrintLine(FileVERtxt, frm.CountryCase)
                PrintLine(FileVERtxt, frm.UseNetFSrot)
                FileClose(FileVERtxt)
            End If
            UpdateVariousItemsAndTabs(False)
            Update_TreeALL(TREE_ALL, True, -1, True)
            UpdateNewGUIdesignSection()
            refreshViews()
        End If

L0:
    End Sub

    ''' <summary>
    ''' Five buttons share this handler. Each button's Tag becomes XX, and the case is 50 + XX, so
    ''' Tag 3 gives case 53 and Tag 4 gives case 54, each with its own follow-up prompts below.
    ''' </summary>
    Private Sub BTN_LEM_Blum_Click(sender As Object, e As EventArgs) Handles BTN_LEM_Blum.Click, BTN_LEM_CT_SHORING_MANUAL.Click, BTN_LEM_FHWA.Click,
        BTN_LEM_SIMPLE_SPAN_NEG.Click, BTN_LEM_WMATA.Click
        DRP_BEAM_LEM.Text = sender.Text
        Dim XX As Integer = sender.Tag
        Dim nCaseLEM As Integer = -1
        Dim nDS As Integer
        Dim i As Integer, nParent As Integer
        Dim caseALL_STAGES As Boolean
        Try

            ' The method is applied to the parent design section. The stage index still comes from
            ' the current section's StageCur.
            nParent = nDesignSection
            nParent = GetMyDSparent(Project3D.DesignSections, nParent)
            i = Project3D.DesignSections(nDesignSection).StageCur

            Dim useStage As Integer
            nDS = 0
            ' With no wall selected, SelectedIndex is -1 and is clamped to 0.
            nDS = CHK_UseWall.SelectedIndex
            nDS = Math.Max(nDS, 0)
            Dim sh As String = lstr(5123)
            Dim sh2 = lstr(5124)
            Dim myLIST = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
            nCaseLEM = 50 + XX

            '54=wmata
            If XX = 1 Or XX = 4 Then


                Dim Warning As String = ""
                ' For Tags 1 and 4 the parent section may return a warning. Answering No exits
                ' before any backup or change.
                If Project3D.DesignSections(nParent).LEM_WallAnalysisWarning(Warning, XX) = True Then
                    Warning = Warning & " Would you like to still use these settings?"
                    If MsgBox(Warning, vbYesNo, MyProgName & ": Potentially unsafe methods") = MsgBoxResult.No Then Exit Sub
                End If

            End If

            ' The backup is taken just before the method is applied, after the warning could still
            ' cancel.
            MyBackUp.BackUpProject(Project3D, 1, Nothing)
            ' caseALL_STAGES starts False. It is passed here and read later in the case-54 branch
            ' to choose between the current stage and all stages.
            Call DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, nParent, i, nCaseLEM, True, 0, False, myLIST, 0, nDS, sh2, sh, True, caseALL_STAGES)
            ' The drop-down takes the normal-state small and large images of the below-subgrade
            ' normal button.
            RibbonDrop_DR_BelowSub.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Normal.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            RibbonDrop_DR_BelowSub.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_DR_Below_Normal.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            ' Case 53 reports the stage's negative-moment percentage rounded to three decimals. A
            ' Yes runs the negative-moment handler directly.
            If nCaseLEM = 53 Then
                Dim MyMSG As String = lstr(5235) &
                    Math.Round(Project3D.DesignSections(nParent).Stages(i).WallBeam_NegativeMomentPercent, 3) & "%" & vbCrLf
                MyMSG &= lstr(5236) & vbCrLf
                MyMSG &= lstr(5237) & vbCrLf
                If MsgBox(MyMSG, vbYesNo, sh2) = MsgBoxResult.Yes Then
                    BTN_WALL_NEG_MOMENT_Click(sender, e)
                End If
                MyMSG = lstr(5238)
                MyMSG &= lstr(5239)
                If MsgBox(MyMSG, vbYesNo, sh2) = MsgBoxResult.Yes Then
                    ' For a right-wall section the options form receives -1 instead of the wall
                    ' index.
                    If Project3D.DesignSections(nDesignSection).UseRightWall = True Then nDS = -1
                    Dim frm As New FRM_CALTRANS_OPTIONS(nParent, i, nDS)
                End If
            End If

            '54=wmata
            If nCaseLEM = 54 Then

                Dim MyMSG As String = "Would you like to apply all WMATA recommended settings?"
                If MsgBox(MyMSG, vbYesNo, sh2) = MsgBoxResult.Yes Then
                    ' The range is the current stage only, or 0 to GetNumberOfStages when all
                    ' stages were chosen. With current stage 2, the range is 2 to 2 unless all
                    ' stages apply.
                    useStage = i
                    Dim useStageEND = i
                    If caseALL_STAGES = True Then
                        useStage = 0
                        useStageEND = Project3D.DesignSections(nDesignSection).GetNumberOfStages
                    End If
                    ' Method 1504 is applied once per checked wall when the section has walls and
                    ' some are checked. Otherwise it is applied to the whole section.
                    If Project3D.DesignSections(nParent).GetNumberOfWalls > 0 And myLIST.Count > 0 Then
                        For k = 0 To myLIST.Count - 1
                            DeepCommandCenter.Apply_CalculationMethod(1504, Project3D.DesignSections(nParent), myLIST(k), useStage, useStageEND)
                        Next
                    Else
                        DeepCommandCenter.Apply_CalculationMethod(1504, Project3D.DesignSections(nParent), useStage, useStageEND)
                    End If

                End If
            End If

        Catch ex As Exception

        End Try

        ' Links are re-examined even when an exception was swallowed above.
        ExamineAllLinks(nParent, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub
    Private Sub BTN_WALL_NEG_MOMENT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_WALL_NEG_MOMENT.Click

        ' The case is fixed at 24 and is passed to RaiseQuickCalculationOptions. Its failures are
        ' ignored, and links and views are still refreshed.
        Dim nCaseLEM = 24
        Dim nParent As Integer
        Dim i As Integer
        nParent = nDesignSection
        nParent = GetMyDSparent(Project3D.DesignSections, nParent)
        i = Project3D.DesignSections(nDesignSection).StageCur
        Try

            If nCaseLEM >= 0 Then 'CASTINGS
                Try
                    RaiseQuickCalculationOptions(nCaseLEM)
                Catch ex As Exception

                End Try
            Else ' LEM - For Later
                Dim sh As String = lstr(5000)
                Dim sh2 = lstr(5240)
                MsgBox(sh2, MsgBoxStyle.OkOnly, sh)
            End If

        Catch ex As Exception

        End Try
        ExamineAllLinks(nParent, Project3D.DesignSections)
        refreshViews()
        Invalidate()

    End Sub
    Private Sub BTN_ActiveSearch2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ActiveSearch2.Click


        ' The scratch writer is opened for the current section before the Try and closed after it,
        ' so it is closed even when the search throws.
        Dim DS As ScratchWriter = New ScratchWriter
        DS.StartFile(nDesignSection)

        Try

            Dim MyMSG As String = ""
            Dim MyTitle As String = ""
            ' The search needs both the section and its current stage to be calculated. Otherwise
            ' only a notice is prepared.
            If Project3D.DesignSections(nDesignSection).IsCalculated = False Or Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False Then
                MyMSG = lstr(5241)
                MyTitle = lstr(5242)
            Else

                Dim FRM_Aview As FRM_ActiveSearchTest = New FRM_ActiveSearchTest
                If FRM_Aview.GetVals = True Then

                    Dim S1star As New SlidingSurface 'sets the x and center values for slope surface
                    If DS IsNot Nothing Then DS.WriteMSG(lstr(5243) & nDesignSection)

                    Dim CAS As New CriticalFailureSearch
                    ' The search limits, base point, side, step sizes and point count all come
                    ' from the test form.
                    CAS.XlimitMIN = FRM_Aview.XlimitMIN
                    CAS.XlimitMAX = FRM_Aview.XlimitMAX
                    CAS.PTbase.X = FRM_Aview.PTbaseX
                    CAS.PTbase.Y = FRM_Aview.PTbaseY
                    CAS.DR_Side = FRM_Aview.MySide

                    CAS.MyDXtol = FRM_Aview.DXtol
                    CAS.MyDXstart = FRM_Aview.DXi
                    CAS.nPoints = FRM_Aview.Np

                    Dim i, j As Integer

                    i = Project3D.DesignSections(nDesignSection).StageCur
                    j = Project3D.DesignSections(nDesignSection).BoringIndex
                    ' A fresh sliding surface replaces the current stage's surface, and the search
                    ' writes its result into that new object.
                    Project3D.DesignSections(nDesignSection).Staging(0).S(i).SlopeSur = New SlidingSurface
                    Try
                        ' Only the selected view is drawn during the search, and drawing failures
                        ' do not stop it.
                        DrawOnlySelectedViewDuringSearch()
                    Catch ex As Exception
                    End Try

                    CAS.AnalyzeActiveSurfaceAutoIteration(i, Project3D.DesignSections(nDesignSection), Project3D.Borings(j), Project3D.Soils, Project3D.DesignSections(nDesignSection).Staging(0).S(i).SlopeSur, TXT_Anal_PRG, tabFormHash.Item(TabControlDesignSection.SelectedTab), False, True, Project3D.DesignSections(nDesignSection).Staging(0).S(i).EQ_Use, False, DS, True, Project3D, 0)

                    ' The active force is rounded to three decimals and followed by the project's
                    ' force unit. For example, 12.34567 becomes 12.346.
                    MyMSG = "FXactive= " & Math.Round(CAS.FX, 3) & Project3D.GeneralInfo.UnitF
                    MyTitle = lstr(5244)
                    ' The stage is flagged as having slope-stability results, and
                    ' DrawMyResults(18) is switched on when the message is shown.
                    Project3D.DesignSections(nDesignSection).Staging(0).S(i).SlopeStabIsCalculated = True

                End If
            End If

            ' This box shows either the "not calculated" notice or the active force. If the search
            ' form is cancelled, both strings stay empty and no box or result toggle follows.
            If MyMSG <> "" Then
                MsgBox(MyMSG, vbOKOnly, MyTitle)
                RBTN_Results_Global.Pressed = True
                DrawMyResults(18) = True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DS.CloseFile()
        Try
            ' The draw-during-search flag is cleared on the selected tab's form and then on every
            ' form, so later redraws behave normally.
            tabFormHash.Item(TabControlDesignSection.SelectedTab).DrawDuringAutoSearch = False
            For Each frm In tabFormHash.Values
                frm.DrawDuringAutoSearch = False
            Next
        Catch ex As Exception
        End Try
        refreshViews()
    End Sub


End Class
End Namespace
