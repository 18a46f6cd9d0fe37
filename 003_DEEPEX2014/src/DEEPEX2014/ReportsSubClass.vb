' Builds report sections that hold one or two sketches for each stage of an excavation design
' section. Both functions pick the design section by index, shorten the project file name for the
' info box, and size a bitmap for each stage. They then save the global Show_* drawing flags,
' force a report-specific set, draw through MOD_DrawDeepEX2D.DrawDeepEX2D.UpdateExcavationStages,
' and restore the flags before the next stage. stageSketches draws one sketch per stage as set by
' the template's SketchLayout, while stageSketchesWithResults draws two sketches per stage, each
' chosen by a local dstages array. Images are collected by an XtraReportBuilder, and any exception
' makes the function return Nothing.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DEEPEX2014.Reports

Namespace DEEPEX2014
Partial Module Reports


    Partial Public Class SubReport


#Region "Subreport Stagesketches"
        ''' <summary>
        ''' Returns a report with one sketch for each stage of design section dsIndex whose
        ''' IncludeInReport is set on Staging(0); both ByRef arguments are only read.
        ''' tempL.SketchLayout sets the page geometry: 0 and 1 draw upright, with 1 using half the
        ''' page height, and 2 draws a long sketch that is later turned 270 degrees.
        ''' </summary>
        Public Shared Function stageSketches(ByRef dsIndex As Integer, ByRef tempL As ReportTemplate) As XtraReport
            Dim xrb As New XtraReportBuilder()


            ' Everything below sits inside the Try, so a bad dsIndex, a failing drawing call or a
            ' missing stage entry makes the function return Nothing instead of a partial report.
            Try
                Dim MyDesignSection As DesignSection
                MyDesignSection = Project3D.DesignSections(dsIndex)
                Dim nStages As Integer = MyDesignSection.GetNumberOfStages()

                Dim inputfile As String = MyProjectFilename
                ' Keeps long names to 67 characters: the first 5, then "..", then the last 60. A
                ' 100-character path becomes 5 + 2 + 60 = 67 characters, so the end of the path,
                ' which holds the file name, stays visible.
                If (inputfile.Length > 67) Then
                    inputfile = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(inputfile.Length - 60)
                End If

                ' The basic template leaves out the heading and the intro text and shows only the
                ' sketches.
                If (Not tempL.UseBasicTemplate) Then
                    'add heading
                    Dim xrL As XRLabel
                    xrL = xrb.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("StageSketch", "title"), SECTION_TITLE_FONT)
                    xrL.Borders = BorderSide.Bottom
                    xrL.BorderWidth = 2

                    'add aome space.
                    xrb.addSpace(5)

                    'add text.
                    xrb.addLines(0, ReportContent.getBlock("StageSketch", "text"), Reports.SubReport.SECTION_TEXT_FONT)
                End If

                ' Drawing origin from the 2D drawing module, shifted 50 units up; it is changed
                ' later by layout 2 and by OptUseBasicInfo.
                Dim xOg As Integer = MOD_DrawDeepEX2D.XoGen
                Dim yOg As Integer = MOD_DrawDeepEX2D.ZoGen - 50

                'default width/height
                Dim w As Integer = 622
                Dim h As Integer = 745

                Dim kw_w As Integer = 560
                Dim kw_h As Integer = 775

                'for rotated..
                If (tempL.SketchLayout = 1) Then
                    ' The rotated layout gives up 430 units of height so that two sketches can
                    ' share a page.
                    h = h - 430
                    If (tempL.UseBasicTemplate) Then kw_w = w
                    kw_h = kw_h - 430

                End If

                'for long..
                If (tempL.SketchLayout = 2) Then
                    ' The long layout uses a fixed 750 x 600 size and a left margin of 15.
                    w = 750
                    h = 600
                    kw_w = 750
                    kw_h = 600
                    xOg = 15
                End If

                ' With basic info the sketch starts at the left edge and gets 50 more units of
                ' height; for layouts other than 2 the vertical origin ends at 0.
                If (OptUseBasicInfo) Then
                    'use basic info. 
                    xOg = 0
                    h += 50 'get a bit more room.
                    kw_h += 50

                    If (tempL.SketchLayout <> 2) Then
                        yOg -= 50 'move up
                        yOg = 0
                    End If
                End If


                ' Final widths always come from the report page, whatever the layout branches
                ' above set; heights follow below.
                w = xrb.pageWidth()
                kw_w = xrb.pageWidth()

                Dim xFactor As Double
                ' For layout 1 the height is half the page less 10, so two sketches fit on one
                ' page; other layouts use the full page less 50. The division gives a Double that
                ' is rounded back to Integer.
                If (tempL.SketchLayout = 1) Then
                    h = xrb.pageHeight() / 2
                    kw_h = xrb.pageHeight() / 2
                    kw_h = kw_h - 10
                    h = h - 10
                    xFactor = 2.5
                Else
                    h = xrb.pageHeight()
                    kw_h = xrb.pageHeight()
                    kw_h = kw_h - 50
                    h = h - 50
                    xFactor = 2.5
                End If

                ' Sizes are scaled by 2.5 so the bitmap has more pixels than the page, and layouts
                ' 0 and 1 get 100 more width. For example, a page width of 650 gives 650 * 2.5 +
                ' 100 = 1725 pixels.
                kw_w = kw_w * xFactor
                w = w * xFactor
                If (tempL.SketchLayout = 1) Then
                    kw_w = kw_w + 100
                    w = w + 100
                End If

                If (tempL.SketchLayout = 0) Then
                    kw_w = kw_w + 100
                    w = w + 100
                End If


                ' A layout-1 page height of 1000 gives (500 - 10) * 2.5 = 1225 pixels.
                kw_h = kw_h * xFactor
                h = h * xFactor

                ' The font sizes grow with the same factor: 17.5, 22.5 and 25, and layout 0
                ' doubles them to 35, 45 and 50. They are passed in the three size slots of the
                ' drawing call.
                Dim largeFontSize As Single = 7 * xFactor
                Dim mediumFontSize As Single = 9 * xFactor
                Dim smallFontSize As Single = 10 * xFactor
                If (tempL.SketchLayout = 0) Then
                    Dim factor As Integer = 2
                    largeFontSize = largeFontSize * factor
                    mediumFontSize = mediumFontSize * factor
                    smallFontSize = smallFontSize * factor
                End If

                If (tempL.SketchLayout = 2) Then xFactor = 2.5


                ' Runs from index 0 through nStages inclusive, so Staging(0).S must have nStages +
                ' 1 entries, or the exception path returns Nothing.
                For I = 0 To nStages
                    If (tempL.SketchLayout = 2) Then

                        If (I > 0) Then

                            ' Layout 2 sets the size on every pass, so it replaces the page-based
                            ' sizes. Stages after the first are 1875 x 1375 pixels, with a drawing
                            ' width of 1775.
                            w = 750 * xFactor
                            h = 550 * xFactor
                            kw_w = 750 * xFactor - 100
                            kw_h = 550 * xFactor
                            xOg = 15

                        Else ' I = 0 'first stages is all..

                            ' Stage 0 is drawn a little smaller: 1750 x 1250 pixels, with a
                            ' drawing width of 1650.
                            w = 700 * xFactor
                            h = 500 * xFactor
                            kw_w = 700 * xFactor - 100
                            kw_h = 500 * xFactor
                            xOg = 15

                        End If
                    End If

                    ' Only stages flagged for the report get a bitmap; skipped stages add nothing,
                    ' not even spacing.
                    If (MyDesignSection.Staging(0).S(I).IncludeInReport) Then
                        Dim bm As New Bitmap(w, h)
                        ' Sets the DPI that the report uses to turn the bitmap's pixels into
                        ' printed size: 274 for layouts 0 and 1 and 225 for layout 2. Any other
                        ' layout keeps the bitmap's default resolution.
                        Select Case tempL.SketchLayout
                            Case 0 '274 
                                Dim xf As Single = 274
                                bm.SetResolution(xf, xf)
                            Case 1
                                Dim xf As Single = 274
                                bm.SetResolution(xf, xf)
                            Case 2
                                Dim xf As Single = 225
                                bm.SetResolution(xf, xf)
                        End Select

                        Dim g As Graphics = Graphics.FromImage(bm)
                        g.Clear(Drawing.Color.White)

                        ' Copies of the global display flags, taken so the user's settings can be
                        ' put back once this stage is drawn.
                        Dim a, b, c, d, e, f, z, e1, e2, e3, e4, e5, e6, e7, e8, e9, k, k1, k2, k3, k4 As Boolean
                        a = Show_Soil_CF
                        b = Show_XY
                        c = Show_MinMax
                        d = Show_Envelopes
                        e = Show_AnalysisSummary
                        e1 = Show_AllBuildings
                        f = Show_Dimensions
                        e2 = Show_SoilSpringParameters
                        e9 = Show_ToeFS
                        e3 = Show_Assumptions
                        e4 = Show_Reinforcement
                        e5 = Show_SliceResults
                        e6 = Show_KpKaValues
                        z = Show_WaterElevations
                        e7 = Show_GlobalEnvelopes
                        k = Show_Ratio_Combined
                        k1 = Show_Ratio_Moment
                        k2 = Show_Ratio_Shear
                        k3 = Auto_SoilKP
                        k4 = Auto_SoilKP_Caquot
                        e8 = Show_SpringNONLEVEL
                        Dim e10 = Show_SpringFiles
                        Dim e11 = Show_EuropeanBeamDimensions
                        Dim e12 = Show_InfoOnSide
                        Dim e13 = Show_InfoOnSideInPrint
                        Dim e15 = Show_WallRatiosAsDiagrams
                        Dim ax = ShowAxes
                        Dim gr = ShowGrid

                        ' Report sketches show the min/max values and the dimensions and hide all
                        ' other overlays, axes and grid. These globals are read by the drawing
                        ' routine, so they must be set before the call.
                        Show_XY = False

                        Show_MinMax = True
                        Show_Envelopes = False
                        Show_AnalysisSummary = False
                        Show_AllBuildings = False
                        Show_Dimensions = True

                        Show_SoilSpringParameters = False
                        Show_Assumptions = False
                        Show_Reinforcement = False
                        Show_SliceResults = False
                        Show_KpKaValues = False
                        Show_WaterElevations = False
                        Show_GlobalEnvelopes = False

                        Show_Ratio_Combined = False
                        Show_Ratio_Moment = False
                        Show_Ratio_Shear = False

                        Auto_SoilKP = False
                        Auto_SoilKP_Caquot = False

                        Show_SpringNONLEVEL = False
                        Show_SpringFiles = False
                        Show_EuropeanBeamDimensions = False

                        Show_InfoOnSide = False
                        Show_InfoOnSideInPrint = False
                        Show_WallRatiosAsDiagrams = False

                        ShowAxes = False
                        ShowGrid = False

                        MOD_DrawDeepEX2D.DrawDeepEX2D.UpdateExcavationStages(Project3D, MyDesignSection, g, kw_w, kw_h, MyDesignSection.MyInfo, MyDesignSection.GlobalXY, I, xOg, yOg, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, False, DrawMyResults, dsIndex, largeFontSize, mediumFontSize, smallFontSize, False, -1, -1)

                        'orig back..
                        Show_XY = b
                        Show_MinMax = c
                        Show_Envelopes = d
                        Show_AnalysisSummary = e
                        Show_AllBuildings = e1
                        Show_Dimensions = f
                        Show_SoilSpringParameters = e2
                        Show_Assumptions = e3
                        Show_Reinforcement = e4
                        Show_SliceResults = e5
                        Show_KpKaValues = e6
                        Show_WaterElevations = z
                        Show_GlobalEnvelopes = e7
                        Show_Ratio_Combined = k
                        Show_Ratio_Moment = k1
                        Show_Ratio_Shear = k2
                        Auto_SoilKP = k3
                        Auto_SoilKP_Caquot = k4
                        Show_SpringNONLEVEL = e8
                        Show_SpringFiles = e10
                        Show_EuropeanBeamDimensions = e11
                        Show_InfoOnSide = e12
                        Show_InfoOnSideInPrint = e13
                        Show_WallRatiosAsDiagrams = e15
                        ShowAxes = ax
                        ShowGrid = gr

                        ' The long sketch is drawn across the page and then turned to fit a
                        ' portrait page.
                        If (tempL.SketchLayout = 2) Then
                            bm.RotateFlip(RotateFlipType.Rotate270FlipNone) '..rotate 270 for long page..
                        End If

                        ' With the info rectangle, the image gets a title block. The title is "DS:
                        ' <index>, <stage name>", or just "Stage: <name>" for the basic template,
                        ' and it also shows the engineer, company, shortened file name, today's
                        ' date and the StageSketch logo.
                        If (Reports.useInfoRectInSketches) Then
                            Dim tL1 As String = "DS: " & dsIndex & ", " & Project3D.DesignSections(dsIndex).Staging(0).S(I).Name
                            If (tempL.UseBasicTemplate) Then
                                tL1 = "Stage: " & Project3D.DesignSections(dsIndex).Staging(0).S(I).Name
                            End If
                            xrb.addImage(0, Reports.Utils.insertInfoRectangle(bm, tL1, Project3D.GeneralInfo.Engineer,
                                                                Project3D.GeneralInfo.Company, Reports.Utils.infoRectOwner(), Reports.Utils.infoRectVersion(), inputfile, System.DateTime.Now.ToShortDateString(), Reports.OptUseBasicInfo, Reports.ReportContent.getImage("StageSketch", "logo")))
                        Else
                            xrb.addImage(0, bm)
                        End If
                    End If
                Next
                ' Closing gap after the last sketch, sized with the title indent constant.
                xrb.addSpace(SECTION_TITLE_LEFT)

                ' Only reached when every stage drew without an exception.
                stageSketches = xrb.getReport
            Catch ex As Exception
                stageSketches = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns a report with two sketches for each included stage of design section dsIndex.
        ''' The first shows structure, water, seismic and toe restraint; the second shows
        ''' excavation, water and toe restraint, and anchor loads when any wall carries one in that
        ''' stage. Unlike stageSketches, it always adds the heading and sets the global
        ''' MOD_DrawDeepEX2D.XoGen to 15 without restoring it.
        ''' </summary>
        Public Shared Function stageSketchesWithResults(ByRef dsIndex As Integer, ByRef tempL As ReportTemplate) As XtraReport
            Dim xrb As New XtraReportBuilder()


            Try
                Dim MyDesignSection As DesignSection
                MyDesignSection = Project3D.DesignSections(dsIndex)
                Dim nStages As Integer = MyDesignSection.GetNumberOfStages()

                Dim inputfile As String = MyProjectFilename
                If (inputfile.Length > 67) Then
                    inputfile = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(inputfile.Length - 60)
                End If

                'add heading
                Dim xrL As XRLabel
                ' Heading with a 2-unit bottom rule, then a small gap and the StageSketch intro
                ' text.
                xrL = xrb.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("StageSketch", "title"), SECTION_TITLE_FONT)
                xrL.Borders = BorderSide.Bottom
                xrL.BorderWidth = 2

                'add aome space.
                xrb.addSpace(5)

                'add text.
                xrb.addLines(0, ReportContent.getBlock("StageSketch", "text"), Reports.SubReport.SECTION_TEXT_FONT)

                'default width/height
                Dim w As Integer = 622
                Dim h As Integer = 745

                Dim kw_w As Integer = 560
                Dim kw_h As Integer = 775

                'for long..
                w = 750
                h = 600
                kw_w = 750
                kw_h = 600
                ' The global origin is written, not a local copy, so it stays at 15 after the
                ' function returns, and both drawing calls read it.
                MOD_DrawDeepEX2D.XoGen = 15

                For I = 0 To nStages
                    ' Stages after the first use 750 x 600, and stage 0 uses 700 x 600; both are
                    ' set on every pass, because the scaling below changes w and h.
                    If (I > 0) Then

                        w = 750
                        h = 600
                        kw_w = 750
                        kw_h = 600
                        MOD_DrawDeepEX2D.XoGen = 15

                    Else ' I = 0 'first stages is all..

                        w = 700
                        h = 600
                        kw_w = 700
                        kw_h = 600
                        MOD_DrawDeepEX2D.XoGen = 15
                    End If
                    ' Keeps the unscaled size; the finished bitmaps are shrunk back to it before
                    ' they are rotated.
                    Dim NewImageSize As New Size()
                    NewImageSize.Width = w
                    NewImageSize.Height = h

                    Dim xFactor As Double
                    ' Scales every sketch to a width of 1350 pixels. For 750 x 600 the factor is
                    ' 1.8, giving 1350 x 1080; for 700 x 600 it is about 1.929, giving 1350 x 1157
                    ' after rounding to Integer.
                    xFactor = 1350 / w

                    w = w * xFactor
                    h = h * xFactor
                    kw_w = kw_w * xFactor
                    kw_h = kw_h * xFactor

                    ' Only stages flagged for the report get two bitmaps; skipped stages add
                    ' nothing.
                    If (MyDesignSection.Staging(0).S(I).IncludeInReport) Then
                        Dim bm As New Bitmap(w, h)
                        Dim g As Graphics = Graphics.FromImage(bm)
                        g.Clear(Drawing.Color.White)




                        ' Copies of the global display flags, including Show_Soil_CF, Show_ToeFS
                        ' and the legend flag, taken so they can be restored after both drawings.
                        Dim a, bxy, bminmax, bEnvelopes, banalysissummary, ballbuildings, bdimensions, e1, e2, e3, e4, e5, e6, e7, e8, e9, e10, e11, e12, e13, e14, z, e15, e16, e17, e18 As Boolean
                        a = Show_Soil_CF
                        bxy = Show_XY
                        bminmax = Show_MinMax
                        bEnvelopes = Show_Envelopes
                        banalysissummary = Show_AnalysisSummary
                        ballbuildings = Show_AllBuildings
                        bdimensions = Show_Dimensions
                        e1 = Show_SoilSpringParameters
                        e9 = Show_ToeFS
                        e2 = Show_Assumptions
                        e3 = Show_Reinforcement
                        e4 = Show_SliceResults
                        e5 = Show_KpKaValues
                        z = Show_WaterElevations
                        e6 = Show_GlobalEnvelopes

                        e7 = Show_Ratio_Combined
                        e8 = Show_Ratio_Moment
                        e10 = Show_Ratio_Shear

                        e11 = Auto_SoilKP
                        e12 = Auto_SoilKP_Caquot
                        e13 = Show_SpringNONLEVEL
                        e14 = Show_SpringFiles
                        e15 = Show_EuropeanBeamDimensions
                        e16 = Show_InfoOnSide
                        e17 = Show_InfoOnSideInPrint
                        e18 = Show_WallRatiosAsDiagrams
                        Dim axx = ShowAxes
                        Dim grr = ShowGrid
                        Dim legendd = ShowResultLegend

                        ' Unlike stageSketches, this also hides soil, toe FS, the result legend
                        ' and the dimensions, leaving min/max as the only overlay.
                        Show_Soil_CF = False
                        Show_XY = False

                        Show_MinMax = True
                        Show_Envelopes = False
                        Show_AnalysisSummary = False
                        Show_AllBuildings = False
                        Show_Dimensions = False

                        Show_SoilSpringParameters = False
                        Show_ToeFS = False
                        Show_Assumptions = False
                        Show_Reinforcement = False
                        Show_SliceResults = False
                        Show_KpKaValues = False
                        Show_WaterElevations = False
                        Show_GlobalEnvelopes = False

                        Show_Ratio_Combined = False
                        Show_Ratio_Moment = False
                        Show_Ratio_Shear = False

                        Auto_SoilKP = False
                        Auto_SoilKP_Caquot = False

                        Show_SpringNONLEVEL = False
                        Show_SpringFiles = False

                        Show_EuropeanBeamDimensions = False

                        Show_InfoOnSide = False
                        Show_InfoOnSideInPrint = False
                        Show_WallRatiosAsDiagrams = False
                        ShowAxes = False
                        ShowGrid = False
                        ShowResultLegend = False

                        ' dstages has one entry per index of DrawMyResults and takes its place as
                        ' the selection for what is drawn. The code writes up to index 27, so
                        ' DrawMyResults must have an upper bound of at least 27, or the exception
                        ' path returns Nothing.
                        Dim nV = DrawMyResults.GetUpperBound(0)
                        Dim dstages(nV) As Boolean
                        dstages(8) = True 'Water
                        dstages(26) = True
                        dstages(9) = True 'seismic
                        dstages(27) = True
                        dstages(10) = True 'Strcuture
                        dstages(13) = True 'Toe Restraint
                        Show_MinMax = True
                        dstages(23) = False

                        ' In this function the three size slots of the drawing call get the
                        ' section text height, an arrow size of 16 and the section title height,
                        ' instead of font sizes.
                        Dim textHeight As Integer = SECTION_TEXT_HEIGHT
                        Dim TArrowSize = 16
                        Dim tTitleHeight As Integer = SECTION_TITLE_HEIGHT


                        ' First sketch, drawn at the shared origin with the same 50-unit upward
                        ' shift as in stageSketches.
                        MOD_DrawDeepEX2D.DrawDeepEX2D.UpdateExcavationStages(Project3D, MyDesignSection, g, kw_w, kw_h, MyDesignSection.MyInfo, MyDesignSection.GlobalXY, I, MOD_DrawDeepEX2D.XoGen, MOD_DrawDeepEX2D.ZoGen - 50, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, False, dstages, dsIndex, textHeight, TArrowSize, tTitleHeight, False, -1, -1)


                        'prepare water and seismic ..
                        Dim bm2 As New Bitmap(w, h)
                        ' The second sketch uses a bitmap of the same size, so both shrink to
                        ' NewImageSize the same way.
                        Dim g2 As Graphics = Graphics.FromImage(bm2)
                        g2.Clear(Drawing.Color.White)
                        'and update..
                        'with water..
                        dstages(9) = False
                        ' The same array is changed for the second sketch: seismic and structure
                        ' are turned off, and excavation, water and toe restraint are turned on.
                        ' Entries 8 and 26 keep the values set for the first sketch.
                        dstages(27) = False

                        dstages(10) = False 'strcuture
                        dstages(13) = True 'toeres
                        dstages(0) = True 'excav
                        dstages(6) = True 'water
                        ' Anchor loads start hidden and are turned on only if a wall has a nonzero
                        ' QpresI for this stage.
                        dstages(7) = False


                        Dim nWalls = MyDesignSection.GetNumberOfWalls()
                        For J = 0 To nWalls
                            Dim mQ = MyDesignSection.Staging(J).Wres.QpresI.GetUpperBound(0)
                            For K = 0 To mQ
                                ' The first nonzero load is enough, so the GoTo leaves both loops
                                ' at once.
                                If (MyDesignSection.Staging(J).Wres.QpresI(K, I) <> 0) Then
                                    dstages(7) = True ' show anch loads
                                    GoTo skpN1
                                End If
                            Next
                        Next
skpN1:

                        ' Entry 23 is turned on only for stages that use EQ_Use; the first sketch
                        ' always has it off.
                        If (MyDesignSection.Staging(0).S(I).EQ_Use) Then
                            dstages(23) = True
                        End If

                        ' Second sketch; it is drawn with the same extent and origin as the first,
                        ' and only dstages and the True passed in the 18th argument differ.
                        MOD_DrawDeepEX2D.DrawDeepEX2D.UpdateExcavationStages(Project3D, MyDesignSection, g2, kw_w, kw_h, MyDesignSection.MyInfo, MyDesignSection.GlobalXY, I, MOD_DrawDeepEX2D.XoGen, MOD_DrawDeepEX2D.ZoGen - 50, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, False, dstages, dsIndex, textHeight, TArrowSize, tTitleHeight, True, -1, -1)



                        ' Puts every saved flag back after both drawings and before the images are
                        ' added, so the next stage and the screen start from the user's settings.
                        Show_Soil_CF = a
                        Show_XY = bxy

                        Show_MinMax = bminmax
                        Show_Envelopes = bEnvelopes
                        Show_AnalysisSummary = banalysissummary
                        Show_AllBuildings = ballbuildings
                        Show_Dimensions = bdimensions

                        Show_SoilSpringParameters = e1
                        Show_ToeFS = e9
                        Show_Assumptions = e2
                        Show_Reinforcement = e3
                        Show_SliceResults = e4
                        Show_KpKaValues = e5
                        Show_WaterElevations = z
                        Show_GlobalEnvelopes = e6
                        Show_Ratio_Combined = e7
                        Show_Ratio_Moment = e8
                        Show_Ratio_Shear = e10
                        Auto_SoilKP = e11
                        Auto_SoilKP_Caquot = e12
                        Show_SpringNONLEVEL = e13
                        Show_SpringFiles = e14
                        Show_EuropeanBeamDimensions = e15
                        Show_InfoOnSide = e16
                        Show_InfoOnSideInPrint = e17
                        Show_WallRatiosAsDiagrams = e18
                        ShowAxes = axx
                        ShowGrid = grr
                        ShowResultLegend = legendd

                        ' Shrinks the 1350-wide drawing back to its unscaled size and turns it 270
                        ' degrees for a portrait page; a 750 x 600 sketch becomes 600 x 750.
                        bm = ResizeImage(bm, NewImageSize, True)
                        bm.RotateFlip(RotateFlipType.Rotate270FlipNone)



                        ' Adds the same title block as stageSketches, always in the "DS: <index>,
                        ' <stage name>" form here.
                        If (Reports.useInfoRectInSketches) Then
                            Dim tL1 As String = "DS: " & dsIndex & ", " & Project3D.DesignSections(dsIndex).Staging(0).S(I).Name
                            xrb.addImage(0, Reports.Utils.insertInfoRectangle(bm, tL1, Project3D.GeneralInfo.Engineer,
                                                                    Project3D.GeneralInfo.Company, Reports.Utils.infoRectOwner(), Reports.Utils.infoRectVersion(), inputfile, System.DateTime.Now.ToShortDateString(), Reports.OptUseBasicInfo, Reports.ReportContent.getImage("StageSketch", "logo")))
                        Else
                            xrb.addImage(0, bm) '.ok.. also here
                        End If

                        'add also water sketch..
                        xrb.addSpace(SECTION_TITLE_LEFT)
                        'resize from w to h
                        bm2 = ResizeImage(bm2, NewImageSize, True)
                        ' The second sketch is resized and rotated the same way, so the two images
                        ' of a stage match in size.
                        bm2.RotateFlip(RotateFlipType.Rotate270FlipNone)

                        If (Reports.useInfoRectInSketches) Then
                            Dim tL1 As String = "DS: " & dsIndex & ", " & Project3D.DesignSections(dsIndex).Staging(0).S(I).Name
                            xrb.addImage(0, Reports.Utils.insertInfoRectangle(bm2, tL1, Project3D.GeneralInfo.Engineer,
                                                                    Project3D.GeneralInfo.Company, Reports.Utils.infoRectOwner(), Reports.Utils.infoRectVersion(), inputfile, System.DateTime.Now.ToShortDateString(), Reports.OptUseBasicInfo, Reports.ReportContent.getImage("StageSketch", "logo")))
                        Else
                            xrb.addImage(0, bm2)
                        End If

                        ' Each stage ends with a gap after its second sketch, so every included
                        ' stage adds two images and two gaps.
                        xrb.addSpace(SECTION_TITLE_LEFT)
                    End If
                Next

                ' Reached only when every stage drew without an exception; otherwise the Catch
                ' returns Nothing.
                stageSketchesWithResults = xrb.getReport
            Catch ex As Exception
                stageSketchesWithResults = Nothing
            End Try

        End Function


#End Region


    End Class

End Module
End Namespace
