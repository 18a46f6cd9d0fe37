' Connects ribbon and menu buttons on the main form to the shared Project3D model, acting on the
' design section chosen by nDesignSection and, for most settings, on its parent from
' GetMyDSparent. Imports read GeoBase borings, soils, CPT and SPT logs into temporary lists and
' merge them by name into the project, or hand shape-file data to the open plan view. The
' dynamic-results controls move through time steps with a timer and a combo box whose
' SelectedIndexChanged handler does the actual update. Most handlers change project state and then
' call refreshViews, and several first call ExamineAllLinks on the parent section.
Imports DEEPEX2014.Reports

Imports System.IO
Imports System
Imports System.Diagnostics
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math

Imports Clipper2Lib

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region "import"

    'GEOBASE 
    Private Sub PressButtonToLoadFromGeobase( _
          ByVal sender As System.Object, ByVal e As System.EventArgs) _
          Handles TOG_TRANSPORT_None.Click

        ' Reads a GeoBase file into four temporary lists, finds which imported items share a name
        ' with existing project items, optionally replaces those, then appends the rest.
        Dim dlg As New OpenFileDialog

        Dim strFileName As String = ""
        dlg.Title = "Open File Dialog"
        dlg.InitialDirectory = "C:\"
        dlg.Filter = "All files (*.*)|*.GEOB|All files (*.*)|*.GEOB"
        dlg.FilterIndex = 2
        dlg.RestoreDirectory = True

        ' If the dialog is cancelled the name stays empty, nothing is read, all four lists stay
        ' empty, and every loop below runs zero times.
        If dlg.ShowDialog() = DialogResult.OK Then strFileName = dlg.FileName
        '
        'read exisitng info 
        Dim Pro_Borings As New List(Of Boring)
        Dim Pro_Soils As New List(Of Soil)
        Dim Pro_SPT_Log As New List(Of SPT_Record)
        Dim Pro_CPT_Log As New List(Of CPTlog)
        If strFileName <> "" Then
            Dim ImportAll As Boolean = True
            ' ImportAll is passed as True, and the four lists are filled by the reader in the
            ' order borings, soils, CPT logs, SPT logs.
            Call XML_DeepEX_Save.ReadBoringsFromGeobaseXML(strFileName, ImportAll, Pro_Borings, Pro_Soils, Pro_CPT_Log, Pro_SPT_Log)
        End If
        'get CPT IMOPORTED NAME LOCATediN ARRAY
        Dim TheCurrentCPTlogs As New List(Of Integer) 'ARRAY IN Project3D.CPTlogs of imported names
        ' The list holds indices into the imported Pro_CPT_Log list, not into Project3D.CPTlogs;
        ' an index is added once for every existing log with the same name.
        For j = 0 To Pro_CPT_Log.Count - 1
            For Each CurCPT In Project3D.CPTlogs
                If Pro_CPT_Log(j).Name = CurCPT.Name Then
                    TheCurrentCPTlogs.Add(j)
                End If
            Next
        Next
        'get SPT IMOPORTED NAME LOCATediN ARRAY
        Dim TheCurrentSPTlogs As New List(Of Integer) 'ARRAY IN Project3D.SPT_Records of imported names
        ' Same matching as for CPT logs: indices into Pro_SPT_Log whose names already exist in
        ' Project3D.SPT_Records.
        For j = 0 To Pro_SPT_Log.Count - 1
            For Each CurSPT In Project3D.SPT_Records
                If Pro_SPT_Log(j).Name = CurSPT.Name Then
                    TheCurrentSPTlogs.Add(j)
                End If
            Next
        Next
        'get soil IMPoRTED NAME LOCATediN ARRAY
        Dim TheCurrentSoils As New List(Of Integer) 'ARRAY IN Project3D.Soils of imported names
        ' Indices into Pro_Soils whose names already exist in Project3D.Soils.
        For j = 0 To Pro_Soils.Count - 1
            For Each Cursoil In Project3D.Soils
                If Pro_Soils(j).Name = Cursoil.Name Then
                    TheCurrentSoils.Add(j)
                End If
            Next
        Next
        'get BOrings IMOPORTED NAME LOCATediN ARRAY
        Dim TheCurrentBorings As New List(Of Integer) 'ARRAY IN Project3D.Borings of imported names
        ' Indices into Pro_Borings whose names already exist in Project3D.Borings.
        For j = 0 To Pro_Borings.Count - 1
            For Each CurBoring In Project3D.Borings
                If Pro_Borings(j).Name = CurBoring.Name Then
                    TheCurrentBorings.Add(j)
                End If
            Next
        Next
        'ask if user wants to replace the conflicting info 
        If TheCurrentBorings.Count > 0 Or TheCurrentSoils.Count > 0 Or TheCurrentCPTlogs.Count > 0 Or TheCurrentSPTlogs.Count > 0 Then
            ' Each count is the number of name matches found above, so the user is asked only when
            ' at least one of the four kinds has a conflict.
            Dim result = MessageBox.Show("There are " & CStr(TheCurrentBorings.Count) & " Borings, " & CStr(TheCurrentSoils.Count) & " Soils, " & CStr(TheCurrentCPTlogs.Count) & " Cpt logs, " & CStr(TheCurrentSPTlogs.Count) & " SPT logs, that conflict with existing information, would you like to replace existing ?", "GeoBase Import", MessageBoxButtons.YesNo)
            ' On Yes, every existing entry whose name equals an imported one is overwritten in
            ' place, keeping its position in the project list; on No, the conflicting imported
            ' items are dropped, because the add loops below skip them either way.
            If result = Windows.Forms.DialogResult.Yes Then
                'reaplce old bornigs end soil informaitno with new ocne. 
                For Each NewBorings In Pro_Borings
                    For iCur = 0 To Project3D.Borings.Count - 1
                        If NewBorings.Name = Project3D.Borings(iCur).Name Then
                            Project3D.Borings(iCur) = NewBorings
                        End If
                    Next
                Next
                For Each NewSoil In Pro_Soils
                    For iCur = 0 To Project3D.Soils.Count - 1
                        If NewSoil.Name = Project3D.Soils(iCur).Name Then
                            Project3D.Soils(iCur) = NewSoil
                        End If
                    Next
                Next
                'cpts and spts
                For Each NewCPT In Pro_CPT_Log
                    ' CPT logs are replaced the same way as borings and soils, matched only by
                    ' Name.
                    For iCur = 0 To Project3D.CPTlogs.Count - 1
                        If NewCPT.Name = Project3D.CPTlogs(iCur).Name Then
                            Project3D.CPTlogs(iCur) = NewCPT
                        End If
                    Next
                Next
                ' SPT records are replaced by name in the same way.
                For Each NewSPT In Pro_SPT_Log
                    For iCur = 0 To Project3D.SPT_Records.Count - 1
                        If NewSPT.Name = Project3D.SPT_Records(iCur).Name Then
                            Project3D.SPT_Records(iCur) = NewSPT
                        End If
                    Next
                Next
            End If
        End If
        'import everything else
        'loop thougext every Pro_xxx and check if it is aready in TheCurrentXXX
        'boring first 
        For NewBM = 0 To Pro_Borings.Count - 1
            ' Cont becomes 1 when this imported index was recorded as a name conflict. For
            ' example, importing borings A, B, C into a project that has B gives TheCurrentBorings
            ' = {1}, so only A and C are appended, at the end of the list.
            Dim Cont As Integer = 0
            For Each TheCurBoring In TheCurrentBorings
                If NewBM = TheCurBoring Then
                    Cont = 1
                End If
            Next
            If Cont = 0 Then
                'not present in Pro_XXXX ADD
                Project3D.Borings.Add(Pro_Borings(NewBM))
            End If
        Next
        'SOILS
        For NewBM = 0 To Pro_Soils.Count - 1
            ' Soils use the same conflict check, so only soils with new names are appended.
            Dim Cont As Integer = 0
            For Each TheCurSoil In TheCurrentSoils
                If NewBM = TheCurSoil Then
                    Cont = 1
                End If
            Next
            If Cont = 0 Then
                'not present in Pro_XXXX ADD
                Project3D.Soils.Add(Pro_Soils(NewBM))
            End If
        Next
        'CPT
        For NewBM = 0 To Pro_CPT_Log.Count - 1
            ' CPT logs with new names are appended; conflicting ones were either replaced above or
            ' discarded.
            Dim Cont As Integer = 0
            For Each TheCurCPT In TheCurrentCPTlogs
                If NewBM = TheCurCPT Then
                    Cont = 1
                End If
            Next
            If Cont = 0 Then
                'not present in Pro_XXXX ADD
                Project3D.CPTlogs.Add(Pro_CPT_Log(NewBM))
            End If
        Next
        'SPT
        For NewBM = 0 To Pro_SPT_Log.Count - 1
            ' SPT logs with new names are appended after the existing records.
            Dim Cont As Integer = 0
            For Each TheCurSPT In TheCurrentSPTlogs
                If NewBM = TheCurSPT Then
                    Cont = 1
                End If
            Next
            If Cont = 0 Then
                'not present in Pro_XXXX ADD
                Project3D.SPT_Records.Add(Pro_SPT_Log(NewBM))
            End If
        Next

    End Sub


    Private Sub BTN_ImportUtilitiesShapeFile_Click(sender As Object, e As EventArgs) Handles BTN_ImportUtilitiesShapeFile.Click
        ' Utility lines are imported with option 1 and subway lines with option 0; the value is
        ' passed unchanged to the shape-file importer.
        LaunchShapeImport(Project3D.UtilityLines, 1)
    End Sub

    Private Sub BTN_ImportSubwayLinesShapeFiles_Click(sender As Object, e As EventArgs) Handles BTN_ImportSubwayLinesShapeFiles.Click
        LaunchShapeImport(Project3D.SubwayLines, 0)
    End Sub

    ''' <summary>
    ''' L is the project list the shapes are added to. The import needs a map reference and an open
    ''' "Project Plan" tab hosting the plan form.
    ''' </summary>
    Private Sub LaunchShapeImport(ByRef L As List(Of SubwayAlignment), ByVal OptAskUtilTyp As Integer)
        ' With no map source set, the method returns without importing, without a message and
        ' without refreshing views.
        If Project3D.MapRef.MapSourceType = MapSources.NoMap Then Exit Sub
        Dim MapOpen As Boolean
        For Each pg As System.Windows.Forms.TabPage In TabControlDesignSection.TabPages
            If pg.Text = "Project Plan" Then
                ' The import runs against the first control on the plan tab; Exit For leaves only
                ' this inner loop, so a second tab with the same text would run the import again.
                For Each FRM As FRM_DrawPlanNew In pg.Controls
                    ImportShapeFilesToDeepEX.ImportShapeFileLatLongToProject(L, Project3D, FRM, OptAskUtilTyp)
                    MapOpen = True
                    Exit For
                Next
            End If
        Next
        If MapOpen = False Then
            MsgBox("Map view must be open", MsgBoxStyle.OkOnly, MyProgName & ": Notification")
        End If

        ' Views are refreshed even when no plan tab was found and nothing was imported.
        refreshViews()
    End Sub

#End Region

#Region "Ribbon"

    ''' <summary>
    ''' Toggles playback of the time-step list. Playback starts only if the selection is not already
    ''' on the last step, and advances one step every 100 ms through VideoTimer_Tick.
    ''' </summary>
    Private Sub BTN_dynamicPausePlay_Click(sender As Object, e As EventArgs) Handles BTN_dynamicShowAnalysis.Click
        If DynVideoPause Then
            If CBX_dynamicTimestepView.SelectedIndex < CBX_dynamicTimestepView.Items.Count - 1 Then
                VideoTimerdyn.Interval = 100
                DynVideoPause = False
                VideoTimerdyn.Start()
            End If

        Else
            ' Pausing stops the timer but keeps the selected step, so a later press resumes from
            ' there.
            VideoTimerdyn.Stop()
            DynVideoPause = True
        End If
    End Sub

    Private Sub BTN_timeDomainResults_Click(sender As Object, e As EventArgs) Handles BTN_timeDomainResults.Click
        Dim f As New FRM_timeDomainResults
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each tick stores the next step index on the current stage and moves the combo selection,
    ''' which also raises CBX_dynamicTimestepView_SelectedIndexChanged and redraws the views.
    ''' </summary>
    Private Sub VideoTimer_Tick(sender As System.Object, e As System.EventArgs) Handles VideoTimerdyn.Tick
        ' The selection advances only while it is before the last step.
        If CBX_dynamicTimestepView.SelectedIndex < CBX_dynamicTimestepView.Items.Count - 1 Then
            Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).currentDtIndex = CBX_dynamicTimestepView.SelectedIndex + 1
            CBX_dynamicTimestepView.SelectedIndex = CBX_dynamicTimestepView.SelectedIndex + 1
        End If
        ' The timer stops itself on the last step. DynVideoPause stays False here, so the next
        ' button press runs the stop branch and only the one after restarts playback.
        If CBX_dynamicTimestepView.SelectedIndex = CBX_dynamicTimestepView.Items.Count - 1 Then
            VideoTimerdyn.Stop()
        End If
    End Sub

    Private Sub CBX_dynamicTimestepView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_dynamicTimestepView.SelectedIndexChanged

        Dim myDs As Integer = nDesignSection

        ' The stage index is clamped to 0 to Nstages: StageCur = -1 gives 0, and StageCur = 7 with
        ' Nstages = 5 gives 5.
        Dim CurStage As Integer = Math.Max(0, Math.Min(Project3D.DesignSections(nDesignSection).StageCur, Project3D.DesignSections(nDesignSection).Nstages))
        Project3D.DesignSections(nDesignSection).Stages(CurStage).currentDtIndex = CBX_dynamicTimestepView.SelectedIndex
        ' DynImport is True only while refreshViews runs and is reset right after, so the flag is
        ' set just for this redraw of the chosen time step.
        Project3D.DesignSections(nDesignSection).Stages(CurStage).DynImport = True
        refreshViews()

        Project3D.DesignSections(nDesignSection).Stages(CurStage).DynImport = False

    End Sub

    ''' <summary>
    ''' Rebuilds the time-step list for the current stage and shows the dynamic post-process ribbon
    ''' group only when the parent section's stage uses full time-dependent FEM analysis.
    ''' </summary>
    Public Sub updateDynamicPropertieS()
        CBX_dynamicTimestepView.Items.Clear()

        ' The analysis type is read from the parent section, while the stage index, step count and
        ' step size come from the current section.
        Dim myParent As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        Dim CurStage As Integer = Math.Max(0, Math.Min(Project3D.DesignSections(nDesignSection).StageCur, Project3D.DesignSections(nDesignSection).Nstages))
        If Project3D.DesignSections(myParent).Stages(CurStage).AnalysisType = DsAnalysisType.FEM_Full_Time_Dependent Then
            Ribbon_Dynamic_PostProcess.Visible = True
            For k = 0 To Project3D.DesignSections(nDesignSection).Stages(CurStage).dynaN - 1
                ' Items are labelled with elapsed time, not index: dynaN = 3 and dynaDt = 0.01
                ' give "timestep : 0", "timestep : 0.01", "timestep : 0.02".
                CBX_dynamicTimestepView.Items.Add("timestep : " & k * Project3D.DesignSections(nDesignSection).Stages(CurStage).dynaDt)
            Next

            ' The stored index is capped at the last step so a shorter step list cannot select
            ' past its end. With dynaN = 0 the cap is -1, which leaves no item selected.
            Project3D.DesignSections(nDesignSection).Stages(CurStage).currentDtIndex = Math.Min(Project3D.DesignSections(nDesignSection).Stages(CurStage).currentDtIndex, Project3D.DesignSections(nDesignSection).Stages(CurStage).dynaN - 1)
            ' Setting SelectedIndex raises the SelectedIndexChanged handler, so this call also
            ' stores the index and refreshes the views.
            CBX_dynamicTimestepView.SelectedIndex = Project3D.DesignSections(nDesignSection).Stages(CurStage).currentDtIndex
        Else
            Ribbon_Dynamic_PostProcess.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Switches the parent section's current stage to pseudostatic seismic FEM analysis and
    ''' disables the time-history options button.
    ''' </summary>
    Private Sub BTN_FEM_SEISMIC_PSEUDOSTATIC_Click(sender As Object, e As EventArgs) Handles BTN_FEM_SEISMIC_PSEUDOSTATIC.Click
        Dim myParent As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' Here the stage is clamped with the parent's Nstages, while StageCur comes from the
        ' current section. No links are examined and no views are refreshed.
        Dim CurStage As Integer = Math.Max(0, Math.Min(Project3D.DesignSections(nDesignSection).StageCur, Project3D.DesignSections(myParent).Nstages))
        Project3D.DesignSections(myParent).Stages(CurStage).EQanalysisType = MOD_StageClass.Stage.EQ_analysis_Pseuodostatic '  Quasi-static based pesudostatic 
        Project3D.DesignSections(myParent).Stages(CurStage).AnalysisType = DsAnalysisType.FEM_Pseudostatic
        BTN_FEM_Seismic_Mode.Text = "FEM Seismic method: Pseudostatic"
        BTN_FEM_THoptions.Enabled = False
    End Sub

    ''' <summary>
    ''' Switches the parent's stage to time-history seismic analysis, and offers the stage FEM
    ''' options and then the excitation options when the stage is not yet set up for it.
    ''' </summary>
    Private Sub BTN_FEM_SEISMIC_TIMEHISTORY_Click(sender As Object, e As EventArgs) Handles BTN_FEM_SEISMIC_TIMEHISTORY.Click
        Dim CurStage As Integer = Math.Max(0, Math.Min(Project3D.DesignSections(nDesignSection).StageCur, Project3D.DesignSections(nDesignSection).Nstages))
        Dim myParent As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Project3D.DesignSections(myParent).Stages(CurStage).EQanalysisType = MOD_StageClass.Stage.EQ_analysis_TimeHistory ' Time history 
        BTN_FEM_Seismic_Mode.Text = "FEM Seismic method: Time History"
        BTN_FEM_THoptions.Enabled = True
        If Project3D.DesignSections(myParent).Stages(CurStage).AnalysisType <> DsAnalysisType.FEM_Full_Time_Dependent Then
            Dim Ans = MsgBox("The stage analysis type is not selected as 'time history'. Do you want to edit stage FEM options? ", MsgBoxStyle.OkCancel, MyProgName & ": Options")
            If Ans = MsgBoxResult.Ok Then
                ' The form is only constructed here; its own constructor handles any display and
                ' editing of the stage options.
                Dim f As New FRM_FEM_ARC_LENGTH(myParent, CurStage, True)
            End If
            ' The analysis type is read again after the options form, so the excitation prompt
            ' appears only if the stage now uses full time-dependent analysis.
            If Project3D.DesignSections(myParent).Stages(CurStage).AnalysisType = DsAnalysisType.FEM_Full_Time_Dependent Then
                ' The user is prompted when neither the x nor the z excitation flag is set.
                If Not Project3D.DesignSections(nDesignSection).Stages(CurStage).UseEQx And Not Project3D.DesignSections(myParent).Stages(CurStage).UseEQz Then
                    Ans = MsgBox("Excitations have not been enabled. Do you want to edit the time history options (recommended)?", MsgBoxStyle.OkCancel, MyProgName & ": Options")
                    If Ans = MsgBoxResult.Ok Then
                        Dim f As New FRM_FEMearthquakeOptions
                        f.ShowDialog()
                    End If
                End If
            End If
        End If
        ' Links are examined and views refreshed on every path, whether or not the user opened any
        ' option form.
        Call ExamineAllLinks(myParent, Project3D.DesignSections)
        refreshViews()
    End Sub

    Private Sub BTN_FEM_THoptions_Click(sender As Object, e As EventArgs) Handles BTN_FEM_THoptions.Click
        Dim f As New FRM_FEMearthquakeOptions
        f.ShowDialog()
    End Sub
#End Region

#Region "Input Tab"


    ''' <summary>
    ''' Constructing the soils import form is the whole import step; views are refreshed once it
    ''' returns.
    ''' </summary>
    Private Sub BTN_ImportSoils_Click(sender As Object, e As EventArgs) Handles BTN_ImportSoils.Click
        Dim f As New FRM_SoilsImport
        refreshViews()
    End Sub

    Private Sub BTN_ExportSoilsBorings_Click(sender As Object, e As EventArgs) Handles BTN_ExportSoilsBorings.Click
        'NOT IMPLAMENTED
    End Sub
#End Region

#Region "Analysis Tab"

    Private Sub TOG_IgnoreHoopAction_click(sender As Object, e As EventArgs) Handles TOG_IgnoreHoopAction.Click
        Dim myParent As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' The flag is stored on the parent section; both the current section and its parent are
        ' then passed to ResetCalculatedDesignSection before the redraw.
        Project3D.DesignSections(myParent).IgnoreWallHoopAction = TOG_IgnoreHoopAction.Pressed
        ResetCalculatedDesignSection(Project3D.DesignSections(nDesignSection), False)
        ResetCalculatedDesignSection(Project3D.DesignSections(myParent), False)
        refreshViews()
    End Sub

    Private Sub BTN_ImportBuildingsFromDxf_Click(sender As Object, e As EventArgs) Handles BTN_ImportBuildingsFromDxf.Click
        ExtrudedStructure.ImportFromDXF(Project3D)
        refreshViews()
    End Sub

    Private Sub BTN_LaunchCadmapper_Click(sender As Object, e As EventArgs) Handles BTN_LaunchCadmapper.Click
        Try
            Dim url As String
            url = "http://www.cadmapper.com"
            ' The website is opened in the default browser and the DXF import starts right away.
            ' An exception from either step is shown in full, and then the views are not
            ' refreshed.
            Process.Start(url)
            ExtrudedStructure.ImportFromDXF(Project3D)
            refreshViews()
        Catch ex As Exception
            MsgBox("Error could not launch website " & ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Could not launch website")
        End Try
    End Sub

    Private Sub TOG_TreatWallAsLagging_Click(sender As Object, e As EventArgs) Handles TOG_TreatWallAsLagging.Click
        ' The pressed state is read before the prompt and is the value applied, whatever the user
        ' answers.
        Dim TurnOn As Boolean = TOG_TreatWallAsLagging.Pressed
        Dim mainSection As Integer
        Dim CommandType As Integer = -1
        Try
            mainSection = ModMain.nDesignSection
            mainSection = GetMyDSparent(Project3D.DesignSections, mainSection)
            Dim CUrrentstage As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Dim seepStratNumber As Integer = 0
            seepStratNumber = CHK_UseWall.SelectedIndex

            seepStratNumber = Math.Max(seepStratNumber, 0)

            Dim strQuestion As String = lstr(5123)
            Dim strTitle As String = lstr(5124)
            Dim MsgBoxResult As Microsoft.VisualBasic.MsgBoxResult
            Dim IncludeNonWallStages As Boolean = False
            ' The localized Yes/No answer decides whether the command also applies to stages
            ' without a wall.
            MsgBoxResult = MsgBox(strQuestion, MsgBoxStyle.YesNo, strTitle)
            If MsgBoxResult = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                IncludeNonWallStages = True
            End If
            ' The project is backed up before the command is applied, so the state before the
            ' change is saved even if the command then fails.
            MyBackUp.BackUpProject(Project3D, 1, Nothing)
            CommandType = 83
            ' Command 83 is applied to the parent section from the current section's StageCur.
            DeepCommandCenter.Apply_CalculationCommand(Project3D.DesignSections(mainSection), CUrrentstage, CommandType, TurnOn, 0, IncludeNonWallStages, True, 0, 0)
        Catch ex As Exception
            MsgBox("Could not apply the command: " & ex.Message, MsgBoxStyle.OkOnly, MyProgName & ": Error")
        End Try
        ' This runs outside the Try, so links are examined and views refreshed even when the
        ' command raised an error.
        Call ExamineAllLinks(mainSection, Project3D.DesignSections)
        refreshViews()
    End Sub

    Private Sub TogDrawSoilReinfOnWall_PressedChanged(sender As Object, e As EventArgs) Handles TogDrawSoilReinfOnWall.Click
        ' Only the pressed state is forwarded, under the named command key; the command manager
        ' does the drawing work.
        DeepCommandManager.PushButton("PushAddSoilReinforcementOnWall", TogDrawSoilReinfOnWall.Pressed)
    End Sub

    Private Sub SplitButton1_ButtonClick(sender As Object, e As EventArgs) Handles SplitButton1.ButtonClick
        Dim mainds As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim MainStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Try
            ' The options form edits the parent section at the current section's stage; the
            ' handler does not refresh the views itself.
            Dim frm As New FRM_SoilReinfAnalysisOpts(Project3D.DesignSections(mainds), MainStage, -1)
            ' Links are examined only when the form returns values. Any exception from the form is
            ' reported to the user.
            If frm.GetVals = True Then
                ExamineAllLinks(mainds, Project3D.DesignSections)
            End If
        Catch ex As Exception
            MsgBox("Could not apply the soil reinforcement options: " & ex.Message, MsgBoxStyle.OkOnly, MyProgName & ": Error")

        End Try
    End Sub

    Private Sub TOG_GRAV_HIGH_FS_ROT_Click(sender As Object, e As EventArgs) Handles TOG_GRAV_HIGH_FS_ROT.Click
        'INTERFACE WITH MODULE
        Dim TheDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim TheStg As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim DoPress As Boolean = TOG_GRAV_HIGH_FS_ROT.Pressed
        ' The toggle state is applied to the parent section at the current stage; the final True
        ' argument is passed as given to the command center.
        DeepCommandCenter.ApplyGravityWallHighFSbearingLimits(Project3D.DesignSections, TheDS, DoPress, TheStg, True)
        refreshViews()
    End Sub

#End Region

#Region "GravityAnalysis"

    Private Sub TOG_GRV_SUP_0_Click(sender As Object, e As EventArgs) Handles TOG_GRV_SUP_0.Click, TOG_GRV_SUP_1.Click, TOG_GRV_SUP_2.Click
        Dim TheDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim TheStg As Integer = Project3D.DesignSections(nDesignSection).StageCur
        ' The three support toggles share this handler; each button's Tag picks the method and
        ' must convert to an Integer, or the late-bound conversion fails.
        Dim AnalysisMethod As Integer = sender.Tag
        DeepCommandCenter.ApplyGravityWallFSrotMethod(Project3D.DesignSections, TheDS, AnalysisMethod, TheStg, True)
        refreshViews()
    End Sub

    Private Sub TOG_MSE_SLIDE_0_PressedChanged(sender As Object, e As EventArgs) Handles TOG_MSE_SLIDE_0.Click, TOG_MSE_SLIDE_1.Click
        Dim TheDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim TheStg As Integer = Project3D.DesignSections(nDesignSection).StageCur
        ' The sliding method comes from the clicked toggle's Tag, converted to Integer in the same
        ' way as for the gravity supports.
        Dim AnalysisMethod As Integer = sender.Tag
        DeepCommandCenter.ApplyMSEFSslidingMethod(Project3D.DesignSections, TheDS, AnalysisMethod, TheStg, True)
        refreshViews()
    End Sub

    Private Sub TOG_MSE_BEARING_0_CLick(sender As Object, e As EventArgs) Handles TOG_MSE_BEARING_0.Click, TOG_MSE_BEARING_1.Click
        Dim TheDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim TheStg As Integer = Project3D.DesignSections(nDesignSection).StageCur
        ' The bearing method is taken from the Tag of whichever of the two toggles was clicked.
        Dim AnalysisMethod As Integer = sender.Tag
        DeepCommandCenter.ApplyMSEFSbearingMethod(Project3D.DesignSections, TheDS, AnalysisMethod, TheStg, True)
        refreshViews()
    End Sub

    Private Sub TOG_GRAVITY_AVERAGE_BEARING_STRESS_PressedChanged(sender As Object, e As EventArgs) Handles TOG_GRAVITY_AVERAGE_BEARING_STRESS.Click
        'CALL INTERFACE MODULE
        Dim TheDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim TheStg As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim DoPress As Boolean = TOG_GRAVITY_AVERAGE_BEARING_STRESS.Pressed
        ' The average bearing stress toggle state is passed for the parent section and current
        ' stage.
        DeepCommandCenter.ApplyGravityBearingStressMethodMultSupports(Project3D.DesignSections, TheDS, DoPress, TheStg, True)
        refreshViews()
    End Sub


#End Region

    Private Sub BTN_EXTR_STR_REGEN_WALLS_Click(sender As Object, e As EventArgs) Handles BTN_EXTR_STR_REGEN_WALLS.Click
        ' Only structures without walls are rebuilt, with normals, then clear heights, then walls,
        ' in that order; structures that already have walls are left as they are, and the views
        ' are not refreshed here.
        For Each ClT In Project3D.ExtrudedStructures
            If ClT.Walls.Count = 0 Then
                ClT.CalculateNormals()
                ClT.GenerateTriangleClearHeights()
                ClT.GenerateExtudedWalls(Project3D.GeneralInfo)
            End If
        Next
    End Sub

    Private Sub TOG_Draw_PointsOfInterest_PressedChanged(sender As Object, e As EventArgs) Handles TOG_Draw_PointsOfInterest.Click
        ' The project flag follows the toggle state before the redraw.
        Project3D.Draw_PointsOfInterest = TOG_Draw_PointsOfInterest.Pressed
        refreshViews()
    End Sub
    Private Sub BTN_ConsequenceLevel_Click(sender As Object, e As EventArgs) Handles BTN_ConsequenceLevel.Click
        Dim mainDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim Frm As New FRM_ConsequenceFactors(Project3D.DesignSections(mainDS), mainDS)
        ' Links are examined and views redrawn only when the form reports accepted values.
        If Frm.GetVals = True Then
            ExamineAllLinks(mainDS, Project3D.DesignSections)
            refreshViews()
        End If
    End Sub

    Private Sub TXT_ViewHeight_ValueChanged(sender As Object, e As EventArgs) Handles TXT_ViewHeight.ValueChanged
        ' The height is kept at least 0.1, so an entry of 0 is stored as 0.1.
        Project3D.ViewingHeight = Math.Max(CDbl(TXT_ViewHeight.Value), 0.1)
        refreshViews()
    End Sub

    Private Sub TOG_DRAW_STONE_COLUMN_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DRAW_STONE_COLUMN.Click
        ' The pressed state is read late-bound from sender and forwarded under the stone-column
        ' command key.
        DeepCommandManager.PushButton("PushDrawStoneColumn", sender.Pressed)
    End Sub

End Class
End Namespace
