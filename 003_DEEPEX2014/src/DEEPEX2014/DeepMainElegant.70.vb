' Hosts part of the main form's ribbon handlers: toggles copy their Pressed state (or the clicked
' button's Tag) into shared view-option modules and then call refreshViews, while buttons open
' settings or wizard forms against Project3D and its design sections before refreshing the tree
' and views. The getting-started flow runs through a one-shot timer, which reads a per-user flag
' file, shows the start form and routes its choice to a wizard, an example file, a prompt, the AI
' assistant or project opening. ProcessDeepFile and ProcessDeepFile_SingleFile walk a chosen
' folder tree, open the best project file in each folder in turn, optionally recalculate it, and
' write text descriptions plus JSON arrays. These batch runs work through shared globals such as
' nDesignSection, AnalyzeOneSection and MOD_ImportABIM.RunInSilentMode, so they must run on the
' form thread, one file at a time.
Imports System.ComponentModel
Imports TopoMarkMapProjections
Imports OpenFileDialog = System.Windows.Forms.OpenFileDialog
Imports DeepEX.DeepExDll
Imports Elegant.Ui
Imports Networker
Imports System.Threading
Imports DeepEXcloud.Cloud.VertexLinks
Imports System.Data.OleDb
Imports System.Data.DataRow
Imports DEEPEX2014.MODDeepPileMain
Imports DEEPEX2014.MOD_Tree
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_DrawHelicalPileResults
Imports DEEPEX2014.MOD_DiaphragmWallGeoTech
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_DeepCommandCenter
Imports DEEPEX2014.MODcalcHDD
Imports DEEPEX2014.MOD_DrawDeepEX2D

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses of the click handlers below can bind to
    ''' these toggles.
    ''' </summary>
    Friend WithEvents TOG_ShowGlobalAxes As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RES_AI_SHOW_DX_PREDICT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_IGNORE_SUP_ELEMENTS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DrawBasementWall As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SupportElements As Elegant.Ui.ToggleButton


    Private Sub TOG_HDD_RES_PullForce_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_HDD_RES_PullThrust.Click
        ' The view option follows the toggle's Pressed state after the click, so pressing shows
        ' the pull force result and releasing hides it on the next redraw.
        HYDfractureResultViewOptions.ViewPullForce = TOG_HDD_RES_PullThrust.Pressed
        refreshViews()

    End Sub

    Private Sub BTN_HDD_Calc3D_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_HDD_Calc3D.Click
        ' The settings form edits the project-wide HDD settings object directly, and GetVals
        ' reports whether the user confirmed it.
        Dim frmHDD_avalOPT As New FRM_HDD_CalcSettings(Project3D.HDD_Settings)
        ' Cached 3D fracture results are cleared only when the settings were confirmed, so results
        ' computed with the old settings cannot be shown next to the new ones.
        If frmHDD_avalOPT.GetVals Then Project3D.HDD_FractureResults.Clear()
    End Sub

    Private Sub TOG_HDD_STR_CLICK(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_HDD_STR_NONE.Click, TOG_HDD_STR_MAX.Click, TOG_HDD_STR_INSTALL.Click, TOG_HDD_STR_OPER.Click
        ' One handler serves all four stress-check buttons: the Tag of whichever button raised the
        ' click holds the stress check type to view.
        HYDfractureResultViewOptions.ViewStressCheckType = sender.Tag
        refreshViews()
    End Sub

    Private Sub BTN_HDD_CALCULATE_3D_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_HDD_CALCULATE_3D.Click
        CalcHDD3D()
        ' Builds the summary form over the results that CalcHDD3D has just filled; True here and
        ' False in the 2D handler select between the 3D and 2D result sets.
        Dim myFrm As New FRM_HDD_Summary(Project3D.HDD_FractureResults, True)
    End Sub

    Private Sub BTN_HDD_OPTS_2D_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SPLT_HDD_2D.ButtonClick, BTN_HDD_OPTS_2D.Click
        ' The settings are read from the section at the index GetMyDSparent returns for the
        ' current section, not from nDesignSection itself, so the settings and results that get
        ' cleared belong to that section.
        Dim DSindex = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim frmHDD_avalOPT As New FRM_HDD_CalcSettings(Project3D.DesignSections(DSindex).HydCalcSettings)
        If frmHDD_avalOPT.GetVals Then Project3D.DesignSections(DSindex).HydFractureRES.Clear()
    End Sub

    Private Sub BTN_HDD_CALC_2D_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_HDD_CALC_2D.Click
        ' HDD checks need the section's analysis results, so the calculation stops with a message
        ' if the current design section has not been calculated yet.
        If Not Project3D.DesignSections(nDesignSection).IsCalculated Then
            MsgBox("Design section must be calculated first.", MsgBoxStyle.OkOnly, MyProgName & ": Cannot perform HDD calculation")
            Exit Sub
        End If
        If Enable_HDD = False Then Exit Sub
        Dim SOILSforHFcalc As New List(Of Soil)
        ' The HDD calculation gets its own soil list filled by Soil.CopyArray rather than
        ' Project3D.Soils itself.
        Soil.CopyArray(Project3D.Soils, SOILSforHFcalc, False, False)
        ' Runs the check for every line on the current section, storing results in that section's
        ' HydFractureRES, which the summary form then shows.
        Project3D.DesignSections(nDesignSection).HydCalcSettings.CalculateForHYDfractureForAllLinesOnDS(Project3D.DesignSections(nDesignSection), SOILSforHFcalc, Project3D, nDesignSection)
        Dim myFrm As New FRM_HDD_Summary(Project3D.DesignSections(nDesignSection).HydFractureRES, False)
    End Sub

    Private Sub BTN_UtilitySections_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_UtilitySections.Click
        Dim frmSS As New FRM_UtilitySections(Project3D.UtilitySections)
        If (frmSS.GetVals) Then
        End If
    End Sub


    Private Sub TOG_RES_HDD_Settlement_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_RES_HDD_Settlement.Click
        HYDfractureResultViewOptions.ViewSettlement = TOG_RES_HDD_Settlement.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_RES_HDD_Pmin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_RES_HDD_Pmin.Click
        HYDfractureResultViewOptions.ViewPmin = TOG_RES_HDD_Pmin.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_HDD_RES_AxialOper_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_HDD_RES_AxialOper.Click
        HYDfractureResultViewOptions.ViewAxialForceFEM = TOG_HDD_RES_AxialOper.Pressed
        refreshViews()
    End Sub

    Private Sub SPLIT_AI_EXC_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles SPLIT_AI_EXC.ButtonClick, BTN_SOE_AI_OPTS.Click
        ' Like the HDD options, the AI fitting guide is opened on the section at the index
        ' GetMyDSparent returns, not directly on nDesignSection.
        Dim myDSindex = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim myFRM As New FRM_FITTING_AI_GUIDE(Project3D.DesignSections(myDSindex))
    End Sub

    Private Sub BTN_AI_SOE_CALC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_AI_SOE_CALC.Click
        Project3D.ForecastOptions.RunForecast2D("GRU")
    End Sub

    Private Sub BTN_AI_SOE_OPTS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_AI_SOE_OPTS.Click
        Dim frmUS As New FRM_UserDefined_Forecast
    End Sub

    Private Sub BTN_DELETE_ALL_BRACKETS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_DELETE_ALL_BRACKETS.Click
        ' After the project-level delete, only the brackets group of the 3D tree is rebuilt, and
        ' then the views are redrawn.
        Project3D.DeleteAllBrackets()
        Update_TreeALL_3D(TREE_3D, False, GroupsToShow.brackets, True)
        refreshViews()
    End Sub

    Private Sub BTN_BRACKETS_GEN_THIS_LEVEL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_BRACKETS_GEN_THIS_LEVEL.Click
        ' Both bracket commands open the same wizard with -1, -1; only the section number and
        ' spacing it returns are used.
        Dim myFRM As New FRM_BracketWizard(-1, -1)
        If Not myFRM.GetVals Then Exit Sub
        Dim nSec = myFRM.STRsec
        Dim spacing = myFRM.Spacing
        ' The target elevation is the lowest level found for the current stage, wale segments and
        ' current 3D level, so only brackets at that elevation are regenerated.
        Dim El = Project3D_Deep.Return_3D_LowestLevel(Project3D.StageNumber, Project3D.WaleSegments, Project3D.D3_CurrentLevel, Project3D)
        Project3D.RegenerateBracketsAtElevation(El, spacing, nSec)
        Update_TreeALL_3D(TREE_3D, False, GroupsToShow.brackets, True)
        refreshViews()
    End Sub

    Private Sub BTN_BRACKETS_REGEN_ALL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_BRACKETS_REGEN_ALL.Click
        Dim myFRM As New FRM_BracketWizard(-1, -1)
        If Not myFRM.GetVals Then Exit Sub
        Dim nSec = myFRM.STRsec
        Dim spacing = myFRM.Spacing
        ' Unlike the single-level command, this regenerates brackets everywhere with the chosen
        ' spacing and section.
        Project3D.RegenerateBrackets(spacing, nSec)
        Update_TreeALL_3D(TREE_3D, False, GroupsToShow.brackets, True)
        refreshViews()
    End Sub

    Private Sub BTN_SHOW_3D_SUMMARY_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_SHOW_3D_SUMMARY.Click
        Dim frm3 As New FRM_Frame3Dsummary(False)
    End Sub

    Private Sub BTN_COLUMNS_QUICK_GEN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_COLUMNS_QUICK_GEN.Click
        ' The wizard is built with the general info, the project and the current stage number; a
        ' confirmed result triggers a backup and a refresh of the columns tree group.
        Dim frmC As New FRM_TIEDOWN_WIZ(Project3D.GeneralInfo, Project3D, Project3D.StageNumber, 2)
        If frmC.getVALS Then
            ' A failed backup is swallowed so the tree and views are still refreshed after the
            ' columns were generated.
            Try : MyBackUp.BackUpProject(Project3D, ChangeCode.FrameChange, Nothing) : Catch ex As Exception : End Try
            Update_TreeALL_3D(TREE_3D, False, GroupsToShow.columns, True)
            refreshViews()
        End If
    End Sub


    Private Sub TOG_GEN_DECK_BEAMS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_GEN_DECK_BEAMS.Click
        ' Deck beam generation is handed to the command manager under a named push-button key with
        ' the toggle state, not handled on the form.
        DeepCommandManager.PushButton("PushGenDeckBeams", TOG_GEN_DECK_BEAMS.Pressed)
    End Sub

    Private Sub TOG_DrawBasementWall_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_DrawBasementWall.Click
        DeepCommandManager.PushButton("PushDrawBasementWall", TOG_DrawBasementWall.Pressed)
    End Sub

    Private Function LaunchGettingStartedOptions() As Boolean
        ' Quay-wall-only and MSE-wall-only editions never show the getting-started options.
        If ModMain.VersionIsQuayWallOnly Then Return False
        If ModMain.VersionIsMSEWALLOnly Then Return False
        Dim DocumentsFolder As String
        DocumentsFolder = GetDeepEXDocumentsFolder()
        ' The on/off flag lives in a text file under the user's documents folder and temporary
        ' files directory, shared with SaveGettingStartedOpt.
        Dim UserONOff As String = DocumentsFolder & "\" & TemporaryFilesDirectory & "GetStartedWizard.TXT"
        ' Both getting-started methods use this same file number, and FileClose is called first so
        ' that a number left open earlier does not make FileOpen fail.
        Dim TT = 119
        Dim InitVal As Boolean = True
        If My.Computer.FileSystem.FileExists(UserONOff) Then
            FileClose(TT)
            FileOpen(TT, UserONOff, OpenMode.Input)
            Dim S1 As String = LineInput(TT)
            FileClose(TT)
            ' Only the first line is tested, case-insensitively: WriteLine stores a Boolean as
            ' #TRUE# or #FALSE#, so #TRUE# contains TRUE and gives True.
            If S1.ToUpper.Contains("TRUE") Then
                Return True
            Else
                Return False
            End If
        Else
            ' With no flag file yet, as on first run, the options are shown by default.
            Return InitVal
        End If

    End Function

    ''' <summary>
    ''' Replaces the flag file with the state of the start form's checkbox, which
    ''' LaunchGettingStartedOptions reads on the next start.
    ''' </summary>
    Private Sub SaveGettingStartedOpt(val As Boolean)
        Dim DocumentsFolder As String
        DocumentsFolder = GetDeepEXDocumentsFolder()
        Dim UserONOff As String = DocumentsFolder & "\" & TemporaryFilesDirectory & "GetStartedWizard.TXT"
        Dim TT = 119
        FileClose(TT)
        If My.Computer.FileSystem.FileExists(UserONOff) Then
            ' Any old file is deleted so that Output mode writes a single value as the file's only
            ' line.
            My.Computer.FileSystem.DeleteFile(UserONOff)
        End If
        FileOpen(TT, UserONOff, OpenMode.Output)
        WriteLine(TT, val)
        ' FileClose with no arguments closes every file opened with FileOpen, including the one
        ' just written.
        FileClose()

    End Sub

    ''' <summary>
    ''' Shows the start form and carries out the option chosen on it; the checkbox state is saved
    ''' before the option runs.
    ''' </summary>
    Private Function HandleGettingStarted() As Boolean
        Dim frmGetStarted As New FRM_GetStartedDeepEX
        Dim IsOKclicked = frmGetStarted.GetVals
        If Not frmGetStarted.GetVals Then Return False
        SaveGettingStartedOpt(frmGetStarted.CHK_ATSTART.Checked)
        Select Case frmGetStarted.SelectedOption
            Case 0 'wizard
                ' Every wizard choice works on the first design section.
                nDesignSection = 0
                Select Case frmGetStarted.SelectedWizardOption
                    Case 0
                        Dim frmWizC = New FRM_Wizard(nDesignSection)
                        ' The 2D wizard's problem type decides how the tabs are regenerated, and
                        ' the form is disposed only after that value has been read.
                        WizardTabsRegen(nDesignSection, frmWizC.MyProblemType)
                        frmWizC.Dispose()
                    Case 1
                        Dim frmWiz As New FRM_3D_Wiz_Caterpilar_SOE()
                        If frmWiz.GetVals Then
                            Add_Frame3D_ViewTab()
                            ' The 3D frame wizard adds the 3D view tab first and then updates the
                            ' 3D model for stage 0 before the tree is rebuilt.
                            Project3D.update3DFEM(0)

                            Update_TreeALL(TREE_ALL, True, 0, True)
                        End If
                    Case 2
                        Dim frmTunnel As New Tunnel_Wizard(Project3D.DesignSections(nDesignSection), False)
                        frmTunnel.ShowDialog()
                        If frmTunnel.GetVals Then
                            Try
                                ' A failure while rebuilding the tree after the tunnel wizard is
                                ' swallowed, so refreshViews still runs.
                                Update_TreeALL(TREE_ALL, False, 0, True)
                            Catch ex As Exception

                            End Try

                        End If
                    Case 3
                        DeepCommandCenter.HandleWizardForEmbankment2D(nDesignSection, Project3D)

                End Select
                refreshViews()
            Case 1 'example project 2D
                If Not My.Computer.FileSystem.FileExists(frmGetStarted.SelectedExampleFile) Then
                    Return False
                End If
                OpenAFile(frmGetStarted.SelectedExampleFile, False)
                ' The example is opened and then left with no project filename.
                MyProjectFilename = ""
            Case 2 'example project 3D
                If Not My.Computer.FileSystem.FileExists(frmGetStarted.SelectedExampleFile) Then
                    Return False
                End If
                OpenAFile(frmGetStarted.SelectedExampleFile, False)
                MyProjectFilename = ""
            Case 3 'Deepex prompt
                ' The chosen prompt is put into the speech text box, and DeepReco_TextEnter
                ' handles it as if the user had typed it.
                TXT_Speech.Text = frmGetStarted.SelectedPrompt
                DeepReco_TextEnter()
            Case 4 'Deepex AI assistant
                LaunchAiAssistant()
            Case 5 'open project
                OpenProject()

        End Select

    End Function

    Private Sub TimerGettingStarted_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerGettingStarted.Tick
        ' The tick fires at most one getting-started dialog: the flag is cleared before the dialog
        ' opens and the timer is stopped after the first tick whether or not the flag was set.
        If OpenGetStartedB Then
            OpenGetStartedB = False
            HandleGettingStarted()
        End If
        TimerGettingStarted.Stop()
    End Sub

    Private Sub TOG_UseAxialFSgeotechForOpt_Click(sender As Object, e As EventArgs) Handles TOG_UseAxialFSgeotechForOpt.Click
        ' Command 85 takes the toggle state; when it is switched on, the user is also offered
        ' command 86 for all stages.
        Dim NumCmd As Integer = 85
        Try
            Dim s1 As String = Reports.lstr(5123)
            Dim s2 As String = Reports.lstr(5000)
            Dim IsPressed As Boolean = TOG_UseAxialFSgeotechForOpt.Pressed

            ApplyUpdateCommandWithAsk(NumCmd, False, True, False, 0, IsPressed, 0, s2, s1)
            If IsPressed Then
                ' Before offering the all-stage calculation, the pile analysis settings are
                ' opened.
                LaunchPileAnalysisSettings()
                Dim ss As String = "Would you like to calculate the axial geotechnical capacity for all stages?"
                If (MsgBox(ss, vbYesNo, MyProgName & ": Calculate wall axial geotech?") = vbYes) Then
                    ' Unlike the first call, this one passes True as the state regardless of the
                    ' toggle.
                    ApplyUpdateCommandWithAsk(86, False, False, True, 0, True, 0, s2, s1)
                End If
            End If
        Catch ex As Exception

        End Try

        ' Exceptions from the commands above are swallowed, so the views are redrawn in every
        ' case.
        refreshViews()
    End Sub

    Private Sub TOG_FS_HYD_WalLEmbed_Click(sender As Object, e As EventArgs) Handles TOG_FS_HYD_WalLEmbed.Click
        Dim NumCmd As Integer = 87
        Try
            Dim s1 As String = Reports.lstr(5123)
            Dim s2 As String = Reports.lstr(5000)
            Dim IsPressed As Boolean = TOG_FS_HYD_WalLEmbed.Pressed

            ' Same pattern as the axial geotechnical toggle, using command 87 and no follow-up
            ' question.
            ApplyUpdateCommandWithAsk(NumCmd, False, True, False, 0, IsPressed, 0, s2, s1)
        Catch ex As Exception

        End Try

        refreshViews()
    End Sub

    Private Sub BTN_INCL_PASS_FITTED_FROM_OTHER_DS_Click(sender As Object, e As EventArgs) Handles BTN_INCL_PASS_FITTED_FROM_OTHER_DS.Click
        ' GetUpperBound(0) is the last index, so a value of 0 means the project has only one
        ' design section and there is nothing to copy from.
        Dim NDS = Project3D.DesignSections.GetUpperBound(0)
        If NDS = 0 Then Exit Sub
        Dim myStr = Project3D.ListOfDesignSectionNames()
        Dim nOriginDS As Integer = nDesignSection
        ' The picker starts on the current section; choosing the same section or getting a
        ' negative value leaves everything unchanged.
        Dim FFR = New FRM_SelectFromList(myStr, nOriginDS, "Select design section to copy from")
        If FFR.val = nDesignSection Then Exit Sub
        If FFR.val < 0 Then Exit Sub
        Dim myDSdonor = Project3D.DesignSections(FFR.val)
        Dim myDSorigin = Project3D.DesignSections(nOriginDS)
        ' Only stage and wall indexes that exist in both sections are copied. For example, with 5
        ' stages on the donor and 3 on the origin, j runs from 0 through 3.
        Dim nStg = Math.Min(myDSdonor.GetNumberOfStages, myDSorigin.GetNumberOfStages)
        Dim nWALL = Math.Min(myDSdonor.GetNumberOfWalls, myDSorigin.GetNumberOfWalls)
        Dim j, k As Integer
        For j = 0 To nStg
            For k = 0 To nWALL
                ' Staging is indexed by wall first and stage second; the read type is always
                ' copied, and the inclinometer reading is cloned unless it is Nothing, in which
                ' case the target is cleared too.
                myDSorigin.Staging(k).S(j).InclinoReadType = myDSdonor.Staging(k).S(j).InclinoReadType
                If myDSdonor.Staging(k).S(j).InclinoRead Is Nothing Then
                    myDSorigin.Staging(k).S(j).InclinoRead = Nothing
                Else
                    myDSorigin.Staging(k).S(j).InclinoRead = myDSdonor.Staging(k).S(j).InclinoRead.Clone(True)
                End If
            Next
        Next
    End Sub

    Private Sub TOG_CAP_PILE_R_NotVisib_Click(sender As Object, e As EventArgs) Handles TOG_CAP_PILE_R_Total.Click, TOG_CAP_PILE_R_Y.Click, TOG_CAP_PILE_R_XY.Click, TOG_CAP_PILE_R_X.Click, TOG_CAP_PILE_R_Z.Click, TOG_CAP_PILE_R_NotVisib.Click, TOG_CAP_PILE_R_LocalXY.Click
        ' The clicked button's Tag selects which lateral reaction component of the pile results is
        ' drawn on the plan, or none for the not-visible button.
        DrawHelicalPileResults.LateralReactionOnPlan = sender.Tag
        refreshViews()
    End Sub

    Private Sub TOG_ShowPileXDirection_PressedChanged(sender As Object, e As EventArgs) Handles TOG_ShowPileXDirection.Click
        DrawHelicalPileResults.ShowPileDirection = TOG_ShowPileXDirection.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_ShowGlobalAxes_PressedChanged(sender As Object, e As EventArgs) Handles TOG_ShowGlobalAxes.Click
        DrawHelicalPileResults.ShowGlobalsAxes = TOG_ShowGlobalAxes.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_RES_AI_SHOW_DX_PREDICT_PressedChanged(sender As Object, e As EventArgs) Handles TOG_RES_AI_SHOW_DX_PREDICT.Click
        InclinometerMomentResult.ShowDXpredicted = TOG_RES_AI_SHOW_DX_PREDICT.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_IGNORE_SUP_ELEMENTS_Click(sender As Object, e As EventArgs) Handles TOG_IGNORE_SUP_ELEMENTS.Click
        Dim MyDS_index = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' The setting is first applied to the section at the index GetMyDSparent returns for the
        ' current section.
        Project3D.DesignSections(MyDS_index).IgnoreSupportElementChecks = TOG_IGNORE_SUP_ELEMENTS.Pressed
        ' The apply-to-all question is asked only when there is more than one design section.
        If Project3D.DesignSections.GetUpperBound(0) > 0 Then
            Dim getUlt As String = "Apply to all design sections?"
            Dim usrTitle As String = Reports.lstr(5000)
            If MsgBox(getUlt, vbYesNo, usrTitle) = vbYes Then
                For j = 0 To Project3D.DesignSections.GetUpperBound(0)
                    Project3D.DesignSections(j).IgnoreSupportElementChecks = TOG_IGNORE_SUP_ELEMENTS.Pressed
                Next
            End If
        End If
    End Sub

    Private Sub SPLT_AI_CHAT_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_AI_CHAT.ButtonClick
        LaunchAiAssistant()
    End Sub

    Private Sub LaunchAiAssistant()
        ' The chat form is shown modeless, owned by this form and topmost, so it stays above the
        ' main window while the user keeps working in it.
        Dim myFRM As New FRM_AI_CHAT(Me)
        myFRM.Owner = Me
        myFRM.TopMost = True
        myFRM.Show()
        myFRM.BringToFront()

    End Sub

    Private Sub TOG_AI_CHAT_DO_NOT_START_Click(sender As Object, e As EventArgs) Handles TOG_AI_CHAT_DO_NOT_START.Click

    End Sub

    Private Sub TOG_SupportElements_Click(sender As Object, e As EventArgs) Handles TOG_SupportElements.Click
        ' The meaning is inverted: support element results are drawn while this toggle is not
        ' pressed.
        DrawDeepEX2D.ShowSupportElementResults = Not TOG_SupportElements.Pressed
        refreshViews()
    End Sub

    ''' <summary>
    ''' Batch export: for each subfolder of a chosen parent, it opens the best project files,
    ''' optionally recalculates them, appends a text description and writes JSON entries split into
    ''' several files of at most NmaxFiles entries each.
    ''' </summary>
    Public Sub ProcessDeepFile(Optional GenerateTextFile As Boolean = True, Optional IncludeAlldesignSections As Boolean = False, Optional RunAnalysis As Boolean = False, Optional NmaxFiles As Integer = 100)
        Dim folderDialog As New System.Windows.Forms.FolderBrowserDialog()
        folderDialog.Description = "Select a parent folder"
        ' Calculation messages are suppressed for the whole batch so that per-file message boxes
        ' do not stop the loop.
        DeepCalculator.IgnoreCalcMessages = True
        AnalyzeCalibration = False
        If folderDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim parentFolder As String = folderDialog.SelectedPath
            Dim subDirectories As String() = System.IO.Directory.GetDirectories(parentFolder)
            If subDirectories.Length = 0 Then
                System.Windows.Forms.MessageBox.Show("No subdirectories found.")
                Return
            End If
            Dim saveDialog As New System.Windows.Forms.SaveFileDialog()
            saveDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
            saveDialog.Title = "Select Output File"
            saveDialog.FileName = "Output.txt"
            Dim outputFile As String = ""
            If saveDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                outputFile = saveDialog.FileName
                Global_IgnoreResultsB = True
            Else
                System.Windows.Forms.MessageBox.Show("No output file selected.")
                Return
            End If
            DeepCalculator.IgnoreCalcMessages = True
            Dim fileCounter As Integer = 0
            Dim jsonFileIndex As Integer = 0
            Dim filesInCurrentJson As Integer = 0
            ' The JSON chunk names come from the output name without its extension; any trailing
            ' period left behind is trimmed, so C:\out\Output.txt gives C:\out\Output_0.json, then
            ' _1 and so on.
            Dim jsonBaseName As String = System.IO.Path.ChangeExtension(outputFile, "")
            If jsonBaseName.EndsWith(".") Then jsonBaseName = jsonBaseName.Substring(0, jsonBaseName.Length - 1)
            Dim jsonFile As String = String.Format("{0}_{1}.json", jsonBaseName, jsonFileIndex)
            ' Each chunk file begins with an opening bracket and is closed with a closing bracket
            ' when it fills up or at the end of the run.
            System.IO.File.WriteAllText(jsonFile, "[" & vbLf)
            Dim isFirstEntry As Boolean = True
            ' Silent import mode is switched on only when analysis is requested, and it is
            ' switched off again after the loop.
            If RunAnalysis Then MOD_ImportABIM.RunInSilentMode = True
            If IncludeAlldesignSections Then
                AnalyzeOneSection = False
            Else
                AnalyzeOneSection = True
                ' In single-section mode the first design section is always the one analysed.
                nDesignSection = 0
            End If
            Dim jsonFiles As New List(Of String)
            jsonFiles.Add(jsonFile)
            For Each subDir As String In subDirectories
                ' Each top-level subfolder gives its own best file and one from each of its direct
                ' child folders.
                Dim deepFiles As List(Of String) = FindBestDeepFiles(subDir)
                For Each deepFile As String In deepFiles
                    If Not String.IsNullOrEmpty(deepFile) Then
                        Dim jsonEntry As String
                        Try
                            OpenAFile(deepFile, False)
                            ' fileCounter counts only files that opened; a failed open skips the
                            ' file without numbering it, so description numbers stay continuous.
                            fileCounter += 1
                            filesInCurrentJson += 1
                        Catch ex As Exception
                            Continue For
                        End Try
                        wait(0.5F)
                        ' The section mode is applied again after each open, so the caller's
                        ' choice holds for every file whatever state the load left behind.
                        If IncludeAlldesignSections Then
                            AnalyzeOneSection = False
                        Else
                            AnalyzeOneSection = True
                            nDesignSection = 0
                        End If
                        If RunAnalysis Then calculateAllSteps()
                        If GenerateTextFile Then
                            Dim descriptionLines As List(Of String) = GenerateDescription(deepFile, fileCounter, subDir)
                            System.IO.File.AppendAllLines(outputFile, descriptionLines)
                        End If
                        jsonEntry = GenerateDescriptionJSON(deepFile, fileCounter, subDir, RunAnalysis, IncludeAlldesignSections)
                        ' Entries are separated by a comma line; isFirstEntry is reset for each
                        ' new chunk so that no chunk begins with a comma.
                        If Not isFirstEntry Then
                            System.IO.File.AppendAllText(jsonFile, "," & vbLf)
                        Else
                            isFirstEntry = False
                        End If
                        System.IO.File.AppendAllText(jsonFile, jsonEntry)
                        ' Rolls over after NmaxFiles entries. With 100 and 250 files, _0 and _1
                        ' hold 100 entries each and _2 holds 50; with exactly 200 files, _2 is
                        ' left as an empty array.
                        If filesInCurrentJson >= NmaxFiles Then
                            System.IO.File.AppendAllText(jsonFile, vbLf & "]")
                            jsonFileIndex += 1
                            filesInCurrentJson = 0
                            jsonFile = String.Format("{0}_{1}.json", jsonBaseName, jsonFileIndex)
                            jsonFiles.Add(jsonFile)
                            System.IO.File.WriteAllText(jsonFile, "[" & vbLf)
                            isFirstEntry = True
                        End If
                    End If
                Next
            Next
            MOD_ImportABIM.RunInSilentMode = False
            System.IO.File.AppendAllText(jsonFile, vbLf & "]")
            System.Windows.Forms.MessageBox.Show(String.Format("Descriptions appended to {0}", outputFile))
            ' The message tells apart a single JSON file from a series sharing one base name.
            If jsonFiles.Count = 1 Then
                System.Windows.Forms.MessageBox.Show(String.Format("JSON file created {0}", jsonFiles(0)))
            Else
                System.Windows.Forms.MessageBox.Show(String.Format("{0} JSON files created with base name {1}_n.json", jsonFiles.Count, jsonBaseName))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like ProcessDeepFile, but every entry goes into one JSON array with no size limit, and
    ''' the JSON generator is always passed False for the all-sections argument.
    ''' </summary>
    Public Sub ProcessDeepFile_SingleFile(Optional GenerateTextFile As Boolean = True, Optional IncludeAlldesignSections As Boolean = False, Optional RunAnalysis As Boolean = False)
        Dim folderDialog As New System.Windows.Forms.FolderBrowserDialog()
        folderDialog.Description = "Select a parent folder"
        If folderDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim parentFolder As String = folderDialog.SelectedPath
            Dim subDirectories As String() = System.IO.Directory.GetDirectories(parentFolder)
            If subDirectories.Length = 0 Then
                System.Windows.Forms.MessageBox.Show("No subdirectories found.")
                Return
            End If
            Dim saveDialog As New System.Windows.Forms.SaveFileDialog()
            saveDialog.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
            saveDialog.Title = "Select Output File"
            saveDialog.FileName = "Output.txt"
            Dim outputFile As String = ""
            If saveDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                outputFile = saveDialog.FileName
                Global_IgnoreResultsB = True
            Else
                System.Windows.Forms.MessageBox.Show("No output file selected.")
                Return
            End If
            Dim jsonFile As String = System.IO.Path.ChangeExtension(outputFile, ".json")
            ' If the chosen output already ends in .json, the text and JSON outputs would be the
            ' same file, so the JSON name gets a _converted suffix: results.json gives
            ' results_converted.json.
            If String.Equals(outputFile, jsonFile, StringComparison.OrdinalIgnoreCase) Then
                Dim outputFolder As String = System.IO.Path.GetDirectoryName(outputFile)
                Dim outputName As String = System.IO.Path.GetFileNameWithoutExtension(outputFile)
                jsonFile = System.IO.Path.Combine(outputFolder, outputName & "_converted.json")
            End If
            System.IO.File.WriteAllText(jsonFile, "[" & vbLf)
            Dim fileCounter As Integer = 0
            Dim isFirstEntry As Boolean = True
            If RunAnalysis Then MOD_ImportABIM.RunInSilentMode = True
            If IncludeAlldesignSections Then
                AnalyzeOneSection = False
            Else
                AnalyzeOneSection = True
                nDesignSection = 0
            End If
            For Each subDir As String In subDirectories
                Dim deepFiles As List(Of String) = FindBestDeepFiles(subDir)
                For Each deepFile As String In deepFiles
                    If Not String.IsNullOrEmpty(deepFile) Then
                        Dim jsonEntry As String
                        Try
                            OpenAFile(deepFile, False)
                            ' Only files that opened are counted, and failed opens are skipped
                            ' without writing an entry.
                            fileCounter += 1
                        Catch ex As Exception
                            Continue For
                        End Try
                        wait(0.5F)
                        If IncludeAlldesignSections Then
                            AnalyzeOneSection = False
                        Else
                            AnalyzeOneSection = True
                            nDesignSection = 0
                        End If
                        If RunAnalysis Then calculateAllSteps()
                        If GenerateTextFile Then
                            Dim descriptionLines As List(Of String) = GenerateDescription(deepFile, fileCounter, subDir)
                            System.IO.File.AppendAllLines(outputFile, descriptionLines)
                        End If
                        jsonEntry = GenerateDescriptionJSON(deepFile, fileCounter, subDir, RunAnalysis, False)
                        ' The first entry is written without a leading comma, and later entries
                        ' follow a comma line, which keeps the array valid JSON.
                        If Not isFirstEntry Then
                            System.IO.File.AppendAllText(jsonFile, "," & vbLf)
                        Else
                            isFirstEntry = False
                        End If
                        System.IO.File.AppendAllText(jsonFile, jsonEntry)
                    End If
                Next
            Next
            MOD_ImportABIM.RunInSilentMode = False
            System.IO.File.AppendAllText(jsonFile, vbLf & "]")
            System.Windows.Forms.MessageBox.Show(String.Format("Descriptions appended to {0}", outputFile))
            System.Windows.Forms.MessageBox.Show(String.Format("JSON file created {0}", jsonFile))
        End If
    End Sub

    ''' <summary>
    ''' Collects the best project file of a folder and of each of its direct child folders,
    ''' searching one level down only, and skips folders for which FindBestDeepFile returns an empty
    ''' result.
    ''' </summary>
    Private Function FindBestDeepFiles(directoryPath As String) As List(Of String)
        Dim result As New List(Of String)
        Dim bestFile As String = FindBestDeepFile(directoryPath)
        If Not String.IsNullOrEmpty(bestFile) Then result.Add(bestFile)
        ' If the child folders cannot be listed, the error is only written to debug output and the
        ' files found so far are still returned.
        Try
            For Each subDir As String In System.IO.Directory.GetDirectories(directoryPath)
                Dim subBestFile As String = FindBestDeepFile(subDir)
                If Not String.IsNullOrEmpty(subBestFile) Then result.Add(subBestFile)
            Next
        Catch ex As Exception
            Debug.WriteLine(String.Format("Error accessing subdirectory: {0}", ex.Message))
        End Try
        Return result
    End Function

End Class
End Namespace
