' Handles ribbon events on the main form that import subway alignments from DXF, switch tunnel and
' 3D result display flags, open settings dialogs, and run the 3D finite element workflow. The 3D
' workflow goes through Project3D.systematic3d: the model is created, meshed and constructed, then
' recorded and analysed. Its per-stage results are then read, passed to global results and parsed
' before the wall, waler, strut, anchor and building checks run. PostProcesstype on that model
' controls display: meshing sets it to 1, calculation sets it to 2, and the result selector
' toggles act only at 2. The 3D view is a tab titled "3D FEM view", found by its text, and its
' view control is taken as that tab's first child.
Imports DeepExLink
Imports ZedGraph

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads polylines from a chosen DXF file, turns them into subway alignments and adds them to
    ''' the project only after the user confirms how many were found.
    ''' </summary>
    Private Sub BTN_ImportSubwayDXF_Click(sender As Object, e As EventArgs) Handles BTN_ImportSubwayDXF.Click

        Dim ofd As New System.Windows.Forms.OpenFileDialog()
        ofd.Filter = "DXF (*.dxf)|*.dxf"

        ' The layer name and removal flag are passed unchanged to the DXF alignment importer.
        Dim layerNamex As String = "ALIGNMENT"
        Dim removeFromBase As Boolean = True

        Dim listOfPolies As List(Of CalnotoCad.sPolylineType)
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim dxfFileAdress As String = ofd.FileName
            ' Only an existing file is loaded; for a missing path, the message with the path goes
            ' to the clipboard and nothing is imported.
            If System.IO.File.Exists(dxfFileAdress) Then
                Dim ddoc As netDxf.DxfDocument = netDxf.DxfDocument.Load(dxfFileAdress)
                If Not ddoc Is Nothing Then
                    listOfPolies = MOD_CadMapperRoads.CadMapperRoads.ImportAlignmentsFromDxf(ddoc, dxfFileAdress, removeFromBase, layerNamex)
                End If
            Else
                Clipboard.SetText("Problem Loading: " + dxfFileAdress)
            End If
        End If
        ' listOfPolies stays Nothing when the dialog is cancelled, the file is missing or loading
        ' returns Nothing, so conversion is skipped in those cases.
        If Not listOfPolies Is Nothing Then

            Try
                Dim subways = WizardDeepEX3D.ImportSubwayAlignments(listOfPolies)
                ' An empty result gives no prompt and no message.
                If subways.Count > 0 Then
                    Dim strx = subways.Count.ToString + " subway alignments can be imported. Would you like to proceed?"
                    If MsgBox(strx, MsgBoxStyle.YesNo, MyProgName + ": Import from DXF") = MsgBoxResult.Yes Then

                        ' Alignments are added only after the user confirms the count. Any error
                        ' while converting them is reported to the user.
                        Project3D.SubwayLines.AddRange(subways)
                        refreshViews()
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": Import from DXF")
            End Try
        End If
    End Sub

    Private Sub TOG_TUNNEL_SHOW_VOLUMELOSS_Click(sender As Object, e As EventArgs) Handles TOG_TUNNEL_SHOW_VOLUMELOSS.Click


        ' Pressed is read after the click, so the shared flag mirrors the toggle's new state;
        ' refreshViews then redraws with it.
        SegmentalJointResultHolder.ShowSoilLoss = TOG_TUNNEL_SHOW_VOLUMELOSS.Pressed

        refreshViews()
    End Sub

    Private Sub TOG_TUNNEL_SHOW_INFLOWS_Click(sender As Object, e As EventArgs) Handles TOG_TUNNEL_SHOW_INFLOWS.Click

        SegmentalJointResultHolder.ShowFlowRate = TOG_TUNNEL_SHOW_INFLOWS.Pressed
        refreshViews()
    End Sub

    Private Sub BTN_SoilStatisticalProp_Click(sender As Object, e As EventArgs) Handles BTN_SoilStatisticalProp.Click
        ' Only constructs the form; nothing is read back from it here.
        Dim forma As New FRM_SoilStatistics()
    End Sub

    Private Sub TOG_ANALYSIS_STATISTICAL_PressedChanged(sender As Object, e As EventArgs) Handles TOG_ANALYSIS_STATISTICAL.Click

        ' Statistical analysis is applied to the parent of the current design section, as resolved
        ' by GetMyDSparent, not to nDesignSection itself.
        Dim dsIndex = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDesignSection)


        DeepCommandCenter.ApplyStatistical(dsIndex, Project3D.DesignSections, TOG_ANALYSIS_STATISTICAL.Pressed)
    End Sub

    Private Sub BTN_STAT_SETTINGS_Click(sender As Object, e As EventArgs) Handles BTN_STAT_SETTINGS.Click
        Dim dsIndex = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' The options form works on the parent design section; no result is read back here.
        Dim Quick_Calc_Options As New FRM_QuickCalcOptions(0, -1, dsIndex, 9)
    End Sub

    Private Sub BTN_FloodAnalysisSettings_Click(sender As Object, e As EventArgs) Handles BTN_FloodAnalysisSettings.Click

        Dim dsIndex = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' The wall segment index defaults to 0. When the section has walls, a selected index of -1
        ' (nothing selected) is clamped to 0, while 2 stays 2.
        Dim NwallSegindx = 0
        If Project3D.DesignSections(dsIndex).GetNumberOfWalls > 0 Then
            NwallSegindx = Math.Max(CHK_UseWall.SelectedIndex, 0)
        End If
        Dim matsOpts As New FRM_FloodAnalysisSettings(Project3D.DesignSections(dsIndex), NwallSegindx, Project3D.DesignSections(dsIndex).StageCur)
        ' Links are re-examined and views refreshed only when the form reports accepted values.
        If matsOpts.GetVals Then
            MOD_DesignSections.ExamineAllLinks(dsIndex, Project3D.DesignSections)
            refreshViews()
        End If
    End Sub

    Private Sub BTN_TrainSections_Click(sender As Object, e As EventArgs) Handles BTN_TrainSections.Click
        '    ''open train section handling form
        Dim trainSFORM As New FRM_TrainSection(Project3D.TrainSections)
        ' Tunnel instances are re-examined against train sections only when the form returns True.
        If trainSFORM.GetVALS Then
            Project3D.ExamineTunnelInstanceTrainSections()
            refreshViews()
        End If
    End Sub

    ''' <summary>
    ''' Opens the 3D FEM view tab, or focuses it if one already exists, so that at most one such tab
    ''' is created by this method.
    ''' </summary>
    Private Sub Add3DtabOrFocus()
        ' The database reference and wall perimeters are updated on every call, even when the tab
        ' already exists.
        DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
        Project3D.UpdateWallPerimetersInModel()
        Try
            For Each tp As TabPage In TabControlDesignSection.TabPages
                If tp.Text = "3D FEM view" Then
                    tp.Focus()
                    Return
                End If
            Next
            ' Before a new view is built, the initial surface is checked and the project centroid
            ' becomes the view's origin.
            Project3D.CheckInitialSurface(True)
            Dim proj_origin = Project3D.GetProjectCentroid(False, -1)
            Dim frmfem As New FRM_3DFEM(proj_origin.X, proj_origin.Y, proj_origin.Z)
            Dim tab As New Elegant.Ui.TabPage("3D FEM view")
            tab.Controls.Add(frmfem)
            TabControlDesignSection.TabPages.Add(tab)
            TabControlDesignSection.SelectTab(tab)
            ' Docking is set after the view is placed in the tab, so it fills the tab.
            frmfem.Dock = DockStyle.Fill
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": Error generating 3D FEM model")
        End Try
    End Sub

    ''' <summary>
    ''' Redraws every tab titled "3D FEM view". Errors are swallowed, so a tab whose first control
    ''' is not an FRM_3DFEM leaves the graphics unchanged.
    ''' </summary>
    Private Sub Update3DFEMgraphics()
        Try
            For Each tp As TabPage In TabControlDesignSection.TabPages
                If tp.Text = "3D FEM view" Then
                    Dim frmfem As FRM_3DFEM = tp.Controls.Item(0)
                    frmfem.updateGraphics(-1)
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub
    Private Sub BTN_FEM3D_MODEL_OPT_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_MODEL_OPT.Click, SPLT_FEM3D_MODEL_OPT.ButtonClick
        ''gets the new settings
        Dim params3dfem = New FRM_projectProperties3DFEM(Project3D.FEM3D_modelproperties)
        ' The dialog receives the project's model properties object; nothing is read back here.
        params3dfem.ShowDialog()


    End Sub

    Private Sub BTN_FEM3D_StageOpts_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_StageOpts.Click, SPLT_FEM3D_STAGE_OPTS.ButtonClick
        Dim Stageparams3dfem As FRM_stageProperties3DfEM
        ' Pads the stage property list so that indices 0 to MaxNumberOfStages exist. For example,
        ' a count of 3 with a maximum of 5 adds entries 3, 4 and 5, giving a count of 6. If the
        ' count already exceeds the maximum, nothing is added.
        For i As Integer = Project3D.FEM3d_stageproperties.Count To Project3D.MaxNumberOfStages
            Project3D.FEM3d_stageproperties.Add(New FEM3D_Stage_properties)
        Next
        ' A StageNumber of -1 opens the dialog at stage 0.
        If Project3D.StageNumber > -1 Then
            Stageparams3dfem = New FRM_stageProperties3DfEM(Project3D.FEM3d_stageproperties, Project3D.StageNumber, False)
        Else
            Stageparams3dfem = New FRM_stageProperties3DfEM(Project3D.FEM3d_stageproperties, 0, False)
        End If
        Stageparams3dfem.ShowDialog()


    End Sub

    Private Sub BTN_FEM3D_SOIL_STRATA_EDIT_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_SOIL_STRATA_EDIT.Click, SPLT_3D_SOIL.ButtonClick
        Dim SoilStratigraphyForm As New FRM_FEM3D_soilStratigraphy()
        SoilStratigraphyForm.ShowDialog()

    End Sub

    Private Sub BTN_FEM3D_Surfaces_EDIT_Click(sender As Object, e As EventArgs) Handles SPLT_3D_SURFACES.ButtonClick
        ' The project is backed up before the surface editor is constructed on Surfaces3D.
        MyBackUp.BackUpProject(Project3D, 23, Nothing)
        Dim forma = New FRM_3DSurface(0, Project3D.MaxNumberOfStages, Project3D.Surfaces3D, True)
    End Sub

    Private Sub BTN_FEM3D_Water_EDIT_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_WATER.Click
        MyBackUp.BackUpProject(Project3D, 26, Nothing)


        ' The same editor is used for water surfaces, with Water3D and a False flag instead of
        ' Surfaces3D and True.
        Dim forma = New FRM_3DSurface(0, Project3D.MaxNumberOfStages, Project3D.Water3D, False)
    End Sub


    ''' <summary>
    ''' One handler serves all hide toggles and rewrites all nine flags on each click, so the model
    ''' properties always match every toggle's state.
    ''' </summary>
    Private Sub ViewChanges(sender As Object, e As EventArgs) Handles _
 TOG_FEM3D_HIDE_SOIL.Click, TOG_FEM3D_HIDE_WALLS.Click, TOG_FEM3D_HideBuildings.Click, TOG_FEM3D_HIDE_walers.Click, TOG_FEM3D_HIDE_struts.Click, TOG_FEM3D_HideWaterSurfaces.Click, TOG_FEM3D_HIDE_ANCHORS3D.Click, TOG_FEM3D_HIDE_SLABS3D.Click, TOG_FEM3D_HIDE_TUNNELS.Click

        Project3D.FEM3D_modelproperties.HideSoil = TOG_FEM3D_HIDE_SOIL.Pressed
        Project3D.FEM3D_modelproperties.HideExcavationWalls = TOG_FEM3D_HIDE_WALLS.Pressed
        Project3D.FEM3D_modelproperties.HideBuildings = TOG_FEM3D_HideBuildings.Pressed
        Project3D.FEM3D_modelproperties.HideExcavationWalers = TOG_FEM3D_HIDE_walers.Pressed
        Project3D.FEM3D_modelproperties.HideExcavationStruts = TOG_FEM3D_HIDE_struts.Pressed
        Project3D.FEM3D_modelproperties.HideWaterTable = TOG_FEM3D_HideWaterSurfaces.Pressed
        Project3D.FEM3D_modelproperties.HideExcavationSlabs = TOG_FEM3D_HIDE_SLABS3D.Pressed
        Project3D.FEM3D_modelproperties.HideExcavationAnchors = TOG_FEM3D_HIDE_ANCHORS3D.Pressed
        Project3D.FEM3D_modelproperties.HideTunnelLinings = TOG_FEM3D_HIDE_TUNNELS.Pressed
        Update3DFEMgraphics() ''refresh the model graphics
    End Sub
    Private Sub TOG_RESFEM_SOIL_NONE_PressedChanged(sender As Object, e As EventArgs) Handles TOG_RESFEM_SOIL_NONE.Click, TOG_RESFEM_SOIL_SZZ.Click, TOG_RESFEM_SOIL_SYY.Click, TOG_RESFEM_SOIL_Sxx.Click, TOG_RESFEM_SOIL_TYZ.Click, TOG_RESFEM_SOIL_txx.Click, TOG_RESFEM_SOIL_TYY.Click, TOG_RESFEM_SOIL_DX.Click, TOG_RESFEM_SOIL_DYY.Click, TOG_RESFEM_SOIL_DZZ.Click, TOG_RESFEM_SOIL_DTOTAL.Click, TOG_RESFEM3D_SOIL_FAILRAT.Click, TOG_RESFEM3D_SOIL_LOADANGLE.Click
        ' Each toggle's Tag holds its integer result code; CInt fails if a Tag is not numeric.
        Dim chosenvar As Integer = CInt(sender.TAG)
        ' Any non-negative code presses TOG_RESFEM3_U_NoRES; a negative code leaves it unchanged.
        If chosenvar >= 0 Then TOG_RESFEM3_U_NoRES.Pressed = True
        If Not IsNothing(Project3D.systematic3d) Then
            ' The choice is stored only after a calculation has set PostProcesstype to 2;
            ' otherwise the click has no effect. The field is set through the type name, so it is
            ' not tied to one model instance.
            If Project3D.systematic3d.PostProcesstype = 2 Then
                systematicFEMmodel3D.SoilFEMresults = chosenvar
                Update3DFEMgraphics()
            End If
        End If
    End Sub


    Private Sub TOG_RESFEM_BEAMS_PressedChanged(sender As Object, e As EventArgs) Handles TOG_RESFEM3_SUP_NONE.Click, TOG_RESFEM3_SUP_Mxx.Click, TOG_RESFEM3_SUP_Myy.Click, TOG_RESFEM3_SUP_Uxx.Click, TOG_RESFEM3_SUP_DYY.Click, TOG_RESFEM3_SUP_DZZ.Click, TOG_RESFEM3_SUP_rx.Click, TOG_RESFEM3_SUP_ry.Click, TOG_RESFEM3_SUP_rz.Click, TOG_RESFEM3_SUP_AXIAL.Click, TOG_RESFEM3_SUP_Qy.Click, TOG_RESFEM3_SUP_SHEAR_Qz.Click, TOG_RESFEM3_SUP_TORSION.Click
        ' Same pattern as the soil selector, for beam result codes taken from the Tag.
        Dim chosenvar As Integer = CInt(sender.TAG)

        If Not IsNothing(Project3D.systematic3d) Then
            If Project3D.systematic3d.PostProcesstype = 2 Then
                systematicFEMmodel3D.beamFEMresults = chosenvar
                Update3DFEMgraphics()
            End If
        End If
    End Sub

    Private Sub TOG_RESFEM_SLABS_NONE_PressedChanged(sender As Object, e As EventArgs) Handles TOG_RESFEM3_SHELL_NONE.Click, TOG_RESFEM3_SHELL_s11.Click, TOG_RESFEM3_SHELL_s22.Click, TOG_RESFEM3_SHELL_s12.Click, TOG_RESFEM3_SHELL_m11.Click, TOG_RESFEM3_SHELL_m22.Click, TOG_RESFEM3_SHELL_m12.Click, TOG_RESFEM3_SHELL_q1.Click, TOG_RESFEM3_SHELL_q2.Click, TOG_RESFEM3_SHELL_ux.Click, TOG_RESFEM3_SHELL_uy.Click, TOG_RESFEM3_SHELL_uz.Click, TOG_RESFEM3_SHELL_rx.Click, TOG_RESFEM3_SHELL_ry.Click, TOG_RESFEM3_SHELL_rz.Click, TOG_RESFEM3_SHELL_COMB_S.Click, TOG_RESFEM3_SHELL_uxy.Click
        ' Same pattern for shell and slab result codes; the choice applies only when
        ' PostProcesstype is 2.
        Dim chosenvar As Integer = CInt(sender.TAG)
        If Not IsNothing(Project3D.systematic3d) Then
            If Project3D.systematic3d.PostProcesstype = 2 Then
                systematicFEMmodel3D.SlabFEMresults = chosenvar
                Update3DFEMgraphics()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a new model, meshes it and constructs the staged structural model in that order,
    ''' replacing any previous model and its results.
    ''' </summary>
    Private Sub BTN_FEM3D_GEN_MESH_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_GEN_MESH.Click
        'STEP 0.2 create the object- this initializes the structural model
        Project3D.systematic3d = New systematicFEMmodel3D(Project3D, True, True)

        'STEP 0.3 perform tet mesh generation
        Project3D.systematic3d.GenerateMesh()

        'STEP 0.2.1  generate the linear stage structural model (multi stage analysis)
        Project3D.systematic3d.ConstructModel()
        ' Setting 1 marks a meshed model, so the calculation reuses this mesh instead of
        ' rebuilding it.
        Project3D.systematic3d.PostProcesstype = 1
        Update3DFEMgraphics() ''refresh the model graphics
        ' Soil nodes count 3 DOFs and all other nodes 6. For example, 1000 soil nodes among 1200
        ' nodes gives 1000*3 + 200*6 = 4200.
        MsgBox("number Of DOFs: " + (Project3D.systematic3d.soilNodes.Count * 3 + (Project3D.systematic3d.Nodes.Count - Project3D.systematic3d.soilNodes.Count) * 6).ToString, MsgBoxStyle.OkOnly, MyProgName + ": Mesh generation completed")


    End Sub

    Private Sub BTN_FEM3D_CALC_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_CALC.Click, SPLT_FEM3D_CALC.ButtonClick


        ' When Enable_FEM3D is off, only the warning is shown and no analysis runs.
        If Not Enable_FEM3D Then
            MsgBox(msgFEM3, MsgBoxStyle.OkOnly, MyProgName & ": Warning")
        Else
            Dim calc3D As New Calculator3D
            ' The database reference is set before anchors and struts are reset; errors from the
            ' reset are ignored, and the calculation continues.
            DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB

            Try
                calc3D.ResetAnchors(Project3D.Anchors3D, Project3D)
                calc3D.ResetStruts(Project3D.Struts3D, Project3D)
            Catch ex As Exception

            End Try

            ' The model is rebuilt only when missing or when PostProcesstype is 0; a mesh made by
            ' the mesh button is reused.
            If IsNothing(Project3D.systematic3d) OrElse Project3D.systematic3d.PostProcesstype = 0 Then
                Project3D.systematic3d = New systematicFEMmodel3D(Project3D, True, True)
                Project3D.systematic3d.GenerateMesh()
                Project3D.systematic3d.ConstructModel()
            End If
            ' One settings entry per stage, as the 3D view adds them, where the view has not been opened.
            For i As Integer = Project3D.FEM3d_stageproperties.Count To Project3D.MaxNumberOfStages
                Project3D.FEM3d_stageproperties.Add(New FEM3D_Stage_properties)
            Next
            ' The model is recorded and analysed, then per-stage parsing is prepared before the
            ' stage loop.
            Project3D.systematic3d.RecordModel()
            Project3D.systematic3d.RunAnalysis(False, False, False)

            Project3D.systematic3d.prepareFor_Parse_DKClasses()
            ' The loop runs from 0 to Nstages inclusive, so IsCalculated needs Nstages+1 entries;
            ' only stages marked as calculated are read, passed and parsed.
            For i = 0 To Project3D.systematic3d.Nstages
                If Project3D.systematic3d.IsCalculated(i) Then
                    Project3D.systematic3d.readResults(i)
                    Project3D.systematic3d.PassGlobalResults(i, False)
                    Project3D.systematic3d.Parse_DkClasses(i)
                End If
            Next

            ' Waler moment amplification runs before wall capacities and the waler, strut and
            ' support checks that follow.
            If Project3D.FEM3D_AdjustWalerMomentsForShearDifferences Then
                WaleSegment.AmplifyResultsForShearDiffFEM3D(Project3D)
            End If

            ''this sets wall results at 3d level
            WallPerimeterResultGenerator.CalculateCapacitieisForAllWallSegs3D(Project3D, -1)


            ''this sets structural wall checks
            CalculateWalerStrutFEM3Dchecks(Project3D)


            ''this sets structural support element checks
            DeepCalculator.SupportElementGroupsPerformCapFEM3D(Project3D)


            ' The current stage is re-read so the post-processed view shows it. Both branches set
            ' PostProcesstype to 2, so result toggles become active even when the current stage
            ' was not analysed.
            If Project3D.systematic3d.IsCalculated(Project3D.StageNumber) Then
                Project3D.systematic3d.readResults(Project3D.StageNumber)
                Project3D.systematic3d.PassGlobalResults(Project3D.StageNumber, False)
                Project3D.systematic3d.update3DFEMpost(Project3D.StageNumber)
                Project3D.systematic3d.PostProcesstype = 2

            Else
                Project3D.systematic3d.update3DFEMpost(Project3D.StageNumber)
                Project3D.systematic3d.PostProcesstype = 2
                MsgBox("Current Stg " + Project3D.StageNumber.ToString + " Not analyzed.")
            End If

            'this conducts a damage assesment calculation ns
            If Project3D.HasFEM3Dresults Then
                Try
                    If Project3D.HasStructureForDamageAssesmentFEM3D And Enable_BuildingDamage Then
                        Project3D.systematic3d.SetStrainsFEM3DallBuildings(Project3D.Buildings, Project3D.systematic3d.IsCalculated)
                        Project3D.systematic3d.ResetUtilityDisplacemenstForInitialStage(Project3D, Project3D.systematic3d.IsCalculated)
                        PerformDamageAssesmentCalcs(False) ''this should update charts without case summary
                    End If
                Catch ex As Exception

                End Try

            End If

            Dim newrecord As New FRM_Frame3Dsummary(True)

            ' Result tab items are refreshed for the current design section and its current stage.
            ExamineResultTabItems(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).StageCur)

            ' IsCalculated is passed to ArraySetVal with 0 only after every result above has been
            ' read from it.
            If RunsDX > 0 Then
                Mod_Math.ArraySetVal(Project3D.systematic3d.IsCalculated, 0)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs waler, strut and anchor stress checks from a Boolean copy of IsCalculated.
    ''' Frame3DisCalculated is set only when all checks finish; any error is shown to the user
    ''' instead.
    ''' </summary>
    Private Sub CalculateWalerStrutFEM3Dchecks(ByRef p3 As Project3D_Deep)
        Try
            If p3.systematic3d Is Nothing Then Return
            Dim lista As New List(Of Boolean)
            For i = 0 To p3.systematic3d.IsCalculated.GetUpperBound(0)
                lista.Add(p3.systematic3d.IsCalculated(i))
            Next
            ' Waler checks use DesignSections(0), so at least one design section must exist.
            Calculator3D.CalculateStressChecksOnWalers(p3.WaleSegments, p3.DesignSections(0), p3, True, lista)
            '' ''calculate sstress checks on stuts 
            Calculator3D.CalculateStressChecksOnStruts(p3.Struts3D, p3.WaleSegments, p3.DesignSections, p3.WallPerimeters, p3, lista)
            ' Anchor reactions are made positive before the anchor stress checks use them.
            Calculator3D.SetAnchorReactionsToPositive(p3.Anchors3D)
            Calculator3D.CalculateStressChecksOnAnchors(p3.Anchors3D, p3)
            p3.Frame3DisCalculated = True

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": Error calculating waler and strut structural capacities")
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates from an existing model and returns silently when there is none.
    ''' </summary>
    Private Sub BTN_FEM3D_CALC_FROM_LAST_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_CALC_FROM_LAST.Click
        If IsNothing(Project3D.systematic3d) Then Return
        If Project3D.systematic3d.PostProcesstype = 0 Then
            ' A model with PostProcesstype 0 is rebuilt with both flags False, unlike the True
            ' flags used by the full calculation.
            Project3D.systematic3d = New systematicFEMmodel3D(Project3D, False, False)
            Project3D.systematic3d.GenerateMesh()
            Project3D.systematic3d.ConstructModel()
        End If
        ' Unlike the full calculation, this path has no Enable_FEM3D check, no anchor and strut
        ' reset, no waler amplification, no support group or damage checks, and no summary.
        Project3D.systematic3d.RecordModel()
        Project3D.systematic3d.RunAnalysis(False, False, False)
        Project3D.systematic3d.prepareFor_Parse_DKClasses()
        For i = 0 To Project3D.systematic3d.Nstages
            If Project3D.systematic3d.IsCalculated(i) Then
                Project3D.systematic3d.readResults(i)
                Project3D.systematic3d.PassGlobalResults(i, False)
                Project3D.systematic3d.Parse_DkClasses(i)
            End If
        Next
        ''this sets wall results at 3d level
        WallPerimeterResultGenerator.CalculateCapacitieisForAllWallSegs3D(Project3D, -1)
        ''this sets structural wall checks
        CalculateWalerStrutFEM3Dchecks(Project3D)

        ' As in the full calculation, PostProcesstype becomes 2 whether or not the current stage
        ' was analysed.
        If Project3D.systematic3d.IsCalculated(Project3D.StageNumber) Then
            Project3D.systematic3d.readResults(Project3D.StageNumber)
            Project3D.systematic3d.PassGlobalResults(Project3D.StageNumber, False)
            Project3D.systematic3d.update3DFEMpost(Project3D.StageNumber)
            Project3D.systematic3d.PostProcesstype = 2
        Else
            Project3D.systematic3d.update3DFEMpost(Project3D.StageNumber)
            Project3D.systematic3d.PostProcesstype = 2
            MsgBox("Current Stg " + Project3D.StageNumber.ToString + " Not analyzed.")
        End If

    End Sub


    Private Sub TOG_FEM3D_SHOW_DEFORMED_PressedChanged(sender As Object, e As EventArgs) Handles TOG_FEM3D_SHOW_DEFORMED.Click
        If IsNothing(Project3D.systematic3d) Then Return
        ' Has no effect before a model exists; otherwise the view is redrawn with the new
        ' deformation flag.
        Project3D.systematic3d.ShowDeform = TOG_FEM3D_SHOW_DEFORMED.Pressed
        Update3DFEMgraphics()
    End Sub

    Private Sub BTN_LAGGING_ARCHING_Click(sender As Object, e As EventArgs) Handles BTN_LAGGING_ARCHING.Click
        Dim dsIndexy = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' The lagging options form works on the parent design section.
        Dim LaggingArchingLinkFRM As New FRM_SPTC_LaggingOPTS(Project3D.DesignSections(dsIndexy))
    End Sub

    Private Sub TOG_FEM3U_DesignSection_Clicked(sender As Object, e As EventArgs) Handles TOG_FEM3U_Drained.Click, TOG_FEM3U_DEFAULT.Click, TOG_FEM3U_UNDRAINED.Click, TOG_FEM3U_DesignSection.Click

        Try
            Dim instage = Project3D.StageNumber
            ' The Tag code is stored for the current stage only. Any exception, such as a
            ' StageNumber outside the list, is swallowed and leaves the setting unchanged.
            Dim chosen = CInt(sender.Tag)
            Project3D.FEM3d_stageproperties(instage).UndrainedAnalysis = chosen
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TOG_FEM3D_HYD_PressedChanged(sender As Object, e As EventArgs) Handles TOG_FEM3D_HYD.Click, TOG_FEM3D_FLOW.Click
        Try
            Dim instage = Project3D.StageNumber
            Dim chosen = CInt(sender.Tag)
            ' Same rule as the drainage toggles: the current stage's water setting changes, or
            ' nothing changes on error.
            Project3D.FEM3d_stageproperties(instage).WaterAnalysis = chosen

        Catch ex As Exception
            '''any Errors don't change hydrulic analysis config
        End Try
    End Sub

    Private Sub TOG_TUNNELRES_SMOOTH_Click(sender As Object, e As EventArgs) Handles TOG_TUNNELRES_SMOOTH.Click
        ' The smoothing flag is set on the drawing type, so it affects every 2D tunnel result
        ' drawing after the refresh.
        MOD_DrawDeepEX2D.DrawDeepEX2D.SmoothArcTunnelFEMresults = TOG_TUNNELRES_SMOOTH.Pressed
        refreshViews()
    End Sub

    Private Sub BTN_FEM3D_ADD_STAGE_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_ADD_STAGE.Click
        ' A matching stage tab is appended to each open 3D view. Its title uses the count before
        ' adding, so a view with 3 tabs gets "Stage 3".
        Project3D.AddStage()
        For Each tp As TabPage In TabControlDesignSection.TabPages
            If tp.Text = "3D FEM view" Then
                Dim frmfem As FRM_3DFEM = tp.Controls.Item(0)
                'add stage tab
                frmfem.TBC_Stages.TabPages.Add(New TabPage("Stage " + frmfem.TBC_Stages.TabCount.ToString))
            End If
        Next
    End Sub

    Private Sub BTN_FEM3D_DELETESTAGE_Click(sender As Object, e As EventArgs) Handles BTN_FEM3D_DELETESTAGE.Click
        Dim nStageToDel = Project3D.StageNumber
        Dim strrmsg As String = "This action will permanently delete stage " & nStageToDel.ToString
        strrmsg += vbCrLf & "Would you like to proceed?"

        ' Declining returns before the project or any view is changed.
        If MsgBox(strrmsg, MsgBoxStyle.YesNo, MyProgName + ": Delete stage?") = MsgBoxResult.Yes Then
            Project3D.DeleteStage(nStageToDel)
        Else
            Return
        End If

        For Each tp As TabPage In TabControlDesignSection.TabPages
            If tp.Text = "3D FEM view" Then
                Dim frmfem As FRM_3DFEM = tp.Controls.Item(0)
                ' The tab at the deleted stage's index is removed, so stage tabs stay aligned with
                ' the remaining stages.
                frmfem.TBC_Stages.TabPages.RemoveAt(nStageToDel)
            End If
        Next
    End Sub

End Class
End Namespace
