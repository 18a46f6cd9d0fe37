' Runs the analysis of every design section in the project and handles the form's project, save
' and shortcut commands. Sections with UseFE False are analyzed first: the first one runs on the
' calling thread, and each later one that PrepWorkForThreading accepts gets its own thread. The
' section index is passed to each thread through iDSTHREAD, and the iDSTHREADRead event keeps that
' handoff in order. Each thread removes its index from the shared DeepCalculator.ToBeCalculatedDS
' list, and CheckForThreadCalcsToFinish polls that list while it drives the progress bar. Sections
' with UseFE True then run one after another on the calling thread.
Imports System.IO
Imports DEEPEX2014.MOD_CONST
Imports DEEPEX2014.MODsoils

Namespace DEEPEX2014
Partial Public Class DeepMainElegant : Inherits Form

    Friend WithEvents RBTN_ShowDiagrams As Elegant.Ui.Button


#Region "Analyze"
    ''' <summary>
    ''' Holds the index of the section for the next thread. PrepWorkForThreading writes it, and
    ''' CalculateForThread copies it as its first step.
    ''' </summary>
    Public iDSTHREAD As Integer
    Public checkNHenvelopes As Boolean
    ''' <summary>
    ''' CalculateForThread sets this event once it has copied iDSTHREAD. PerformMultiThread waits on
    ''' it before it prepares the next section, so the shared field is never overwritten before a
    ''' thread has read it. The event is auto-reset, so each WaitOne matches exactly one Set.
    ''' </summary>
    Private iDSTHREADRead As New System.Threading.AutoResetEvent(False)

    ''' <summary>
    ''' Puts the sections into a deep list and an FE list. It runs one deep section inline, starts
    ''' threads for the others, waits for them, and reruns a single leftover section inline. It then
    ''' analyzes the FE sections and finishes with CompleteCalculations and the soil restore.
    ''' </summary>
    Private Sub PerformMultiThread()

        BTN_Cancel.Visible = True
        Me.Refresh()
        CalculationsAreBeingPerformed = True
        AnalyzeOneSection = False
        AbortThreadedCalcs = False

        ProgressBarBase = 0
        '-----------------------------------------
        'setup progress bar
        Dim mv As Integer
        Dim spd_Int As Double
        Dim iReset As Integer = -1
        ' Passed to PrepWorkForThreading as nRESET, the count that controls how often the analysis
        ' log text is cleared.
        Dim NDELETED As Integer = 6
        Dim msg As String
        Dim nSech As Integer
        Dim Deleted As Boolean
        Dim titleSS As String = ""
        checkNHenvelopes = True

        ' Show_AnalysisSummary is captured here because PrepWorkForThreading sets it to False for
        ' each threaded section. The saved value goes to CompleteCalculations.
        Dim show_AnalSumm As Boolean = Show_AnalysisSummary


        '--------------------------------
        Dim InMemorySoils As New List(Of Soil)
        ' Takes a copy of the soils before any calculation. RestoreSoilsAfterComputation gets it
        ' back as the last step.
        Soil.CopyArray(Project3D.Soils, InMemorySoils, True, True)

        Dim startTime As DateTime
        PerformInitialCalculationChecks(startTime)

        Project3D.ResetALLDesignSections()
        nSech = nDesignSection
        Call DetermineProgressBarValue(Project3D.DesignSections, -1, spd_Int, mv, False)

        ProgressBar1.Maximum = mv
        ' With more than seven sections (upper bound above 6), the log is cleared every second
        ' prepared section instead of every seventh.
        If (Project3D.DesignSections.GetUpperBound(0) > NDELETED) Then NDELETED = 1

        TXT_Anal_PRG.Text = "Start new analysis: " & Now.TimeOfDay.ToString & vbCrLf

        Dim nMDSs As Integer = Project3D.DesignSections.GetUpperBound(0)

        Dim nTriangleDSs As New List(Of Integer)
        DeepCalculator.ToBeCalculatedDS.Clear()
        Dim nDeepDSs As New List(Of Integer)
        ' The loop runs from 0 to the upper bound, so every section goes into exactly one of the
        ' two lists. Only deep sections enter ToBeCalculatedDS, the list the wait loop watches.
        For I = 0 To nMDSs
            If (Project3D.DesignSections(I).UseFE = False) Then
                DeepCalculator.ToBeCalculatedDS.Add(I)
                nDeepDSs.Add(I)
            Else
                nTriangleDSs.Add(I)
            End If
        Next

        Dim firstDeep As Boolean = True
        ' Starts as the highest index of the deep list. It is -1 when there are no deep sections,
        ' which skips the whole threaded block.
        Dim nThreads As Integer = DeepCalculator.ToBeCalculatedDS.Count - 1

        If nThreads >= 0 Then
            ' The first deep section runs here with firstDeep True and is then removed from both
            ' lists, so threads only get the rest. For example, deep sections 0, 2 and 3 give an
            ' inline run of 0, then nThreads becomes 1 and threads start for 2 and 3.
            nSech = nDeepDSs(0)

            ' The scratch writer for an inline run is built with the id 10000 plus the section
            ' index.
            Dim dwa As New ScratchWriter(10000 + nSech)
            dwa.DestinationFile = ScratchWriter.CommonDestinationFolder
            dwa.StartFile(nSech)
            Call AnalyzeSingleDesignSection(nSech, spd_Int, mv, firstDeep, dwa, False)
            dwa.CloseFile()
            firstDeep = False

            nDeepDSs.RemoveAt(0)
            DeepCalculator.ToBeCalculatedDS.RemoveAt(0)
            nThreads = nThreads - 1

            Dim threadMode As Integer = 1
            ProgressBar1.Value = 0
            Select Case threadMode
                Case 1
                    ' The VB bound nThreads gives nThreads+1 slots, one per remaining deep
                    ' section. If only one deep section existed, nThreads is -1, the array is
                    ' empty and no thread starts.
                    Dim threads(nThreads) As System.Threading.Thread
                    For iTh = 0 To nThreads
                        nSech = nDeepDSs(iTh)
                        msg = "Analysis started " & Now.TimeOfDay.ToString & vbCrLf
                        msg = msg & "For file " & MyProjectFilename & vbCrLf
                        ' A section rejected by PrepWorkForThreading gets no thread, and its index
                        ' is removed from ToBeCalculatedDS.
                        If PrepWorkForThreading(iReset, NDELETED, nSech, Deleted, titleSS) Then
                            threads(iTh) = New System.Threading.Thread(AddressOf CalculateForThread)
                            threads(iTh).Priority = System.Threading.ThreadPriority.Highest
                            threads(iTh).Start()
                            ' Blocks until the new thread has copied iDSTHREAD, because the next
                            ' loop pass calls PrepWorkForThreading, which overwrites it.
                            iDSTHREADRead.WaitOne()
                        Else
                            DeepCalculator.ToBeCalculatedDS.Remove(nSech)
                        End If
                        If RunInSilentMode = False Then Update_TXTbox(TXT_CalgMSG, msg)
                    Next
                    ' Returns when the list is empty, when AbortThreadedCalcs is set, or 25
                    ' seconds after only one section remains.
                    CheckForThreadCalcsToFinish()
                    For iTh = 0 To nThreads
                        ' Aborts any thread still running after the wait. Slots for rejected
                        ' sections stay Nothing and are skipped.
                        If threads(iTh) IsNot Nothing Then threads(iTh).Abort()
                    Next
            End Select

            ' A single index still in the list means its thread was cut off by the timeout or the
            ' abort above. That section is recalculated here on the calling thread.
            If DeepCalculator.ToBeCalculatedDS.Count = 1 Then
                Dim lastDS As Integer = DeepCalculator.ToBeCalculatedDS(0)
                Dim dwaLast As New ScratchWriter(10000 + lastDS)
                dwaLast.DestinationFile = ScratchWriter.CommonDestinationFolder
                dwaLast.StartFile(lastDS)
                Call AnalyzeSingleDesignSection(lastDS, spd_Int, mv, firstDeep, dwaLast, False)
                dwaLast.CloseFile()
                firstDeep = False
            End If
        End If

        'analyze Triangles
        For Each triDS In nTriangleDSs
            ' FE sections run one at a time after all deep work. If there were no deep sections,
            ' the first of them gets firstDeep True.
            Dim iTri As Integer = triDS
            Dim dwa As New ScratchWriter(10000 + iTri)
            dwa.DestinationFile = ScratchWriter.CommonDestinationFolder
            dwa.StartFile(iTri)
            Call AnalyzeSingleDesignSection(iTri, spd_Int, mv, firstDeep, dwa, False)
            dwa.CloseFile()
            firstDeep = False
        Next

        BTN_Cancel.Visible = False
        CompleteCalculations(show_AnalSumm, startTime)
        RestoreSoilsAfterComputation(InMemorySoils)

    End Sub

    ''' <summary>
    ''' Returns False, and starts no thread, when SeismicParatieDoNotUse flags section i. That flag
    ''' is passed back through DoNotUseParatieB. On True it stores i in iDSTHREAD for
    ''' CalculateForThread. It also keeps iReset counting across calls to decide when to clear the
    ''' log.
    ''' </summary>
    Private Function PrepWorkForThreading(ByRef iReset As Integer, ByRef nRESET As Integer, ByRef i As Integer, ByRef DoNotUseParatieB As Boolean, ByRef titleSS As String) As Boolean
        'returns a BOOLEAN if everything is ok to perform the analysis

        'set up the screen
        Dim goodToRUN As Boolean = True
        ' iReset starts at -1 in the caller. With nRESET 6, calls one to six raise it to 0 through
        ' 5, and the seventh reaches 6, clears the log and goes back to -1. With nRESET 1 the log
        ' is cleared every second call.
        iReset += 1
        If iReset = nRESET Then
            TXT_Anal_PRG.Text = "Reset analysis log for faster performance" & vbCrLf
            TXT_Anal_PRG.Refresh()
            iReset = -1
        End If
        Show_AnalysisSummary = False

        TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "*************************************************" & vbCrLf
        TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "Prepare thread Design Section: " & i & ": " & Project3D.DesignSections(i).Name & vbCrLf
        TXT_Anal_PRG.Invalidate()
        TXT_Anal_PRG.Refresh()

        'print the summary on screen
        'Write the description for this  file
        Dim msg As String = "*************************************************" & vbCrLf
        msg = msg & "Analyze Design Section: " & i & ": " & Project3D.DesignSections(i).Name & vbCrLf
        Update_TXTbox(TXT_CalgMSG, msg)

        'comment out below to get calc summary for all DSs, in the last FE for the design section
        If i = Project3D.DesignSections.GetUpperBound(0) Then
            Show_AnalysisSummary = False
        End If

        DoNotUseParatieB = False
        ' The check uses the section's own boring, found through BoringIndex, together with the
        ' project soils.
        DoNotUseParatieB = SeismicParatieDoNotUse(Project3D.DesignSections(i), Project3D.Borings(Project3D.DesignSections(i).BoringIndex),
                                                  Project3D.Soils)


        'If finished do the calculation or silly user does not want to see warning message
        If DoNotUseParatieB Then
            msg = lstr(5077) & vbCrLf
            msg = msg & lstr(5074) & i & ": " & Project3D.DesignSections(i).Name & lstr(5075)
            titleSS = lstr(5076)
            ' In silent mode the rejection is neither shown in a box nor logged to TXT_CalgMSG,
            ' but the section is still skipped.
            If RunInSilentMode = False Then MsgBox(msg, MsgBoxStyle.OkOnly, titleSS)
            If RunInSilentMode = False Then Update_TXTbox(TXT_CalgMSG, msg)
            Return False
        Else
            iDSTHREAD = i
            Return True
        End If


    End Function
    ''' <summary>
    ''' Thread entry point. It takes its section index from iDSTHREAD, writes a header to its own
    ''' scratch file, and runs CalculateALLnew. Exceptions are shown in a message box rather than
    ''' ending the thread, and the file is closed in Finally.
    ''' </summary>
    Public Sub CalculateForThread()

        'perform the steps to run stiffmKmethod
        Dim iDS As Integer = Me.iDSTHREAD
        ' Set only after the index has been copied into a local, which frees the launcher to
        ' prepare the next section.
        iDSTHREADRead.Set()
        Dim nRunsDS As Integer
        Dim dwa As New ScratchWriter()
        dwa.DestinationFile = ScratchWriter.CommonDestinationFolder
        dwa.StartFile(iDS)
        'write summary
        Dim msg As String = "Analysis started " & Now.TimeOfDay.ToString & vbCrLf
        msg += "For file " & MyProjectFilename & vbCrLf
        If dwa IsNot Nothing Then
            dwa.WriteMSG(msg)
            dwa.IgnoreWrite = True
        End If
        Try
            Call DeepCalculator.CalculateALLnew(Project3D, dwa, Project3D.DesignSections(iDS), Nothing, Nothing, iDS, Nothing, nRunsDS, Nothing, False, True, False)
        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ":  Multithread error ds " & CStr(iDS))
        Finally
            dwa.CloseFile()
        End Try
        ' Sits outside the Try, so the index is removed even when the calculation throws. Removal
        ' is the only completion signal the wait loop sees.
        DeepCalculator.ToBeCalculatedDS.Remove(iDS)

    End Sub
    ''' <summary>
    ''' Same steps as CalculateForThread, but the index comes in as a parameter. It first closes the
    ''' VB file number equal to that index and ignores any error. Afterwards it refreshes progress
    ''' through TimerMultiThreadTick.
    ''' </summary>
    Public Sub CalculateForThreadComplete(ByRef iDS As Integer)

        'perform the steps to run stiffmKmethod
        Dim iDScalc As Integer = iDS
        Dim nRunsDS As Integer
        Try
            FileClose(iDScalc)
        Catch ex As Exception
        End Try

        Dim ScrWrite As New ScratchWriter()
        ScrWrite.DestinationFile = ScratchWriter.CommonDestinationFolder
        ScrWrite.StartFile(iDScalc)
        'write summary
        Dim msg As String = "Analysis started " & Now.TimeOfDay.ToString & vbCrLf
        msg += "For file " & MyProjectFilename & vbCrLf
        If ScrWrite IsNot Nothing Then
            ScrWrite.WriteMSG(msg)
            ScrWrite.IgnoreWrite = True
        End If
        Try
            Call DeepCalculator.CalculateALLnew(Project3D, ScrWrite, Project3D.DesignSections(iDScalc), Nothing, Nothing, iDScalc, Nothing, nRunsDS, Nothing, False, True, False)
        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ":  Multithread error ds " & CStr(iDScalc))
        End Try
        ScrWrite.CloseFile()
        DeepCalculator.ToBeCalculatedDS.Remove(iDScalc)


        Call TimerMultiThreadTick()

    End Sub
    ''' <summary>
    ''' Polls about every half second while ToBeCalculatedDS has entries. It updates the progress
    ''' bar from the total of calculated stages, and it returns early when AbortThreadedCalcs is
    ''' set.
    ''' </summary>
    Public Sub CheckForThreadCalcsToFinish()

        ProgressBar1.Value = 0
        ' Sets the bar maximum to the total step count of all sections, replacing the value
        ' PerformMultiThread set.
        UpdateProgressBarDS(ProgressBar1)
        Dim origNumberRunning As Integer = DeepCalculator.ToBeCalculatedDS.Count
        Dim numberCalcStages As Integer
        Dim storedNumberCalcStages As Integer
        Dim waitStartTime As Date
        ' Grace period in seconds, counted from the moment only one section remains.
        Dim waitingFor As Double = 25.0
        Dim DoingLastThread As Boolean
        Dim ThereIsANewLimit As Boolean


        While DeepCalculator.ToBeCalculatedDS.Count > 0
            wait(0.5)

            'update between DesignSections
            If Me.AbortThreadedCalcs = True Then
                Return
            End If

            numberCalcStages = CalculatedStages(Project3D.DesignSections)
            ' A change in the remaining count marks the bar for update. ThereIsANewLimit is never
            ' cleared, so after the first change the bar is updated on every pass.
            If origNumberRunning <> DeepCalculator.ToBeCalculatedDS.Count Then
                origNumberRunning = DeepCalculator.ToBeCalculatedDS.Count
                ThereIsANewLimit = True
            End If

            If DoingLastThread = True Then
                Dim elapsed As Double = DateAndTime.Now.Subtract(waitStartTime).TotalSeconds
                If elapsed > waitingFor Then
                    Exit While
                End If

            End If

            If numberCalcStages <> storedNumberCalcStages Then
                ThereIsANewLimit = True
                storedNumberCalcStages = numberCalcStages
            End If
            If ThereIsANewLimit Then Call UpdateProgressBar(ProgressBar1, storedNumberCalcStages)

            If DoingLastThread = False Then
                ' When one section remains, the timer starts. For example, if the last section is
                ' still unfinished 25 seconds later, the loop exits and PerformMultiThread reruns
                ' it inline.
                If DeepCalculator.ToBeCalculatedDS.Count = 1 Then
                    'start the last analysis
                    waitStartTime = DateAndTime.Now
                    DoingLastThread = True
                End If
            End If

        End While

    End Sub
    '---------------------------------------
    Private Sub TimerMultiThreadTick() Handles TimerMutliThread.Tick
        ' Called by the timer and directly from CalculateForThreadComplete. It stops the timer
        ' when nothing remains. Otherwise it sets progress to total sections minus remaining plus
        ' one; for example, 5 sections with 2 remaining gives 4. This happens only when the
        ' remaining count differs from the bar's value.
        Dim nTotThreads As Integer
        Dim nCurTotThreads As Integer
        nCurTotThreads = DeepCalculator.ToBeCalculatedDS.Count

        If nCurTotThreads = 0 Then
            TimerMutliThread.Stop()
            Exit Sub
        End If

        nTotThreads = Project3D.DesignSections.GetUpperBound(0) + 1


        If nCurTotThreads < nTotThreads Then
            If nCurTotThreads <> ProgressBar1.Value Then

                Dim nRunsDS As Integer
                nRunsDS = nTotThreads - nCurTotThreads + 1 '' this represents part of the setup steps

                Call UpdateProgressBar(ProgressBar1, nRunsDS)

            End If
        End If
    End Sub
    Public Sub UpdateProgressBarDS(ByRef p As ProgressBar)

        p.Maximum = (ProgressBarGetMaxVal(Project3D.DesignSections))

    End Sub
    Private Function ProgressBarGetMaxVal(ByRef DS() As DesignSection) As Integer
        Dim mv As Integer
        Dim nRun As Integer = DS.GetUpperBound(0)
        For j = 0 To nRun
            mv += GetNumberOfDSsteps(DS(j))
        Next
        Return mv
    End Function
    Private Function GetNumberOfDSsteps(ByRef DS As DesignSection) As Integer
        ' Gives the progress steps for one section. For example, GetNumberOfWalls 2 and
        ' GetNumberOfStages 3 give 3 × 4 = 12.
        Return (DS.GetNumberOfWalls + 1) * (DS.GetNumberOfStages + 1)
    End Function
    ''' <summary>
    ''' Adds up the calculated stages of all sections. The wait loop compares this total between
    ''' passes to spot progress.
    ''' </summary>
    Private Function CalculatedStages(ByRef DS() As DesignSection) As Integer
        Dim nCalc As Integer
        For Each d In DS
            nCalc += d.GetNumberOfCalculatedStages
        Next

        Return nCalc
    End Function
    Public Function CheckStageChild() As Integer
        Dim nCalc As Integer
        Dim nChild As Integer

        Try
            If nChild < 0 Then
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Return nCalc
    End Function


    ''' <summary>
    ''' Analyze Selected Design Section
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCalcSelected_Click(sender As Object, e As EventArgs) Handles btnCalcSelected.Click

        ' The demo warning does not stop the run. Stability502Critical runs only when RunsDX is
        ' above 4, and errors from CheckStageChild are ignored.
        AnalyzeOneSection = True
        AnalyzeCalibration = False

        If VersionDemo Then
            Beep()
            MsgBox("DeepEX is in limited capapabilities DEMO mode." &
                   "Certain options have been disabled.", , MyProgName & ": Software not activated")
        End If


        Cursor = Cursors.WaitCursor

        Call CalculateAllT_FromDEEP()

        If RunsDX > 4 Then Call Stability502Critical()
        Try
            Call CheckStageChild()
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default

        Call refreshViews()
        Call updateSectionListImages()

    End Sub

    Private Sub BTN_CalibrationAnalysis_Click(sender As Object, e As EventArgs) Handles BTN_CalibrationAnalysis.Click

        ' Does nothing unless EnableFrame3Dcalcs is set. AnalyzeCalibration is cleared and then
        ' set True just before CalculateAllT_FromDEEP, so the calibration run sees True.
        If EnableFrame3Dcalcs = False Then
            Exit Sub
        End If
        AnalyzeOneSection = True
        AnalyzeCalibration = False

        If VersionDemo Then
            Beep()
            MsgBox("DeepEX is in limited capapabilities DEMO mode." &
                   "Certain options have been disabled.", , MyProgName & ": Software not activated")
        End If


        Cursor = Cursors.WaitCursor
        AnalyzeCalibration = True
        Call CalculateAllT_FromDEEP()

        If RunsDX > 4 Then Call Stability502Critical()
        Try
            Call CheckStageChild()
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default

        Call refreshViews()
        Call updateSectionListImages()

    End Sub

#End Region
#Region "Keys"
    ''' <summary>
    ''' Maps F5 to analyze selected, F6 to analyze all, F7 to diagrams and F8 to zoom all. F9 builds
    ''' a quick summary report for the current section and opens a preview dialog.
    ''' </summary>
    Private Sub DeepMain_new_KeyUp(sender As Object, e As KeyEventArgs)

        If e.KeyCode = Keys.F5 Then
            btnCalcSelected.PerformClick()

        ElseIf e.KeyCode = Keys.F6 Then
            'calculate all
            btnCalcAll.PerformClick()
        ElseIf e.KeyCode = Keys.F7 Then
            RBTN_ShowDiagrams.PerformClick()

        ElseIf e.KeyCode = Keys.F8 Then
            RBTN_ZoomAll.PerformClick()
        ElseIf e.KeyCode = Keys.F9 Then
            Me.Cursor = Cursors.WaitCursor
            Dim PrintReport As New FRM_Reports
            Dim reportTemp = Reports.createReportQuickSummary(nDesignSection, True, False)

            If reportTemp IsNot Nothing Then
                Dim ReportPrintTool2 = New DevExpress.XtraReports.UI.ReportPrintTool(reportTemp)
                ' SaveState False keeps the preview window from saving its layout.
                ReportPrintTool2.PreviewForm.SaveState = False
                ReportPrintTool2.PreviewForm.StartPosition = FormStartPosition.CenterScreen
                ReportPrintTool2.ShowPreviewDialog()
            End If
            Me.Cursor = Cursors.Arrow
        End If

    End Sub


#End Region

    Private Sub ribbonControl_Paint(sender As Object, e As PaintEventArgs)
        Try

            For ii = 0 To Me.TabControlDesignSection.TabPages.Count - 1

            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Cancel on the first prompt leaves the project unchanged and only refreshes views. OK clears
    ''' the current section's surcharges, line loads, supports and moment loads. Yes on the second
    ''' prompt loads the default file; any other answer builds a new project with CreateNewProject.
    ''' Both paths then select section 0 and check every wall.
    ''' </summary>
    Private Sub NewProject()
        Dim title As String
        Dim msg As String
        Dim result As Integer

        'save old files first
        title = lstr(5296)
        msg = lstr(5297) & vbCrLf
        msg += lstr(5057)


        result = MessageBox.Show(msg, title, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)

        If result = vbOK Then
            'clear outputsfor previlus
            Project3D.DesignSections(nDesignSection).Surcharges.Clear()
            Project3D.DesignSections(nDesignSection).LineLoads.Clear()
            Project3D.DesignSections(nDesignSection).Supports.Clear()
            Project3D.DesignSections(nDesignSection).MomentLoads.Clear()
            'clear old designs ans set up default
            Try
                title = lstr(5298)
                msg = lstr(5299) & vbCrLf 'Are you sure you want to delete the current project:"
                msg += lstr(5300)
                Dim Result2 = MsgBox(msg, vbYesNo, title)

                If Result2 = vbYes Then
                    Call clearTabs()

                    msg = ParentDirectory & "TXTdata\Default" & FileEXT
                    Call OpenAFile(msg, False)
                    MyProjectFilename = ""
                    ' Jumps past CreateNewProject, because the default file already supplies the
                    ' project.
                    GoTo SKIP_NEW
                End If
            Catch ex As Exception
            End Try


            'create a default open file to edit
            Call clearTabs()
            Try
                Project3D.DesignSections(nDesignSection).StageCur = 0

                CreateNewProject(Project3D.DesignSections, False, True, Project3D)
                MyProjectFilename = ""
                Me.Text = Me.Tag & "New Project"
                Me._Ribbon1.Text = _Ribbon1.Tag & "New Project"
            Catch ex As Exception
                MessageBox.Show(ex.ToString, lstr(5301), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
SKIP_NEW:

            nDesignSection = 0
            Try
                Call Update_CALC_Tabs(Project3D.DesignSections(nDesignSection).Staging(0).S(0), 0, Project3D.DesignSections(nDesignSection))
            Catch ex As Exception

            End Try

            Try
                LST_Sections.SelectedIndices.Clear()
                LST_Sections.SelectedIndices.Add(0)
                Dim index As Integer
                ' The loop is inclusive of GetNumberOfWalls. Errors, such as a list with fewer
                ' items, are swallowed by the Try.
                For index = 0 To Project3D.DesignSections(nDesignSection).GetNumberOfWalls
                    Me.CHK_UseWall.SetItemCheckState(index, CheckState.Checked)
                Next
                Me.CHK_UseWall.SelectedIndex = 0
            Catch ex As Exception

            End Try
        End If
        refreshViews()

    End Sub


    ''' <summary>
    ''' An empty path is passed to OpenAFile. The GUI is then shown for section 0 at the stage
    ''' indexed by GetNumberOfStages.
    ''' </summary>
    Private Sub OpenProject()
        OpenAFile("", False)
        nDesignSection = 0
        Try
            Call UPDATE_CHK_UseWALL(Project3D.DesignSections(nDesignSection))
        Catch ex As Exception
        End Try

        Try
            UpdateNewGUIdesignSection(Project3D.DesignSections(0), Project3D.DesignSections(0).Staging(0).S(Project3D.DesignSections(0).GetNumberOfStages))
        Catch ex As Exception
        End Try

    End Sub

    Public Sub SaveProject()
        FileIsSaveAs = False
        Try
            Call FastSaveMyFile(103, MyInputVersion, Project3D.DesignSections(nDesignSection))
        Catch ex As Exception
            MessageBox.Show(ex.ToString, lstr(5085), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SaveProjectAs()
        Try
            FileIsSaveAs = True
            Call SaveMyFile(1, MyInputVersion)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, lstr(5085), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Shared by both version buttons. The target version comes from the button's Tag. A
    ''' confirmation is asked only when that version is older than MyVersion, and No cancels the
    ''' save. A Tag that is not a number makes CDbl throw, and the error is shown.
    ''' </summary>
    Private Sub BTN_SaveAsVersion2011_1_Click(sender As Object, e As EventArgs) Handles BTN_SaveAsVersion2011_1.Click, BTN_SaveAsVersion2012.Click
        FileIsSaveAs = False
        Dim tempVer As Double = MyVersion
        Dim msg, msg2 As String
        Try
            tempVer = CDbl(sender.tag)
            msg = lstr(5084) & CStr(tempVer) & "?"
            msg2 = lstr(5000)

            If tempVer < MyVersion Then
                If (MsgBox(msg, MsgBoxStyle.YesNo, msg2) = MsgBoxResult.No) Then Exit Sub
            End If

            SaveMyFile(1, tempVer)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, lstr(5085), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' SaveProjectAs handles its own exceptions, so MyInputVersion is always set back, to MyVersion
    ''' rather than its earlier value.
    ''' </summary>
    Private Sub SaveProjectAsVersion2007()
        MyInputVersion = 7.1

        SaveProjectAs()
        MyInputVersion = MyVersion

    End Sub

End Class
End Namespace
