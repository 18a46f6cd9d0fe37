' Runs an analysis of the main form: it prepares the project, analyzes one design section at a
' time, runs the project-wide 3D, settlement, damage and HDD steps, and then restores the
' interface. PerformInitialCalculationChecks switches TabControl4 to page index 1, pushes material
' data into the structural members and turns DrawDuringAutoSearch on for every design section
' view. CompleteCalculations turns those flags off and returns TabControl4 to page 0. Progress is
' written to TXT_Anal_PRG and TXT_CalgMSG, and many of those interface writes are skipped when
' RunInSilentMode is set. Calculate_MenvelopeGlobal recomputes wall moment envelopes after
' single-section analysis, again in CalculateRemainingItems, and once more in
' CompleteCalculations.
Imports System.IO
Imports System.Net.Mail
Imports System.Runtime
Imports System.Speech.AudioFormat
Imports DeepEXLinkCsharp
Imports DEEPEX2014.FRM_SummaryPage

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form


#Region "Multiple Design Sections"
    ''' <summary>
    ''' Analyzes design section i, then may run a second pass when Redesign_AllWallSections returns
    ''' True. MyScratch may be Nothing, in which case the scratch log is skipped. Any exception is
    ''' shown in a message box and is not rethrown, so control returns normally to the caller.
    ''' </summary>
    Private Sub AnalyzeSingleDesignSection(ByRef i As Integer, ByRef ProgressBarDelta As Integer, ByRef ProgressMaxVal As Integer, ByRef CHK_NH_ENVELOPES As Boolean, ByRef MyScratch As ScratchWriter, Optional PerformSoilParameterCalibration As Boolean = False)
        Try
            Dim CalcMsg As String
            CalcMsg = "Analysis started " & Now.TimeOfDay.ToString & vbCrLf
            CalcMsg &= "For file " & MyProjectFilename & vbCrLf
            If Not MyScratch Is Nothing Then
                MyScratch.WriteMSG(CalcMsg)
            End If
            If Not RunInSilentMode Then
                TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "*************************************************" & vbCrLf
                TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & vbCrLf & "Analyze Design Section: " & i & ": " & Project3D.DesignSections(i).Name & vbCrLf
                TXT_Anal_PRG.Invalidate()
                TXT_Anal_PRG.Refresh()
            End If
            CalcMsg = "*************************************************" & vbCrLf
            CalcMsg &= "Analyze Design Section: " & i & ": " & Project3D.DesignSections(i).Name & vbCrLf
            If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalcMsg)

            Dim lngNoIterations As Boolean
            Dim outputstr As String
            Dim SeismicCheck As Boolean

            ' Computes the progress step and maximum for this section into the ByRef arguments,
            ' and the maximum is then applied to ProgressBar1.
            Call DetermineProgressBarValue(Project3D.DesignSections, i, ProgressBarDelta, ProgressMaxVal, False)

            ProgressBar1.Maximum = ProgressMaxVal
            SeismicCheck = False
            ' A True result skips the calculation for this section entirely. The user gets a
            ' warning outside silent mode, and the code goes straight on to the closing log and
            ' envelope steps.
            SeismicCheck = SeismicParatieDoNotUse(Project3D.DesignSections(i), Project3D.Borings(Project3D.DesignSections(i).BoringIndex), Project3D.Soils)
            If SeismicCheck = True Then
                CalcMsg = lstr(5077) & vbCrLf
                CalcMsg = CalcMsg & lstr(5074) & i & ": " & Project3D.DesignSections(i).Name & lstr(50705)
                outputstr = lstr(50706)
                If Not RunInSilentMode Then
                    MsgBox(CalcMsg, MsgBoxStyle.OkOnly, outputstr)
                End If
                If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalcMsg)
            Else

                ' This is the first pass, using the caller's envelope option and the optional
                ' calibration flag. Results go to the form of the currently selected design
                ' section tab.
                Call DeepCalculator.CalculateALLnew(Project3D, MyScratch, Project3D.DesignSections(i), TXT_Anal_PRG, TXT_CalgMSG, i, ProgressBar1, ProgressBarBase, tabFormHash(TabControlDesignSection.SelectedTab), CHK_NH_ENVELOPES, True, PerformSoilParameterCalibration)

                ' The Boolean result of the wall redesign decides whether the user is offered a
                ' second pass.
                lngNoIterations = Redesign_AllWallSections(Project3D.DesignSections, Project3D.WallSections, False, i)

                If lngNoIterations = True Then
                    ' Restarts the progress base so that the optional second pass fills the bar
                    ' from zero.
                    ProgressBarBase = 0
                    CalcMsg = lstr(5068) & vbCrLf
                    CalcMsg &= lstr(5069) & vbCrLf
                    CalcMsg &= lstr(5079)
                    If MsgBox(CalcMsg, MsgBoxStyle.YesNo, lstr(5080)) = MsgBoxResult.Yes Then
                        Show_AnalysisSummary = False
                        ' Clears IsCalculated on every design section, not only section i.
                        For k = 0 To Project3D.DesignSections.GetUpperBound(0)
                            Project3D.DesignSections(k).IsCalculated = False
                        Next
                        If Not RunInSilentMode Then
                            TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "*************************************************" & vbCrLf
                            TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "Analyze Design Section: " & i & ": " & Project3D.DesignSections(i).Name & vbCrLf
                            TXT_Anal_PRG.Invalidate()
                            TXT_Anal_PRG.Refresh()
                        End If
                        CalcMsg = "*************************************************" & vbCrLf
                        CalcMsg &= "Analyze Design Section: " & i & ": " & Project3D.DesignSections(i).Name & vbCrLf
                        If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalcMsg)
                        If i = Project3D.DesignSections.GetUpperBound(0) Then Show_AnalysisSummary = False
                        ' In the second pass the envelope and calibration arguments are fixed to
                        ' False, whatever the first pass used.
                        Call DeepCalculator.CalculateALLnew(Project3D, MyScratch, Project3D.DesignSections(i), TXT_Anal_PRG, TXT_CalgMSG, i, ProgressBar1, ProgressBarBase, tabFormHash(TabControlDesignSection.SelectedTab), False, True, False)

                        TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "END DESIGN SECTION " & i & ": " & Project3D.DesignSections(i).Name & "*************************************************" & vbCrLf & vbCrLf
                        TXT_Anal_PRG.Invalidate()
                        TXT_Anal_PRG.Refresh()
                        CalcMsg = "End Design Section: " & i & ": " & Project3D.DesignSections(i).Name & vbCrLf
                        CalcMsg &= "*************************************************" & vbCrLf
                        If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalcMsg)
                    End If
                End If
            End If
            If Not RunInSilentMode Then
                TXT_Anal_PRG.Text = TXT_Anal_PRG.Text & "END DESIGN SECTION " & i & ": " & Project3D.DesignSections(i).Name & "*************************************************" & vbCrLf & vbCrLf
                TXT_Anal_PRG.Invalidate()
                TXT_Anal_PRG.Refresh()
            End If
            ' The upper bound is inclusive. If GetNumberOfWalls returns 2, the global envelope is
            ' computed for u = 0, 1 and 2.
            For u = 0 To Project3D.DesignSections(i).GetNumberOfWalls
                Call Calculate_MenvelopeGlobal(i, Project3D.DesignSections, u, Project3D)
            Next
            CalcMsg = CalcMsg & "End Design Section: " & i & ": " & Project3D.DesignSections(i).Name & vbCrLf
            CalcMsg &= "*************************************************" & vbCrLf
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Calculate All"
    ''' <summary>
    ''' Prepares the interface and the project before a full analysis. calcTime1 is set only outside
    ''' silent mode, so in silent mode it keeps the value the caller passed in. Errors in the
    ''' display block are swallowed, so a display problem there does not stop the preparation.
    ''' </summary>
    Private Sub PerformInitialCalculationChecks(ByRef calcTime1 As Date)
        Application.DoEvents()
        TabControl4.SelectedIndex = 1
        If Not RunInSilentMode Then
            Try
                calcTime1 = Now
                Me.TXT_CalgMSG.Text = ""
                Me.TXT_Anal_PRG.Text = "New Analysis Date: " & Now.Date.ToString & " Time:" & Now.TimeOfDay.ToString & vbCrLf
                Me.TXT_Anal_PRG.Invalidate()
                Me.TXT_Anal_PRG.ScrollBars = ScrollBars.Vertical
                Me.TXT_Anal_PRG.Refresh()
                Update_TXTbox(Me.TXT_CalgMSG, "New Analysis Date: " & Now.Date.ToString & " Time:" & Now.TimeOfDay.ToString & vbCrLf)
            Catch ex As Exception
            End Try
        End If
        Try
            'Clear the SteelWorld Temp Files Directory first
            If VersionRelease = True Then
                ' The temporary directory is emptied only when VersionRelease is set, and any
                ' error while deleting is ignored.
                DeleteDirContents(New DirectoryInfo(SteelWorldTempFiles))
            End If
        Catch ex As Exception
        End Try

        Dim SEG As Integer
        Dim COUNTER As Integer
        Dim NoSegments As Integer = -1
        NoSegments = 6

        ' Copies data from the project's material lists into wales, slabs, struts, walls,
        ' diaphragms and steel strips in turn. After that, the footing stages are rechecked and
        ' the walls are checked for shear reinforcement.
        Call WaleSectionsPassFyFc(Project3D.WaleSections, Project3D)

        PassMaterialsToSlabs(Project3D.Slabs, Project3D.Concrete, Project3D.RebarSteel)
        PassMaterialsToStruts(Project3D.Struts, Project3D.Concrete, Project3D.Steel)
        'This must be done before the wall design section has been analyzed   
        PassWallMaterialsToWalls(Project3D.WallSections, Project3D.Steel, Project3D.Concrete, Project3D.RebarSteel, Project3D.UserMat)
        PassMultipleDiaphragmProperties(Project3D.WallSections)
        'SteelStrip properties
        PassSteelStripMaterialsToSteelStrips(Project3D.SteelStrips, Project3D.Steel, Project3D.Concrete, Project3D.RebarSteel)
        'Reset footing design stages
        Call Footings_RecheckStages(Project3D.DesignSections, Project3D.Footings, Project3D)
        'Check if shear reinforcement will be used on the walls 
        CheckWallShearReinforcementRequired(Project3D.WallSections, Project3D.GeneralInfo, True)

        Dim UpdateView2D As Boolean
        UpdateView2D = False
        Try
            Dim ViewCount As Integer = -1
            ' ViewCount ends at the number of views minus one. A value of -1 means no design
            ' section view exists yet, so one is created for section 0.
            For Each formMainNewT As FormMainNew In tabFormHash.Values
                formMainNewT.DrawDuringAutoSearch = True
                ViewCount += 1
            Next
            If ViewCount < 0 Then
                newDesignSectionView(0)
            End If
            ' If the selected tab has no usable entry in tabFormHash, this line fails. The
            ' fallback below then selects the first tab page whose caption matches a design
            ' section name.
            tabFormHash(TabControlDesignSection.SelectedTab).DrawDuringAutoSearch = True
        Catch ex As Exception
            UpdateView2D = True
        End Try
        If UpdateView2D Then
            ' The search runs over tab pages in the outer loop and sections in the inner loop, and
            ' it leaves as soon as a match is selected. If nothing matches, the selected tab stays
            ' unchanged.
            For SEG = 0 To TabControlDesignSection.TabPages.Count - 1
                For COUNTER = 0 To Project3D.DesignSections.GetUpperBound(0)
                    If TabControlDesignSection.TabPages(SEG).Text = Project3D.DesignSections(COUNTER).Name Then
                        TabControlDesignSection.SelectTab(SEG)
                        Exit Sub
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Runs the project-wide steps: global envelopes, the 3D frame and its costs, settlement
    ''' interpolation, damage to buildings and structures, and HDD fracture checks. Errors in the
    ''' envelope loop are swallowed.
    ''' </summary>
    Private Sub CalculateRemainingItems()
        Try
            Dim I As Integer
            For I = 0 To Project3D.DesignSections.GetUpperBound(0)
                For u = 0 To Project3D.DesignSections(I).GetNumberOfWalls
                    Call Calculate_MenvelopeGlobal(I, Project3D.DesignSections, u, Project3D)
                Next
            Next
        Catch ex As Exception
        End Try


        ' The 3D frame is analyzed only when the project has wale segments, 3D anchors, 3D struts
        ' or utility networks. Costs follow only if that analysis leaves Frame3DisCalculated set.
        If Project3D.WaleSegments.Count > 0 Or Project3D.Anchors3D.Count > 0 Or Project3D.Struts3D.Count > 0 Or Project3D.UtilityNetworks.Count > 0 Then
            Dim calculator3D As New Calculator3D
            calculator3D.Analyze(Project3D.DesignSections, Project3D)
            If Project3D.Frame3DisCalculated Then
                Dim Cost3dCalculator As New COST3D_Calculator
                Cost3dCalculator.Calculate3Dcosts(Cost3D, Project3D.DEEP_COST(0), Project3D)
            End If
        End If

        ' Frame3DisCalculated is tested outside the block above. A value that is already True is
        ' therefore enough to interpolate settlements, even when no 3D analysis ran in this call.
        If Project3D.Frame3DisCalculated Then
            ' Interpolating settlements after completing 3DCalculator.Analyze()
            Try
                ProgressBar1.Visible = True
                Application.DoEvents()
                GlobalSettlements3D.SetFrom3Dmodel(Project3D.D3_Levels, Project3D, True, ProgressBar1)
            Catch ex As Exception
            End Try
        End If

        If Project3D.Buildings.Count > 0 Or Project3D.ExtrudedStructures.Count > 0 Or Project3D.UtilityLines.Count > 0 Then
            If Project3D.Frame3DisCalculated Then
                '*** Calculate damage
                Try
                    Dim Bdamage As New BuildingDamageCalculator
                    ' Whatever methods the new calculator starts with are replaced by the methods
                    ' currently held in BuildingDamageCalc.
                    Bdamage.DamageMethods.Clear()
                    Bdamage.DamageMethods.AddRange(BuildingDamageCalc.DamageMethods)
                    Bdamage.CalculateAllBuildingsAndStructures(Project3D.Buildings, Project3D.DesignSections, GlobalSettlements3D, Project3D.WallPerimeters, Project3D.ExtrudedStructures, Project3D)
                Catch ex As Exception
                    MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ":  Error in damage assesment")
                End Try
            End If
        End If
        CalcHDD3D()
    End Sub
    Private Sub CalcHDD3D()
        ' Old fracture results are cleared before the enable check. With HDD disabled, or with no
        ' utility lines, the list ends up empty instead of holding results from an earlier run.
        Project3D.HDD_FractureResults.Clear()
        If Enable_HDD = False Then Exit Sub
        If Project3D.UtilityLines.Count > 0 Then
            Try
                Project3D.HDD_Settings.CalculateForHYDfractureProject3D(Project3D)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ":  Error in HDD fracture calculations")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Finishes a full analysis. It recomputes envelopes, reports the elapsed time, optionally
    ''' builds the global summary, refreshes the result views and resets the run flags. At the end,
    ''' Show_AnalysisSummary is set from Show_AnalysisSummaryT.
    ''' </summary>
    Private Sub CompleteCalculations(ByRef Show_AnalysisSummaryT As Boolean, ByRef CalcTime1 As Date)

        Dim CalcTime2 As TimeSpan
        Dim CalcMsg As String
        Dim iii As Integer
        'Set the global results for the analysis summary after the
        'design sections have been analyzed
        For k = 0 To Project3D.DesignSections.GetUpperBound(0)
            ' Each section has its own Try, so a failure in one section's envelopes does not stop
            ' the other sections.
            Try
                For u = 0 To Project3D.DesignSections(k).GetNumberOfWalls
                    Call Calculate_MenvelopeGlobal(k, Project3D.DesignSections, u, Project3D)
                Next
            Catch ex As Exception
            End Try
        Next

        Try
            CalcTime2 = Now.Subtract(CalcTime1)
        Catch ex As Exception

        End Try
        ' Duration makes the span positive. For example, a start at 10:00:00 and an end at
        ' 10:02:30 reports 00:02:30.
        CalcMsg = "Calculation time: " & CalcTime2.Duration.ToString & vbCrLf

        If Not RunInSilentMode Then Update_TXTbox(TXT_CalgMSG, CalcMsg)
        If Show_AnalysisSummaryT = True Then


            Try
                CalcMsg = "Perform and prepare global result comparison." & vbCrLf
                Update_TXTbox(TXT_CalgMSG, CalcMsg)
                ' This line is put before the existing text, so it sits at the top of the progress
                ' log.
                TXT_Anal_PRG.Text = CalcMsg & TXT_Anal_PRG.Text
                TXT_Anal_PRG.Invalidate()
                TXT_Anal_PRG.Refresh()
                ' Project information is taken from design section 0. If there are no sections,
                ' the error is swallowed by the surrounding Try.
                GlobalResultSummary.ExamineDesignSections(GlobalResultSummary, Project3D.DesignSections, Project3D.DesignSections(0).ProjectInfo, Project3D)
                If Show_AnalysisSummaryT = True Then
                    Dim ActiveFormIndex As Integer = 0
                    Dim Show_FirstPage_Before As Boolean = False
                    If Project3D.IsTunnelMode Then
                        ' In tunnel mode the summary form is constructed with active form index 26
                        ' instead of 0.
                        ActiveFormIndex = 26
                    End If
                    If Not RunInSilentMode Then
                        Dim SummaryForm As New FRM_SummaryPage(0, False, Show_FirstPage_Before, ActiveFormIndex)
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
        Try
            If RunInSilentMode Then
            Else
                ' Result tabs and the section list are refreshed for the section currently shown,
                ' nDesignSection, at its current stage.
                ExamineResultTabItems(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).StageCur)
                Update_DesignSectionElegantResults(LST_Sections, Project3D.DesignSections, Project3D)
                Me.Focus()
                Ribbon1.CurrentTabPage = RibbonTabPage7
                '******************* SurchargeGrids
                Try
                    ' Surcharge grid stresses are computed only outside silent mode and only when
                    ' the grid array exists. Design section 0 is the section passed to the
                    ' calculation.
                    If Not Project3D.SurchargeGrids Is Nothing Then
                        iii = Project3D.SurchargeGrids.GetUpperBound(0)
                        CalcMsg = "*************************************************" & vbCrLf
                        CalcMsg = CalcMsg & "START SURCHARGE GRID VERTICAL STRESS CALCULATIONS" & vbCrLf
                        Update_TXTbox(TXT_CalgMSG, CalcMsg)
                        Call Calculate_SurchargeGridStresses(Project3D.SurchargeGrids, Project3D.UniformAreaSurcharges, Project3D.Footings, Project3D.Buildings, Project3D.PointLoads, Project3D.Vehicles, Project3D.DesignSections(0), Project3D)
                        CalcMsg = "END SURCHARGE GRID VERTICAL STRESS CALCULATIONS" & vbCrLf
                        CalcMsg = CalcMsg & "*************************************************" & vbCrLf
                        Update_TXTbox(TXT_CalgMSG, CalcMsg)
                    End If
                Catch ex As Exception
                End Try
            End If
        Catch ex1 As Exception
            MsgBox(ex1.ToString, MsgBoxStyle.OkOnly, lstr(5081))
            CalcMsg = lstr(5082) & ": " & Project3D.DesignSections(0).Name & vbCrLf
            CalcMsg &= lstr(5083) & vbCrLf
            Update_TXTbox(TXT_CalgMSG, CalcMsg)
            ' An error in the result refresh is reported and CalculationPhase is set to 1. The
            ' reset steps below still run.
            CalculationPhase = 1
        End Try

        Try
            ' Turns off the drawing flag that was switched on in PerformInitialCalculationChecks,
            ' first for the selected tab and then for every view.
            tabFormHash(Me.TabControlDesignSection.SelectedTab).DrawDuringAutoSearch = False
            For Each formMainNewT As FormMainNew In tabFormHash.Values
                formMainNewT.DrawDuringAutoSearch = False
            Next
        Catch ex As Exception
        End Try
        ' Returns TabControl4 to page 0, undoing the switch to page 1 at the start, and keeps the
        ' progress log text in Calc_Message.
        TabControl4.SelectedIndex = 0
        Calc_Message = TXT_Anal_PRG.Text
        ProgressBar1.Value = 0
        If Not RunInSilentMode Then UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur))
        Show_AnalysisSummary = Show_AnalysisSummaryT
        If Not RunInSilentMode Then Call refreshViews()
        ProgressBar1.Visible = False
        ' Clearing CalculationsAreBeingPerformed and restoring DeepVoiceIsOn from the speech
        ' toggle are the last state changes of the run.
        CalculationsAreBeingPerformed = False
        DeepVoiceIsOn = TOG_Speech.Pressed
        Me.Focus()
    End Sub
#End Region

End Class
End Namespace
