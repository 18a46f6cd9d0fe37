' Analyzes a project's design sections, either every section in turn or only the selected one,
' then refreshes the results, the global summary and the surcharge-grid stresses. Release builds
' that are not in license mode 3 and not network versions check the license first and, on failure,
' jump straight to the DONEX cleanup. Each section analyzed in the first pass gets its own
' ScratchWriter log file and is calculated through DeepCalculator.CalculateALLnew, while
' ProgressBarBase accumulates an offset so the shared progress bar keeps advancing across
' sections. When Redesign_AllWallSections reports changed walls, the user may rerun every section.
' The DONEX block, reached on success, error, cancellation and license failure alike, clears the
' redraw flags, restores the soils copied at the start and resets CalculationsAreBeingPerformed.
Imports System.Math
Imports System.Windows.Forms.DataVisualization.Charting
Imports devDept.Geometry
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Entities
Imports devDept.Graphics
Imports devDept.CommandManager
Imports OpenTK
Imports OpenTK.Graphics
Imports OpenTK.Graphics.OpenGL
Imports Microsoft.Win32
Imports System.IO
Imports System.Data.OleDb
Imports Elegant.Ui
Imports Clipper2Lib
Imports OpenTK.Platform
Imports Beta.MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports Networker

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shares its state with the rest of the form through fields such as Project3D, nDesignSection,
    ''' ProgressBarBase, Show_AnalysisSummary and RunInSilentMode rather than through parameters.
    ''' </summary>
    Public Sub CalculateAllT_FromDEEP()
        Dim nStart As Integer
        Dim Showdialogs As Boolean

        Dim CalculationLog As String = ""
        Dim RedesignNow As Boolean = False

        Dim FlagArray As Boolean
        Dim loopcount As Integer
        Dim gridnumber As Integer
        Dim starttime As Date = Nothing
        Dim i As Double
        Dim Summary As Boolean = False
        ' ShowSummary keeps the caller's Show_AnalysisSummary setting because the section loops
        ' force that field to False; it is restored after DONEX.
        Dim ShowSummary As Boolean = Show_AnalysisSummary
        Dim UpperBoundSections As Integer
        ' SectionDebug points to whichever per-section log file is open, so the outer Catch can
        ' close it if an exception escapes mid-section; it is set back to Nothing after each
        ' normal close.
        Dim SectionDebug As ScratchWriter = Nothing

        ' Set before any work and cleared only at the very end, so other code can tell a run is in
        ' progress; CancelCalculationNow is reset so an earlier cancel request does not stop this
        ' run.
        CalculationsAreBeingPerformed = True
        CancelCalculationNow = False

        ProgressBarBase = 0
        Me.ProgressBar1.Value = 0
        ProgressBar1.Visible = True

        ' licOK stays -1 unless the license check fails and sets it to 0; the later test licOK =
        ' False compares against 0, so only the failure value triggers the license message and
        ' shutdown.
        Dim licOK = -1.0

        ' On a failed check the whole analysis is skipped via GoTo DONEX.
        If VersionRelease Then
            If DXremote.LicenseMode <> 3 Then
                If Not VersionIsNetwork Then
                    Dim strFeature As String = CStr(False)
                    Dim LicObjSpecial As ScratchWriter = Nothing
                    If Not CheckSoilSpecial(strFeature, LicObjSpecial) Then
                        licOK = 0
                        GoTo DONEX
                    End If
                End If
            End If
        End If




        DeepVoiceIsOn = Me.TOG_Speech.Pressed

        ' nCounter and nCalcEveryn decide how often the progress text box is cleared inside the
        ' section loop.
        Dim nCounter As Integer = -1
        Dim nCalcEveryn = 6

        ' DoEvents lets pending UI messages, such as showing the progress bar, run before the long
        ' calculation blocks the thread.
        System.Windows.Forms.Application.DoEvents()

        Dim Soils As New List(Of Soil)

        ' The soils are copied before analysis so RestoreSoilsAfterComputation can put them back
        ' at the end, even after an error.
        Soil.CopyArray(Project3D.Soils, Soils, True, True)

        ' starttime is handed to PerformInitialCalculationChecks and later subtracted from Now to
        ' report the calculation time.
        Call Me.PerformInitialCalculationChecks(starttime)


        Try
            ' CalculationPhase 0 marks normal progress; the outer Catch sets it to 1 on error.
            CalculationPhase = 0

            ' FlagArray is True only for the first section that actually reaches CalculateALLnew
            ' in the first pass; it is cleared right after that call, and the redesign pass always
            ' passes False.
            FlagArray = True

            If Not AnalyzeOneSection Then

                nStart = nDesignSection

                ' DetermineProgressBarValue returns the total progress count in
                ' UpperBoundSections, used as the bar maximum; the ProgressBarBase increments
                ' below advance within that range.
                Call DetermineProgressBarValue(Project3D.DesignSections, -1, i, UpperBoundSections, False)

                Me.ProgressBar1.Maximum = UpperBoundSections


                ' With more than seven sections the log is cleared every second section instead of
                ' every seventh. With nCalcEveryn = 1, nCounter is 0 at section 0 and reaches 1 at
                ' section 1, then resets to -1, so clearing happens at sections 1, 3, 5 and so on;
                ' with 6 it first happens at section 6.
                If Project3D.DesignSections.GetUpperBound(0) > nCalcEveryn Then
                    nCalcEveryn = 1
                End If

                TXT_Anal_PRG.Text = "Start new analysis: " _
                                        & Now.TimeOfDay.ToString() & vbNewLine


                For nStart = 0 To Project3D.DesignSections.GetUpperBound(0)

                    ' Each section writes its own debug file, opened with its index and closed at
                    ' the end of the iteration.
                    Dim Debug As New ScratchWriter
                    Debug.StartFile(nStart)
                    SectionDebug = Debug

                    CalculationLog = "Analysis started " _
                                    & Now.TimeOfDay.ToString & vbNewLine
                    CalculationLog &= "For file " & MyProjectFilename & vbNewLine

                    If Debug IsNot Nothing Then Debug.WriteMSG(CalculationLog)


                    ' optimize writing to the output screen.....
                    nCounter = nCounter + 1
                    ' Replacing the whole text instead of appending keeps the box short;
                    ' restarting at -1 makes the next increment give 0.
                    If nCounter = nCalcEveryn Then
                        TXT_Anal_PRG.Text = "Reset analysis log for faster performance" & vbNewLine
                        TXT_Anal_PRG.Refresh()
                        nCounter = -1
                    End If

                    ' Show_AnalysisSummary is kept False while sections are computed; the caller's
                    ' value saved in ShowSummary comes back after DONEX.
                    Show_AnalysisSummary = False

                    TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "*************************************************" & vbNewLine
                    TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "Analyze Design Section: " & nStart & ": " & Project3D.DesignSections(nStart).Name & vbNewLine
                    TXT_Anal_PRG.Invalidate()
                    TXT_Anal_PRG.Refresh()


                    CalculationLog = "*************************************************" & vbNewLine
                    CalculationLog &= "Analyze Design Section: " & nStart & ": " & Project3D.DesignSections(nStart).Name & vbNewLine

                    Update_TXTbox(TXT_CalgMSG, CalculationLog)

                    If nStart = Project3D.DesignSections.GetUpperBound(0) Then Show_AnalysisSummary = False

                    Summary = False

                    ' A True result means this section is not analyzed: the user is told unless
                    ' silent, and CalculateALLnew is skipped. The boring is found through the
                    ' section's BoringIndex, which must be valid in Project3D.Borings.
                    Summary = MOD_Seismic.SeismicParatieDoNotUse(Project3D.DesignSections(nStart), Project3D.Borings(Project3D.DesignSections(nStart).BoringIndex), Project3D.Soils)

                    If Summary Then

                        CalculationLog = Reports.lstr(5077) & vbNewLine & Reports.lstr(5074) & nStart & ": " & Project3D.DesignSections(nStart).Name & Reports.lstr(5075)

                        Dim MsgTitle As String = Reports.lstr(5076)

                        If Not RunInSilentMode Then MsgBox(CalculationLog, 0, MsgTitle)
                        If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalculationLog)

                    Else

                        ' The section's FEM inclinometer matching flag is taken from the form-wide
                        ' AnalyzeCalibration option before each calculation.
                        Project3D.DesignSections(nStart).PerformFEMinclinometerMatching = AnalyzeCalibration

                        ' CalculateALLnew gets the shared progress bar with ProgressBarBase as its
                        ' starting offset, plus the form of the currently selected design-section
                        ' tab from tabFormHash.
                        Call DeepCalculator.CalculateALLnew(Project3D,
                                                            Debug,
                                                            Project3D.DesignSections(nStart),
                                                            TXT_Anal_PRG,
                                                            TXT_CalgMSG,
                                                            nStart,
                                                            ProgressBar1,
                                                            ProgressBarBase,
                                                            tabFormHash(TabControlDesignSection.SelectedTab),
                                                            FlagArray,
                                                            True,
                                                            False)


                        ' Stability checks run on the whole project after each section calculation
                        ' and once more after all sections.
                        CheckDeepExcavationStabilityChecks502(Project3D)

                        FlagArray = False

                    End If

                    ' Progress offset for this section: conventional analysis counts (stages + 1)
                    ' × (walls + 1), and springs add 8; 3 stages and 1 wall with springs advance
                    ' the base by 4 × 2 + 8 = 16. In this first pass the offset also grows for
                    ' sections skipped by the seismic check.
                    If Project3D.DesignSections(nStart).UseConventional Then
                        ProgressBarBase += (Project3D.DesignSections(nStart).GetNumberOfStages + 1) * (Project3D.DesignSections(nStart).GetNumberOfWalls + 1)

                        If Project3D.DesignSections(nStart).UseSprings Then
                            ProgressBarBase += 8
                        End If

                    Else

                        If Project3D.DesignSections(nStart).UseSprings Then
                            ProgressBarBase += 8
                        End If

                    End If

                    If Not RunInSilentMode Then
                        TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "END DESIGN SECTION " & nStart & ": " & Project3D.DesignSections(nStart).Name & "*************************************************" & vbNewLine & vbNewLine
                        TXT_Anal_PRG.Invalidate()
                        TXT_Anal_PRG.Refresh()
                    End If

                    CalculationLog = "End Design Section: " & nStart & ": " & Project3D.DesignSections(nStart).Name & vbNewLine
                    CalculationLog &= "*************************************************" & vbNewLine

                    If Debug IsNot Nothing Then Debug.WriteMSG(CalculationLog)
                    ' Closing here and clearing SectionDebug keeps the outer Catch from closing
                    ' the same file again.
                    Debug.CloseFile()
                    SectionDebug = Nothing

                    If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalculationLog)


                Next ' over design sections

                ' This Try only rethrows, so any error in the redesign pass reaches the outer
                ' Catch with nStart still naming the failing section.
                Try


                    ' A True result means the wall sections were changed by redesign; the user is
                    ' then asked whether to recompute every section with the new walls.
                    RedesignNow = Redesign_AllWallSections(Project3D.DesignSections, Project3D.WallSections, True, -1)

                    If RedesignNow Then


                        ' Progress restarts from zero for the second pass.
                        ProgressBarBase = 0

                        CalculationLog = Reports.lstr(5068) & vbNewLine

                        CalculationLog &= Reports.lstr(5069) & vbNewLine

                        CalculationLog &= Reports.lstr(5070)

                        ' Button style 4 gives Yes/No buttons; only Yes starts the rerun.
                        If MsgBox(CalculationLog, 4, Reports.lstr(5071)) = vbYes Then

                            For nStart = 0 To Project3D.DesignSections.GetUpperBound(0)

                                Dim Debug As New ScratchWriter

                                ' Cancellation is checked only in this redesign pass, before each
                                ' section; it jumps to DONEX and skips the remaining sections and
                                ' all later result processing.
                                If CancelCalculationNow Then GoTo DONEX

                                Show_AnalysisSummary = False


                                If Not RunInSilentMode Then
                                    TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "*************************************************" & vbNewLine
                                    TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "Analyze Design Section: " & nStart & ": " & Project3D.DesignSections(nStart).Name & vbNewLine
                                    TXT_Anal_PRG.Invalidate()
                                    TXT_Anal_PRG.Refresh()
                                End If

                                CalculationLog = "*************************************************" & vbNewLine
                                CalculationLog &= "Analyze Design Section: " & nStart & ": " & Project3D.DesignSections(nStart).Name & vbNewLine

                                If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalculationLog)

                                If nStart = Project3D.DesignSections.GetUpperBound(0) Then Show_AnalysisSummary = False

                                Summary = False

                                Summary = MOD_Seismic.SeismicParatieDoNotUse(Project3D.DesignSections(nStart), Project3D.Borings(Project3D.DesignSections(nStart).BoringIndex), Project3D.Soils)

                                If Summary Then
                                    CalculationLog = Reports.lstr(5073) & vbNewLine

                                    CalculationLog &= Reports.lstr(5072) & nStart & ": " & Project3D.DesignSections(nStart).Name & Reports.lstr(5075)


                                    If Not RunInSilentMode Then MsgBox(CalculationLog, 0, Reports.lstr(5076))
                                    If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalculationLog)
                                Else
                                    ' Same per-section sequence as the first pass, except
                                    ' FlagArray is passed as False and the progress offset only
                                    ' grows for sections that were calculated.
                                    Project3D.DesignSections(nStart).PerformFEMinclinometerMatching = AnalyzeCalibration

                                    Call DeepCalculator.CalculateALLnew(Project3D,
                                                                        Debug,
                                                                        Project3D.DesignSections(nStart),
                                                                        TXT_Anal_PRG,
                                                                        TXT_CalgMSG,
                                                                        nStart,
                                                                        ProgressBar1,
                                                                        ProgressBarBase,
                                                                        tabFormHash(TabControlDesignSection.SelectedTab),
                                                                        False,
                                                                        True,
                                                                        False)

                                    If Project3D.DesignSections(nStart).UseConventional Then
                                        ProgressBarBase += (Project3D.DesignSections(nStart).GetNumberOfStages + 1) * (Project3D.DesignSections(nStart).GetNumberOfWalls + 1)
                                    End If

                                    If Project3D.DesignSections(nStart).UseSprings Then
                                        ProgressBarBase += 8
                                    End If


                                End If


                                TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "END DESIGN SECTION " & nStart & ": " & Project3D.DesignSections(nStart).Name & "*************************************************" & vbNewLine & vbNewLine
                                TXT_Anal_PRG.Invalidate()
                                TXT_Anal_PRG.Refresh()


                                CalculationLog = "End Design Section: " & nStart & ": " & Project3D.DesignSections(nStart).Name & vbNewLine
                                CalculationLog &= "*************************************************" & vbNewLine

                                Update_TXTbox(TXT_CalgMSG, CalculationLog)

                            Next ' over design sections
                        End If
                    End If

                Catch ex As Exception
                    Throw
                End Try


                ' CalculateRemainingItems runs only on the all-sections path, after both passes.
                CalculateRemainingItems()

            Else

                ' The single-section path analyzes only the selected section nDesignSection, still
                ' with its own debug file.
                nStart = nDesignSection

                Dim Debug As New ScratchWriter
                Debug.StartFile(nStart)
                SectionDebug = Debug


                CalculationLog = "Analysis started " _
                & Now.TimeOfDay.ToString & vbNewLine
                CalculationLog &= "For file " & MyProjectFilename & vbNewLine

                If Debug IsNot Nothing Then Debug.WriteMSG(CalculationLog)

                nStart = nDesignSection

                ' AnalyzeSingleDesignSection receives the index, the progress values, the debug
                ' writer and the calibration flag directly, instead of the flag being set on the
                ' section here.
                Call Me.AnalyzeSingleDesignSection(nStart, i, UpperBoundSections, True, Debug, AnalyzeCalibration)

                ' The same start text is written to the debug file again after the analysis and
                ' then shown in the message box.
                If Debug IsNot Nothing Then Debug.WriteMSG(CalculationLog)

                Debug.CloseFile()
                SectionDebug = Nothing

                If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalculationLog)

            End If


            CheckDeepExcavationStabilityChecks502(Project3D)

            ' If the subtraction throws, ts keeps its default of zero and the reported time is
            ' 00:00:00.
            Dim ts As TimeSpan

            Try
                ts = Now.Subtract(starttime)

            Catch ex As Exception

            End Try

            CalculationLog = "Calculation time: " & ts.Duration().ToString() & vbNewLine

            If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalculationLog)


            Try

                CalculationLog = "Perform and prepare global result comparison." & vbNewLine
                Update_TXTbox(TXT_CalgMSG, CalculationLog)

                TXT_Anal_PRG.Text = CalculationLog & TXT_Anal_PRG.Text
                TXT_Anal_PRG.Invalidate()
                TXT_Anal_PRG.Refresh()

                ' The global comparison reads ProjectInfo from the first design section, so at
                ' least one section must exist; any error here is swallowed by the empty Catch and
                ' the run continues.
                GlobalResultSummary.ExamineDesignSections(GlobalResultSummary, Project3D.DesignSections, Project3D.DesignSections(0).ProjectInfo, Project3D)


                If ShowSummary = True Then

                    Dim pgnumber As Integer = 0

                    Dim IsTunnelMode As Boolean = False
                    Dim AllowNewAnchors As Boolean = False


                    ' Tunnel-mode projects build the summary form with page 26 and others with
                    ' page 0; the form is only constructed when not silent.
                    If Project3D.IsTunnelMode Then pgnumber = 26

                    If Not RunInSilentMode Then Dim frm = New FRM_SummaryPage(0, False, IsTunnelMode, pgnumber)

                End If


            Catch ex As Exception
            End Try

            ' Silent runs skip the result tabs, the ribbon switch and the surcharge-grid stresses
            ' and go straight to cleanup.
            If RunInSilentMode Then GoTo DONEX

            ' Result tabs and the section list are refreshed for the section currently selected in
            ' the GUI, not the last one analyzed.
            Call Me.ExamineResultTabItems(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).StageCur)
            Call Update_DesignSectionElegantResults(LST_Sections, Project3D.DesignSections, Project3D)

            Me.Focus()
            Ribbon1.CurrentTabPage = Me.RibbonTabPage7

            Try
                ' Projects without surcharge grids skip this calculation; errors inside it are
                ' written to the message box and do not abort the run.
                If Project3D.SurchargeGrids Is Nothing Then GoTo getout

                gridnumber = Project3D.SurchargeGrids.GetUpperBound(0)

                CalculationLog = "*************************************************" & vbNewLine
                CalculationLog &= "START SURCHARGE GRID VERTICAL STRESS CALCULATIONS" & vbNewLine
                Update_TXTbox(TXT_CalgMSG, CalculationLog)


                Call Calculate_SurchargeGridStresses(Project3D.SurchargeGrids,
                                                     Project3D.UniformAreaSurcharges,
                                                     Project3D.Footings,
                                                     Project3D.Buildings,
                                                     Project3D.PointLoads,
                                                     Project3D.Vehicles,
                                                     Project3D.DesignSections(0),
                                                     Project3D)

                CalculationLog = "END SURCHARGE GRID VERTICAL STRESS CALCULATIONS" & vbNewLine
                CalculationLog &= "*************************************************" & vbNewLine

                Update_TXTbox(TXT_CalgMSG, CalculationLog)

            Catch ex As Exception
                Update_TXTbox(TXT_CalgMSG, ex.Message & vbNewLine)
            End Try

getout:

        Catch ex As Exception
            ' After a completed For loop nStart is one past the last index, so it is clamped
            ' before indexing; with three sections, an error after the loop reports section 2
            ' instead of failing on index 3.
            nStart = Min(nStart, Project3D.DesignSections.GetUpperBound(0))
            ' Closes a per-section debug file left open by an exception in the middle of a
            ' section.
            If SectionDebug IsNot Nothing Then SectionDebug.CloseFile()
            MsgBox(ex.ToString, 0, Reports.lstr(5081) & CStr(nStart))

            CalculationLog &= Reports.lstr(5082) & nStart & ": " & Project3D.DesignSections(nStart).Name & vbNewLine
            CalculationLog &= Reports.lstr(5083) & vbNewLine
            Update_TXTbox(TXT_CalgMSG, CalculationLog)

            ' CalculationPhase 1 marks the run as ended in error.
            CalculationPhase = 1  ' error
        End Try

' Reached by normal completion, by the outer Catch, by cancellation, by silent mode and by a
' failed license check.
DONEX:
        Try
            ' reset when calculation is finished ...
            tabFormHash(TabControlDesignSection.SelectedTab).DrawDuringAutoSearch = False

            For Each frm As FormMainNew In tabFormHash.Values
                frm.DrawDuringAutoSearch = False
            Next
        Catch ex As Exception
        End Try

        TabControl4.SelectedIndex = 0
        Calc_Message = TXT_Anal_PRG.Text
        ProgressBar1.Value = 0


        ' Non-silent runs refresh the GUI for the selected section at its current stage.
        If Not RunInSilentMode Then Call UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection),
                                                                Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur))

        Show_AnalysisSummary = ShowSummary

        If Not RunInSilentMode Then refreshViews()

        ProgressBar1.Visible = False

        ' After a failed license check the project goes through SaveProjectAs and the form is
        ' disposed.
        If licOK = False Then
            MsgBox("Program is not licensed or USB key is missing.", 0, "DeeEX: License check")
            Call SaveProjectAs()
            Me.Dispose()
        End If

        Try
            ' Puts back the soils copied before analysis; a failure here is ignored so the flags
            ' below are still reset.
            Call RestoreSoilsAfterComputation(Soils)

        Catch ex As Exception

        End Try


        ' Cleared only after all cleanup, so the run counts as in progress until the GUI and soils
        ' are restored.
        CalculationsAreBeingPerformed = False

        ' DeepVoiceIsOn is read from the toggle again in case it changed during the run.
        DeepVoiceIsOn = Me.TOG_Speech.Pressed

        Me.Focus()
    End Sub

End Class
End Namespace
