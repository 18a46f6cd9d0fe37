' Builds DevExpress sub-reports for a design section: a heel block description with a sketch and a
' result table, the list of calculation warnings, the cost estimation tables (summary, walls,
' supports, excavation, walers, dewatering) and plan images of 3D frame results. Each function
' creates its own XtraReportBuilder, appends title lines, text, images and tables in the order
' they should print, and returns getReport(). Any exception inside a function makes it return
' Nothing, so callers must treat Nothing as "no report". Tables arrive as 2D string arrays indexed
' (column, row), filled by the Cost_Prepare routines or by GenerateSummaryTable. Project-wide data
' is read from the shared Project3D object, and the cost tables always use its first cost record
' DEEP_COST(0) together with the stage list DS.Staging(0).S.
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting

Namespace DEEPEX2014
Partial Module Reports


    Partial Class SubReport


        ''' <summary>
        ''' Report order is title, geometry text lines, sketch, then either the summary table or a
        ''' notice. The sketch is drawn from a separate HeelBlock instance G that receives only W's
        ''' geometry, so the drawing steps below set flags on G and not on W.
        ''' </summary>
        Public Shared Function HeelBlockReport(ByRef DS As DesignSection, ByRef W As HeelBlock) As XtraReport
            Dim ci As Integer                           'column index
            Dim cw() As Integer                         'column width array
            Dim contents(,) As String
            Dim i As Integer                            'row index
            Dim xrb As New XtraReportBuilder
            Dim img As Bitmap
            Dim gr As Graphics
            Dim buffer As String
            Dim G As MOD_HeelBlocks.HeelBlock
            Dim uu, dx, MyPixelAbsoluteDim As Double
            Dim scl As GraphSetting
            Dim xx As Drawing.Pen
            Dim inf As New ProjectInformation
            Dim Is_Active As Boolean = False

            Try

                'title
                xrb.addLine(24, lstr(3300) & W.Name, SECTION_TITLE_FONT)
                xrb.addSpace()

                ' The sketch scale computed below is fitted to this 400 x 200 pixel size, so
                ' changing these numbers also changes the drawing scale.
                img = New Drawing.Bitmap(400, 200, Imaging.PixelFormat.Format32bppArgb)
                gr = Graphics.FromImage(img)

                buffer = ""
                ' Coordinates are rounded to 3 decimals and followed by the project length unit
                ' string.
                buffer &= "X= " & Math.Round(W.X, 3) & " " & Project3D.GeneralInfo.UnitL & ", " & "Z= " & Math.Round(W.Z, 3) & " " & Project3D.GeneralInfo.UnitL
                xrb.addLines(0, buffer, SECTION_TEXT_FONT)

                buffer = lstr(3301) & Math.Round(W.Btop, 2) & Project3D.GeneralInfo.UnitL & lstr(3302) & Math.Round(W.Bbot, 2) & Project3D.GeneralInfo.UnitL
                buffer &= lstr(3303) & Math.Round(W.Height, 2) & Project3D.GeneralInfo.UnitL
                xrb.addLines(0, buffer, SECTION_TEXT_FONT)

                ' LookLeft only picks which of two localized strings is printed.
                If W.LookLeft Then
                    buffer = lstr(3304)
                Else
                    buffer = lstr(3305)
                End If
                xrb.addLines(0, buffer, SECTION_TEXT_FONT)

                ' Continuous blocks print a single line, while discrete blocks also print spacing
                ' S, Width and PassiveHeffect.
                If W.IsContinuous Then
                    buffer = lstr(3306)
                Else
                    buffer = lstr(3307) & Math.Round(W.S, 2) & " " & Project3D.GeneralInfo.UnitL & lstr(3308) & Math.Round(W.Width, 2) & " " & Project3D.GeneralInfo.UnitL
                    buffer &= lstr(3309) & Math.Round(W.PassiveHeffect, 3)

                End If

                xrb.addLines(0, buffer, SECTION_TEXT_FONT)

                buffer = lstr(3310) & Math.Round(W.DFRP, 4)
                xrb.addLines(0, buffer, SECTION_TEXT_FONT)

                buffer = lstr(3311) & Math.Round(W.Cadh, 4)
                xrb.addLines(0, buffer, SECTION_TEXT_FONT)

                ' ResetPoints runs only after X, Z, Height, Bbot, Btop and LookLeft have been
                ' copied, and Points(0) and Points(1) are read right after it to get the
                ' horizontal extent.
                G = New MOD_HeelBlocks.HeelBlock
                xx = New Drawing.Pen(Color.Black, 1)

                G.ResetStages(0)
                G.X = W.X
                G.Z = W.Z
                G.Height = W.Height
                G.Bbot = W.Bbot
                G.Btop = W.Btop
                G.LookLeft = W.LookLeft
                G.ResetPoints()

                ' This inner Try swallows drawing failures: the sketch is then left out, but the
                ' text above and the table below are still produced.
                Try

                    gr.Clear(Color.White)

                    inf.UnitSystem = Project3D.GeneralInfo.UnitSystem

                    ' Stage 0 is flagged active on the drawing copy G only; W.IsActive is not
                    ' changed by this line.
                    G.IsActive(0) = True
                    ' The drawing window spans horizontally between the two points and vertically
                    ' from the top Z down to Z - Height.
                    inf.Left = Math.Min(G.Points(0).X, G.Points(1).X)
                    inf.Right = Math.Max(G.Points(0).X, G.Points(1).X)
                    inf.Top = G.Z
                    inf.Bottom = G.Z - G.Height
                    ' A margin uu (0.5, or 2.0 when UnitSystem is 1) is added on all four sides.
                    ' For example, points at X 0 and 3 with Z 0 and Height 4 give Left -0.5, Right
                    ' 3.5, Top 0.5 and Bottom -4.5.
                    uu = 0.5

                    If inf.UnitSystem = 1 Then uu = 2.0
                    inf.Left -= uu
                    inf.Right += uu
                    inf.Top += uu
                    inf.Bottom -= uu

                    Dim scale_X As Double
                    Dim scale_Y As Double
                    Dim scale_min As Double

                    ' Pixels per length unit on each axis. For the example above, scale_X = 400 /
                    ' 4 = 100 and scale_Y = 200 / 5 = 40. Thanks to the margin, the horizontal
                    ' span is never zero, even for a block with no width.
                    scale_X = img.Width / (inf.Right - inf.Left)
                    scale_Y = img.Height / (inf.Top - inf.Bottom)

                    ' The smaller scale is used for both axes, so the shape keeps its proportions
                    ' and fits the image. In the example, both axes become 40.
                    scale_min = scale_X
                    If scale_Y < scale_X Then scale_min = scale_Y
                    scale_X = scale_min
                    scale_Y = scale_min

                    ' Plan_Scales is passed scl, the block centre (midpoint of the two points
                    ' horizontally, mid-height vertically), the common scale and the image size.
                    Plan_Scales(scl, (G.Points(0).X + G.Points(1).X) / 2, G.Z - G.Height / 2, scale_X, img.Width, img.Height)

                    ' Pixels per unit are multiplied by the project ConvDX factor before being
                    ' passed to Draw.
                    MyPixelAbsoluteDim = scale_X * Project3D.GeneralInfo.ConvDX

                    G.Draw(gr, 0, 0, 0, scl, inf, MyPixelAbsoluteDim, False, Nothing, False, Nothing, MOD_DrawDeepEX2D.MyFontMedium, False, False, True)

                    ' This line is reached only if everything above it in the inner Try succeeded,
                    ' so a failed drawing adds no image.
                    xrb.addImage(0, img)

                Catch ex As Exception

                End Try

                ' The block counts as used if any entry of W.IsActive is True. The loop does not
                ' stop early, but the result is the same.
                For i = 0 To W.IsActive.GetUpperBound(0)
                    If W.IsActive(i) Then
                        Is_Active = True
                    End If
                Next


                If Is_Active = True Then
                    ' contents is filled as (column, row). The first column is 80 wide, and every
                    ' other column is 65.
                    W.GenerateSummaryTable(contents, DS, DS.ProjectInfo)


                    Dim nc As Integer = contents.GetUpperBound(0)
                    ReDim cw(nc)

                    'column width 
                    cw(0) = 80
                    Dim Width_1 As Integer = 65
                    For ci = 1 To cw.GetUpperBound(0)
                        cw(ci) = Width_1
                    Next

                    xrb.addTable(0, cw, contents, BorderSide.All, TABLE_FONT, 1, True)
                Else
                    ' This notice is a fixed English string, unlike the lstr texts used elsewhere
                    ' in this report.
                    buffer = "Heelblock is not used in any stages, results not available"
                    xrb.addLines(0, buffer, SECTION_TEXT_FONT)

                End If

                ' Assigning to the function name sets the return value. The Catch below replaces
                ' it with Nothing on any failure.
                HeelBlockReport = xrb.getReport()

            Catch ex As Exception
                HeelBlockReport = Nothing
            Finally
                ' The graphics object and pen are disposed whether the build succeeded or failed.
                ' The bitmap is not disposed here because it was passed to addImage.
                If gr IsNot Nothing Then gr.Dispose()
                If xx IsNot Nothing Then xx.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' When the section has no warnings, the explicit Throw jumps to the Catch, so the caller
        ''' gets Nothing both when there are no warnings and when an error occurs. The title text is
        ''' Italian when LangNumber is 1 and English otherwise.
        ''' </summary>
        Public Shared Function CalculationWarnings(ByVal dsIndex As Integer) As XtraReport

            Dim Warning_Index As Integer = -1
            Dim title As String
            Dim buffer As String
            Dim xrb As New XtraReportBuilder
            Dim xrl As XRLabel
            Dim i As Integer

            Try

                If Project3D.DesignSections(dsIndex).MyWarnings.Count = 0 Then
                    Throw New System.Exception
                End If
                Warning_Index = Project3D.DesignSections(dsIndex).MyWarnings.Count - 1
                title = "Calculation warnings for design section "
                If LangNumber = 1 Then
                    title = "Diagnostica analisi: "
                End If

                ' The title label is 600 wide and is underlined by a 2-unit bottom border,
                ' followed by 10 units of space.
                xrl = xrb.addLine(24, 600, title & Project3D.DesignSections(dsIndex).Name, SECTION_TITLE_FONT)
                xrl.Borders = BorderSide.Bottom
                xrl.BorderWidth = 2
                xrb.addSpace(10)

                ' Warnings are numbered from 1, so the item at index 0 is reported as warning 1.
                For i = 0 To Warning_Index
                    Dim W As Warning = Project3D.DesignSections(dsIndex).MyWarnings.Item(i)
                    buffer = W.GenerateReportString(i + 1)
                    xrb.addText(0, buffer, SECTION_TEXT_FONT)
                Next

                ' The legend block from ReportContent is appended once, after all warnings.
                xrb.addLines(0, ReportContent.getBlock("CalcWarnings", "legend"), SECTION_TEXT_FONT)

                CalculationWarnings = xrb.getReport()

            Catch ex As Exception
                CalculationWarnings = Nothing
            End Try
        End Function

        ''' <summary>
        ''' A single summary table is built from the stage list and the first cost record, followed
        ''' by a text block of the assumptions behind the estimate.
        ''' </summary>
        Public Shared Function CostSummaryReport(ByRef DS As DesignSection) As XtraReport
            Dim ci As Integer                           'column index
            Dim cw() As Integer                         'column width array
            Dim contents(,) As String
            Dim xrb As New XtraReportBuilder

            Try
                xrb.addLine(24, "Cost estimation summary table design section: " & DS.Name, SECTION_TITLE_FONT)
                xrb.addSpace()

                Cost_PrepareSummaryTable(contents, DS.Staging(0).S, Project3D.DEEP_COST(0), True, Project3D.GeneralInfo)

                ' One width entry is created per column (first dimension of contents): 80 for the
                ' label column and 65 for the others.
                ReDim cw(contents.GetUpperBound(0))

                'column width 
                cw(0) = 80
                Dim Width_1 As Integer = 65
                For ci = 1 To cw.GetUpperBound(0)
                    cw(ci) = Width_1
                Next

                xrb.addTable(0, cw, contents, BorderSide.All, TABLE_FONT, 1, True)

                Dim summary_assumptions As String = Cost_SummaryAssumptionsString(Project3D.DEEP_COST(0), Project3D.GeneralInfo)
                xrb.addLines(0, summary_assumptions, SECTION_TEXT_FONT)

                CostSummaryReport = xrb.getReport()
            Catch ex As Exception
                CostSummaryReport = Nothing
            End Try
        End Function

        ''' <summary>
        ''' The detailed wall cost table is split into several printed tables. Each one repeats
        ''' column 0 (field names) and then carries up to 8 data columns: 1–8, 9–16, 17–24, and
        ''' finally the remaining columns.
        ''' </summary>
        Public Shared Function CostReport_Walls(ByRef DS As DesignSection) As XtraReport
            Dim ci As Integer                           'column index
            Dim cw() As Integer                         'column width array
            Dim contents(,) As String
            Dim xrb As New XtraReportBuilder

            Dim j, ni, li, nr As Integer

            Dim C2(,) As String
            Dim C3() As Integer

            '=================================
            Try


                'title
                xrb.addLine(24, "Wall construction cost estimation table design section: " & DS.Name, SECTION_TITLE_FONT)
                xrb.addSpace()

                Cost_PrepareWallCostTableDetailed(contents, DS.Staging(0).S, Project3D.DEEP_COST(0), DS.ProjectInfo, True)

                ' cw is filled but not passed on. The split tables below use the widths in C3, all
                ' set to 80.
                ReDim cw(contents.GetUpperBound(0))

                'column width 
                cw(0) = 80
                For ci = 1 To cw.GetUpperBound(0)
                    cw(ci) = 80
                Next

                ' nr is the last row index, and every chunk copies all rows from 0 to nr.
                nr = contents.GetUpperBound(1)

                ' Each chunk has 9 columns: column 0 for the labels and columns 1–8 for data.
                ReDim C2(8, nr)
                ReDim C3(8)
                For ci = 0 To 8
                    C3(ci) = 80
                Next
                'columns
                For ci = 0 To nr
                    C2(0, ci) = contents(0, ci) 'field names
                    For j = 1 To 8
                        C2(j, ci) = contents(j, ci)
                    Next

                Next

                xrb.addTable(0, C3, C2, BorderSide.All, TABLE_FONT, 2)

                nr = contents.GetUpperBound(1)

                ReDim C2(8, nr)

                ' Second chunk: data column j takes source column j + 8. For example, source
                ' column 10 lands in chunk column 2.
                For ci = 0 To nr
                    C2(0, ci) = contents(0, ci) 'field names
                    For j = 1 To 8
                        C2(j, ci) = contents(j + 8, ci)
                    Next

                Next

                xrb.addTable(0, C3, C2, BorderSide.All, TABLE_FONT, 2)

                nr = contents.GetUpperBound(1)

                ReDim C2(8, nr)

                ' Third chunk: source columns 17–24 go to chunk columns 1–8.
                For ci = 0 To nr
                    C2(0, ci) = contents(0, ci) 'field names
                    For j = 1 To 8
                        C2(j, ci) = contents(j + 16, ci)
                    Next

                Next
                xrb.addTable(0, C3, C2, BorderSide.All, TABLE_FONT, 2)

                ' j first holds the last column index of contents to size the final chunk as the
                ' columns after 24. It is then reused as the loop counter.
                j = contents.GetUpperBound(0)

                ReDim C2(j - 24, nr)

                ' ReDim Preserve keeps the 80 widths already stored in C3 for the indices that
                ' remain.
                ReDim Preserve C3(j - 24)
                For ci = 0 To nr
                    C2(0, ci) = contents(0, ci) 'field names
                    For j = 1 To 8
                        C2(j, ci) = contents(j + SECTION_TITLE_LEFT, ci)
                    Next

                Next

                xrb.addTable(0, C3, C2, BorderSide.All, TABLE_FONT, 2)

                CostReport_Walls = xrb.getReport()
            Catch ex As Exception
                CostReport_Walls = Nothing
            End Try
        End Function

        ''' <summary>
        ''' The support cost entry is taken from DS.Staging(0).S at the index equal to
        ''' GetNumberOfStages, and that same count is passed to the table routine. The label column
        ''' is widened to 140, and the other columns are 65.
        ''' </summary>
        Public Shared Function CostReport_Supports(ByRef DS As DesignSection) As XtraReport
            Dim ci As Integer                           'column index
            Dim cw() As Integer                         'column width array
            Dim contents(,) As String
            Dim xrb As New XtraReportBuilder

            Dim j As Integer


            '=================================
            Try

                'title
                xrb.addLine(24, "Support works cost estimation summary table design section: " & DS.Name, SECTION_TITLE_FONT)
                xrb.addSpace()
                j = DS.GetNumberOfStages()
                Cost_PrepareSupportCostTable(contents, j, DS.Staging(0).S(j).Cost_S, Project3D.DEEP_COST(0), DS.ProjectInfo)


                ReDim cw(contents.GetUpperBound(0))

                'column width 
                cw(0) = 140
                For ci = 1 To cw.GetUpperBound(0)
                    cw(ci) = 65
                Next

                xrb.addTable(0, cw, contents, BorderSide.All, TABLE_FONT, 1, True)

                CostReport_Supports = xrb.getReport()
            Catch ex As Exception
                CostReport_Supports = Nothing
            End Try
        End Function

        ''' <summary>
        ''' The excavation table for all stages is printed in three chunks, each repeating the
        ''' field-name column: source columns 1–6, then 7–14, then 15–22.
        ''' </summary>
        Public Shared Function CostReport_Excavation(ByRef DS As DesignSection) As XtraReport
            Dim ci As Integer                           'column index
            Dim cw() As Integer                         'column width array
            Dim contents(,) As String
            Dim xrb As New XtraReportBuilder

            Dim j, ni, li, nr As Integer

            Dim C2(,) As String
            Dim C3() As Integer

            '=================================
            Try


                'title
                xrb.addLine(24, "Excavation works cost estimation summary table design section: " & DS.Name, SECTION_TITLE_FONT)
                xrb.addSpace()

                ni = DS.GetNumberOfStages()
                Cost_PrepareExcavationCostTableAllStages(contents, DS.Staging(0).S, Project3D.DEEP_COST(0), DS.ProjectInfo, True)

                ReDim cw(contents.GetUpperBound(0))

                'column width 
                cw(0) = 80
                For ci = 1 To cw.GetUpperBound(0)
                    cw(ci) = 85
                Next

                nr = contents.GetUpperBound(1)

                ' The first chunk has only 6 data columns, so C2 and C3 have upper bound 6 here.
                ReDim C2(6, nr)
                ReDim C3(6)
                For ci = 0 To 6
                    C3(ci) = 80
                Next
                'columns
                For ci = 0 To nr
                    C2(0, ci) = contents(0, ci) 'field names
                    For j = 1 To 6
                        C2(j, ci) = contents(j, ci)
                    Next

                Next

                xrb.addTable(0, C3, C2, BorderSide.All, TABLE_FONT, 2)

                nr = contents.GetUpperBound(1)

                ' C3 is resized to 9 entries and refilled with 80 before the 8-column chunks.
                ReDim C2(8, nr)
                ReDim C3(8)
                For ci = 0 To 8
                    C3(ci) = 80
                Next
                'columns
                For ci = 0 To nr
                    C2(0, ci) = contents(0, ci) 'field names
                    For j = 1 To 8
                        ' Source column j + 6 maps to chunk column j. For example, j = 1 takes
                        ' source column 7.
                        C2(j, ci) = contents(j + 6, ci)
                    Next

                Next

                xrb.addTable(0, C3, C2, BorderSide.All, TABLE_FONT, 2)

                nr = contents.GetUpperBound(1)

                ReDim C2(8, nr)

                For ci = 0 To nr
                    C2(0, ci) = contents(0, ci) 'field names
                    For j = 1 To 8
                        ' Third chunk: source columns 15–22 go to chunk columns 1–8, and C3 keeps
                        ' its 9 widths.
                        C2(j, ci) = contents(j + 14, ci)
                    Next

                Next

                xrb.addTable(0, C3, C2, BorderSide.All, TABLE_FONT, 2)

                CostReport_Excavation = xrb.getReport()
            Catch ex As Exception
                CostReport_Excavation = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Unlike the other cost reports, this one adds a space before the title. It prints one
        ''' table with a 100-wide first column and 80-wide other columns.
        ''' </summary>
        Public Shared Function CostReport_Walers(ByRef DS As DesignSection) As XtraReport
            Dim ci As Integer                           'column index
            Dim cw() As Integer                         'column width array
            Dim contents(,) As String
            Dim xrb As New XtraReportBuilder


            '=================================
            Try

                xrb.addSpace()

                'title
                xrb.addLine(24, "Waler beam works cost estimation summary design section: " & DS.Name, SECTION_TITLE_FONT)
                xrb.addSpace()

                Cost_PrepareWalerCostTableAllStages(contents, DS.Staging(0).S, Project3D.DEEP_COST(0), DS.ProjectInfo, True)

                ReDim cw(contents.GetUpperBound(0))

                'column width 
                cw(0) = 100
                For ci = 1 To cw.GetUpperBound(0)
                    cw(ci) = 80
                Next

                xrb.addTable(0, cw, contents, BorderSide.All, TABLE_FONT, 2, True)

                CostReport_Walers = xrb.getReport()
            Catch ex As Exception
                CostReport_Walers = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Like the supports report, this one reads the cost entry of S at the index equal to the
        ''' stage count. Column widths are 80, then 65.
        ''' </summary>
        Public Shared Function CostReport_Dewatering(ByRef DS As DesignSection) As XtraReport
            Dim ci As Integer                           'column index
            Dim cw() As Integer                         'column width array
            Dim contents(,) As String
            Dim xrb As New XtraReportBuilder

            '=================================
            Try

                'title
                xrb.addLine(24, "Dewatering works cost estimation summary table design section: " & DS.Name, SECTION_TITLE_FONT)
                xrb.addSpace()
                Dim j = DS.GetNumberOfStages()
                Cost_PrepareDewaterCostTable(contents, j, DS.Staging(0).S(j).Cost_S, Project3D.DEEP_COST(0), DS.ProjectInfo)


                ReDim cw(contents.GetUpperBound(0))

                'column width 
                cw(0) = 80
                For ci = 1 To cw.GetUpperBound(0)
                    cw(ci) = 65
                Next

                xrb.addTable(0, cw, contents, BorderSide.All, TABLE_FONT, 1, True)

                CostReport_Dewatering = xrb.getReport()
            Catch ex As Exception
                CostReport_Dewatering = Nothing
            End Try
        End Function

        ''' <summary>
        ''' For every level and every stage index from 0 to NStages, one 800 x 650 plan is drawn
        ''' when ItemIsActive is True for that level and stage. Each image is rotated and then
        ''' added, either plain or inside an info rectangle. MyFilters has one flag per
        ''' DrawMyResults group, and all flags are False except the ones set inside the loop.
        ''' </summary>
        Public Shared Function Frame3D_InsertResultPlan_Moment() As XtraReport
            Dim xrb As New XtraReportBuilder
            Dim n_groups As Integer = DrawMyResults.GetUpperBound(0)
            Dim MyFilters(n_groups) As Boolean
            Dim MyInsertFileName As String = MyProjectFilename
            Try
                Dim DeltaX As Integer = 800
                Dim DeltaY As Integer = 650
                Dim A As New Calculator3D, NStages As Integer
                NStages = A.NumberOfStages(Project3D.WaleSegments, Project3D.Anchors3D, Project3D.Struts3D, Project3D.WallPerimeters)
                For li As Integer = 0 To Project3D.D3_Levels.GetUpperBound(0)
                    For ni As Integer = 0 To NStages
                        ' Inactive items skip straight to the next stage, so no image is created
                        ' for them.
                        If Not A.ItemIsActive(ni, Project3D.WaleSegments, Project3D.Anchors3D, Project3D.Struts3D, False, Project3D.D3_Levels(li)) Then Continue For
                        Dim img As New Bitmap(DeltaX, DeltaY)
                        Dim G1 As Graphics = Graphics.FromImage(img)
                        G1.Clear(Color.White)

                        ' The same four flags are set on every pass. All other groups stay False,
                        ' so only these groups are requested from Frame3D_InsertPlan.
                        MyFilters(13) = True 'w waler
                        MyFilters(8) = True 'r =  struts resultant
                        MyFilters(3) = True 'buttressed walls with elementary structures
                        MyFilters(28) = True  '  insert resultant
                        Frame3D_InsertPlan(ni, G1, DeltaX, DeltaY, li, MyFilters, False, Project3D_Deep.Show_3D_StructuralSections, Project3D)
                        G1.Dispose()

                        ' The 270-degree rotation swaps the image dimensions: the 800 x 650
                        ' drawing becomes 650 wide and 800 tall.
                        img.RotateFlip(RotateFlipType.Rotate270FlipNone)
                        'insert picture inforectangle
                        If useInfoRectInGraphs Then
                            ' The info rectangle caption combines the level elevation (rounded to
                            ' 3 decimals with its unit) and the stage number. The project
                            ' engineer, company, file name, current short date and the logo from
                            ' ReportContent are added as well.
                            xrb.addImage(0, (Utils.insertInfoRectangle(img, "3D Frame (waler-struts) results" & " El. " & Math.Round(Project3D.D3_Levels(li), 3) & Project3D.GeneralInfo.UnitL & ControlChars.CrLf & " Stage: " & ni,
                                                                        Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Utils.infoRectOwner(), Utils.infoRectVersion(),
                                                                       MyInsertFileName, DateTime.Now.ToShortDateString, OptUseBasicInfo, ReportContent.getImage("StageGraphs", "logo"))))
                        Else
                            xrb.addImage(0, img)
                        End If
                    Next
                Next

                Frame3D_InsertResultPlan_Moment = xrb.getReport()
            Catch ex As System.Exception
                Frame3D_InsertResultPlan_Moment = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Overload that draws a single 1100 x 700 plan for stage MyN at level index
        ''' MyCurrentLevel, with three filter groups enabled. After rotation the plan is 700 wide
        ''' and 1100 tall, and it is added without an info rectangle.
        ''' </summary>
        Public Shared Function Frame3D_InsertResultPlan_Moment(ByRef MyN As Integer, ByRef MyCurrentLevel As Integer) As XtraReport
            Dim xrb As New XtraReportBuilder
            Dim n_groups As Integer = DrawMyResults.GetUpperBound(0)
            Dim MyFilters(n_groups) As Boolean
            Try
                Dim DeltaX As Integer = 1100
                Dim DeltaY As Integer = 700

                Dim img As New Bitmap(DeltaX, DeltaY)
                Dim G1 As Graphics = Graphics.FromImage(img)
                G1.Clear(Color.White)

                MyFilters(28) = True
                MyFilters(8) = True
                MyFilters(13) = True

                Frame3D_InsertPlan(MyN, G1, DeltaX, DeltaY, MyCurrentLevel, MyFilters, False, Project3D_Deep.Show_3D_StructuralSections, Project3D)
                ' The graphics object is disposed before rotating, so every drawing call has
                ' finished before the bitmap is changed.
                G1.Dispose()

                img.RotateFlip(RotateFlipType.Rotate270FlipNone)

                xrb.addImage(0, img)

                Frame3D_InsertResultPlan_Moment = xrb.getReport()

            Catch ex As System.Exception
                Frame3D_InsertResultPlan_Moment = Nothing
            End Try
        End Function

    End Class


End Module
End Namespace
