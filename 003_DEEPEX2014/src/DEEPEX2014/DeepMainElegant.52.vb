' Ribbon handlers and startup helpers for the main form. Most handlers change a global setting or
' a design section found through nDesignSection, often through its parent from GetMyDSparent. They
' then clear stored results with ResetCalculatedDesignSection, refresh the section panel with
' UpdateNewGUIdesignSection for the section's current stage, and redraw with refreshViews. The
' ABIM import rebuilds the design-section tabs, the tabFormHash lookup, the section list and the
' tree in a fixed order after loading. The two helpers under "Adjust.INI" keep their choices in
' small text files in the temporary-files folder, so later starts reuse them without asking again.
Imports GeometryLibNet
Imports DeepExCloud
Imports System.Windows
Imports System.Windows.Forms
Imports DeepEx2014.MOD_DesignSections
Imports DeepEx2014.MOD_DesignSectionClass
Imports NetWorker.Networker
Imports DeepEx2014.MOD_Warnings
Imports System.Linq
Imports System.CodeDom
Imports DeepEx2014.MOD_DesignStages
Imports DeepEx2014.MOD_Import
Imports DeepEx2014.MOD_ImportABIM
Imports DeepEx2014.MOD_UpdateScreenSectionFormElegant
Imports System.Text.Json
Imports DeepEx2014.MOD_3D_Project
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region "Initialization"

#End Region

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on CHK_CalculateGEOaxial_Click can attach to its
    ''' Click event.
    ''' </summary>
    Friend WithEvents CHK_CalculateGEOaxial As Elegant.Ui.CheckBox

    ''' <summary>
    ''' The three thrust buttons set the same two globals in different ways: Auto sets
    ''' ThrustModeAuto True and ThrustUserMode 1, User sets False and 0, and Manual sets False and
    ''' 1. Only Auto also turns on the wall friction, slope angle and Kp adjustment flags; the other
    ''' two leave those flags as they were.
    ''' </summary>
    Private Sub TOG_THRUST_AUTO_Click(sender As Object, e As EventArgs) Handles TOG_THRUST_AUTO.Click
        ThrustModeAuto = True
        ThrustUserMode = 1
        ' Copies the pressed button's icons onto the split button, so the split button shows the
        ' active mode.
        SPLT_THRUST.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Expanded, TOG_THRUST_AUTO.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Expanded))
        SPLT_THRUST.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Expanded, TOG_THRUST_AUTO.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Expanded))
        EnableWallFrictionAdjust = True
        EnableSlopeAngleAdjust = True
        EnableEqKpChanges = True
        ' Results were computed under the old thrust mode, so every design section is marked
        ' uncalculated before the panel is redrawn.
        ResetCalculatedDesignSection(Project3D.DesignSections)
        With Project3D.DesignSections(nDesignSection)
            UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), .Stages(.StageCur))
        End With
        refreshViews()
    End Sub

    Private Sub TOG_THRUST_USER_Click(sender As Object, e As EventArgs) Handles TOG_THRUST_USER.Click
        ThrustModeAuto = False
        ThrustUserMode = 0
        SPLT_THRUST.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Expanded, TOG_THRUST_USER.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Expanded))
        SPLT_THRUST.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Expanded, TOG_THRUST_USER.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Expanded))
        ResetCalculatedDesignSection(Project3D.DesignSections)
        With Project3D.DesignSections(nDesignSection)
            UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), .Stages(.StageCur))
        End With
        refreshViews()
    End Sub

    Private Sub TOG_THRUST_MANUAL_Click(sender As Object, e As EventArgs) Handles TOG_THRUST_MANUAL.Click
        ThrustModeAuto = False
        ThrustUserMode = 1
        SPLT_THRUST.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Expanded, TOG_THRUST_MANUAL.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Expanded))
        SPLT_THRUST.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Expanded, TOG_THRUST_MANUAL.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Expanded))
        ResetCalculatedDesignSection(Project3D.DesignSections)
        With Project3D.DesignSections(nDesignSection)
            UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), .Stages(.StageCur))
        End With
        refreshViews()
    End Sub


    ''' <summary>
    ''' One handler serves all five problem-type buttons and tells them apart by their Tag. A tag of
    ''' 0 or more fixes ProblemType to that value and marks the driving side as chosen by the user.
    ''' A negative tag only clears that mark and leaves ProblemType unchanged.
    ''' </summary>
    Private Sub TOG_ProblemType_Auto_Click(sender As Object, e As EventArgs) Handles TOG_ProblemType_Auto.Click, TOG_ProblemType_0.Click, TOG_ProblemType_1.Click, TOG_ProblemType_3.Click, TOG_ProblemType_2.Click

        Dim temp As Integer
        temp = nDesignSection
        ' Changes go to the parent design section, while the stage shown is taken from StageCur of
        ' the current section.
        temp = GetMyDSparent(Project3D.DesignSections, temp)
        Dim myTag As Integer = -1
        Try
            sender.Pressed = True
            ' Tag is read late-bound; if it cannot be converted, the Catch skips the update, but
            ' links are still examined and the views redrawn.
            myTag = sender.Tag
            If myTag >= 0 Then
                Project3D.DesignSections(temp).UserDrivingSide = True
                Project3D.DesignSections(temp).ProblemType = myTag
            Else
                Project3D.DesignSections(temp).UserDrivingSide = False
            End If

            With Project3D.DesignSections(temp)
                UpdateNewGUIdesignSection(Project3D.DesignSections(temp), .Stages(Project3D.DesignSections(nDesignSection).StageCur))
            End With
        Catch ex As Exception

        End Try
        ' Runs after the Try so that linked design sections are rechecked against the parent even
        ' when the update failed.
        ExamineAllLinks(temp, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()

    End Sub

    Private Sub BTN_LinkDS_Click(sender As Object, e As EventArgs) Handles BTN_LinkDS.Click


        ' The ProjectData_DS instance is created for the current section and not used again, so
        ' the constructor's own effect is what matters here.
        Dim goBuildTabs As New ProjectData_DS(nDesignSection, True)

        ' display Use Wall tab
        Try
            UPDATE_CHK_UseWALL(Project3D.DesignSections(nDesignSection))
        Catch ex As Exception
        End Try
        Try
            Update_TreeALL(TREE_ALL, False, 0, False)
        Catch ex As Exception
        End Try

        refreshViews()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Opens at most one batch tab: if a tab with this caption already exists it is selected and
    ''' the method returns. Count is incremented before the comparison, so Count - 1 is the
    ''' zero-based index of the matching tab.
    ''' </summary>
    Private Sub BTN_BatchForm_Click(sender As Object, e As EventArgs) Handles BTN_BatchForm.Click

        Dim Count As Integer
        For Each myTabPage As TabPage In Me.TabControlDesignSection.TabPages
            Count = Count + 1
            If myTabPage.Text = "Batch testing dialog" Then

                myTabPage.Focus()
                Me.TabControlDesignSection.SelectTab(Count - 1)

                Exit Sub

            End If
        Next
        Try

            Dim myFrmBatch As New FRM_BatchTestUserWindow
            Dim myTab As New Elegant.Ui.TabPage("Batch testing dialog")
            myTab.Controls.Add(myFrmBatch)

            Me.TabControlDesignSection.TabPages.Add(myTab)
            Me.TabControlDesignSection.SelectTab(myTab)
            myFrmBatch.Dock = DockStyle.Fill
            myFrmBatch.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_PileSettings_Click(sender As Object, e As EventArgs) Handles BTN_PileSettings.Click
        LaunchPileAnalysisSettings()
    End Sub

    ''' <summary>
    ''' pressOK stays False if the settings form throws, so stored results are cleared only after
    ''' GetVals returns True.
    ''' </summary>
    Private Sub LaunchPileAnalysisSettings()
        Dim pressOK As Boolean
        Try
            Dim i As Integer = 0
            Dim frmSettings As New FRM_PileSettings(i)
            pressOK = frmSettings.GetVals
        Catch ex As Exception
        End Try
        If pressOK Then
            ResetCalculatedDesignSection(Project3D.DesignSections)
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Sets the axial geotechnical calculation flag to the checkbox state, for the current stage or
    ''' for every stage of the parent section.
    ''' </summary>
    Private Sub CHK_CalculateGEOaxial_Click(sender As Object, e As EventArgs) Handles CHK_CalculateGEOaxial.Click

        Dim temp As Integer
        Dim Ans As Integer = -1
        Try
            temp = nDesignSection
            temp = GetMyDSparent(Project3D.DesignSections, temp)

            Dim j As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Dim myWall As Integer = 0
            myWall = CHK_UseWall.SelectedIndex
            myWall = Math.Max(myWall, 0)
            If CHK_UseWall.Items.Count > 1 Then
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    myWall = 2
                End If
            End If
            Dim Meths As String
            Dim Aps As String = lstr(5124)
            Meths = lstr(5122) + Chr(13) + Chr(10)
            Meths = Meths + lstr(5123)
            ' Yes applies the flag to all stages; No applies it only to the current stage index.
            Ans = MsgBox(Meths, vbYesNo, Aps)
            Dim i_start As Integer
            Dim i_end As Integer

            i_start = Project3D.DesignSections(nDesignSection).StageCur
            i_end = i_start

            If Ans = vbYes Then 'do all stages
                i_start = 0
                ' With Yes the loop runs from 0 up to and including GetNumberOfStages; for
                ' example, 4 stages gives j = 0 through 4.
                i_end = Project3D.DesignSections(temp).GetNumberOfStages
            End If

            Try
                For j = i_start To i_end
                    ' With any walls present, both Staging(0) and Staging(1) receive the flag;
                    ' otherwise only Staging(0) does.
                    If Project3D.DesignSections(temp).GetNumberOfWalls > 0 Then
                        Project3D.DesignSections(temp).Staging(0).S(j).Calculate_AxialGEO = CHK_CalculateGEOaxial.Checked
                        Project3D.DesignSections(temp).Staging(1).S(j).Calculate_AxialGEO = CHK_CalculateGEOaxial.Checked
                    Else
                        Project3D.DesignSections(temp).Staging(0).S(j).Calculate_AxialGEO = CHK_CalculateGEOaxial.Checked
                    End If
                Next  ' index j, cycling through corresponding stages
            Catch ex As Exception

            End Try
        Catch ex As Exception
        End Try

        ExamineAllLinks(temp, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()

    End Sub


    Private Sub BTN_UserGraphs_Click(sender As Object, e As EventArgs) Handles BTN_UserGraphs.Click
        Try
            Dim Form As New FRM_CustomGraphData
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_EditWaleSupports_Click(sender As Object, e As EventArgs) Handles BTN_EditWales2.Click
        ' Any error jumps to L0 and ends the handler without a message.
        On Error GoTo L0

        Dim FormSupp As New FRM_WaleSupport()
        If FormSupp.GetVals Then
            ' Confirming the wale support form always marks the 3D frame as uncalculated, but all
            ' design sections are reset only when some section uses wale sections.
            Project3D.Frame3DisCalculated = False
            If DS_UsesWaleSections(Project3D.DesignSections) Then
                Project3D.ResetALLDesignSections()
            End If
        End If
L0:
    End Sub

    Private Sub BTN_EstimateCost_Click(sender As Object, e As EventArgs) Handles BTN_EstimateCost.Click
        On Error GoTo L0

        Dim i As Integer = nDesignSection
        i = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, i)
        ' Cost is estimated only for a calculated parent section; otherwise a warning is shown and
        ' nothing is computed.
        If Project3D.DesignSections(i).IsCalculated Then

            ' The two text boxes and the freshly reset soil code are only passed as arguments to
            ' the cost routine and are never shown or read here.
            Dim box1 As New TextBox
            Dim box2 As New TextBox
            Dim newCode As New DeepEx2014.MOD_SoilCodes.General_SoilCode
            Call DeepEx2014.MOD_SoilCodes.Reset_SoilCode(newCode)
            Dim tempWriter As New DeepEx2014.MOD_ScratchWriter.ScratchWriter
            ' The scratch file for section i is opened before the cost calculation and closed
            ' after it. An error in between jumps to L0 and leaves the file open.
            tempWriter.StartFile(i)
            DeepEx2014.MOD_COST.COST_PerformAllCalculationsForDesignSection(Project3D.DesignSections(i), box1, box2, newCode, Project3D.Soils, tempWriter, Project3D)
            tempWriter.CloseFile()
            ' The summary page opens only after the cost calculation has finished.
            Dim frmSummary As New FRM_SummaryPage(i, True, True, 23)

        Else
            Dim Meths As String = "The design section must be calculated first before the cost can be estimated."
            MsgBox(Meths, vbOKOnly, MyProgName & ":  Warning")
        End If
L0:
    End Sub

    Private Sub BTN_LoadCombAssign_Click(sender As Object, e As EventArgs) Handles BTN_LoadCombAssign.Click
        ' On Error Resume Next lets the remaining lines run even if the form or the update fails.
        On Error Resume Next
        Dim FrmAssignLoadComb As New FRM_SelectLoadCombination(nDesignSection)
        If FrmAssignLoadComb.GetVals Then
            With Project3D.DesignSections(nDesignSection)
                UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), .Stages(.StageCur))
            End With
            refreshViews()
        End If
    End Sub

    Private Sub BTN_OptimizeAll_Click(sender As Object, e As EventArgs) Handles BTN_OptimizeAll.Click
        On Error Resume Next
        ' Errors during optimisation are ignored, and the form is repainted in every case.
        DeepCommandCenter.OptimizeDesignSections(Project3D.DesignSections, nDesignSection, Project3D)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Replaces the whole project with an ABIM import. Each step has its own Try, so a failure in
    ''' one step does not stop the steps after it.
    ''' </summary>
    Private Sub BTN_ImportABIM_Click(sender As Object, e As EventArgs) Handles BTN_ImportABIM.Click
        Dim WasSuccessful As Boolean = False
        Try
            ' The old tabs and the tab-to-form lookup are cleared before loading, so no tab points
            ' to a section that is about to be replaced.
            Me.tabFormHash.Clear()
            For Each DSiter As DesignSection In Project3D.DesignSections
                Me.TabControlDesignSection.TabPages.Remove(DSiter.TabContainer)
            Next
        Catch ex As Exception

        End Try
        Try
            Dim loadWasCanceled As Boolean
            WasSuccessful = ImportFileFromABIM("", loadWasCanceled, Project3D)

        Catch ex As Exception
            MessageBox.Show(lstr(5224) + ex.ToString)
        End Try

        Try
            ' Removes again, from the sections now loaded, any tabs they already hold, so a single
            ' tab for section 0 is built below.
            For Each DSiter As DesignSection In Project3D.DesignSections
                Me.TabControlDesignSection.TabPages.Remove(DSiter.TabContainer)
            Next
        Catch ex As Exception

        End Try

        If Not WasSuccessful Then
            Dim Meths As String = lstr(5225)
            Dim Aps As String = lstr(5226)
            MsgBox(Meths, vbOKOnly, Aps)
            ' On failure a blank project is started, so the rebuild below always has a section 0
            ' to show.
            NewProject()
        End If
        'update the ALL tree:
        Try
            Project3D.DesignSections(0).StageCur = 0
            Try
                nDesignSection = 0
                ' A section with an empty name gets a default caption, so its tab has a visible
                ' title.
                If Project3D.DesignSections(nDesignSection).Name = "" Then Project3D.DesignSections(nDesignSection).Name = "Design section 0"
                Dim myFormMain As New FormMainNew(nDesignSection)
                Dim myTab As New Elegant.Ui.TabPage(Project3D.DesignSections(nDesignSection).Name)
                myTab.Controls.Add(myFormMain)
                myFormMain.Dock = DockStyle.Fill

                Me.TabControlDesignSection.TabPages.Add(myTab)
                Me.TabControlDesignSection.SelectTab(myTab)
                Project3D.DesignSections(nDesignSection).TabContainer = myTab
                ' tabFormHash links the new tab to its form. Removing the tabs at the start relies
                ' on clearing this lookup together with them.
                Me.tabFormHash.Add(myTab, myFormMain)
            Catch ex As Exception
                MessageBox.Show(ex.ToString, lstr(5309), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Try
                Me.Update()
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        If WasSuccessful Then

            Try
                ' Standard warnings are reset to the imported unit system only on success. The
                ' language number is held at 0 or above.
                SetStandardWarnings(StandardWarnings, Project3D.GeneralInfo.UnitSystem, UnitConvert, Math.Max(LangNumber, 0))
            Catch ex As Exception

            End Try
        End If
        Try
            Update_DesignSectionElegant(LST_Sections,
                                                                Project3D.DesignSections, Project3D)
        Catch ex As Exception

        End Try

        Try
            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(0)
        Catch ex As Exception
        End Try

        Try
            Update_TreeALL(TREE_ALL, True, -1, True)
        Catch ex As Exception

        End Try
        Me.Invalidate()
        Try
            Me.Focus()
        Catch ex As Exception

        End Try

        Try
            ' The tree and the section list are rebuilt a second time. The second pass reports
            ' errors, while the first pass ignores them.
            Update_TreeALL(TREE_ALL, True, -1, True)
        Catch ex As Exception
            MessageBox.Show(lstr(5227) + ex.ToString)
        End Try
        Try

            Update_DesignSectionElegant(LST_Sections,
                                                                Project3D.DesignSections, Project3D)
            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(0)
            CHK_UseWall.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(lstr(5228) + ex.ToString)
        End Try
        nDesignSection = 0
        Try
            UPDATE_CHK_UseWALL(Project3D.DesignSections(nDesignSection))
        Catch ex As Exception

        End Try
        Try
            With Project3D.DesignSections(0)
                ' The panel is first filled from stage 0 of Staging(0), which matches StageCur = 0
                ' set above.
                UpdateNewGUIdesignSection(Project3D.DesignSections(0), .Staging(0).S(0))
            End With
        Catch ex As Exception
        End Try


        ' Clearing the file name means the imported project is not yet tied to a project file.
        MyProjectFilename = ""

        If WasSuccessful Then
            Me.Text = Me.Tag & lstr(5229)
        End If

    End Sub

#Region "Adjust.INI"

    ''' <summary>
    ''' Reads two lines from CountrySettings19.TXT: an integer country case and a Boolean rotation
    ''' flag. It then applies them through GetFirstCountrySettings; country cases 0 and 1 also load
    ''' US material defaults.
    ''' </summary>
    Public Sub AdjustForCountrySettings()
        On Error GoTo L0

        Dim mypath As String
        mypath = GetDeepEXDocumentsFolder()
        mypath = mypath & "\"

        Dim mystr As String = mypath & TemporaryFilesDirectory & "CountrySettings19.TXT"
        Dim tFile As Integer = 98
        If My.Computer.FileSystem.FileExists(mystr) Then
            ' File number 98 is closed first, so FileOpen does not fail if that number is still
            ' open.
            FileClose(tFile)
            FileOpen(tFile, mystr, OpenMode.Input)
            Dim tstring As String
            tstring = LineInput(tFile)
            Dim myCntCase As Integer = CInt(tstring)
            tstring = LineInput(tFile)
            ' The second line is converted from a String to a Boolean without an explicit
            ' conversion. Text that does not convert raises an error, and the method jumps to L0.
            Dim NetFSrotation As Boolean = tstring

            GetFirstCountrySettings(myCntCase, True, NetFSrotation, Project3D)

            If (myCntCase = 0 Or myCntCase = 1) Then
                SetUSmaterials(Project3D.Concrete, Project3D.RebarSteel, Project3D.Steel, Project3D)
            End If
            FileClose(tFile)
        Else


            ' When the file is missing, the start settings form is shown and its two choices are
            ' written in the order the reading branch expects. In this branch
            ' GetFirstCountrySettings is not called; the stored values are used on the next start.
            Dim InitDE As Boolean = True
            Dim frmSettingsGeneral As New FRM_StartSettings(InitDE)
            FileOpen(tFile, mystr, OpenMode.Output)
            PrintLine(tFile, frmSettingsGeneral.CountryCase)
            PrintLine(tFile, frmSettingsGeneral.UseNetFSrot)
            FileClose(tFile)


        End If

L0:
    End Sub

    ''' <summary>
    ''' Picks an analysis mode code and applies it to all design sections. The default is 900. It
    ''' becomes 902 when the current section uses both conventional analysis and springs, and 901
    ''' when it uses springs without conventional analysis.
    ''' </summary>
    Private Sub GetStartAnalysis()
        Dim mypath As String
        mypath = GetDeepEXDocumentsFolder()
        Dim Aps As Integer
        Aps = 900
        If Project3D.DesignSections(nDesignSection).UseConventional And Project3D.DesignSections(nDesignSection).UseSprings Then
            Aps = 902
        ElseIf Not Project3D.DesignSections(nDesignSection).UseConventional And Project3D.DesignSections(nDesignSection).UseSprings Then
            Aps = 901
        End If

        ' The MSE-wall-only version always uses 900 and the fixed LEM limit. It skips the stored
        ' file and never calls Apply_AnalysisMode.
        If VersionIsMSEWALLOnly Then
            Aps = 900
            VersionIsLimitedToLEMfixed = True
        Else
            Dim mystr As String = mypath & "\" & TemporaryFilesDirectory & "AnalysisStartMethod.TXT"
            Dim tFile As Integer = 98
            If My.Computer.FileSystem.FileExists(mystr) Then
                FileClose(tFile)
                FileOpen(tFile, mystr, OpenMode.Input)
                Dim tstring As String
                tstring = LineInput(tFile) ' if analysis is LEM, this should be 900, etc.... 
                ' A stored value replaces the code derived from the current section; the text line
                ' is converted to Integer implicitly.
                Aps = tstring
                FileClose(tFile)
            Else
                ' With no stored file, the method form is built with the derived code, and Aps is
                ' written out so later starts read it back.
                Dim FRM_StartAnalysisMethod As New FRM_StartAnalysisMethod(Aps)
                FileOpen(tFile, mystr, OpenMode.Output)
                PrintLine(tFile, Aps)
                FileClose(tFile)
                If Not VersionIsQuayWallOnly And Not VersionIsMSEWALLOnly Then
                    Dim myfrmAbout As New FRM_HoloDeepEX_About
                    Dim SetAccessories As New FRM_ModulesExplain
                End If
            End If
            DeepCommandCenter.Apply_AnalysisMode(Project3D.DesignSections, Aps)
            ' Both spellings of the marker file name are checked. The presence of either one
            ' limits the version to fixed LEM.
            If My.Computer.FileSystem.FileExists(mypath + "\" + TemporaryFilesDirectory + "LEMVERSIONONLY.TXT") Or
                My.Computer.FileSystem.FileExists(mypath + "\" + TemporaryFilesDirectory + "LEMVERSIONONLY.txt") Then

                VersionIsLimitedToLEMfixed = True
            End If
        End If
    End Sub

#End Region

End Class

End Namespace
