' Builds report sections for a deep-excavation model: a rendered sketch of one excavation stage
' with monitoring data overlaid, and tables and graphs that summarise utility-line damage results.
' Each report function creates an XtraReportBuilder, adds titles, text, tables or bitmap images to
' it, and returns the finished XtraReport, or Nothing when input is missing or an exception is
' caught. The stage sketch briefly overrides the shared display flags in MOD_DrawDeepEX2D, draws
' into an off-screen bitmap and then restores them. Utility graphs are built by adding curves to a
' CorrelationValuePicker through UtilityDamageGraph, then rasterising it into the report through
' InsertCorreletionValuePickerImageGraph.
Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

        ''' <summary>
        ''' Draws one stage of design section DS, with the connected monitoring site MyS overlaid,
        ''' as a single report image. The stage is MyN, unless OptSelectStageFromP3Date picks the
        ''' stage that matches DS.MyPlotDate. Returns Nothing when DS has no monitoring connections
        ''' or when any step throws, including an out-of-range stage index.
        ''' </summary>
        Public Shared Function stageSketchesWithMonitoring(ByRef dsIndex As Integer, ByRef tempL As ReportTemplate, ByRef DS As MOD_DesignSectionClass.DesignSection, MyN As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyS As MOD_InclinoViewer.Saite, ByRef OptSelectStageFromP3Date As Boolean) As DevExpress.XtraReports.UI.XtraReport
            Dim builder As New XtraReportBuilder
            Try
                Dim nstage = DS.GetNumberOfStages
                ' Exits before anything is added, so callers get Nothing rather than an empty
                ' report.
                If DS.HasMonitoringConnections = False Then Return Nothing
                Dim MyProjectFilename As String = ModMain.MyProjectFilename
                ' Long file names are cut to the first 5 characters, "..", and the last 60, which
                ' is 67 characters in total. For example, a 100-character name keeps characters 0
                ' to 4 and 40 to 99.
                If MyProjectFilename.Length > 67 Then MyProjectFilename = ModMain.MyProjectFilename.Substring(0, 5) + ".." & ModMain.MyProjectFilename.Substring(MyProjectFilename.Length - 60)

                ' The underlined section title and its intro text appear only when the full
                ' template is in use.
                If tempL.UseBasicTemplate = False Then
                    Dim s As DevExpress.XtraReports.UI.XRLabel = builder.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("StageSketch", "title"), SECTION_TITLE_FONT)
                    s.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                    s.BorderWidth = 2
                    builder.addSpace(5)
                    builder.addLines(0, ReportContent.getBlock("StageSketch", "text"), SECTION_TEXT_FONT)
                End If

                Dim nst = MyN
                If OptSelectStageFromP3Date = True Then nst = DS.GetStageNumberOnDate(DS.MyPlotDate)
                ' The drawing origin starts from the drawing module's defaults, with the vertical
                ' origin raised by 50.
                Dim xo = MOD_DrawDeepEX2D.XoGen
                Dim zo = MOD_DrawDeepEX2D.ZoGen - 50
                Dim w1 = 622
                Dim h1 = 745
                Dim w2 = 560
                Dim h2 = 775
                If tempL.SketchLayout = 1 Then
                    h1 = h1 - 430
                    If tempL.UseBasicTemplate = True Then w2 = w1
                    h2 = h2 - 430
                End If

                If tempL.SketchLayout = 2 Then
                    w1 = 750
                    h1 = 600
                    w2 = 750
                    h2 = 600
                    xo = 15
                End If
                ' With basic info on, the origin moves to the left edge, the bitmap gets 50 extra
                ' height, and every layout except the horizontal one sets the vertical origin to
                ' zero.
                If OptUseBasicInfo = True Then
                    xo = 0
                    h1 = h1 + 50
                    h2 = h2 + 50
                    If tempL.SketchLayout <> 2 Then
                        zo = zo - 50
                        zo = 0
                    End If

                End If

                ' Pixel sizes come from the builder page and are scaled by 2.5, so the sketch is
                ' drawn denser than the page. For example, with a 1000 page height, layout 1 gives
                ' (500-10)*2.5 = 1225 and the other layouts give (1000-50)*2.5 = 2375. w1 sizes
                ' the bitmap and w2/h2 set the drawing area passed to the draw routine.
                w1 = builder.pageWidth
                w2 = builder.pageWidth
                Dim scale As Double
                If tempL.SketchLayout = 1 Then
                    h1 = builder.pageHeight / 2
                    h2 = builder.pageHeight / 2
                    h2 = h2 - 10
                    h1 = h1 - 10
                    scale = 2.5
                Else
                    h1 = builder.pageHeight
                    h2 = builder.pageHeight
                    h2 = h2 - 50
                    h1 = h1 - 50
                    scale = 2.5
                End If


                w2 = w2 * scale
                w1 = w1 * scale

                ' Layouts 0 and 1 add 100 to both widths after scaling. With a page width of 700
                ' that gives 700*2.5+100 = 1850.
                If tempL.SketchLayout = 1 Then
                    w2 = w2 + 100
                    w1 = w1 + 100
                End If
                If tempL.SketchLayout = 0 Then
                    w2 = w2 + 100
                    w1 = w1 + 100
                End If

                h2 = h2 * scale
                h1 = h1 * scale
                ' The three line widths scale with the sketch: 7, 9 and 10 become 17.5, 22.5 and
                ' 25. Layout 0 then doubles them to 35, 45 and 50.
                Dim MyLW As Single = 7 * scale
                Dim MyMW As Single = 9 * scale
                Dim MyHW As Single = 10 * scale
                If tempL.SketchLayout = 0 Then
                    Dim t = 2
                    MyLW = MyLW * t
                    MyMW = MyMW * t
                    MyHW = MyHW * t
                End If
                If tempL.SketchLayout = 2 Then scale = 2.5
                ' The horizontal layout replaces all sizes with fixed ones, larger for later
                ' stages. For nst > 0 the bitmap is 1875x1375 and the drawing width is 1775. For
                ' stage 0 they are 1750x1250 and 1650. In both cases the drawing area is 100
                ' narrower than the bitmap.
                If tempL.SketchLayout = 2 Then
                    If nst > 0 Then
                        w1 = 750 * scale
                        h1 = 550 * scale
                        w2 = 750 * scale - 100
                        h2 = 550 * scale
                        xo = 15
                    Else
                        w1 = 700 * scale
                        h1 = 500 * scale
                        w2 = 700 * scale - 100
                        h2 = 500 * scale
                        xo = 15
                    End If

                End If

                ' Only stages flagged IncludeInReport get an image. For other stages the report
                ' holds just the optional title, intro text and trailing space.
                If DS.Staging(0).S(nst).IncludeInReport = True Then
                    Dim bm As New Drawing.Bitmap(w1, h1)
                    ' Layouts 0 and 1 are tagged 274 DPI and the horizontal layout 225 DPI. Any
                    ' other layout value keeps the bitmap's default resolution.
                    Select Case tempL.SketchLayout
                        Case 0 'dobbelt
                            Dim MyDPI As Single = 274
                            bm.SetResolution(MyDPI, MyDPI)

                        Case 1 'enkel
                            Dim MyDPI As Single = 274
                            bm.SetResolution(MyDPI, MyDPI)
                        Case 2 'enkel - horizontal
                            Dim MyDPI As Single = 225
                            bm.SetResolution(MyDPI, MyDPI)
                    End Select
                    Dim g = Drawing.Graphics.FromImage(bm)
                    ' A new bitmap starts transparent, so it is filled white before drawing.
                    g.Clear(Drawing.Color.White)
                    ' Every shared flag the report changes is saved first, because the draw
                    ' routines read these module-level settings rather than parameters. Without
                    ' the save and the restore in Finally, making a report would change the
                    ' settings used by later drawing.
                    Dim bShow_Soil_CF = MOD_DrawDeepEX2D.Show_Soil_CF
                    Dim bShow_XY = MOD_DrawDeepEX2D.Show_XY
                    Dim bShow_MinMax = MOD_DrawDeepEX2D.Show_MinMax
                    Dim bShow_Envelopes = MOD_DrawDeepEX2D.Show_Envelopes
                    Dim bShow_AnalysisSummary = MOD_DrawDeepEX2D.Show_AnalysisSummary
                    Dim bShow_AllBuildings = MOD_DrawDeepEX2D.Show_AllBuildings
                    Dim bShow_Dimensions = MOD_DrawDeepEX2D.Show_Dimensions
                    Dim bShow_SoilSpringParameters = MOD_DrawDeepEX2D.Show_SoilSpringParameters
                    Dim bShow_ToeFS = MOD_DrawDeepEX2D.Show_ToeFS
                    Dim bShow_Assumptions = MOD_DrawDeepEX2D.Show_Assumptions
                    Dim bShow_Reinforcement = MOD_DrawDeepEX2D.Show_Reinforcement
                    Dim bShow_SliceResults = MOD_DrawDeepEX2D.Show_SliceResults
                    Dim bShow_KpKaValues = MOD_DrawDeepEX2D.Show_KpKaValues
                    Dim bShow_WaterElevations = MOD_DrawDeepEX2D.Show_WaterElevations
                    Dim bShow_GlobalEnvelopes = MOD_DrawDeepEX2D.Show_GlobalEnvelopes
                    Dim bShow_Ratio_Combined = MOD_DrawDeepEX2D.Show_Ratio_Combined
                    Dim bShow_Ratio_Moment = MOD_DrawDeepEX2D.Show_Ratio_Moment
                    Dim bShow_Ratio_Shear = MOD_DrawDeepEX2D.Show_Ratio_Shear
                    Dim bAuto_SoilKP = MOD_DrawDeepEX2D.Auto_SoilKP
                    Dim bAuto_SoilKP_Caquot = MOD_DrawDeepEX2D.Auto_SoilKP_Caquot
                    Dim bShow_SpringNONLEVEL = MOD_DrawDeepEX2D.Show_SpringNONLEVEL
                    Dim bShow_SpringFiles = MOD_DrawDeepEX2D.Show_SpringFiles
                    Dim bShow_EuropeanBeamDimensions = MOD_DrawDeepEX2D.Show_EuropeanBeamDimensions
                    Dim bShow_InfoOnSide = MOD_DrawDeepEX2D.Show_InfoOnSide
                    Dim bShow_InfoOnSideInPrint = MOD_DrawDeepEX2D.Show_InfoOnSideInPrint
                    Dim bShow_WallRatiosAsDiagrams = MOD_DrawDeepEX2D.Show_WallRatiosAsDiagrams
                    Dim bShowAxes = MOD_DrawDeepEX2D.ShowAxes
                    Dim bShowGrid = MOD_DrawDeepEX2D.ShowGrid

                    ' The report sketch shows min/max values and dimensions and turns off every
                    ' other listed overlay, axes and grid.
                    MOD_DrawDeepEX2D.Show_XY = False
                    MOD_DrawDeepEX2D.Show_MinMax = True
                    MOD_DrawDeepEX2D.Show_Envelopes = False
                    MOD_DrawDeepEX2D.Show_AnalysisSummary = False
                    MOD_DrawDeepEX2D.Show_AllBuildings = False
                    MOD_DrawDeepEX2D.Show_Dimensions = True
                    MOD_DrawDeepEX2D.Show_SoilSpringParameters = False
                    MOD_DrawDeepEX2D.Show_Assumptions = False
                    MOD_DrawDeepEX2D.Show_Reinforcement = False
                    MOD_DrawDeepEX2D.Show_SliceResults = False
                    MOD_DrawDeepEX2D.Show_KpKaValues = False
                    MOD_DrawDeepEX2D.Show_WaterElevations = False
                    MOD_DrawDeepEX2D.Show_GlobalEnvelopes = False
                    MOD_DrawDeepEX2D.Show_Ratio_Combined = False
                    MOD_DrawDeepEX2D.Show_Ratio_Moment = False
                    MOD_DrawDeepEX2D.Show_Ratio_Shear = False
                    MOD_DrawDeepEX2D.Auto_SoilKP = False
                    MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = False
                    MOD_DrawDeepEX2D.Show_SpringNONLEVEL = False
                    MOD_DrawDeepEX2D.Show_SpringFiles = False
                    MOD_DrawDeepEX2D.Show_EuropeanBeamDimensions = False
                    MOD_DrawDeepEX2D.Show_InfoOnSide = False
                    MOD_DrawDeepEX2D.Show_InfoOnSideInPrint = False
                    MOD_DrawDeepEX2D.Show_WallRatiosAsDiagrams = False
                    MOD_DrawDeepEX2D.ShowAxes = False
                    MOD_DrawDeepEX2D.ShowGrid = False

                    Try
                        ' The stage geometry is drawn into g first, using w2/h2 as the area, xo/zo
                        ' as the origin and the scaled line widths. The monitoring data for the
                        ' same stage is then drawn on the same graphics, so it lands on top of the
                        ' stage drawing.
                        Call MOD_DrawDeepEX2D.DrawDeepEX2D.UpdateExcavationStages(P3, DS, g, w2, h2, DS.ProjectInfo, DS.GlobalXY, nst, xo, zo, MOD_DrawDeepEX2D.ShowInfoOnSideInReports, MOD_DrawDeepEX2D.ShowAssumptionsOnBottomReports, False, MOD_DrawDeepEX2D.DrawMyResults, dsIndex, MyLW, MyMW, MyHW, False, -1, -1)
                        Dim plist As New List(Of MOD_NewDrawingFunctions.DetectionPath)
                        Call MOD_DrawDeepEX2D.DrawDeepEX2D.DrawConnectedSiteMasterData(g, DS, nst, DS.GlobalXY, xo, zo, plist, MyS)

                    Finally
                        ' Restores the display flags saved above, also when a drawing call fails.
                        MOD_DrawDeepEX2D.Show_XY = bShow_XY
                        MOD_DrawDeepEX2D.Show_MinMax = bShow_MinMax
                        MOD_DrawDeepEX2D.Show_Envelopes = bShow_Envelopes
                        MOD_DrawDeepEX2D.Show_AnalysisSummary = bShow_AnalysisSummary
                        MOD_DrawDeepEX2D.Show_AllBuildings = bShow_AllBuildings
                        MOD_DrawDeepEX2D.Show_Dimensions = bShow_Dimensions
                        MOD_DrawDeepEX2D.Show_SoilSpringParameters = bShow_SoilSpringParameters
                        MOD_DrawDeepEX2D.Show_Assumptions = bShow_Assumptions
                        MOD_DrawDeepEX2D.Show_Reinforcement = bShow_Reinforcement
                        MOD_DrawDeepEX2D.Show_SliceResults = bShow_SliceResults
                        MOD_DrawDeepEX2D.Show_KpKaValues = bShow_KpKaValues
                        MOD_DrawDeepEX2D.Show_WaterElevations = bShow_WaterElevations
                        MOD_DrawDeepEX2D.Show_GlobalEnvelopes = bShow_GlobalEnvelopes
                        MOD_DrawDeepEX2D.Show_Ratio_Combined = bShow_Ratio_Combined
                        MOD_DrawDeepEX2D.Show_Ratio_Moment = bShow_Ratio_Moment
                        MOD_DrawDeepEX2D.Show_Ratio_Shear = bShow_Ratio_Shear
                        MOD_DrawDeepEX2D.Auto_SoilKP = bAuto_SoilKP
                        MOD_DrawDeepEX2D.Auto_SoilKP_Caquot = bAuto_SoilKP_Caquot
                        MOD_DrawDeepEX2D.Show_SpringNONLEVEL = bShow_SpringNONLEVEL
                        MOD_DrawDeepEX2D.Show_SpringFiles = bShow_SpringFiles
                        MOD_DrawDeepEX2D.Show_EuropeanBeamDimensions = bShow_EuropeanBeamDimensions
                        MOD_DrawDeepEX2D.Show_InfoOnSide = bShow_InfoOnSide
                        MOD_DrawDeepEX2D.Show_InfoOnSideInPrint = bShow_InfoOnSideInPrint
                        MOD_DrawDeepEX2D.Show_WallRatiosAsDiagrams = bShow_WallRatiosAsDiagrams
                        MOD_DrawDeepEX2D.ShowAxes = bShowAxes
                        MOD_DrawDeepEX2D.ShowGrid = bShowGrid
                        g.Dispose()
                    End Try
                    ' Rotating 270 degrees swaps width and height, so a 1875x1375 horizontal
                    ' sketch becomes 1375x1875.
                    If tempL.SketchLayout = 2 Then
                        bm.RotateFlip(Drawing.RotateFlipType.Rotate270FlipNone)
                    End If
                    ' The info rectangle is labelled "DS: index, stage name", or just "Stage:
                    ' name" with the basic template. The stage name is read through the global
                    ' project's design section at dsIndex, not through DS. The image returned by
                    ' insertInfoRectangle is added in place of the raw bitmap.
                    If useInfoRectInSketches = True Then
                        Dim MyText As String = "DS: " & dsIndex & ", " & MOD_3D_Project.Project3D.DesignSections(dsIndex).Staging(0).S(nst).Name
                        If tempL.UseBasicTemplate = True Then MyText = "Stage: " & MOD_3D_Project.Project3D.DesignSections(dsIndex).Staging(0).S(nst).Name
                        builder.addImage(0, Utils.insertInfoRectangle(bm, MyText, MOD_3D_Project.Project3D.GeneralInfo.Engineer, MOD_3D_Project.Project3D.GeneralInfo.Company, Utils.infoRectOwner, Utils.infoRectVersion, MyProjectFilename, DateTime.Now.ToShortDateString, OptUseBasicInfo, ReportContent.getImage("StageSketch", "logo")))
                    Else
                        builder.addImage(0, bm)
                    End If
                End If
                builder.addSpace(SECTION_TITLE_LEFT)
                Return builder.getReport
            Catch ex As Exception

            End Try
            ' Reached only after an exception, because every path inside the Try returns.
            Return Nothing
        End Function
        ''' <summary>
        ''' Builds the project-wide utility damage summary. It starts with a maximum-results table,
        ''' then adds two top-15 rankings, one by damage x length score and one by damage cost,
        ''' followed by short definitions of the cost terms. Returns Nothing if building the main
        ''' table throws.
        ''' </summary>
        Public Shared Function UtilityDamageSummaryAllProject(ByRef P3 As MOD_3D_Project.Project3D_Deep) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim Builder As New XtraReportBuilder
                Builder.addLine(SECTION_TITLE_LEFT, "Damage Assessment Summary for all utility lines", SECTION_TITLE_FONT)
                Dim A(,) As String = P3.MaxUtilityDamageResults.MaxResults.GenerateTable(P3.GeneralInfo, -1.0)
                Dim p, i As Integer
                ' One column width is made per entry of the table's first dimension: 140 for the
                ' first and 120 for the rest. For example, five entries give 140, 120, 120, 120,
                ' 120.
                p = A.GetUpperBound(0)
                Dim w(p) As Integer
                For i = 0 To p
                    w(i) = 120
                Next
                w(0) = 140

                Builder.addTable(0, w, A, 15, SECTION_TEXT_FONT, 1, True)


                ' The ranking tables have their own Try, so a failure there still returns a report
                ' with the main table. The cost ranking is tried only when the score ranking
                ' produced a table.
                Try
                    Dim G(,) As String = UtilitySummaryMostCriticalLines(P3, 15)


                    If G IsNot Nothing Then
                        p = G.GetUpperBound(0)
                        Dim wG(p) As Integer
                        For i = 0 To p
                            wG(i) = 120
                        Next
                        Builder.addText(0, "Table for most 15 critical utilities based on damage x length score", TABLE_TITLE_FONT)
                        Builder.addTable(0, wG, G, 15, SECTION_TEXT_FONT, 1, True)
                        G = UtilitySummaryMostCriticalLinesDamageCosts(P3, 15)
                        If G IsNot Nothing Then
                            p = G.GetUpperBound(0)
                            Dim wG2(p) As Integer
                            For i = 0 To p
                                wG2(i) = 120
                            Next
                            Builder.addText(0, "Table for most 15 critical utilities based on damage cost", TABLE_TITLE_FONT)

                            Builder.addTable(0, wG2, G, 15, SECTION_TEXT_FONT, 1, True)
                            ' These definitions follow the cost table only, so they are left out
                            ' whenever that table is Nothing.
                            Builder.addText(0, "Damage cost: Value of physical damage on utility", SECTION_TEXT_FONT)

                            Builder.addText(0, "Replacement cost: Value of repairs to restore damage on utility once critical values are exceeded", SECTION_TEXT_FONT)

                            Builder.addText(0, "Disruption cost: Estimated cost of disruption to utility users", SECTION_TEXT_FONT)
                        End If
                    End If

                Catch ex As Exception

                End Try
                Return Builder.getReport
            Catch ex As Exception

            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Adds one damage subreport for each utility line whose displacement results are found by
        ''' its TAG. Returns Nothing when the project has no utility lines. A line with no match, or
        ''' one whose subreport throws, is skipped, so the result may hold only the title.
        ''' </summary>
        Public Shared Function UtilityDamageSummaryAllSelectedUtilities(ByRef p3 As MOD_3D_Project.Project3D_Deep) As DevExpress.XtraReports.UI.XtraReport
            Try

                Dim Builder As New XtraReportBuilder
                If p3.UtilityLines Is Nothing Then Return Nothing
                If p3.UtilityLines.Count = 0 Then Return Nothing
                Dim n As Integer = 0
                Builder.addText(0, "Tables for all utility damage assesments", SECTION_TITLE_FONT)
                For Each U In p3.UtilityLines
                    Dim rc = MOD_LineResults3d.LineResults3d.ReturnMatch(p3.LineDisplacementResults, U.TAG, 0)

                    If rc IsNot Nothing Then
                        Try
                            Builder.addSubreport(0, UtilityDamageSummary(U, rc, p3.GeneralInfo))
                            n = n + 1
                        Catch ex As Exception

                        End Try

                    End If
                Next
                Return Builder.getReport
            Catch ex As Exception
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Builds the damage report for one utility line: a table of maximum results over all
        ''' stages, then graphs for the last stage. A graph is added only when the matching maximum
        ''' is nonzero: Displacement.Z gives type 1, Dxy type 2, AxialDX type 6, StrainAxial type 5,
        ''' and ShearStrainCOMB gives the combined shear graph.
        ''' </summary>
        Public Shared Function UtilityDamageSummary(ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef r As MOD_LineResults3d.LineResults3d, ByRef MyI As MODprojectInfo.ProjectInformation) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim builder As New XtraReportBuilder

                builder.addLine(SECTION_TITLE_LEFT, "Utility:" & u.Name & " Damage Assessment Summary", SECTION_TITLE_FONT)
                Dim A(,) As String = r.GenerateTableWithMaxResultsAllStages(MyI)
                Dim p, i As Integer
                p = A.GetUpperBound(0)
                Dim w(p) As Integer
                For i = 0 To p
                    w(i) = 80
                Next
                ' Every column, including the first, is 80 wide, one per entry of the table's
                ' first dimension.
                w(0) = 80

                builder.addTable(0, w, A, 15, SECTION_TEXT_FONT, 1, True)
                ' The last stage is the last index of RES. The text prints this zero-based index,
                ' and if RES is empty no graphs are added.
                Dim lastS = r.RES.Count - 1
                If lastS >= 0 Then
                    builder.addText(0, "Graphs for last stage: " & lastS, SECTION_TEXT_FONT)
                    If r.MaxResults.Displacement.Z <> 0.0 Then InsertUtilityDamageGraph(builder, 1, lastS, r, MyI, 425)
                    If r.MaxResults.Dxy <> 0.0 Then InsertUtilityDamageGraph(builder, 2, lastS, r, MyI, 425)

                    If r.MaxResults.AxialDX <> 0.0 Then InsertUtilityDamageGraph(builder, 6, lastS, r, MyI, 425)
                    If r.MaxResults.StrainAxial <> 0.0 Then InsertUtilityDamageGraph(builder, 5, lastS, r, MyI, 425)
                    If r.MaxResults.ShearStrainCOMB <> 0.0 Then InsertUtilityDamageGraphShears(builder, lastS, r, MyI, 425)

                End If
                Return builder.getReport
            Catch ex As Exception

            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Plots one result type for stage MyN as a single curve. The title uses the same
        ''' GetResultYaxis text that UtilityDamageGraph puts on the Y axis.
        ''' </summary>
        Public Shared Sub InsertUtilityDamageGraph(ByRef report As XtraReportBuilder, ByRef MyType As Integer, ByRef MyN As Integer, ByRef o As MOD_LineResults3d.LineResults3d,
                                              ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyGraphHeight As Integer)
            Dim grA As New correlationControl.CorrelationValuePicker
            UtilityDamageGraph(grA, MyType, MyN, o, MyI, Drawing.Color.Black)
            grA.GraphTitle = MOD_LineResults3d.NodeResult3DSET.GetResultYaxis(MyType, MyI)
            InsertCorreletionValuePickerImageGraph(report, grA, MyGraphHeight)
        End Sub
        ''' <summary>
        ''' Overlays result types 7, 8 and 9 on one graph, in black, blue and gray with different
        ''' marker codes. ForceYTitleAxis names each curve after its own type's Y-axis title, so the
        ''' three legend entries differ. Afterwards the shared Y title replaces the one left by the
        ''' last call.
        ''' </summary>
        Public Shared Sub InsertUtilityDamageGraphShears(ByRef report As XtraReportBuilder, ByRef MyN As Integer, ByRef o As MOD_LineResults3d.LineResults3d,
                                            ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyGraphHeight As Integer)
            Dim grA As New correlationControl.CorrelationValuePicker
            Dim MyType As Integer
            MyType = 7
            UtilityDamageGraph(grA, MyType, MyN, o, MyI, Drawing.Color.Black, True, 3)
            MyType = 8
            UtilityDamageGraph(grA, MyType, MyN, o, MyI, Drawing.Color.Blue, True, 7)
            MyType = 9
            UtilityDamageGraph(grA, MyType, MyN, o, MyI, Drawing.Color.Gray, True, 5)
            grA.YAxisTitle = "Shear strains (%)"
            grA.GraphTitle = "Shear Straings for stage " & MyN
            InsertCorreletionValuePickerImageGraph(report, grA, MyGraphHeight)
        End Sub
        ''' <summary>
        ''' Adds the curve of result type MyType for stage MyN to c. It returns without adding
        ''' anything for a negative type or a null or empty result array. Axis titles and Y-axis
        ''' reversal are set on each call, so with several curves the last call decides them. Only
        ''' type 1 shows the Y axis reversed.
        ''' </summary>
        Public Shared Sub UtilityDamageGraph(ByRef c As correlationControl.CorrelationValuePicker, ByRef MyType As Integer, ByRef MyN As Integer,
                                             ByRef o As MOD_LineResults3d.LineResults3d,
                                             ByRef MyI As MODprojectInfo.ProjectInformation, MyColor As Drawing.Color, Optional ForceYTitleAxis As Boolean = False, Optional MarkStyle As Integer = 3)
            If MyType < 0 Then Exit Sub
            Dim val As List(Of ModMain.Dpoint) = o.RES(MyN).GenerateResultArray(MyType, MyI)
            If val Is Nothing Then Exit Sub
            If val.Count = 0 Then Exit Sub
            ' VB array bounds are inclusive, so 3 points give NoPoints = 2 and arrays of length 3.
            Dim NoPoints = val.Count - 1
            Dim sx(NoPoints) As Double
            Dim sy(NoPoints) As Double

            For i = 0 To NoPoints
                sx(i) = val(i).X
                sy(i) = val(i).Y
            Next


            Dim MyCurveName As String
            c.YAxisTitle = MOD_LineResults3d.NodeResult3DSET.GetResultYaxis(MyType, MyI)
            c.XAxisTitle = ("Position from start (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL) & ")"
            MyCurveName = "Stage " & MyN
            If ForceYTitleAxis Then MyCurveName = c.YAxisTitle & "." & MyN


            Dim MyCurve As New correlationControl.GraphCurve(MyCurveName, MyColor, sx, sy)
            MyCurve.Width = 2

            ' MarkStyle is cast directly to a ZedGraph SymbolType; the default is 3.
            MyCurve.Symbol = CType(MarkStyle, ZedGraph.SymbolType)
            MyCurve.ShowMarker = True


            c.SymbolSize = 6
            c.addCurve(MyCurve)
            If MyType = 1 Then
                c.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
            Else
                c.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
            End If

        End Sub
        ''' <summary>
        ''' Rasterises the graph into a bitmap TemplateWidth wide and MyHeight tall, then adds it to
        ''' the report. The pane is resized to exactly that rectangle before GetImage, so the
        ''' rendered image matches the bitmap. The rendered image is disposed after copying, while
        ''' the bitmap is handed to the report.
        ''' </summary>
        Public Shared Sub InsertCorreletionValuePickerImageGraph(ByRef report As XtraReportBuilder, ByRef grA As correlationControl.CorrelationValuePicker, ByRef MyHeight As Integer)
            Dim bm As New Drawing.Bitmap(TemplateWidth, MyHeight)
            Dim g = Drawing.Graphics.FromImage(bm)
            Dim MyWidth = TemplateWidth - 100
            Try

                grA.Height = MyHeight + 100
                grA.Width = TemplateWidth
                grA.GraphControl.Height = MyHeight
                grA.GraphControl.Width = TemplateWidth


                grA.GraphControl.GraphPane.Border.IsVisible = True


                grA.GraphControl.GraphPane.ReSize(g, New Drawing.RectangleF(0, 0, TemplateWidth, MyHeight))


                Dim lpicm As Drawing.Image = grA.GraphControl.GetImage
                g.Clear(Drawing.Color.White)
                g.DrawImage(lpicm, 0, 0)
                lpicm.Dispose()
                report.addImage(0, bm)
            Catch ex As Exception

            End Try



            ' Runs after the Try whether or not rendering failed, because the Catch swallows the
            ' exception.
            g.Dispose()
        End Sub
        ''' <summary>
        ''' Returns the maximum-results table for the most critical lines with OWNER_TYPE 0, limited
        ''' by MaxCrit (default -1). It returns Nothing when there are no results, no lines of that
        ''' type are ranked, or the ranking is empty.
        ''' </summary>
        Public Shared Function UtilitySummaryMostCriticalLines(ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByRef MaxCrit As Integer = -1) As String(,)
            If P3.LineDisplacementResults Is Nothing Then Return Nothing
            If P3.LineDisplacementResults.Count = 0 Then Return Nothing

            Dim U As New List(Of MOD_LineResults3d.LineResults3d)
            For Each o In P3.LineDisplacementResults
                If o.OWNER_TYPE = 0 Then U.Add(o)
            Next
            ' The returned values are used as indexes into U, so they refer to the filtered list
            ' and not to LineDisplacementResults.
            Dim L = MOD_LineResults3d.LineResults3d.ReturnListIndexMostCritical(U, MaxCrit)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing

            Dim C As New List(Of MOD_LineResults3d.LineResults3d)
            For Each k In L
                C.Add(U(k))
            Next
            Dim A(,) As String = MOD_LineResults3d.LineResults3d.GenerateTableWithMaxResultsList(C, P3.GeneralInfo)
            Return A
        End Function

    End Class

End Module
End Namespace
