' Builds and shows a modal results-summary dialog for the project's design sections, filling many
' grids from MOD_GlobalResults.GlobalResultSummary and Project3D. The constructor does all the
' work in order: it initialises the designer components and locale, clamps the chosen section
' index, fills every grid through PassInitialSummaryResults, populates the section and wall lists,
' and registers the tab pages in a fixed-index array. It then presses the toggle buttons that
' choose the starting view and shows itself with ShowDialog. The constructor returns only after
' the dialog closes and the form is disposed. Each grid is filled inside its own Try block, so one
' failing result set leaves only that grid empty.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODTextTranslator
Namespace DEEPEX2014
Partial Public Class FRM_SummaryPage
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fixed table of 28 pages (indices 0 to 27) whose positions are referenced by number
    ''' elsewhere, for example TabFocusIndex 23 in the constructor matches TAB_COSTS here.
    ''' </summary>
    Private tabPages(27) As System.Windows.Forms.TabPage

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' nSectionCur1 picks the design section shown in the single-section grids. ShowCurrentDS
    ''' chooses between the all-sections view and the one-section view. FocusOnTabB together with
    ''' TabFocusIndex can preselect the cost page. Because ShowDialog is called at the end, creating
    ''' this object blocks the caller until the user closes the form.
    ''' </summary>
    Public Sub New(nSectionCur1 As Integer, ShowCurrentDS As Boolean, FocusOnTabB As Boolean, TabFocusIndex As Integer)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Do not use this code to pass in language.(this line is not required by the designer). It doesnt trigger form load event when changing language
        Me.InitFormLocale()
        nSectionCur = nSectionCur1
        ' Only the lower bound is clamped, so -1 becomes 0. An index past the last section makes
        ' the section-specific fills below throw inside their Try blocks and leaves those grids
        ' empty.
        nSectionCur = Math.Max(nSectionCur, 0)
        ' Runs before the lists and toggles are set up, so every grid already holds data when the
        ' starting view is chosen. UpdateUnitsB is True on this first fill.
        PassInitialSummaryResults(nSectionCur, True)
        ' PAN_502 stays at its designer visibility unless RunsDX is positive.
        If ModMain.RunsDX > 0 Then
            PAN_502.Visible = True
        End If
        Dim I As Integer
        '  Update the tab pages with section and wall information.
        Try
            ' Entries read as "index: name", for example "0: " followed by the first section's
            ' name, so a list position equals the section index. A failure stops the loop but
            ' keeps the items already added.
            For I = 0 To Project3D.DesignSections.GetUpperBound(0)
                listDesignSections.Items.Add(I & ": " & Project3D.DesignSections(I).Name)
            Next
        Catch ex As Exception

        End Try

        Try
            ' Walls are read through the current section's Staging entries, using the same "index:
            ' name" format.
            For I = 0 To Project3D.DesignSections(nSectionCur).GetNumberOfWalls()
                listWalls.Items.Add(I & ": " & Project3D.DesignSections(nSectionCur).Staging(I).MyWall.Name)
            Next
        Catch ex As Exception

        End Try

        'now add all of the tab pages to the tabs
        TAB_SlopeOneDS.Tag = True
        TAB_WaleBeamsOneDS.Tag = True
        TAB_SoilNailsOneDS.Tag = True

        tabPages(0) = TabPage1
        tabPages(1) = TAB_Supports
        tabPages(2) = TabPage2
        tabPages(3) = TAB_WallVsStage
        tabPages(4) = TAB_SupportRvsStage
        tabPages(5) = TAB_SupportRvsStageDS
        tabPages(6) = TAB_ToeFSvsStageDS
        tabPages(7) = TAB_SupportCheckVsStage 'This check is against all MS options
        tabPages(8) = TAB_ToeFS_RESByDRIVE
        tabPages(9) = TAB_WallV
        tabPages(10) = TAB_SummaryVsDS
        tabPages(11) = TAB_SummaryVsDSextended
        tabPages(12) = TAB_ExtendedOneDS
        tabPages(13) = TAB_KaKpForDS
        tabPages(14) = TAB_SupportsEach
        tabPages(15) = TAB_Reinforcement
        tabPages(16) = TAB_Lagging
        tabPages(17) = TAB_Basal
        tabPages(18) = TAB_Cracking
        tabPages(19) = TAB_RTwall
        tabPages(20) = TAB_SlopeOneDS
        tabPages(21) = TAB_WaleBeamsOneDS
        tabPages(22) = TAB_SoilNailsOneDS
        tabPages(23) = TAB_COSTS
        tabPages(24) = TAB_HeelBlocks
        tabPages(25) = TAB_Buildings
        tabPages(26) = TAB_TUNNELS_DS
        tabPages(27) = TAB_TUNNEL_SINGLE_DS


        TOG_RT_Wall.Visible = ModMain.Enable_RT_Wall

        ' Of the 28 registered pages, only index 19 (TAB_RTwall) is added to TabControl1 at this
        ' point.
        TabControl1.TabPages.Add(tabPages(19))
        ToggleButton3.TextImageRelation = Windows.Forms.TextImageRelation.TextBeforeImage
        ToggleButton4.TextImageRelation = Windows.Forms.TextImageRelation.TextBeforeImage

        ToggleButton3.TextAlign = ContentAlignment.MiddleLeft
        ToggleButton4.TextAlign = ContentAlignment.MiddleLeft

        ' For language 1 the two lagging factor-of-safety columns get alternative header text.
        ' Other languages keep the designer text.
        If ModMain.LangNumber = 1 Then
            COL_Lag_FS_M.HeaderText = "TSF M"
            COL_Lag_FS_V.HeaderText = "TSF V"
        End If


        Try
            ' Setting SelectedIndex raises SelectedIndexChanged. The Try absorbs the out-of-range
            ' error when nSectionCur has no matching list entry, for example when the section list
            ' failed to fill.
            listDesignSections.SelectedIndex = nSectionCur
        Catch ex As Exception

        End Try
        Try
            listWalls.SelectedIndex = 0
        Catch ex As Exception

        End Try

        ' ToggleButton3 and ToggleButton4 are given different group names and both are released
        ' first. Exactly one of them is then pressed by the branch below.
        ToggleButton3.RadioGroupName = "A"
        ToggleButton4.RadioGroupName = "B"
        ToggleButton4.Pressed = False
        ToggleButton3.Pressed = False
        ToggleButton3.Enabled = True
        ' The basic SPW mode overrides the caller's choice, so that mode always starts in the
        ' one-section extended view.
        If ModMain.IsBasicSPW Then
            'Select correct check box based on classic or extended.
            ShowCurrentDS = True
            FocusOnTabB = False
        End If
        ' False presses ToggleButton3 with the all-sections extended summary. True presses
        ' ToggleButton4, then the cost toggle when FocusOnTabB is set and TabFocusIndex is 23.
        ' With FocusOnTabB set and any other index, only ToggleButton4 is pressed. Without
        ' FocusOnTabB, the one-section extended toggle is pressed.
        If ShowCurrentDS = False Then
            ToggleButton3.Pressed = True
            TOG_SummaryExtendedDS.Pressed = True

        Else
            ToggleButton4.Pressed = True
            If FocusOnTabB = True Then
                Select Case TabFocusIndex
                    Case 23
                        TOG_CostSummaryOneDS.Pressed = True
                    Case Else

                End Select

            Else
                TOG_ExtendedOneDS.Pressed = True

            End If

        End If

        ' Runs after the toggles are pressed, so the simplified layout is applied to the view
        ' already selected.
        If ModMain.IsBasicSPW Then
            EnableSimpleSPW()
        End If

        Me.Focus()
        Me.ShowInTaskbar = True
        ' Blocks until the form is hidden or closed, for example by BTN1_Click. The form is then
        ' disposed here, so the instance cannot be shown again.
        Me.ShowDialog()
        Try
            Me.Dispose()
        Catch ex As Exception

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Clears the grids, then refills each one from GlobalResultSummary for section nSectionCur.
    ''' The single-wall fills use wall 0 and the first stage, Staging(0). Only the all-sections
    ''' summary reports its failure in a message box. Every other failure is swallowed and leaves
    ''' that grid empty.
    ''' </summary>
    Private Sub PassInitialSummaryResults(nSectionCur As Integer, UpdateUnitsB As Boolean)
        'pass in initiated values
        Try
            DGV_ALL.Rows.Clear()
            DGV_ExtendedOneDS.Rows.Clear()
            DGV_DSview.Rows.Clear()
            DGV_ExtendedSummary.Rows.Clear()
            DGV_KaUP.Rows.Clear()
            DGV_KpDown.Rows.Clear()
            DGV_Shear.Rows.Clear()
            DGV_SupportDS.Rows.Clear()
            DGV_SupportCheckVsStage.Rows.Clear()
            DGV_Supports.Rows.Clear()
            DGV_SupportsVsStage.Rows.Clear()
            DGV_ToeFSResistDrive.Rows.Clear()
            DGV_ToeFSvsStage.Rows.Clear()
            DGV_Wall.Rows.Clear()
            DGV_WallVsStage.Rows.Clear()
            DGV_Reinforcement.Rows.Clear()
            DGV_BasalFS.Rows.Clear()
            DGV_Lag.Rows.Clear()
            DGV_Cracking.Rows.Clear()
        Catch ex As Exception

        End Try
        ' Read once so that every wall-element-dependent grid below uses the same setting.
        Dim BO_IncludeWallElements As Boolean = CHK_ReportWallElements.Checked
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridALL(MOD_GlobalResults.GlobalResultSummary, DGV_ALL, Project3D)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "ERROR: Error Generating Summary for all design sections")
        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassSupportResultsToGrid(MOD_GlobalResults.GlobalResultSummary, DGV_Supports, Project3D)
        Catch ex As Exception

        End Try

        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridWallDetail(MOD_GlobalResults.GlobalResultSummary, DGV_Wall, Project3D)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridWallvsStage(MOD_GlobalResults.GlobalResultSummary, DGV_WallVsStage, 0, Project3D)
        Catch ex As Exception

        End Try

        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridSupportsVsStage(MOD_GlobalResults.GlobalResultSummary, DGV_SupportsVsStage, Project3D)
        Catch ex As Exception

        End Try
        Try
            ' The same routine fills two grids: True for DGV_SupportDS here, False for
            ' DGV_SupportsEach next.
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridSupportsVsStageDS(MOD_GlobalResults.GlobalResultSummary, DGV_SupportDS, Project3D.DesignSections(nSectionCur), True)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridSupportsVsStageDS(MOD_GlobalResults.GlobalResultSummary, DGV_SupportsEach, Project3D.DesignSections(nSectionCur), False)
        Catch ex As Exception

        End Try


        Try
            MOD_GlobalResults.GlobalResultSummary.PassToeFSResultsToGrid(DGV_ToeFSvsStage, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur))
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridSupportCheckVsStageDS(MOD_GlobalResults.GlobalResultSummary, DGV_SupportCheckVsStage, Project3D.DesignSections(nSectionCur), False)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassToeFSResultsResistDriveToGrid(DGV_ToeFSResistDrive, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur))
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridWallShearvsStage(MOD_GlobalResults.GlobalResultSummary, DGV_Shear, 0, Project3D)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridAllDesignSections(MOD_GlobalResults.GlobalResultSummary, DGV_DSview, UpdateUnitsB, Project3D)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridAllDesignSectionsExtendedView(MOD_GlobalResults.GlobalResultSummary, DGV_ExtendedSummary, UpdateUnitsB, BO_IncludeWallElements, Project3D)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridAllDesignSectionsExtendedViewOneDS(MOD_GlobalResults.GlobalResultSummary, DGV_ExtendedOneDS, Project3D.DesignSections(nSectionCur), UpdateUnitsB, BO_IncludeWallElements, 0, Project3D)
        Catch ex As Exception

        End Try
        Try
            ' Uses the boring selected by the section's BoringIndex, and fills the passive
            ' (KpDown) and active (KaUP) grids in one call.
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridKaKpOneDSOneWall(DGV_KpDown, DGV_KaUP, Project3D.DesignSections(nSectionCur), UpdateUnitsB, 0, Project3D.Borings(Project3D.DesignSections(nSectionCur).BoringIndex), nSectionCur, Project3D)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridOneWallShearReinforcement(DGV_Reinforcement, Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D), Project3D.GeneralInfo, BO_IncludeWallElements, 0, Project3D.DesignSections(nSectionCur).WallElements, Project3D.DesignSections(nSectionCur).Staging(0).Wres, Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridOneWallLagging(DGV_Lag, Project3D.DesignSections(nSectionCur).Staging(0).Wres, Project3D.GeneralInfo, UpdateUnitsB, BO_IncludeWallElements, Project3D.DesignSections(nSectionCur), 0, TXT_MAXMIN_RLAGGING, Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D), Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridSettlementBasal(DGV_BasalFS, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.GeneralInfo)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridOneWallCracking(DGV_Cracking, Project3D.DesignSections(nSectionCur).Staging(0).Wres, Project3D.DesignSections(nSectionCur), UpdateUnitsB, 0, BO_IncludeWallElements)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.Pass_AllCostTables(Project3D.DesignSections(nSectionCur), DGV_Costs_All, DGV_Costs_Wall, DGV_Costs_Support, DGV_Costs_Walers, DGV_Costs_Dewatering, DGV_Costs_Excavation, Project3D)
        Catch ex As Exception

        End Try

        Try
            MOD_GlobalResults.GlobalResultSummary.Pass_HeelBlockReport(DGV_HeelBlocks, Project3D.DesignSections(nSectionCur))
        Catch ex As Exception

        End Try

        Try
            MOD_GlobalResults.GlobalResultSummary.PassResultsToGridSlopeVsStageDS(DGR_SlopeOne, Project3D.DesignSections(nSectionCur), True)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassWaleBeamResultsOneDS(Project3D.DesignSections(nSectionCur), DGV_WalesOneDS, True, Project3D)
        Catch ex As Exception

        End Try
        Try
            MOD_GlobalResults.GlobalResultSummary.PassSoilNailresultsOneDScriticalStage(Project3D.DesignSections(nSectionCur), DGR_SoilNailsOneDS, True)
        Catch ex As Exception

        End Try
        Try
            ' The building summary arrives as a two-dimensional string matrix, which
            ' GenerateGridFromString turns into grid rows. Header sizing is applied afterwards so
            ' it fits the generated headers.
            Dim BuildingSummaryAttributeB(,) As String
            Dim Bd As New MOD_Buildings.Building
            BuildingSummaryAttributeB = Bd.GenerateDamageMaxSummaryForAllBuildings(Project3D.GeneralInfo, Project3D.Buildings, Project3D.ExtrudedStructures, True, True)
            GenerateGridFromString(DGV_Buildings, BuildingSummaryAttributeB, True, False)
            DGV_Buildings.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
            DGV_Buildings.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Catch ex As Exception

        End Try

        Try
            UpdateTunnelInstanceGrid(Project3D)
        Catch ex As Exception

        End Try

        Try
            CBX_TUNNEL2D.Items.Clear()
            ' Item 0 stands for all tunnels, so tunnel i sits at combo index i + 1; for example,
            ' tunnel 0 is item 1. The results grid is then filled for the "all tunnels" choice.
            CBX_TUNNEL2D.Items.Add("All tunnels")
            For I1 = 0 To Project3D.DesignSections(nSectionCur).TunnelInstances.Count - 1
                CBX_TUNNEL2D.Items.Add(I1 & ": " & Project3D.DesignSections(nSectionCur).TunnelInstances(I1).Name)
            Next
            CBX_TUNNEL2D.SelectedIndex = 0
            UpdateTunnelResultsSingleDS(nSectionCur, 0)
        Catch ex As Exception
        End Try
        Try
            ' A count of 3 gives the text "Warnings (3)" with the button enabled. A count of 0
            ' disables the button.
            Dim NumWarn As Integer = WarningNumbers(Project3D.DesignSections)
            If NumWarn > 0 Then
                TOG_ShowWarnings.Text = "Warnings (" & NumWarn & ")"
                TOG_ShowWarnings.Enabled = True
            Else
                TOG_ShowWarnings.Text = "No Warnings"
                TOG_ShowWarnings.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Draws directly on the form surface at offset (20, 20). A Graphics from CreateGraphics is not
    ''' kept, so the next repaint of the form erases the table. It is disposed even when drawing
    ''' fails.
    ''' </summary>
    Private Sub DrawAllDSTable(ByVal MyFontTitle As Font, ByVal MyFontCells As Font)
        'Generate a general summary table of all design sections.
        Dim drx As Graphics = Me.CreateGraphics
        'Print all values in each cell from the matrix

        Try
            Call DEEPEX2014.MOD_Reports.Print_GenSummaryTableAllDS_GR(drx, 20, 20, Project3D.DesignSections, MyFontTitle, MyFontCells)
        Catch ex As Exception
            '.. do nothing.
        End Try
        drx.Dispose()
    End Sub


    ''' <summary>
    ''' Hiding the form ends ShowDialog in the constructor, which then disposes the form.
    ''' </summary>
    Private Sub BTN1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()
    End Sub


End Class
End Namespace
