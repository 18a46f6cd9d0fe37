' Drives the summary results window: pressing a toggle button shows one tab page from the tabPages
' collection, chosen by the toggle's integer Tag. The page's Boolean Tag and a few fixed indices
' decide whether the design-section list and the wall list are visible. Committing a design
' section stores it in nSectionCur and refills the wall list, the tunnel combo and every result
' grid for that section and the current nWall. Each grid refresh sits in its own Try, so one
' failing report does not stop the others. The diagrams toggle opens a separate window for the
' same nSectionCur.
Imports DEEPEX2014.MOD_GlobalResults
Namespace DEEPEX2014
Partial Public Class FRM_SummaryPage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves every report toggle. The integer in each button's Tag selects the
    ''' matching entry of tabPages, so adding a report means giving its toggle a Tag and putting a
    ''' page at that index.
    ''' </summary>
    Private Sub TOG_SUMMARY_PressedChanged(sender As Object, e As EventArgs) Handles TOG_SUMMARY.PressedChanged, _
        ToggleButton2.PressedChanged, _
        TOG_Supports.PressedChanged, _
        TOG_WallM.PressedChanged, _
        ToggleButton1.PressedChanged, _
        TOG_ToeFSvsStage.PressedChanged, _
        TOG_SupportRvsStage.PressedChanged, _
        TOG_SupportCheckVsStageDS.PressedChanged, _
        TOG_ToeFS_ResistDrive.PressedChanged, _
        TOG_wallV.PressedChanged, _
        TOG_SummaryDSview.PressedChanged, _
        TOG_SummaryExtendedDS.PressedChanged, _
        TOG_ExtendedOneDS.PressedChanged, _
        TOG_KaKpDS.PressedChanged, _
        TOG_SupportRvsStageEach.PressedChanged, _
        TOG_Reinforcement.PressedChanged, _
        TOG_Lagging.PressedChanged, _
        TOG_Basal.PressedChanged, _
        TOG_Cracking.PressedChanged, _
        TOG_RT_Wall.PressedChanged, _
        TOG_SlopeOneDS.PressedChanged, _
        TOG_WaleBeamsOneDS.PressedChanged, _
        TOG_SoilNailsOneDS.PressedChanged, _
        TOG_CostSummaryOneDS.PressedChanged, _
        TOG_HeelBlock.PressedChanged, _
        TOG_BuildingSummary.PressedChanged, _
        TOG_TUNNEL_ALL_DS.PressedChanged, _
        TOG_TUNNELS_DS.PressedChanged

        Try


        ' Only acts on press. A release changes nothing, so the last shown page stays in place.
        If sender.Pressed = True Then
            ' sender is an Object here, so Pressed and tag resolve late-bound at run time and the
            ' Tag value is converted to Integer.
            Dim nTag As Integer = sender.tag()
            ' The pages are cleared before the Nothing check. A toggle whose index holds no page
            ' therefore leaves TabControl1 empty.
            TabControl1.TabPages.Clear()

            If tabPages(nTag) Is Nothing Then Exit Sub

            TabControl1.TabPages.Add(tabPages(nTag))
            ' The page just added is the only one, so index 0 is that page. Its Tag holds a
            ' Boolean that shows or hides the design-section list and its label.
            Dim bList As Boolean = CType(TabControl1.TabPages(0).Tag, Boolean)

            Label1.Visible = bList
            listDesignSections.Visible = bList

            ' These overrides apply only to the wall list. Tag 12 forces it visible even when the
            ' page Tag is False, and the other listed tags force it hidden. For example, tag 22 on
            ' a page tagged True shows the design-section list but hides listWalls.
            If nTag = 5 Then bList = False
            If nTag = 7 Then bList = False
            If nTag = 12 Then bList = True
            If nTag = 20 Then bList = False
            If nTag = 21 Then bList = False
            If nTag = 22 Then bList = False
            If nTag = 23 Then bList = False
            If nTag = 24 Then bList = False
            If nTag = 25 Then bList = False
            If nTag = 26 Then bList = False
            If nTag = 27 Then bList = False
            Label2.Visible = bList
            listWalls.Visible = bList

        End If

            'R2022.1.2.1
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Reapplies the same visibility rules when the selected tab changes.
    ''' </summary>
    Private Sub TAB_PAGES_SelectedTabChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Try


            Dim nPageSelect As Integer = TabControl1.SelectedIndex
            ' SelectedIndex is -1 when there is no page, for example right after the toggle
            ' handler clears the pages.
            If nPageSelect < 0 Then Exit Sub

            Label1.Visible = CType(TabControl1.TabPages(nPageSelect).Tag, Boolean)
            listDesignSections.Visible = CType(TabControl1.TabPages(nPageSelect).Tag, Boolean)
            Dim bList As Boolean = CType(TabControl1.TabPages(nPageSelect).Tag, Boolean)

            ' These checks compare the position inside TabControl1, not the toggle Tag. Also,
            ' unlike the toggle handler, index 12 hides the wall list here.
            If nPageSelect = 5 Then bList = False
            If nPageSelect = 7 Then bList = False
            If nPageSelect = 12 Then bList = False
            Label2.Visible = bList
            listWalls.Visible = bList
            'R2022.1.2.1
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs only when the user commits a choice in listDesignSections. It rebuilds every
    ''' section-dependent view in a fixed order, and all of them use the same nSectionCur and nWall.
    ''' </summary>
    Private Sub listDS_ItemChanged(sender As Object, _
                               e As EventArgs) _
                                   Handles listDesignSections.SelectionChangeCommitted
        ' The checkbox is read once and passed as bForce to the extended view, reinforcement,
        ' lagging and cracking reports.
        Dim bForce As Boolean = CHK_ReportWallElements.Checked
        Try
            ' nSectionCur is set before any refresh, because every call below and the diagrams
            ' launcher index DesignSections with it.
            nSectionCur = listDesignSections.SelectedIndex
            Try
                'Update wall list
                listWalls.Items.Clear()
                Dim nWalls As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfWalls()
                ' The loop bound is inclusive, so GetNumberOfWalls acts as the highest wall index.
                ' A return of 1 lists "0: name" and "1: name".
                For i = 0 To nWalls
                    listWalls.Items.Add(CStr(i) + ": " + Project3D.DesignSections(nSectionCur).Staging(i).MyWall.Name)
                Next
            Catch ex As Exception
                'Nothing to do
            End Try

            Try
                'Update tunnel list
                CBX_TUNNEL2D.Items.Clear()
                ' The first entry stands for all tunnels. Tunnel i therefore sits at combo index i
                ' + 1.
                CBX_TUNNEL2D.Items.Add("All tunnels")
                For i = 0 To Project3D.DesignSections(nSectionCur).TunnelInstances.Count - 1
                    CBX_TUNNEL2D.Items.Add(CStr(i) + ": " + Project3D.DesignSections(nSectionCur).TunnelInstances(i).Name)
                Next
                ' Resets the tunnel choice to "All tunnels" whenever the section changes.
                CBX_TUNNEL2D.SelectedIndex = 0
            Catch ex As Exception
                'Nothing to do
            End Try


            Try
                'Supports vs. stages DS
                DGV_SupportDS.Rows.Clear()
                DGV_SupportDS.Columns.Clear()
                ' Same routine as the per-wall supports grid further down, but called with True
                ' instead of False.
                GlobalResultSummary.PassResultsToGridSupportsVsStageDS(GlobalResultSummary, DGV_SupportDS, Project3D.DesignSections(nSectionCur), True)
            Catch ex As Exception

            End Try

            Try
                'Supports vs. stages DS
                DGV_SupportCheckVsStage.Rows.Clear()
                DGV_SupportCheckVsStage.Columns.Clear()
                GlobalResultSummary.PassResultsToGridSupportCheckVsStageDS(GlobalResultSummary, DGV_SupportCheckVsStage, Project3D.DesignSections(nSectionCur), False)
            Catch ex As Exception

            End Try


            ' Keeps nWall within 0 to GetNumberOfWalls(). For example, nWall 3 with a return of 1
            ' becomes 1. This line is outside the inner Try blocks, so an invalid nSectionCur ends
            ' in the outer Catch and every grid after it keeps its old rows.
            nWall = Math.Max(nWall, 0)
            nWall = Math.Min(nWall, Project3D.DesignSections(nSectionCur).GetNumberOfWalls())

            Try
                'Extended view
                DGV_ExtendedOneDS.Rows.Clear()
                GlobalResultSummary.PassResultsToGridAllDesignSectionsExtendedViewOneDS(GlobalResultSummary, _
                                              DGV_ExtendedOneDS, _
                                              Project3D.DesignSections(nSectionCur), _
                                              False, bForce, nWall, Project3D)

            Catch ex As Exception
            End Try


            ' Only walls 0 and 1 refresh the toe safety factor and retaining-wall grids. Any other
            ' nWall leaves those grids as they were. Both branches read Staging at the wall's own
            ' index.
            If nWall = 0 Then

                'Toe safety factor
                Try
                    DGV_ToeFSvsStage.Rows.Clear()
                    GlobalResultSummary.PassToeFSResultsToGrid(DGV_ToeFSvsStage, _
                                                Project3D.DesignSections(nSectionCur).Staging(0).S, _
                                                Project3D.DesignSections(nSectionCur))
                Catch ex As Exception
                End Try

                'Toe fs vs. stage
                Try
                    DGV_ToeFSResistDrive.Rows.Clear()
                    GlobalResultSummary.PassToeFSResultsResistDriveToGrid(DGV_ToeFSResistDrive, _
                                            Project3D.DesignSections(nSectionCur).Staging(0).S, _
                                            Project3D.DesignSections(nSectionCur))
                Catch ex As Exception

                End Try


                Try
                    ' The retaining-wall grid is refilled only when this wall uses one. Otherwise
                    ' its toggle is hidden, but DGV_RT_Wall is not cleared.
                    If Project3D.DesignSections(nSectionCur).UseRT_Wall(nWall) = True Then

                        DGV_RT_Wall.Rows.Clear()

                        GlobalResultSummary.PassResultsToGridRetainingWall(DGV_RT_Wall, _
                            Project3D.DesignSections(nSectionCur).RT_Wal(nWall), _
                            Project3D.DesignSections(nSectionCur).Staging(0).S, _
                            Project3D.GeneralInfo)

                        TOG_RT_Wall.Visible = True
                    Else
                        TOG_RT_Wall.Visible = False
                    End If
                Catch ex As Exception
                End Try




            ElseIf nWall = 1 Then


                Try
                    'Toe safety factor
                    DGV_ToeFSvsStage.Rows.Clear()
                    GlobalResultSummary.PassToeFSResultsToGrid(DGV_ToeFSvsStage, _
                                                Project3D.DesignSections(nSectionCur).Staging(nWall).S, _
                                                Project3D.DesignSections(nSectionCur))
                Catch ex As Exception
                End Try

                'Toe fs vs. stage

                Try
                    DGV_ToeFSResistDrive.Rows.Clear()
                    GlobalResultSummary.PassToeFSResultsResistDriveToGrid(DGV_ToeFSResistDrive, _
                                                     Project3D.DesignSections(nSectionCur).Staging(nWall).S, _
                                                     Project3D.DesignSections(nSectionCur))
                Catch ex As Exception

                End Try

                Try
                    ' Same retaining-wall rule as for wall 0, using wall 1's staging and RT_Wal
                    ' entry.
                    If Project3D.DesignSections(nSectionCur).UseRT_Wall(nWall) = True Then
                        DGV_RT_Wall.Rows.Clear()
                        GlobalResultSummary.PassResultsToGridRetainingWall(DGV_RT_Wall, _
                            Project3D.DesignSections(nSectionCur).RT_Wal(nWall), _
                            Project3D.DesignSections(nSectionCur).Staging(nWall).S, _
                            Project3D.GeneralInfo)

                        TOG_RT_Wall.Visible = True
                    Else
                        TOG_RT_Wall.Visible = False
                    End If


                Catch ex As Exception
                End Try

            End If


            Try
                ' Fills both the downward Kp grid and the upward Ka grid in one call. The soil
                ' profile comes from the boring at the section's BoringIndex.
                GlobalResultSummary.PassResultsToGridKaKpOneDSOneWall(DGV_KpDown, _
                                               DGV_KaUP, _
                                               Project3D.DesignSections(nSectionCur), _
                False, nWall, Project3D.Borings(Project3D.DesignSections(nSectionCur).BoringIndex), nSectionCur, Project3D)
            Catch ex As Exception
            End Try


            Try
                'Supports vs. stages DS
                DGV_SupportsEach.Rows.Clear()
                DGV_SupportsEach.Columns.Clear()
                ' Same supports-versus-stage routine as above, called with False for the per-wall
                ' view. The columns are cleared first because this routine rebuilds them.
                GlobalResultSummary.PassResultsToGridSupportsVsStageDS(GlobalResultSummary, DGV_SupportsEach, Project3D.DesignSections(nSectionCur), False)
            Catch ex As Exception

            End Try
            'Shearstud reinforcement
            Try
                DGV_Reinforcement.Rows.Clear()
                ' Wall geometry comes from GetWallSection for nWall. Forces come from that wall's
                ' Wres results, together with the section's WallElements.
                GlobalResultSummary.PassResultsToGridOneWallShearReinforcement(DGV_Reinforcement, _
                                                                              Project3D.DesignSections(nSectionCur).GetWallSection(nWall, Project3D), _
                                                                              Project3D.GeneralInfo, bForce, nWall, Project3D.DesignSections(nSectionCur).WallElements, _
                                                                              Project3D.DesignSections(nSectionCur).Staging(nWall).Wres, _
                                                                              Project3D.DesignSections(nSectionCur).MyWall(nWall), Project3D)
            Catch ex As Exception
            End Try

            '11-8-2016,Results ware lagging at max/min locations


            Try

            ' Besides filling DGV_Lag, this call also receives TXT_MAXMIN_RLAGGING to show the
            ' maximum and minimum lagging results.
            GlobalResultSummary.PassResultsToGridOneWallLagging(DGV_Lag, _
                                                              Project3D.DesignSections(nSectionCur).Staging(nWall).Wres, _
                                                              Project3D.GeneralInfo, False, bForce, _
            Project3D.DesignSections(nSectionCur), _
                                                              nWall, _
                                                              TXT_MAXMIN_RLAGGING, _
                                                              Project3D.DesignSections(nSectionCur).GetWallSection(nWall, Project3D), _
                                                              Project3D.DesignSections(nSectionCur).Staging(nWall).S, Project3D)

        Catch ex As Exception
        End Try

            Try
                ' Basal stability and settlement use the staging of the current wall, so switching
                ' nWall changes this table.
                GlobalResultSummary.PassResultsToGridSettlementBasal(DGV_BasalFS, _
                                                                     Project3D.DesignSections(nSectionCur).Staging(nWall).S, _
                                                                     Project3D.GeneralInfo)
            Catch ex As Exception
            End Try

            ' Unlike most grids above, DGV_Cracking is not cleared here, so clearing its rows is
            ' left to the called routine.
            Try
                'wall cracking
                GlobalResultSummary.PassResultsToGridOneWallCracking(DGV_Cracking, _
                                                                    Project3D.DesignSections(nSectionCur).Staging(nWall).Wres, _
                                                                Project3D.DesignSections(nSectionCur), False, nWall, bForce)

            Catch ex As Exception

            End Try

            ' One call fills six cost grids: total, wall, supports, walers, dewatering and
            ' excavation.
            Try
                'All design section tables
                GlobalResultSummary.Pass_AllCostTables(Project3D.DesignSections(nSectionCur), _
                                                    DGV_Costs_All, _
                                                    DGV_Costs_Wall, _
                                                    DGV_Costs_Support, _
                                                    DGV_Costs_Walers, _
                                                    DGV_Costs_Dewatering, _
                                                    DGV_Costs_Excavation, Project3D)

            Catch ex As Exception
            End Try


            Try
                'Heel blocks
                GlobalResultSummary.Pass_HeelBlockReport(DGV_HeelBlocks, Project3D.DesignSections(nSectionCur))
            Catch ex As Exception
            End Try


            ' Slope results for this section across stages. As with the following two reports, the
            ' flag is False and no grid is cleared here first.
            Try
                'Slope vs. stages DS
                GlobalResultSummary.PassResultsToGridSlopeVsStageDS(DGR_SlopeOne, Project3D.DesignSections(nSectionCur), False)
            Catch ex As Exception
            End Try


            Try
                'Walers for 1 ds
                GlobalResultSummary.PassWaleBeamResultsOneDS(Project3D.DesignSections(nSectionCur), DGV_WalesOneDS, False, Project3D)
            Catch ex As Exception
            End Try

            Try
                'Soil nail
                GlobalResultSummary.PassSoilNailresultsOneDScriticalStage(Project3D.DesignSections(nSectionCur), DGR_SoilNailsOneDS, False)
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Only a press opens diagrams. Each press creates a new non-modal window tied to the section
    ''' chosen at that moment, so later section changes do not update a window that is already open.
    ''' </summary>
    Private Sub TOG_LaunchDiagrams_PressedChanged(sender As Object, e As EventArgs) Handles TOG_LaunchDiagrams.PressedChanged
        If sender.Pressed Then
            Dim frmDiagrams As New FRM_Diagrams(nSectionCur)
            frmDiagrams.Show()
            frmDiagrams.Focus()
        End If
    End Sub

End Class
End Namespace
