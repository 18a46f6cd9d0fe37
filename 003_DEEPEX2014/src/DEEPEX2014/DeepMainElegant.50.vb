' Handles the main form's ribbon clicks for one part of the program: a slope stability run on the
' current design section, a model integrity check over all sections, toggles that queue
' soil-interaction and wall-reinforcement calculation commands, result-axis settings, trench
' stability result tabs, soil reinforcement and MSE wall drawing and erasing, and batch regression
' runs over folders of .DEEP files. Most editing handlers resolve the section to change through
' GetMyDSparent, write to Project3D, and then call ExamineAllLinks, refreshViews and Invalidate,
' often after swallowing any exception. The batch routines open each file, run
' CalculateAllT_FromDEEP and write the summary table into .BATCH files as records framed by
' <START> and <END>; BTN_CompareBatchFiles later compares two such files. Show_AnalysisSummary is
' cleared for the length of a batch run and set back to True when it finishes or is cancelled.
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form

    Private Sub BTN_SlopeCalculate_Click(sender As Object, e As EventArgs) Handles BTN_SlopeCalculate.Click
        Dim myScratchWriter As New ScratchWriter
        ' The scratch file is opened before the Try, so the CloseFile below always has a file to
        ' close, whichever branch runs.
        myScratchWriter.StartFile(nDesignSection)
        Try
            Dim As00_str01 As String, As00_str02 As String
            ' Or evaluates both operands, so the current stage is indexed even when the section as
            ' a whole is already known to be uncalculated. If either flag is False, no analysis
            ' runs and only the lstr(5211)/lstr(5212) message is shown.
            If (Not Project3D.DesignSections(nDesignSection).IsCalculated) Or (Not Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated) Then
                As00_str01 = lstr(5211)
                As00_str02 = lstr(5212)
            Else
                Dim DoPerformSliding As New SlidingSurface
                If Not myScratchWriter Is Nothing Then myScratchWriter.WriteMSG("SLOPE STABILITY ANALYSIS PERFORMED ONLY IN THIS ANALYSIS FOR DESIGN SECTION " & nDesignSection)
                ' Runs the analysis for the section's current stage only. The form that
                ' tabFormHash maps to the selected tab and the scratch writer are passed in, so
                ' its messages go to the file opened above.
                DoPerformSliding.CalculateForOneStage(Project3D.DesignSections(nDesignSection).StageCur, Project3D.DesignSections(nDesignSection), TXT_Anal_PRG, tabFormHash(TabControlDesignSection.SelectedTab), myScratchWriter, False, Project3D)
                ' The critical rotational factor of safety is shown rounded to three places, so
                ' 1.23456 is displayed as 1.235.
                As00_str01 = lstr(5213) & Math.Round(Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).SLPcrit.FSrot, 3)
                As00_str02 = lstr(5214)
            End If
            MsgBox(As00_str01, , As00_str02)
            ' These display flags are set only after the message box is closed, and only when
            ' nothing above threw.
            RBTN_Results_Global.Pressed = 1
            DrawMyResults(18) = 1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' Closing and refreshing sit after the Try, so they run even when the analysis throws, and
        ' that exception is reported in a message box.
        myScratchWriter.CloseFile()
        refreshViews()
    End Sub

    Private Sub TOG_UseWaterLiner_Click(sender As Object, e As EventArgs) Handles TOG_UseWaterLiner.Click
        WAT_UseWaterLiner(TOG_UseWaterLiner.Pressed)
        refreshViews()
    End Sub

    Private Sub BTN_IntegrityCheck_Click(sender As Object, e As EventArgs) Handles BTN_IntegrityCheck.Click
        Try
            Dim dsint As Integer, isOK As Boolean
            Dim issues As String, issuesall As String
            Dim As25_str01, As25_str02 As String

            ' Section and stage integrity issues are gathered as text. Issues from each section
            ' are appended to issuesall, so the final report lists them in section order.
            issues = ""
            issuesall = ""
            dsint = nDesignSection
            isOK = True

            As25_str01 = lstr(5215)
            As25_str02 = lstr(5216)

            ' The loop covers every index from 0 to the upper bound, so the start value given to
            ' dsint above is overwritten at once.
            For dsint = 0 To Project3D.DesignSections.GetUpperBound(0)
                issues = ""
                Project3D.DesignSections(dsint).CheckModelIntegrity(issues, isOK, Project3D)
                isOK = False
                issuesall = issuesall & issues
            Next

            ' Footing stages are checked once, after every section has been checked.
            Footings_RecheckStages(Project3D.DesignSections, Project3D.Footings, Project3D)

            If issuesall <> "" Then
                As25_str02 = lstr(5217)
                issuesall = As25_str02 & ControlChars.CrLf & issuesall
                ' File number 195 is closed first, because FileOpen throws when that number is
                ' already open.
                FileClose(195)
                Dim errorOutput As String
                errorOutput = GetDeepEXDocumentsFolder()
                ' The report path is the documents folder, then the temporary subfolder, then
                ' IntegrityCheck.TXT. It is overwritten on each check that finds issues.
                errorOutput = errorOutput & "\" & TemporaryFilesDirectory & "IntegrityCheck.TXT"
                FileOpen(195, errorOutput, OpenMode.Output)
                PrintLine(195, issuesall)
                FileClose(195)
                Dim cmdToRun As New Process
                ' The report is shown in Notepad, with every backslash in the path turned into a
                ' forward slash. When no issues are found, only the message box below is shown and
                ' no file is written.
                cmdToRun.StartInfo = New ProcessStartInfo("notepad.exe", errorOutput.Replace("\", "/"))
                cmdToRun.Start()

            Else
                As25_str02 = lstr(5218)
                issuesall = As25_str02 & ControlChars.CrLf & issuesall
                MsgBox(issuesall, vbOKOnly, As25_str01)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both OnClays toggles. The command goes to the parent section from GetMyDSparent,
    ''' but the stage index comes from the current section nDesignSection.
    ''' </summary>
    Private Sub TOG_FR_OnClays2_Click(sender As Object, e As EventArgs) Handles TOG_FR_OnClays1.Click, TOG_FR_OnClays2.Click
        Dim dsp, stageCur As Integer
        Dim boolValue As Boolean
        Dim need_IsolateLoads As Boolean
        Dim AskIsolateLoads As Integer
        Dim askGlobal As String
        dsp = nDesignSection
        dsp = GetMyDSparent(Project3D.DesignSections, dsp)
        askGlobal = lstr(5123) & ControlChars.CrLf
        Try
            ' sender is an Object, so Pressed is read by late binding. A sender without that
            ' member throws, and the empty Catch swallows it before any command is queued.
            boolValue = sender.Pressed
            AskIsolateLoads = MsgBox(askGlobal, MsgBoxStyle.YesNo, lstr(5124))

            ' Only a Yes answer asks for loads to be isolated. The dialog offers only Yes and No,
            ' so No gives False.
            If AskIsolateLoads = MsgBoxResult.Yes Then
                need_IsolateLoads = True
            Else
                need_IsolateLoads = False
            End If
            stageCur = Project3D.DesignSections(nDesignSection).StageCur
            Dim walls As List(Of Integer) = GenerateWallListForSecondWall()
            ' The wall list from GenerateWallListForSecondWall goes with the
            ' WallReinforcementsInteraction code. The final argument is 0, whereas the SOIL_CHAR
            ' handler passes its toggle Tag.
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(dsp), stageCur, DeepCommandCenters.CalcCenterCodeEnum.WallReinforcementsInteraction, boolValue, 0, need_IsolateLoads, True, walls, 0)
        Catch ex As Exception
        End Try
        ' Links and views are refreshed even when the update above failed, so the display always
        ' matches whatever state the section was left in.
        ExamineAllLinks(dsp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Private Sub TOG_CF_TAB_0_PressedChanged(sender As Object, e As EventArgs) Handles TOG_CF_TAB_3.Click,
                                                                               TOG_CF_TAB_0.Click, TOG_CF_TAB_1.Click, TOG_CF_TAB_2.Click
        Dim dsp As Integer
        dsp = nDesignSection
        dsp = GetMyDSparent(Project3D.DesignSections, dsp)
        Try
            ' Each of the four tab toggles carries its position in Tag. That value is converted by
            ' late binding into the parent section's CustomSoilLineTablePosition.
            Project3D.DesignSections(dsp).CustomSoilLineTablePosition = sender.Tag
        Catch ex As Exception

        End Try
        refreshViews()
        Invalidate()
    End Sub


    Private Sub TOG_CustomResultAxisPos_PressedChanged(sender As Object, e As EventArgs) Handles TOG_CustomResultAxisPos.Click
        Dim dsp As Integer = nDesignSection

        dsp = GetMyDSparent(Project3D.DesignSections, dsp)

        Try
            Project3D.DesignSections(dsp).UseCustomResultAxisElevation = TOG_CustomResultAxisPos.Pressed

            ' The elevation input box is shown only while the custom result axis is on. The box's
            ' value is kept on the section whether the box is shown or hidden.
            NUM_ResultAxesZ.Visible = Project3D.DesignSections(dsp).UseCustomResultAxisElevation

        Catch ex As Exception

        End Try
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Handles both Validated and LostFocus, and is also called from ValueChanged and from the
    ''' Enter key, so one edit can write the same value several times. Nothing is written while
    ''' MyTabsAreUpdatingNow is set.
    ''' </summary>
    Private Sub NUM_ResultAxesZ_Validated(sender As Object, e As EventArgs) Handles NUM_ResultAxesZ.Validated, NUM_ResultAxesZ.LostFocus
        If MyTabsAreUpdatingNow Then Exit Sub
        Dim prval As Integer = -1
        Try
            Dim dsp As Integer = nDesignSection
            dsp = GetMyDSparent(Project3D.DesignSections, dsp)
            Project3D.DesignSections(dsp).CustomAxisElevationDifference = NUM_ResultAxesZ.Value
        Catch ex As Exception
        End Try

        refreshViews()
        Invalidate()
    End Sub

    Private Sub NUM_ResultAxesZ_KeyPressed(sender As Object, e As KeyEventArgs) Handles NUM_ResultAxesZ.KeyDown
        Try
            Dim prval As String = e.KeyValue.ToString
            ' A KeyValue of 13 is the Enter key. Enter applies the value at once, and focus is
            ' then put back on the box.
            If prval = "13" Then
                Dim eq As New EventArgs
                NUM_ResultAxesZ_Validated(sender, eq)
                NUM_ResultAxesZ.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NUM_ResultAxesZ_ValueChanged(sender As Object, e As EventArgs) Handles NUM_ResultAxesZ.ValueChanged
        ' Each value change is applied at once, through the same guard as validation.
        NUM_ResultAxesZ_Validated(sender, e)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Serves all six SLOPE_CHAR toggles. Each toggle's Tag is sent as the command tag with the
    ''' SoilInteraction code, and no wall list is sent (0 is passed).
    ''' </summary>
    Private Sub TOG_SLOPE_CHAR_0_Click(sender As Object, e As EventArgs) Handles TOG_SLOPE_CHAR_5.Click, TOG_SLOPE_CHAR_0.Click, TOG_SLOPE_CHAR_4.Click, TOG_SLOPE_CHAR_3.Click, TOG_SLOPE_CHAR_2.Click, TOG_SLOPE_CHAR_1.Click
        Dim dsp, AskIsolateLoads, stageCur, command_Tagcur As Integer
        Dim boolValue, need_IsolateLoads As Boolean
        Dim askGlobal, askTitle As String
        dsp = nDesignSection
        dsp = GetMyDSparent(Project3D.DesignSections, dsp)
        askTitle = lstr(5124)
        askGlobal = lstr(5123) & ControlChars.CrLf
        Try
            boolValue = sender.Pressed
            AskIsolateLoads = MsgBox(askGlobal, MsgBoxStyle.YesNo, askTitle)
            If AskIsolateLoads = MsgBoxResult.Yes Then
                need_IsolateLoads = True
            Else
                need_IsolateLoads = False
            End If

            stageCur = Project3D.DesignSections(nDesignSection).StageCur
            command_Tagcur = sender.Tag

            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(dsp), stageCur, DeepCommandCenters.CalcCenterCodeEnum.SoilInteraction, boolValue, 0, need_IsolateLoads, True, 0, command_Tagcur)


        Catch ex As Exception

        End Try
        ExamineAllLinks(dsp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Private Sub SPLT_Trench_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_Trench.ButtonClick
        ' The form is only created here. Nothing in this handler shows the form or keeps a
        ' reference to it, so any effect comes from the TrenchForm constructor.
        Dim DeepManager = New TrenchForm(nDesignSection)
    End Sub

    Private Sub BTN_AnalyzeTrench_Click(sender As Object, e As EventArgs) Handles BTN_AnalyzeTrench.Click
        Try
            ' When no slurry combination exists, the handler returns silently and no results tab
            ' is added.
            If SLcomb Is Nothing Then
                Exit Sub
            Else
                Dim AnalyzeTrench As New SlurryCombination
                AnalyzeTrench.AnalyzeTrenchStabilityT(SLcomb, Project3D.DesignSections, Project3D)
                ' The results tab is added only after the analysis returns without throwing.
                TrenchAddHashTab()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each call adds a new tab page, so clicking repeatedly gives duplicate result tabs. The
    ''' current section's TabContainer is then pointed at the newest page.
    ''' </summary>
    Private Sub TrenchAddHashTab()
        Dim DeepTrenchResults = New FRM_TrenchResultsUser
        Dim ds_tabnew As TabPage
        Try
            ds_tabnew = New Elegant.Ui.TabPage("Trench stability analysis")
            ds_tabnew.Controls.Add(DeepTrenchResults)
            TabControlDesignSection.TabPages.Add(ds_tabnew)
            TabControlDesignSection.SelectTab(ds_tabnew)
            Project3D.DesignSections(nDesignSection).TabContainer = ds_tabnew
            DeepTrenchResults.Dock = DockStyle.Fill
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_TrenchResults_Click(sender As Object, e As EventArgs) Handles BTN_TrenchResults.Click
        TrenchAddHashTab()
    End Sub

    ''' <summary>
    ''' Follows the same steps as TrenchAddHashTab, but hosts the table view. This also repoints
    ''' TabContainer to the new page.
    ''' </summary>
    Private Sub BTN_Trench_TableResults_Click(sender As Object, e As EventArgs) Handles BTN_Trench_TableResults.Click
        Dim DeepTrenchTableResults = New FRM_TrenchTableResults()
        Dim ds_tabnew As TabPage
        Try
            ds_tabnew = New Elegant.Ui.TabPage("Trench stability table results")
            ds_tabnew.Controls.Add(DeepTrenchTableResults)
            TabControlDesignSection.TabPages.Add(ds_tabnew)
            TabControlDesignSection.SelectTab(ds_tabnew)
            Project3D.DesignSections(nDesignSection).TabContainer = ds_tabnew
            DeepTrenchTableResults.Dock = DockStyle.Fill
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TOG_DrawSoilReinforcementGroup_Click(sender As Object, e As EventArgs) Handles TOG_DrawSoilReinforcementGroup.Click
        ' Each drawing toggle passes its command name and its pressed state to DeepCommandManager,
        ' so pressing a toggle starts the drawing command and releasing it ends the command.
        DeepCommandManager.PushButton("PushAddSoilReinforcementGroup", TOG_DrawSoilReinforcementGroup.Pressed)
    End Sub

    Private Sub TOG_Draw_SoilReinforcement_Click(sender As Object, e As EventArgs) Handles TOG_Draw_SoilReinforcement.Click
        DeepCommandManager.PushButton("PushAddSoilReinforcement", TOG_Draw_SoilReinforcement.Pressed)
    End Sub

    Private Sub TOG_addMSE_Click(sender As Object, e As EventArgs) Handles Tog_AddMSE.Click
        DeepCommandManager.PushButton("PushAddMSEWall", Tog_AddMSE.Pressed)
    End Sub

    Private Sub btnDrawSoilNailFace_Click(sender As Object, e As EventArgs) Handles btnDrawSoilNailFace.Click
        DeepCommandManager.PushButton("PushAddSoilNailingFace", btnDrawSoilNailFace.Pressed)
    End Sub

    Private Sub BTN_SoilR_EraseAll_Click(sender As Object, e As EventArgs) Handles BTN_SoilR_EraseAll.Click
        Dim msgwarning As String
        Dim msgAnswer As MsgBoxResult
        Dim dsp As Integer = nDesignSection
        dsp = GetMyDSparent(Project3D.DesignSections, dsp)

        ' With no reinforcements, the handler exits before asking and before any refresh.
        If Project3D.DesignSections(dsp).SoilReinforcements.Count = 0 Then Exit Sub
        msgwarning = lstr(5219)
        msgAnswer = MsgBox(msgwarning, MsgBoxStyle.YesNoCancel, lstr(5220))
        ' Only Yes clears the list. No or Cancel leave the reinforcements in place, but links and
        ' views are still refreshed.
        If msgAnswer = MsgBoxResult.Yes Then
            Project3D.DesignSections(dsp).SoilReinforcements.Clear()
        End If
        ExamineAllLinks(dsp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Private Sub BTN_EraseMSEwalls_Click(sender As Object, e As EventArgs) Handles BTN_EraseMSEwalls.Click
        Dim dsp As Integer = nDesignSection
        dsp = GetMyDSparent(Project3D.DesignSections, dsp)

        Try
            ' Unlike soil reinforcements, MSE walls are dropped with no confirmation, by setting
            ' the collection to Nothing.
            Project3D.DesignSections(dsp).MSEwalls = Nothing
        Catch ex As Exception
        End Try
        ExamineAllLinks(dsp, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Public Sub GenerateBatchTesting()
        Dim SummaryTable(,) As String = Nothing
        Dim TestFolder As String
        Dim BFD As New FolderBrowserDialog
        Dim SelectedDirResult As DialogResult

        BFD.RootFolder = Environment.SpecialFolder.MyDocuments
        BFD.Description = "Select the folder where .DEEP files are stored for testing"
        BFD.ShowNewFolderButton = False
        SelectedDirResult = BFD.ShowDialog

        If SelectedDirResult = Windows.Forms.DialogResult.OK Then
            TestFolder = BFD.SelectedPath
        Else
            ' Cancelling the folder dialog still sets the summary flag back to True before
            ' leaving.
            Show_AnalysisSummary = True
            Exit Sub
        End If

        Dim TestDirectory As New System.IO.DirectoryInfo(TestFolder)
        ' GetFiles with a pattern searches only the chosen folder, not its subfolders.
        Dim TestFiles As System.IO.FileInfo() = TestDirectory.GetFiles("*.DEEP")
        Dim TestFile As System.IO.FileInfo
        ' The output is always batchtest.BATCH in the test folder, the name BTN_CompareBatchFiles
        ' reads as the latest run.
        Dim BatchFile As String = TestFolder & "\batchtest.BATCH"

        Show_AnalysisSummary = False
        Dim OutWriter As New ScratchWriter
        OutWriter.MyFileNumber = 201
        OutWriter.DestinationFolder = TestFolder
        OutWriter.DestinationFile = BatchFile
        OutWriter.StartFile()

        ' The shared database reference is set once before the loop, from the project that is open
        ' when the batch starts.
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB

        For Each TestFile In TestFiles
            Try
                OutWriter.WriteMSG("<START>")
                OutWriter.WriteMSG("<FILE> " & TestFile.Name.ToString)
                OpenAFile(TestFile.FullName, False)
                ' The <DS> value is the upper bound, not the count: a file with three design
                ' sections writes 2.
                OutWriter.WriteMSG("<DS> " & Project3D.DesignSections.GetUpperBound(0))
                CalculateAllT_FromDEEP()
                OutWriter.WriteMSG("<CALCULATED>")
                ' SummaryTable is reused for every file and filled again on each call.
                CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, SummaryTable, True, Project3D)
                OutWriter.WriteTableDataString(SummaryTable, vbTab)
            Catch ex As Exception
                OutWriter.WriteMSG("<NOCALC>")
            End Try
            OutWriter.WriteMSG("<END>")
        Next
        OutWriter.CloseFile()

        Show_AnalysisSummary = True
    End Sub

    Private Sub BTN_PerformBatchTesting_Click(sender As Object, e As EventArgs) Handles BTN_PerformBatchTesting.Click
        GenerateBatchTesting()
    End Sub

    Private Sub BTN_PerformBatchTestingWithOpenSave_Click(sender As Object, e As EventArgs) Handles BTN_PerformBatchTestingWithSave.Click
        GenerateBatchTestingWithOpenSave()
    End Sub

    Private Sub BTN_CompareBatchFiles_Click(sender As Object, e As EventArgs) Handles BTN_CompareBatchFiles.Click
        ' The chosen folder must hold both batchinitial.BATCH and batchtest.BATCH. Any failure in
        ' the comparison is swallowed without a message.
        Dim BatchFolder As String
        Dim OutWriter As New ScratchWriter
        Dim BFD = New FolderBrowserDialog
        Dim SelectedDirResult As DialogResult
        Dim Initial_path_test As String
        Dim Latest_path_test As String

        BFD.RootFolder = Environment.SpecialFolder.MyDocuments
        BFD.Description = "Select the folder where .BATCH files are stored for comparison"
        SelectedDirResult = BFD.ShowDialog

        Try
            If SelectedDirResult = Windows.Forms.DialogResult.OK Then
                BatchFolder = BFD.SelectedPath
                Initial_path_test = BatchFolder & "\batchinitial.BATCH"
                Latest_path_test = BatchFolder & "\batchtest.BATCH"
                OutWriter.CompareBatchFiles(Initial_path_test, Latest_path_test, BatchFolder)
            Else
                Exit Sub
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each file is calculated and recorded in batchtestB1, then saved into tempSaved, reopened
    ''' from there and recalculated into batchtestB2. Comparing the two files shows whether a save
    ''' and reopen changes any results.
    ''' </summary>
    Public Sub GenerateBatchTestingWithOpenSave()
        Dim SummaryTable(,) As String = Nothing
        Dim TestFolder As String
        Dim BFD As New FolderBrowserDialog
        Dim SelectedDirResult As DialogResult

        BFD.RootFolder = Environment.SpecialFolder.MyDocuments
        BFD.Description = "Select the folder where .DEEP files are stored for testing"
        BFD.ShowNewFolderButton = False
        SelectedDirResult = BFD.ShowDialog

        If SelectedDirResult = Windows.Forms.DialogResult.OK Then
            TestFolder = BFD.SelectedPath
        Else
            Show_AnalysisSummary = True
            Exit Sub
        End If

        Dim TestDirectory As New System.IO.DirectoryInfo(TestFolder)
        Dim TestFiles As System.IO.FileInfo() = TestDirectory.GetFiles("*.DEEP")
        Dim TestFile As System.IO.FileInfo
        Dim SavedFile As String
        Dim SavedFolder As String = TestFolder & "\tempSaved"
        Dim BatchFile1, BatchFile2 As String
        Dim OutWriter1, OutWriter2 As ScratchWriter

        Try
            ' tempSaved is deleted with its contents and then created again, so each run starts
            ' empty. Errors in that step are ignored.
            If My.Computer.FileSystem.DirectoryExists(SavedFolder) Then My.Computer.FileSystem.DeleteDirectory(SavedFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
            My.Computer.FileSystem.CreateDirectory(SavedFolder)
        Catch ex As Exception
        End Try

        BatchFile1 = TestFolder & "\batchtestB1.BATCH"
        BatchFile2 = TestFolder & "\batchtestB2.BATCH"

        Show_AnalysisSummary = False
        OutWriter1 = New ScratchWriter
        OutWriter1.MyFileNumber = 201
        OutWriter1.DestinationFolder = TestFolder
        OutWriter1.DestinationFile = BatchFile1
        OutWriter1.StartFile()

        OutWriter2 = New ScratchWriter
        ' The two writers use separate file numbers, 201 and 202, because both files stay open for
        ' the whole loop.
        OutWriter2.MyFileNumber = 202
        OutWriter2.DestinationFolder = TestFolder
        OutWriter2.DestinationFile = BatchFile2
        OutWriter2.StartFile()

        ' AutoSaveResultsB is set True here and is not set back by this routine.
        AutoSaveResultsB = True

        For Each TestFile In TestFiles
            ' B2Started keeps batchtestB2 records balanced: that file gets <NOCALC> and <END> only
            ' after its own <START> was written. A file that fails before the save appears only in
            ' batchtestB1.
            Dim B2Started As Boolean = False
            Try
                OutWriter1.WriteMSG("<START>")
                OutWriter1.WriteMSG("<FILE> " & TestFile.Name.ToString)
                OpenAFile(TestFile.FullName, False)
                OutWriter1.WriteMSG("<DS> " & Project3D.DesignSections.GetUpperBound(0))
                CalculateAllT_FromDEEP()
                OutWriter1.WriteMSG("<CALCULATED>")
                CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, SummaryTable, True, Project3D)
                OutWriter1.WriteTableDataString(SummaryTable, vbTab)

                SavedFile = SavedFolder & "\" & TestFile.Name
                ' MyProjectFilename is switched to the tempSaved path just before SaveProject, and
                ' the second pass opens that same path.
                MyProjectFilename = SavedFile
                SaveProject()

                OutWriter2.WriteMSG("<START>")
                B2Started = True
                OutWriter2.WriteMSG("<FILE> " & TestFile.Name.ToString)
                OpenAFile(SavedFile, False)
                OutWriter2.WriteMSG("<DS> " & Project3D.DesignSections.GetUpperBound(0))
                CalculateAllT_FromDEEP()
                OutWriter2.WriteMSG("<CALCULATED>")
                CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, SummaryTable, True, Project3D)
                OutWriter2.WriteTableDataString(SummaryTable, vbTab)
            Catch ex As Exception
                OutWriter1.WriteMSG("<NOCALC>")
                If B2Started Then OutWriter2.WriteMSG("<NOCALC>")
            End Try
            OutWriter1.WriteMSG("<END>")
            If B2Started Then OutWriter2.WriteMSG("<END>")
        Next
        OutWriter1.CloseFile()
        OutWriter2.CloseFile()

        Show_AnalysisSummary = True
    End Sub

End Class
End Namespace
