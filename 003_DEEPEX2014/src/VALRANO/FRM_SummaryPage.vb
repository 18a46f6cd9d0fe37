' Fills and manages the summary page's result grids, tab-copy action and navigation toggles for
' the design section indexed by nSectionCur. Choosing a wall in listWalls stores its index in the
' shared nWall, then refills each per-wall grid from Project3D and GlobalResultSummary. The copy
' button finds the active tab's grid and sends it to the clipboard through ModMain. ToggleButton3
' and ToggleButton4 swap between two sets of navigation toggles: showing one set hides the other.
' The remaining handlers open the warnings, reports and 3D frame summary forms, and two of them
' re-run PassInitialSummaryResults to refresh the page.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DEEPEX2014.ModDXF
Imports System.Security.Cryptography
Imports Elegant.Ui
Imports Elegant.Ui.ConversionSupport

Namespace DEEPEX2014
Partial Public Class FRM_SummaryPage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on SelectionChangeCommitted, so it fires only for a user's choice in the list and not
    ''' for a selection set in code. Each grid is filled inside its own Try, so a failure in one
    ''' grid leaves the grids after it still refreshed, and the outer Try swallows anything left
    ''' over.
    ''' </summary>
    Private Sub listWall_ItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listWalls.SelectionChangeCommitted

        ' The checkbox is read once, so every grid below is built with the same setting for this
        ' refresh.
        Dim bReportWallElements As Boolean = CHK_ReportWallElements.Checked
        '
        '
        Try
            ' nWall is shared with the other handlers and grid fills, so it must be set before any
            ' of the calls below index Staging(nWall), MyWall(nWall) or RT_Wal(nWall).
            nWall = listWalls.SelectedIndex
            ' SelectedIndex is -1 when nothing is selected; the clamp turns that into wall 0, so
            ' for example an empty selection shows the first wall's results rather than indexing
            ' with -1.
            nWall = Math.Max(nWall, 0)
            '
            '
            Try
                '
                DGV_ExtendedOneDS.Rows.Clear()
                '
                '
                GlobalResultSummary.PassResultsToGridAllDesignSectionsExtendedViewOneDS(GlobalResultSummary, DGV_ExtendedOneDS, Project3D.DesignSections(nSectionCur), False, bReportWallElements, nWall, Project3D)
                '
                '
            Catch ex As Exception
            End Try

            '
            '

            Try
                ' Clearing before the fill means that, if the fill throws, the grid is left empty
                ' instead of still showing the previous wall's rows.
                DGV_ToeFSvsStage.Rows.Clear()
                ' Toe factor-of-safety rows come from the staging results of the selected wall
                ' (Staging(nWall).S) together with the current design section.
                GlobalResultSummary.PassToeFSResultsToGrid(DGV_ToeFSvsStage, Project3D.DesignSections(nSectionCur).Staging(nWall).S,
                                                           Project3D.DesignSections(nSectionCur))
            Catch ex As Exception

            End Try
            '
            '
            Try
                ' Clearing before the fill means that, if the fill throws, the grid is left empty
                ' instead of still showing the previous wall's rows.
                DGV_ToeFSResistDrive.Rows.Clear()
                ' Uses the same per-wall staging results as the toe grid above, but fills the
                ' resisting and driving breakdown grid.
                GlobalResultSummary.PassToeFSResultsResistDriveToGrid(DGV_ToeFSResistDrive, Project3D.DesignSections(nSectionCur).Staging(nWall).S, Project3D.DesignSections(nSectionCur))
            Catch ex As Exception

            End Try
            '
            '
            Try
                ' The retaining-wall grid is filled and its toggle shown only for walls flagged by
                ' UseRT_Wall. If this check throws, the toggle keeps whatever visibility the
                ' previously selected wall gave it.
                If Project3D.DesignSections(nSectionCur).UseRT_Wall(nWall) = True Then
                    DGV_RT_Wall.Rows.Clear()
                    GlobalResultSummary.PassResultsToGridRetainingWall(DGV_RT_Wall,
                                                                       Project3D.DesignSections(nSectionCur).RT_Wal(nWall),
                                                                       Project3D.DesignSections(nSectionCur).Staging(nWall).S,
                                                                       Project3D.GeneralInfo)
                    TOG_RT_Wall.Visible = True
                Else
                    ' Hiding the toggle keeps the user from reaching the retaining-wall grid,
                    ' which is not refilled for walls without that flag.
                    TOG_RT_Wall.Visible = False
                End If
            Catch ex As Exception

            End Try
            '
            '
            Try
                DGV_Reinforcement.Rows.Clear()
                ' The wall section is resolved through GetWallSection for the selected wall, and
                ' the reinforcement check also receives that wall's Wres results and its MyWall
                ' entry.
                GlobalResultSummary.PassResultsToGridOneWallShearReinforcement(DGV_Reinforcement, Project3D.DesignSections(nSectionCur).GetWallSection(nWall, Project3D),
                                                                          Project3D.GeneralInfo, bReportWallElements,
                                                                          nWall, Project3D.DesignSections(nSectionCur).WallElements,
                                                                          Project3D.DesignSections(nSectionCur).Staging(nWall).Wres,
                                                                          Project3D.DesignSections(nSectionCur).MyWall(nWall), Project3D)
            Catch ex As Exception
            End Try
            '
            '
            Try
                '
                DGV_Lag.Rows.Clear()

                ' Lagging rows combine the wall's Wres and S staging results with its wall
                ' section. The TXT_MAXMIN_RLAGGING control is passed in alongside the grid.
                GlobalResultSummary.PassResultsToGridOneWallLagging(DGV_Lag, Project3D.DesignSections(nSectionCur).Staging(nWall).Wres,
                                                                    Project3D.GeneralInfo, False, bReportWallElements,
                                                                    Project3D.DesignSections(nSectionCur), nWall,
                                                                    TXT_MAXMIN_RLAGGING, Project3D.DesignSections(nSectionCur).GetWallSection(nWall, Project3D),
                                                                    Project3D.DesignSections(nSectionCur).Staging(nWall).S, Project3D)

            Catch ex As Exception
            End Try
            '
            '
            Try
                DGV_BasalFS.Rows.Clear()
                ' Basal results need only the wall's staging results and the project's
                ' GeneralInfo, not the design section itself.
                GlobalResultSummary.PassResultsToGridSettlementBasal(DGV_BasalFS, Project3D.DesignSections(nSectionCur).Staging(nWall).S,
                                                                     Project3D.GeneralInfo)
            Catch ex As Exception

            End Try
            '
            '
            '
            ' Now Cracking Section
            '
            '
            Try
                ' Cracking uses the same Wres results and wall-elements flag as the reinforcement
                ' grid.
                GlobalResultSummary.PassResultsToGridOneWallCracking(DGV_Cracking, Project3D.DesignSections(nSectionCur).Staging(nWall).Wres,
                                                                     Project3D.DesignSections(nSectionCur), False, nWall, bReportWallElements)
            Catch ex As Exception

            End Try
            '
            '
            '
            Try
                ' No wall index is passed, so the six cost grids show the whole design section and
                ' stay the same whichever wall is chosen.
                GlobalResultSummary.Pass_AllCostTables(Project3D.DesignSections(nSectionCur), DGV_Costs_All,
                                DGV_Costs_Wall, DGV_Costs_Support,
                                DGV_Costs_Walers, DGV_Costs_Dewatering,
                                DGV_Costs_Excavation, Project3D) ' need the project for lists of wall types

            Catch ex As Exception

            End Try
            '
            '
            Try
                ' Also section-level: heel-block rows take no wall index.
                GlobalResultSummary.Pass_HeelBlockReport(DGV_HeelBlocks, Project3D.DesignSections(nSectionCur))
            Catch ex As Exception

            End Try
            '
        Catch exx As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Matches the active tab to a grid by position in tabPages, so the order of the cases below
    ''' must follow the order of that array.
    ''' </summary>
    Private Sub BTN_CopyTable_Click(sender As Object, e As EventArgs) Handles BTN_CopyTable.Click
        '
        Try
            '
            Dim iTabSelected As Integer = Me.TabControl1.SelectedIndex
            '
            Dim j As Integer
            ' The tab's caption is matched against tabPages, and the first array entry with the
            ' same text gives the index. If no entry matches, the TabControl's own SelectedIndex
            ' is kept. If no tab is selected this line throws, and the Catch shows the warning
            ' message.
            Dim TabTextSelected = Me.TabControl1.SelectedTab.Text
            ' Exit For stops at the first match, so if two pages share a caption the lower array
            ' index wins.
            For j = 0 To Me.tabPages.GetUpperBound(0)
                '
                If TabTextSelected = Me.tabPages(j).Text Then
                    iTabSelected = j
                    Exit For
                End If
                '
            Next j
            '
            '
            '
            Select Case iTabSelected
                '
                Case 0
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_ALL)
                    '
                    '
                    '
                Case 1
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_Supports)
                    '
                Case 2
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_Wall)
                    '
                Case 3
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_WallVsStage)
                Case 4
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_SupportsVsStage)
                Case 5
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_SupportDS)
                Case 6
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_ToeFSvsStage)
                Case 7
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_SupportCheckVsStage)
                Case 8
                    ModMain.CopyDataGridToClipBoard1(DGV_ToeFSResistDrive)
                Case 9
                    ModMain.CopyDataGridToClipBoard1(DGV_Shear)
                Case 10
                    ModMain.CopyDataGridToClipBoard1(DGV_DSview)
                Case 11
                    ModMain.CopyDataGridToClipBoard1(DGV_ExtendedSummary)
                Case 12
                    ModMain.CopyDataGridToClipBoard1(DGV_ExtendedOneDS)
                Case 13
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_KpDown)
                    '
                Case 14
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_SupportsEach)
                    '
                    '
                Case 15
                    ModMain.CopyDataGridToClipBoard1(DGV_Reinforcement)
                    '
                Case 16
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_Lag)
                    '
                Case 17
                    ModMain.CopyDataGridToClipBoard1(DGV_BasalFS)
                    '
                Case 18
                    ModMain.CopyDataGridToClipBoard1(DGV_Cracking)
                    '
                    '
                Case 19
                    '
                    '
                Case 20
                    ModMain.CopyDataGridToClipBoard1(DGR_SlopeOne)
                Case 21

                    ModMain.CopyDataGridToClipBoard1(DGV_WalesOneDS)
                Case 22
                    ModMain.CopyDataGridToClipBoard1(DGR_SoilNailsOneDS)
                Case 23
                    '
                    Dim strTemp As String = Tab_CostsAll.SelectedTabPage.Name.ToString
                    ' Inside the costs tab, the Name of the selected inner page chooses the cost
                    ' grid. A page whose name matches none of these branches copies nothing.
                    If strTemp = Tab_Cost_Summary.Name.ToString Then
                        '
                        ModMain.CopyDataGridToClipBoard1(DGV_Costs_All)
                        '
                    ElseIf strTemp = Tab_Cost_Supports.Name.ToString Then
                        '
                        ModMain.CopyDataGridToClipBoard1(DGV_Costs_Support)
                        '
                    ElseIf strTemp = Tab_Cost_Excavation.Name.ToString Then
                        '
                        ModMain.CopyDataGridToClipBoard1(DGV_Costs_Excavation)
                        '
                    ElseIf strTemp = Tab_Cost_Walers.Name.ToString Then
                        '
                        ModMain.CopyDataGridToClipBoard1(DGV_Costs_Walers)
                        '
                    ElseIf strTemp = Tab_Cost_Walls.Name.ToString Then

                        ModMain.CopyDataGridToClipBoard1(DGV_Costs_Wall)
                        '
                    End If
                    '
                Case 24
                    '
                    ModMain.CopyDataGridToClipBoard1(DGV_HeelBlocks)
                    '
                Case Else

                    '
            End Select
            '
            MessageBox.Show("Data copied to clipboard.", "Note: Table Copied", MessageBoxButtons.OK, MessageBoxIcon.Information)
            '
        Catch ex As Exception
            ' ex.ToString puts the exception type, message and stack trace into the dialog; the
            ' same message covers a failed copy and a copy that throws because the grid is empty.
            MsgBox("Data not copied to clipboard." + vbCrLf + ex.ToString, MsgBoxStyle.OkOnly, "Warning: Error or Table Empty")
        End Try
    End Sub
    '
    '
    '
    '
    Private Sub InitFormLocale()
        ' Delegates to the shared localization routine, which receives the whole form.
        MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>
    ''' Builds FRM_ShowWarnings for the current section, disposes it right away, and then re-runs
    ''' PassInitialSummaryResults so the page reflects the current section again. The If on
    ''' bolStabilityIssues has an empty body, so its value does not change what happens next.
    ''' </summary>
    Private Sub TOG_ShowWarnings_Clicked(sender As Object, e As EventArgs) Handles TOG_ShowWarnings.Click
        '
        Dim bolStabilityIssues As Boolean = False
        '
        Dim Fr As New FRM_ShowWarnings(False, nSectionCur, bolStabilityIssues)
        '
        '
        Try
            '
            Fr.Dispose()
            If bolStabilityIssues Then

            End If


        Catch ex As Exception

        End Try
        '
        '
        '
        PassInitialSummaryResults(nSectionCur, False)
        ' Returns keyboard focus to the summary form after the warnings form is gone.
        Me.Focus()
        '
    End Sub
    '
    '
    '
    Private Sub CHK_ReportWallElements_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_ReportWallElements.Click
        '
        Call PassInitialSummaryResults(nSectionCur, False)
        '
        '
    End Sub

    ''' <summary>
    ''' Handles both PressedChanged and Click, so one click can run it twice. Setting the same
    ''' visibility and z-order again has no further effect, and nothing happens when the button is
    ''' not pressed.
    ''' </summary>
    Private Sub ToggleButton4_PressedChanged(sender As Object, e As EventArgs) Handles ToggleButton4.PressedChanged, ToggleButton4.Click
        ' Switches the bar to the per-section group of toggles. It unpresses ToggleButton3, which
        ' in turn does nothing because its handler also checks Pressed first.
        If ToggleButton4.Pressed = True Then
            Dim bShow As Boolean = True
            '
            ToggleButton3.Pressed = False
            ' When the design-section list is hidden, the extended one-section toggle is pressed
            ' so that a page in the newly shown group is chosen.
            If listDesignSections.Visible = False Then
                TOG_ExtendedOneDS.Pressed = True
            End If
            '
            '
            TOG_SoilNailsOneDS.Visible = bShow
            TOG_SlopeOneDS.Visible = bShow
            TOG_ExtendedOneDS.Visible = bShow
            TOG_TUNNELS_DS.Visible = bShow
            TOG_SupportRvsStage.Visible = bShow
            TOG_SupportRvsStageEach.Visible = bShow
            TOG_ToeFSvsStage.Visible = bShow
            TOG_WaleBeamsOneDS.Visible = bShow
            TOG_SupportCheckVsStageDS.Visible = bShow
            TOG_ToeFS_ResistDrive.Visible = bShow
            TOG_KaKpDS.Visible = bShow
            TOG_Reinforcement.Visible = bShow
            TOG_Lagging.Visible = bShow
            TOG_Basal.Visible = bShow
            TOG_Cracking.Visible = bShow
            TOG_HeelBlock.Visible = bShow
            TOG_CostSummaryOneDS.Visible = bShow
            '
            TOG_RT_Wall.BringToFront()  'in case we need to make it visible
            ' The retaining-wall toggle starts hidden; listWall_ItemChanged shows it again only
            ' for walls flagged by UseRT_Wall.
            TOG_RT_Wall.Visible = False
            ' Each BringToFront moves a control to the top of the z-order, so the order of these
            ' calls decides the final stacking. ToggleButton4 is brought forward twice, and its
            ' later call decides where it ends up.
            TOG_ShowWarnings.BringToFront()
            TOG_LaunchDiagrams.BringToFront()
            Separator1.BringToFront()
            TOG_CostSummaryOneDS.BringToFront()
            TOG_HeelBlock.BringToFront()
            TOG_SoilNailsOneDS.BringToFront()
            TOG_SlopeOneDS.BringToFront()
            ToggleButton4.BringToFront()
            TOG_Cracking.BringToFront()
            '
            TOG_Basal.BringToFront()
            TOG_Lagging.BringToFront()
            TOG_Reinforcement.BringToFront()
            TOG_KaKpDS.BringToFront()
            TOG_ToeFS_ResistDrive.BringToFront()
            TOG_WaleBeamsOneDS.BringToFront()
            TOG_SupportCheckVsStageDS.BringToFront()
            TOG_ToeFSvsStage.BringToFront()
            TOG_SupportRvsStageEach.BringToFront()
            TOG_SupportRvsStage.BringToFront()
            TOG_TUNNELS_DS.BringToFront()
            TOG_ExtendedOneDS.BringToFront()
            '
            ToggleButton4.BringToFront()
            ' ToggleButton3 is brought forward after the per-section toggles so it sits above
            ' them.
            ToggleButton3.BringToFront()
            ToggleButton3.TextAlign = Drawing.ContentAlignment.MiddleLeft
            ToggleButton4.TextAlign = Drawing.ContentAlignment.MiddleLeft
            '
            '
            bShow = False
            ' With bShow now False, the same variable hides every toggle of the all-sections
            ' group.
            TOG_SummaryExtendedDS.Visible = bShow
            TOG_SummaryDSview.Visible = bShow
            '
            TOG_TUNNEL_ALL_DS.Visible = bShow
            TOG_SUMMARY.Visible = bShow
            TOG_Supports.Visible = bShow
            ToggleButton2.Visible = bShow
            TOG_WallM.Visible = bShow
            TOG_wallV.Visible = bShow
            ToggleButton1.Visible = bShow
            '
            '
            NavigationBar1.Invalidate()
            '
        End If
        '

    End Sub

    ''' <summary>
    ''' Mirror of ToggleButton4_PressedChanged for the all-sections group. It has the same double
    ''' trigger through PressedChanged and Click, and the same guard on Pressed.
    ''' </summary>
    Private Sub ToggleButton3_PressedChanged(sender As Object, e As EventArgs) Handles ToggleButton3.PressedChanged, ToggleButton3.Click
        If ToggleButton3.Pressed = True Then

            ' The opposite condition to the other group: when the design-section list is visible,
            ' the extended all-sections summary is pressed by default.
            If listDesignSections.Visible = True Then
                TOG_SummaryExtendedDS.Pressed = True
            End If

            ' Unpressing ToggleButton4 runs its handler, which exits at once because that button
            ' is no longer pressed.
            ToggleButton4.Pressed = False

            Dim bShow As Boolean = True
            '
            '
            TOG_SummaryExtendedDS.Visible = bShow
            TOG_SummaryDSview.Visible = bShow
            TOG_TUNNEL_ALL_DS.Visible = bShow
            TOG_SUMMARY.Visible = bShow
            TOG_Supports.Visible = bShow
            ToggleButton2.Visible = bShow
            TOG_WallM.Visible = bShow
            TOG_wallV.Visible = bShow
            ToggleButton1.Visible = bShow
            '
            '
            TOG_RT_Wall.BringToFront()  'in case we need to make it visible
            ' Hidden here as well, so the retaining-wall toggle never appears with the
            ' all-sections group.
            TOG_RT_Wall.Visible = False
            TOG_ShowWarnings.BringToFront()
            TOG_LaunchDiagrams.BringToFront()
            Separator1.BringToFront()
            ToggleButton4.BringToFront()
            '
            ToggleButton1.BringToFront()
            TOG_wallV.BringToFront()
            TOG_WallM.BringToFront()
            '
            ToggleButton2.BringToFront()
            TOG_Supports.BringToFront()
            TOG_SUMMARY.BringToFront()
            TOG_TUNNEL_ALL_DS.BringToFront()
            TOG_SummaryDSview.BringToFront()
            ' The z-order calls run back to front, so TOG_SummaryExtendedDS, brought forward last
            ' in this block, ends up on top of the group.
            TOG_SummaryExtendedDS.BringToFront()
            '
            '
            '
            Me.ToggleButton3.BringToFront()
            Me.ToggleButton3.TextAlign = Drawing.ContentAlignment.MiddleLeft
            Me.ToggleButton4.TextAlign = Drawing.ContentAlignment.MiddleLeft
            '
            '
            '
            bShow = False
            ' With bShow now False, every per-section toggle is hidden, including the cost and
            ' heel-block toggles.
            TOG_SoilNailsOneDS.Visible = bShow
            TOG_SlopeOneDS.Visible = bShow
            TOG_ExtendedOneDS.Visible = bShow
            TOG_TUNNELS_DS.Visible = bShow
            TOG_SupportRvsStage.Visible = bShow
            TOG_SupportRvsStageEach.Visible = bShow
            TOG_ToeFSvsStage.Visible = bShow
            '
            TOG_SupportCheckVsStageDS.Visible = bShow
            TOG_WaleBeamsOneDS.Visible = bShow
            TOG_ToeFS_ResistDrive.Visible = bShow
            '
            '
            TOG_KaKpDS.Visible = bShow
            TOG_Reinforcement.Visible = bShow
            TOG_Lagging.Visible = bShow
            TOG_Basal.Visible = bShow
            TOG_Cracking.Visible = bShow
            TOG_CostSummaryOneDS.Visible = bShow
            TOG_HeelBlock.Visible = bShow
            '
            '
            '
            NavigationBar1.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Handles BTN_GenReports despite the handler's name. It shows the reports form modally and
    ''' disposes it afterwards, because a form shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles BTN_GenReports.Click
        Dim Freports As FRM_Reports
        '
        '
        '
        Freports = New FRM_Reports()
        '
        Try
            ' If ShowDialog throws, the Dispose on the next line is skipped and the exception is
            ' swallowed.
            Freports.ShowDialog()
            Freports.Dispose()
        Catch ex As Exception

        End Try
        '
        '
        '
        Me.Focus()
        '
    End Sub

    ''' <summary>
    ''' Handles BTN_FrameRES. It refuses to open the 3D frame summary unless wales and struts exist
    ''' and the frame has been calculated.
    ''' </summary>
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles BTN_FrameRES.Click
        '
        Dim strWarn As String = ""
        ' A missing wale-segment collection means no 3D frame has been defined.
        If Project3D.WaleSegments Is Nothing Then
            strWarn = "It appears that a 3D frame (wales and struts) has not been defined. Results not available."
        End If
        ' This check runs second and overwrites strWarn. For example, with no WaleSegments and
        ' Frame3DisCalculated False, the user sees only the analysis-not-performed warning.
        If Project3D.Frame3DisCalculated = False Then
            strWarn = "Frame analysis has not been performed. Results not available."
        End If
        If strWarn <> "" Then
            MsgBox(strWarn, MsgBoxStyle.OkOnly, MyProgName + ":  Warning")
            ' Exiting here keeps the summary form from being built when results are not available.
            Exit Sub
        End If
        '
        Dim NEW3DieReportPage As New FRM_Frame3Dsummary(Project3D.HasFEM3Dresults())
        '
        '
    End Sub
End Class
End Namespace
