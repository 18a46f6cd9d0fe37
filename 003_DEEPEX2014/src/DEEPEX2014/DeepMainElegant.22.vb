' Keeps the main form's ribbon and side panels in step with the current design section and stage,
' and writes the left and center water elevations typed in the View tab back into the project. The
' edit handlers work in a fixed order: back up the project, write the value, copy it to a linked
' section when required, refresh, then call Invalidate. Me_Invalidate runs on that Invalidated
' event. It reads shared request flags such as UpdateGenTreeNow, UpdateSelectLastDesignSectionTab
' and UpdateGenTreeNow3D, rebuilds the lists, trees and tabs they ask for, and clears them. The
' enable/disable helpers switch ribbon items from a DesignSection's flags: UseSprings, UseFE,
' ShapeType, its calculation state and whether it is a parent.
Imports System.Math
Imports DevExpress
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form

    ''' <summary>
    ''' Only switches the four analysis-type buttons off; nothing here switches them back on, so
    ''' when the flag is false they keep whatever state they already had.
    ''' </summary>
    Private Sub EnableDisableLEMVERSIONONLY()
        If VersionIsLimitedToLEMfixed Then
            RBTM_Analysis_Both.Enabled = False
            RBTM_Analysis_FEM.Enabled = False
            RBTM_Analysis_Paratie.Enabled = False
            RBTM_Analysis_FEM_LEM.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Me_Invalidate runs on the program's own Invalidate calls, made after a change. The window
    ''' never sets its Enabled; Mono's modal dialogs do (off as a question opens, on as it closes),
    ''' and that refresh is not one of those calls: it would reset the ribbon's boxes from the stage
    ''' before the handler that asked the question reads them.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        ' Removing and then re-adding keeps exactly one subscription. The Handles clause already
        ' attaches Me_Invalidate, so an AddHandler without the prior RemoveHandler would make it
        ' run twice on every later Invalidate.
        RemoveHandler Me.Invalidated, AddressOf Me_Invalidate
        MyBase.OnEnabledChanged(e)
        AddHandler Me.Invalidated, AddressOf Me_Invalidate
    End Sub
    ''' <summary>
    ''' Each refresh step has its own Try with an empty Catch, so a failure in one step skips only
    ''' that step. This includes an out-of-range nDesignSection. The steps run in this order:
    ''' section list, general tree, tab selection, stage panel, boring list, 3D levels, 3D tree.
    ''' </summary>
    Private Sub Me_Invalidate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Invalidated

        Dim TabFound As Boolean

        Try
            MOD_DesignSections.Update_DesignSectionElegant(Me.LST_Sections, Project3D.DesignSections, Project3D)
        Catch ex As Exception
        End Try
        Try
            ' The three tree flags are reset only after Update_TreeALL succeeds, so if it throws,
            ' the rebuild is attempted again on the next Invalidate.
            If UpdateGenTreeNow Then
                Update_TreeALL(Me.TREE_ALL, UpdateTreeAll, UpdateTreeItem, True)
                UpdateTreeItem = 0
                UpdateGenTreeNow = False
                UpdateTreeAll = False
                updateSectionListImages()
            End If
        Catch ex As Exception
        End Try

        Try
            ' A value of zero or more asks for a tab switch. The index is clamped to the last
            ' section, so a request for 5 with sections 0 to 3 selects 3. Tabs are matched by the
            ' section name, and a new view is created when no tab has that name.
            If UpdateSelectLastDesignSectionTab >= 0 Then
                Dim ntemp = nDesignSection
                nDesignSection = Min(UpdateSelectLastDesignSectionTab, Project3D.DesignSections.GetUpperBound(0))
                For Each tp As TabPage In TabControlDesignSection.TabPages
                    If tp.Text = Project3D.DesignSections(nDesignSection).Name Then
                        TabControlDesignSection.SelectedTab = tp
                        TabFound = True
                        Exit For
                    End If
                Next
                If Not TabFound Then newDesignSectionView()
            End If
        Catch ex As Exception
        End Try
        ' Reset outside the Try, so a switch that threw is not repeated on every later refresh.
        UpdateSelectLastDesignSectionTab = -1

        Dim nWall As Integer
        Try
            ' If nothing is selected, SelectedIndex is -1, which the Max below lifts to 0. The
            ' value is also capped at GetNumberOfWalls, and any exception falls back to wall 0.
            nWall = CHK_UseWall.SelectedIndex
            nWall = Min(nWall, Project3D.DesignSections(nDesignSection).GetNumberOfWalls)
        Catch ex As Exception
            nWall = 0
        End Try
        nWall = Max(nWall, 0)
        Dim nst As Integer
        Try
            nst = Project3D.DesignSections(nDesignSection).StageCur
            ' The stage panel is refreshed only for a stage of zero or more. Wall 0 reads
            ' Staging(0) and wall 1 reads Staging(1); any other wall index leaves the panel as it
            ' was.
            If nst >= 0 Then
                If nWall = 0 Then
                    UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).Staging(0).S(nst))
                ElseIf nWall = 1 Then
                    UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).Staging(1).S(nst))
                End If
            End If
        Catch ex As Exception
        End Try

        Dim nb As Integer
        Try
            ' BoringIndex is stored one above the list position, so a value of 3 selects entry 2.
            ' A value of 0 gives SelectedIndex -1.
            nb = Project3D.DesignSections(nDesignSection).BoringIndex - 1
            Update_BoringListElegant(Me.ListBoringDS, Project3D.Borings)
            Me.ListBoringDS.SelectedIndex = nb
        Catch ex As Exception
        End Try

        Try
            If Project3D.D3_Levels IsNot Nothing Then
                ' The support-level box is rebuilt only when its item count differs from the
                ' length of D3_Levels.
                If Me.CBX_SupportLevels.Items.Count <> Project3D.D3_Levels.Length Then
                    Update3DsupportLevels()
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            If UpdateGenTreeNow3D Then
                ' The flag is cleared before the rebuild, so a rebuild that throws is not retried
                ' on the next Invalidate.
                UpdateGenTreeNow3D = False
                Update_TreeALL_3D(TREE_3D, True, 0, False)
            End If
        Catch ex As Exception

        End Try
        Me.Focus()
    End Sub
    ''' <summary>
    ''' tempB drives the conventional-method groups, and UseSprings then overrides some of them. For
    ''' example, toe optimisation is hidden when UseSprings is set even if tempB is true.
    ''' </summary>
    Private Sub EnableConventionalRibbons(ByVal tempB As Boolean, ByRef DS As DesignSection)
        RibbonGroup_Conventional_Methods.Enabled = tempB
        RibbonGroup_Conventional_WallEmbed.Visible = tempB
        RibbonGroup_Conventional_OptimizeToe.Enabled = tempB
        RibbonGroup_Conventional_OptimizeToe.Visible = tempB
        If DS.UseSprings Then RibbonGroup_Conventional_OptimizeToe.Visible = False
        RBTN_Results_WallFS.Enabled = True

        TOG_KaC1.Visible = True
        TOG_KpC1.Visible = True
        TOG_KaC2.Visible = True
        TOG_KpC2.Visible = True

        Dim theresult As Boolean = False
        If DS.UseSprings Then theresult = True
        RBTN_PAR_ShowOutput.Enabled = theresult
        RibbonGroup_Paratie_Zcut.Visible = theresult
        ' The FS group is always hidden by this method, whatever tempB and UseSprings are.
        Me.RGROUP_PARATIE_FS.Visible = False

        theresult = False
        If DS.UseSprings Then
            theresult = True
            Dim ParWallInput As Boolean = DS.Staging(0).S(0).STRIP_UseParatie
        End If
        ' Input display, mesh spacing and the analysis separator are offered only for spring
        ' sections.
        RBTN_PAR_ShowInput.Enabled = theresult
        TXT_DeltaZ.Enabled = theresult
        LabelMeshDelta.Visible = theresult
        ButtonGroupMeshDeltaValue.Visible = theresult
        SeparatorAnalysis.Visible = theresult

        theresult = False
        ' The XYE output needs three things: a spring section, a calculated section, and a
        ' calculated first stage of wall 0.
        If DS.UseSprings And DS.IsCalculated And DS.Staging(0).S(0).IsCalculated Then theresult = True
        Me.RBTN_PAR_ShowXYE.Enabled = theresult
        BTN_OpenScratch.Enabled = DS.IsCalculated
        SPLT_NL_Arching.Visible = DS.UseSprings
        ' Runs last, so the MSE-only hiding wins over any visibility set above.
        If VersionIsMSEWALLOnly Then HideMSE_WallVersionItems()
    End Sub
    ''' <summary>
    ''' Results count as available when any one of three sources holds. These are the stage's spring
    ''' or conventional result, an FEM result, or a calculated 3D systematic model while a plan or
    ''' 3D FEM tab is selected.
    ''' </summary>
    Private Sub ExamineResultTabItems(ByRef DS As DesignSection, ByVal iST As Integer)

        Dim ResultsAvailable As Boolean = False
        Dim RibbonGroup36available As Boolean = False
        Dim ShearStrength_Available As Boolean = False
        Dim FEMrelatedOutput As Boolean = False
        Dim PW_AnalysisOption As Integer

        ' If a statement fails, for example when iST is outside Staging(0).S, execution simply
        ' continues. The flags then keep their False defaults, so the related ribbon items end up
        ' disabled.
        On Error Resume Next

        Dim StageCalculated As Boolean = False
        If DS.UseSprings Then
            StageCalculated = DS.Staging(0).S(iST).SpringIsCalculated
            If StageCalculated Then
                ResultsAvailable = True
                ShearStrength_Available = True
            End If
        Else
            StageCalculated = DS.Staging(0).S(iST).IsCalculated
            If StageCalculated Then
                ResultsAvailable = True
            End If
        End If

        'Flow Net Results
        If ResultsAvailable Then
            PW_AnalysisOption = DS.Water(0, iST).Mode
            ' The soil-mass group depends on the flow net only for water modes 3 and 8; every
            ' other mode leaves it unavailable.
            If PW_AnalysisOption = 3 Or PW_AnalysisOption = 8 Then RibbonGroup36available = DS.Staging(0).S(iST).FlowNetIsCalculated
        End If

        If DS.UseFE Then
            Dim FEMcalculated As Boolean = False
            FEMcalculated = DS.Staging(0).S(iST).FEM_IsCalculated Or DS.Staging(0).S(iST).FEM_ResultsAvailable
            If FEMcalculated Then
                ResultsAvailable = True
                ShearStrength_Available = True
                FEMrelatedOutput = True
                ' An FEM result turns off flow-net availability even if it was set above. The
                ' soil-mass group is hidden whenever UseFE is set.
                RibbonGroup36available = False
            End If
            RibbonGroup_Results_SoilMass.Visible = False
        Else
            RibbonGroup_Results_SoilMass.Visible = True
        End If


        If Not Project3D.systematic3d Is Nothing Then
            Dim tabtxt As String = TabControlDesignSection.TabPages.Item(TabControlDesignSection.SelectedIndex).Text
            ' The "project plan" test ignores case, while "3D FEM" must match exactly.
            If tabtxt.ToLower.StartsWith("project plan") Or tabtxt.StartsWith("3D FEM") Then

                If Not Project3D.systematic3d.IsCalculated Is Nothing Then
                    ' Uses the project-wide StageNumber rather than iST, and also needs
                    ' Frame3DisCalculated.
                    If Project3D.systematic3d.IsCalculated(Project3D.StageNumber) Then
                        If Project3D.Frame3DisCalculated Then
                            ResultsAvailable = True
                        End If

                    End If
                End If
            End If

        End If

        RibbonGroupFEM.Visible = FEMrelatedOutput
        Ribbon_Dynamic_PostProcess.Visible = FEMrelatedOutput
        RibbonGroupDiagrams.Enabled = ResultsAvailable
        RibbonGroup38.Enabled = ResultsAvailable
        RibbonGroup36.Enabled = ResultsAvailable
        RibbonGroup3.Enabled = ResultsAvailable
        RBTN_Results_Moment.Enabled = ResultsAvailable
        RibbonGroup_Results_Stability.Enabled = ResultsAvailable
        RibbonGroup_Results_SoilMass.Enabled = RibbonGroup36available
        BTN_OpenScratch.Enabled = DS.IsCalculated
        TOG_ShearStrength.Enabled = ShearStrength_Available
        RibbonGroupPanel46.Enabled = True 'Debug Calculate
        ' The cost button needs both available results and CostIsCalculated on the stage.
        If ResultsAvailable Then
            Dim CostCalculated As Boolean = False
            CostCalculated = DS.Staging(0).S(iST).CostIsCalculated
            If CostCalculated Then
                RBTN_Results_Cost.Enabled = True
            Else
                RBTN_Results_Cost.Enabled = False
            End If
        Else
            RBTN_Results_Cost.Enabled = False
        End If

    End Sub

    Private Sub EnableDisableParentChildTabs(ByRef DSindex As Integer)

        Dim tempB As Boolean

        ' Whether the section is a parent decides whether every editing panel below is on or off.
        tempB = CheckDSisParent(Project3D.DesignSections, DSindex)

        ' RibbonGroupPanel17's Enabled state stands for the last state applied here. When it
        ' already matches, nothing is touched, so code elsewhere that changes that panel decides
        ' whether this method does anything.
        If tempB = RibbonGroupPanel17.Enabled Then
            Return
        End If

        ToolStrip1.Enabled = tempB
        RibbonGroupPanel32.Enabled = tempB
        BTN_MoveModel.Enabled = tempB
        RibbonGroupPanel7.Enabled = tempB     'Groundwater Tabs
        RibbonGroup16.Enabled = tempB        'Surcharge
        RibbonGroupPanel16.Enabled = tempB   'Loading
        RibbonGroupPanel17.Enabled = tempB   'Analyze Tab
        RibbonGroupPanel18.Enabled = tempB   'Paratie Methods
        RibbonGroupPanel25.Enabled = tempB   'X-Sect Geometry
        RibbonGroupPanel_EQ1.Enabled = tempB
        RibbonGroupPanel_EQ2.Enabled = tempB
        RibbonGroupPanel_EQ3.Enabled = tempB
        RibbonGroupPanel_EQ4.Enabled = tempB
        RibbonGroupPanel_EQ5.Enabled = tempB

        RibbonDrop_AnalysisType.Enabled = tempB
        DRP_ProblemType.Enabled = tempB
        LabelMeshDelta.Visible = tempB
        TXT_DeltaZ.Visible = tempB
        LAB_L2.Visible = tempB
        RibbonGroup30.Enabled = tempB
        RibbonGroupPanel_WallFriction.Enabled = tempB
        ' This only ever disables the conventional methods; turning them on is left to
        ' EnableConventionalRibbons.
        If Not tempB Then RibbonGroup_Conventional_Methods.Enabled = tempB
        RibbonGroupPanel24.Enabled = tempB
        RibbonTabPage10.Enabled = tempB 'conventional ribbon tabgroups
        RibbonGroup22.Visible = tempB
        RibbonGroup20.Enabled = tempB
        RibbonGroup48.Visible = tempB
        RibbonGroup21.Enabled = tempB           'results
        ' Follows the slope checkbox rather than parent status.
        Ribbon_SlopeCalculate.Enabled = Me.CHK_Slope_Use.Checked
        Ribbon_SLP_Draw.Visible = tempB
        GROUP_Cracking.Enabled = tempB
        RibbonGroup55.Enabled = tempB

        RibbonGroup_Conventional_OptimizeToe.Visible = tempB
    End Sub

    Private Sub EnableDisableAxissymetricAnalysisItems(ByRef DS As DesignSection)
        Dim tmpEnable As Boolean = True
        ' For ShapeType 2, the right wall, the third strut button and the second slab button are
        ' switched off, and the hoop-force button is shown only in that case.
        If DS.ShapeType = 2 Then tmpEnable = False
        MNU_UseRightWall.Enabled = tmpEnable
        MNU_UseRightWall.Visible = tmpEnable
        If Not tmpEnable Then
            btnEditWall2B.Visible = False
        Else
            ' Otherwise the second wall's edit button is shown only when the section uses a right
            ' wall.
            btnEditWall2B.Visible = DS.UseRightWall
        End If
        btnAddStrut3.Enabled = tmpEnable
        btnAddSlab2.Enabled = tmpEnable

        RBTN_Hoop_Force.Visible = Not tmpEnable


    End Sub
    ''' <summary>
    ''' val is passed ByRef but only read; every listed drawing button takes its value.
    ''' </summary>
    Private Sub EnableDisableDrawSupportButtons(ByRef val As Boolean)

        btnAddTieback3.Enabled = val
        btnAddStrut3.Enabled = val
        btnAddRaker2.Enabled = val
        btnAddSlab2.Enabled = val
        btnAddSpring2.Enabled = val
        btnAddFixed2.Enabled = val
        btnAddSlab2.Enabled = val
        TOG_ADD_RAKER_PILE.Enabled = val
        TogDrawSoilReinfOnWall.Enabled = val
        btnDrawWalerBeam2.Enabled = val
        btnAddWalerSupport2.Enabled = val
        btnAddWallLineLoad2.Enabled = val
        btnAddWallSurcharge2.Enabled = val
        btnAddPrescribed2.Enabled = val
        btnDrawMoment2.Enabled = val


    End Sub

    '
    '  VIEW Tab
    '
    Private Sub RTXT_gwt_L_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles RTXT_Water_Left.Validated, RTXT_Water_Left.LostFocus
        ' Skips while the tabs are being filled in code, so setting the box's value does not write
        ' back into the project. Validated and LostFocus can both fire, and the equality check
        ' below makes the second call return before taking another backup.
        If MyTabsAreUpdatingNow = True Then Return
        Dim nSel As Integer, nst As Integer, ind As Integer, nWall As Integer, i As Integer
        Dim GWTlayer As Integer = -1  'layer on which piezo change is applied ( -1 = All Layers)
        Dim val As Double
        Dim NeedToReSetMethod As Boolean     '  Need to Re-set Design Method 

        Try
            nSel = nDesignSection
            ' The elevation is written to the parent section, while the stage comes from the
            ' current section's StageCur.
            nSel = GetMyDSparent(Project3D.DesignSections, nSel)
            nst = Project3D.DesignSections(nDesignSection).StageCur

            nWall = 0     'Use left wall by default
            nWall = CHK_UseWall.SelectedIndex
            nWall = Max(nWall, 0)  'make sure nwall is not -1

            val = RTXT_Water_Left.Value

            If Project3D.DesignSections(nSel).Water(0, nst).Z = val Then Return
            If CHK_UseWall.Items.Count > 1 Then
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    nWall = 2
                End If
            End If
            ' The backup is taken before the write and covers the sections returned by
            ' ListOfLinkedDS.
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSel))

            Project3D.DesignSections(nSel).Water(0, nst).Z = RTXT_Water_Left.Value

            i = nDesignSection
            ' Returns the index of a linked section and sets NeedToReSetMethod. When that flag is
            ' set, the same elevation is copied into that section at the same stage.
            ind = CheckLinkedDS_Limitations(Project3D.DesignSections, nSel, nst, 0, NeedToReSetMethod, "RTXT_Water_Left.LostFocus", True, False)
            If NeedToReSetMethod Then   'update wall friction and stage method for linked ds
                Project3D.DesignSections(ind).Water(0, nst).Z = RTXT_Water_Left.Value
            End If

            Update_GenTreeStageAssumptions(nSel, nst, Project3D.DesignSections, TREE_ALL, Project3D)


        Catch ex As Exception
        End Try
        ' These run outside the Try, so the views and the Invalidate-driven refresh still happen
        ' after an exception. They do not run after the early Returns.
        ExamineAllLinks(nSel, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()

    End Sub
    Private Sub RTXT_gwt_L_KeyPressed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RTXT_Water_Left.KeyDown
        Dim sKeyCode As String
        Try
            sKeyCode = e.KeyValue.ToString
            ' KeyValue 13 is Enter. Moving focus afterwards raises LostFocus, which calls the
            ' handler again, but the unchanged value makes it return at once.
            If sKeyCode = "13" Then
                RTXT_gwt_L_Validated(sender, Nothing)
                RTXT_Water_Right.Focus()
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub RTXT_gwt_C_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles RTXT_Water_Center.Validated, RTXT_Water_Center.LostFocus
        If MyTabsAreUpdatingNow = True Then Return
        Dim nSel As Integer, nst As Integer, ind As Integer, nWall As Integer, i As Integer
        Dim GWTlayer As Integer = -1  'layer on which piezo change is applied ( -1 = All Layers)
        Dim val As Double
        Dim NeedToReSetMethod As Boolean     '  Need to Re-set Design Method 

        Try
            nSel = nDesignSection
            nSel = GetMyDSparent(Project3D.DesignSections, nSel)
            nst = Project3D.DesignSections(nDesignSection).StageCur

            nWall = 0     'Use left wall by default
            nWall = CHK_UseWall.SelectedIndex
            nWall = Max(nWall, 0)  'make sure nwall is not -1

            val = RTXT_Water_Center.Value

            ' A section with one wall or fewer has no center water, so the handler returns before
            ' any backup.
            If Project3D.DesignSections(nSel).Water(0, nst).Zexc = val Then Return
            If CHK_UseWall.Items.Count <= 1 Then Return
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSel))

            If CHK_UseWall.Items.Count > 1 Then
                Project3D.DesignSections(nSel).Water(0, nst).Zexc = RTXT_Water_Center.Value
                ' Wall 1's elevation follows the center value unless that stage keeps its own
                ' center elevation. Both walls' water Type is set to 2.
                If Project3D.DesignSections(nSel).Staging(1).S(nst).UseDifferentCenterWaterEL = False Then
                    Project3D.DesignSections(nSel).Water(1, nst).Z = RTXT_Water_Center.Value
                End If
                Project3D.DesignSections(nSel).Water(0, nst).Type = 2
                Project3D.DesignSections(nSel).Water(1, nst).Type = 2
            Else

            End If

            i = nDesignSection
            ind = CheckLinkedDS_Limitations(Project3D.DesignSections, nSel, nst, 0, NeedToReSetMethod, "RTXT_Water_Center.LostFocus", True, False)
            If NeedToReSetMethod Then   'update wall friction and stage method for linked ds
                ' Repeats the same three writes on the linked section when NeedToReSetMethod is
                ' set.
                Project3D.DesignSections(ind).Water(0, nst).Zexc = RTXT_Water_Center.Value
                If Project3D.DesignSections(ind).Staging(1).S(nst).UseDifferentCenterWaterEL = False Then
                    Project3D.DesignSections(ind).Water(1, nst).Z = RTXT_Water_Center.Value
                End If
                Project3D.DesignSections(ind).Water(0, nst).Type = 2
                Project3D.DesignSections(ind).Water(1, nst).Type = 2

            End If
            Update_GenTreeStageAssumptions(nSel, nst, Project3D.DesignSections, TREE_ALL, Project3D)

        Catch ex As Exception
        End Try
        ExamineAllLinks(nSel, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()

    End Sub
    Private Sub RTXT_gwt_C_KeyPressed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RTXT_Water_Center.KeyDown
        Dim sKeyCode As String
        Try
            sKeyCode = e.KeyValue.ToString
            ' Enter in the center box commits the value and moves focus back to the left box.
            If sKeyCode = "13" Then
                RTXT_gwt_C_Validated(sender, Nothing)
                RTXT_Water_Left.Focus()
            End If
        Catch ex As Exception

        End Try


    End Sub


End Class
End Namespace
