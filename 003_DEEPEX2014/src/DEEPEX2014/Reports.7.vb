' Builds the summary section of a DevExpress report: a titled page of results tables covering all
' design sections, then, for one chosen design section, a stage sketch and a run of detailed
' tables. The single method summaryPage drives an XtraReportBuilder step by step, and every block
' follows the same pattern: a generator fills the reused testArray, column widths are sized to its
' first dimension, header labels are written in, and the table is added. Two option flags gate the
' global blocks and the local blocks. For the sketch, the method briefly changes shared display
' settings (Show_Envelopes, Show_KpKaValues, DrawMyResults and the section's GlobalXY autoscale
' flags) and puts them back after drawing. Any exception escaping the blocks makes the whole call
' return Nothing instead of a partial report.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport
        ''' <summary>
        ''' Returns the finished report, or Nothing if any step throws. Of templ, only
        ''' UseBasicTemplate is read here; templ itself is passed on to quickSummary. dsIndex
        ''' selects the design section for the local blocks. OptionIncludeGlobal gates the
        ''' all-sections tables, OptionIncludeLocalDS gates the page break, sketch and per-section
        ''' tables, and OptionIncludeWallElementsB is only forwarded to the table generators.
        ''' </summary>
        Public Shared Function summaryPage(ByRef templ As ReportTemplate,
                                           ByVal dsIndex As Integer,
                                           ByVal OptionIncludeGlobal As Boolean, ByVal OptionIncludeLocalDS As Boolean, ByVal OptionIncludeWallElementsB As Boolean) As XtraReport
            ' Fixed at True and never reassigned, so the sketch block below depends only on
            ' OptionIncludeLocalDS.
            Dim includeInfoRectangle_inSectionDrawing = True
            Try
                Dim xDoc As Reports.XtraReportBuilder = New Reports.XtraReportBuilder()
                Dim title As String = "Summary"
                Dim label As XRLabel
                Dim tempStr As String
                ' The project file name is used only as the file path printed inside the sketch's
                ' info rectangle.
                Dim filePath As String = ModMain.MyProjectFilename
                ' Paths longer than 67 characters keep the first 5 and the last 60 characters with
                ' ".." between them; a 100-character path becomes 67 characters.
                If filePath.Length > 67 Then filePath = ModMain.MyProjectFilename.Substring(0, 5) + ".." + ModMain.MyProjectFilename.Substring(filePath.Length - 60)
                ' nStgs holds the stage count of the selected section, and i is the shared loop
                ' counter for every width and label loop below.
                Dim nStgs, i As Integer
                ' subArray receives the column slices cut from testArray for the split
                ' extended-summary tables.
                Dim subArray(,) As String
                Dim DS As DesignSection
                ' dim2 is the count along testArray's second dimension (GetUpperBound(1) + 1),
                ' used as the extent of each slice and of the label-copy loops.
                Dim dim2 As Integer

                ' A negative index is clamped to 0, so -3 becomes 0. There is no upper clamp; an
                ' index past the last design section throws at the DS lookup further down, and the
                ' method then returns Nothing.
                dsIndex = Math.Max(dsIndex, 0)

                'Page or space
                If OptionIncludeLocalDS Then
                    ' The page break is added only for the local design-section view, so a
                    ' global-only summary continues on the current page.
                    xDoc.addPageBreak()
                End If

                'title
                tempStr = Reports.ReportContent.getBlock(title, "title")
                With xDoc
                    ' The title is laid out at the section-title left offset with width 600, then
                    ' given a 2-wide bottom border as an underline.
                    label = xDoc.addLine(Reports.SubReport.SECTION_TITLE_LEFT, 600, tempStr, Reports.SubReport.SECTION_TITLE_FONT)
                    label.Borders = CType(DevExpress.XtraPrinting.BorderSide.Bottom, DevExpress.XtraPrinting.BorderSide)
                    label.BorderWidth = 2
                End With

                ' some space
                xDoc.addSpace(4)

                'text
                xDoc.addLines(0, Reports.ReportContent.getBlock(title, "text"), Reports.SubReport.SECTION_TEXT_FONT)

                ' dim1 holds the last index along testArray's first dimension. addTable reads that
                ' dimension as columns, so colWidths is always resized to dim1 + 1 entries.
                Dim dim1 As Integer = 0
                ' colWidths starts as Nothing; the first ReDim Preserve creates it. Later ReDims
                ' keep the old widths in slots that survive and zero any new slots.
                Dim colWidths() As Integer = Nothing
                ' testArray is the single buffer each generator below overwrites with its own
                ' table, so every block must finish using it before the next generator call.
                Dim testArray(,) As String = Nothing

                If OptionIncludeGlobal Then

                    ' The intro paragraph is added only with the global option.
                    tempStr = "The following tables summarize critical resuls for all design sections. These results may include wall moments," + vbNewLine
                    tempStr &= "shears, displacements, stress checks, wall embedment safety factors, basal & slope stability safety factors, etc."
                    xDoc.addText(0, tempStr, MyFontLarge)

                    'table of global results.
                    MOD_DesignSections.CreateSummaryTableAllDesignSections(Project3D.DesignSections, testArray)

                    ' Widths: every column gets 160, then columns 0 to 3 and the last column are
                    ' overridden. With 8 columns (dim1 = 7) this gives
                    ' 200,130,130,130,160,160,160,200. The table needs at least four columns,
                    ' otherwise the writes to index 3 throw.
                    dim1 = testArray.GetUpperBound(0)
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 160
                    Next
                    colWidths(0) = 200
                    colWidths(1) = 130
                    colWidths(2) = 130
                    colWidths(3) = 130
                    colWidths(colWidths.GetUpperBound(0)) = 200

                    ' Two header rows are requested. The column labels are written afterwards at
                    ' second index 0 (name) and 1 (unit or note) for columns 0 to 7.
                    Utils.addHeaderRow(testArray, 2)
                    ' Column 0's first header cell is assigned twice on this line; the last
                    ' assignment, lstr(505), is the one that stays.
                    testArray(1, 0) = "" : testArray(1, 1) = "" : testArray(1, 0) = lstr(505)
                    ' Unit labels are built from the project's unit strings. For example, if UnitM
                    ' were "kN-m" and UnitL "m", this cell reads "(kN-m/m)".
                    testArray(1, 1) = "(" & Project3D.GeneralInfo.UnitM & "/" & Project3D.GeneralInfo.UnitL & ")"
                    testArray(2, 0) = lstr(506)
                    testArray(2, 1) = "(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"
                    testArray(3, 0) = lstr(507)
                    testArray(3, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                    testArray(4, 0) = lstr(508)
                    testArray(4, 1) = lstr(509) + " (" + Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL + ")"

                    testArray(5, 0) = lstr(510)
                    testArray(5, 1) = lstr(511)
                    testArray(6, 0) = lstr(512)
                    testArray(6, 1) = lstr(513)
                    testArray(7, 0) = lstr(514)
                    testArray(7, 1) = ""

                    ' some space
                    xDoc.addSpace(2)
                    ' Table titles are added with a left offset of 16 and TABLE_TITLE_FONT, the
                    ' same pattern used before every titled table below.
                    xDoc.addLine(16, lstr(504), TABLE_TITLE_FONT)
                    'Add and resize table to fit the page
                    xDoc.addTable(0, colWidths, testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)
                End If

                ' This block refills testArray with the extended per-section summary. Column 0
                ' holds design section names, and 27 more columns (1 to 27) get two header rows
                ' each. The wide table is then cut into themed column slices.
                If OptionIncludeGlobal Then
                    MOD_DesignSections.CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, testArray, OptionIncludeWallElementsB, Project3D)

                    Utils.addHeaderRow(testArray, 2)

                    ' dim2 is taken after addHeaderRow, so it counts the added header rows as well
                    ' as the data rows.
                    dim2 = testArray.GetUpperBound(1) + 1

                    testArray(0, 0) = "Design Section"
                    testArray(0, 1) = "Name"
                    testArray(1, 0) = lstr(519) : testArray(1, 1) = ""
                    testArray(2, 0) = lstr(520) : testArray(2, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                    testArray(3, 0) = lstr(521) : testArray(3, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                    testArray(4, 0) = lstr(522) : testArray(4, 1) = "(" & Project3D.GeneralInfo.UnitM & "/" & Project3D.GeneralInfo.UnitL & ")"
                    testArray(5, 0) = lstr(523) : testArray(5, 1) = "(" & Project3D.GeneralInfo.UnitM & ")"
                    testArray(6, 0) = lstr(524) : testArray(6, 1) = "(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"
                    testArray(7, 0) = lstr(525) : testArray(7, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

                    testArray(8, 0) = lstr(526) : testArray(8, 1) = lstr(527)
                    testArray(9, 0) = lstr(528) : testArray(9, 1) = lstr(529)
                    testArray(10, 0) = lstr(530) : testArray(10, 1) = lstr(531)
                    testArray(11, 0) = lstr(532) : testArray(11, 1) = lstr(533)
                    testArray(12, 0) = lstr(534) : testArray(12, 1) = lstr(535)
                    ' Columns 13 and 14 get the same name text; they differ only in their unit,
                    ' force per length versus force.
                    testArray(13, 0) = lstr(536) : testArray(13, 1) = lstr(537) + " (" + Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL + ")"

                    testArray(14, 0) = lstr(536) : testArray(14, 1) = lstr(537) + " (" + Project3D.GeneralInfo.UnitF + ")"

                    testArray(15, 0) = lstr(538) : testArray(15, 1) = lstr(539)
                    testArray(16, 0) = lstr(540) : testArray(16, 1) = lstr(541)
                    testArray(17, 0) = lstr(542) : testArray(17, 1) = lstr(543)
                    testArray(18, 0) = lstr(544) : testArray(18, 1) = lstr(545)
                    testArray(19, 0) = lstr(546) : testArray(19, 1) = lstr(547)
                    testArray(20, 0) = lstr(548) : testArray(20, 1) = lstr(549)
                    testArray(21, 0) = lstr(550) : testArray(21, 1) = lstr(551)
                    testArray(22, 0) = lstr(552) : testArray(22, 1) = lstr(553)
                    testArray(23, 0) = lstr(554) : testArray(23, 1) = lstr(555)
                    testArray(24, 0) = lstr(556) : testArray(24, 1) = lstr(557)
                    testArray(25, 0) = lstr(558) : testArray(25, 1) = lstr(559)
                    ' The flow unit is the length unit followed by "3/hr". With UnitL "m" the cell
                    ' reads "(m3/hr)".
                    testArray(26, 0) = "Qflow" : testArray(26, 1) = "(" & Project3D.GeneralInfo.UnitL + "3/hr)" 'Seepage
                    testArray(27, 0) = "FSslope" : testArray(27, 1) = " " 'slope stability

                    ' some space
                    xDoc.addSpace(2)
                    xDoc.addLine(16, lstr(517), TABLE_TITLE_FONT)

                    ' The first slice gets four widths, 180, 300, 100 and 100, while getSubArray
                    ' is asked for five columns starting at column 0.
                    dim1 = 3
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 100
                    Next
                    colWidths(0) = 180
                    colWidths(1) = 300

                    ' Each slice is cut from testArray with a start column, a column count of 5
                    ' here, and all dim2 rows.
                    subArray = Utils.getSubArray(testArray, 0, 0, 5, dim2)

                    xDoc.addLine(0, "Table: Extended summary for all design sections.", MyFontLarge)
                    'Add and resize table to fit the page
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                    ' Second slice: columns 3 to 7. Its column 0 (source column 3) is then
                    ' overwritten with the section-name column, so the table shows names plus
                    ' source columns 4 to 7, with widths 180 and four times 120.
                    dim1 = 4
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 120
                    Next
                    colWidths(0) = 180

                    subArray = Utils.getSubArray(testArray, 3, 0, 5, dim2)
                    ' Copies the design-section column over the slice's first column so that every
                    ' split table keeps the row identities.
                    For i = 0 To dim2 - 1
                        subArray(0, i) = testArray(0, i)
                    Next

                    xDoc.addLine(0, "Table: Extended summary for wall moments and shears for all design sections.", MyFontLarge)
                    'Add and resize table to fit the page
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                    ' Third slice: columns 7 to 11. After the name column replaces the first one,
                    ' it shows source columns 8 to 11.
                    dim1 = 4
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 120
                    Next
                    colWidths(0) = 180

                    subArray = Utils.getSubArray(testArray, 7, 0, 5, dim2)
                    For i = 0 To dim2 - 1
                        subArray(0, i) = testArray(0, i)
                    Next

                    xDoc.addLine(0, "Table: Extended summary for wall stress checks for all design sections.", MyFontLarge)
                    'Add and resize table to fit the page
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                    ' The notes explain the three stress-check ratio abbreviations used as headers
                    ' in the table just added.
                    tempStr = "Table notes:" + vbNewLine
                    tempStr &= vbTab & "STR Combined: Combined stress check, along eccentricity line considering axial load and moment (demand/capacity)." + vbNewLine
                    tempStr &= vbTab & "STR Moment  : Moment stress check, assuming constant axial load on wall (demand/capacity)." + vbNewLine
                    tempStr &= vbTab & "STR Shear   : Shear stress check (shear force demand/wall shear capacity)."
                    xDoc.addText(0, tempStr, MyFontMedium)

                    'Support ratios
                    dim1 = 5
                    ' Support slice: six columns from column 12 (12 to 17). The first is replaced
                    ' by names, leaving source columns 13 to 17 at width 100 next to a 180-wide
                    ' name column.
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 100
                    Next
                    colWidths(0) = 180

                    subArray = Utils.getSubArray(testArray, 12, 0, 6, dim2)
                    For i = 0 To dim2 - 1
                        subArray(0, i) = testArray(0, i)
                    Next

                    xDoc.addLine(0, "Table: Extended summary for support results for all design sections", MyFontLarge)
                    'Add and resize table to fit the page
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                    ' The notes text ends with a newline, unlike the stress-check notes above.
                    tempStr = "Table notes:" + vbNewLine
                    tempStr &= vbTab & "STR Support ratio: Critical structural stress check for support (force demand/structural capacity)." + vbNewLine
                    tempStr &= vbTab & "Support geotech capacity ratio: Critical geotechnical capacity stress check (demand/geotechnical capacity)." + vbNewLine
                    tempStr &= vbTab & "Critical support check: Critical demand/design capacity ratio (structural or geotechnical)." + vbNewLine
                    xDoc.addText(0, tempStr, MyFontMedium)

                    'embedments
                    dim1 = 4
                    ' Embedment slice: columns 17 to 21, shown as names plus source columns 18 to
                    ' 21.
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 120
                    Next
                    colWidths(0) = 180

                    subArray = Utils.getSubArray(testArray, 17, 0, 5, dim2)
                    For i = 0 To dim2 - 1
                        subArray(0, i) = testArray(0, i)
                    Next

                    xDoc.addLine(0, "Table: Summary for basal stability and wall embedment safety factors from conventional analyses.", MyFontLarge)
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                    tempStr = "Table notes:" + vbNewLine
                    tempStr &= vbTab & "FSbasal        : Critical basal stability safety factor (relevant only when soft clays are present beneath the excavation)." + vbNewLine
                    tempStr &= vbTab & "TOE FS Passive : Safety factor for wall embedment based on FS= Available horizontal thrust resistance/Driving hor. thrust." + vbNewLine
                    tempStr &= vbTab & "TOE FS Rotation: Safety factor for wall embedment based on FS= Available resisting moment/Driving moment." + vbNewLine
                    tempStr &= vbTab & "TOE FS Length  : Safety factor for wall embedment based on FS= Available wall embedment/Required embedment for FS=1.0" + vbNewLine
                    xDoc.addText(0, tempStr, MyFontMedium)


                    'Mobilized passive capacity
                    dim1 = 2
                    ' Mobilized-passive slice: three columns from 22, so names plus source columns
                    ' 23 and 24, with widths 180, 120 and 120.
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 120
                    Next
                    colWidths(0) = 180

                    subArray = Utils.getSubArray(testArray, 22, 0, 3, dim2)
                    For i = 0 To dim2 - 1
                        subArray(0, i) = testArray(0, i)
                    Next

                    xDoc.addLine(0, "Table: Summary for wall embedment safety factors from elastoplastic analyses.", MyFontLarge)
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                    tempStr = "Table notes:" + vbNewLine
                    tempStr &= vbTab & "FS Mobilized Passive : Safety factor= Available horizontal passive resistance/Mobilized passive thrust." + vbNewLine
                    tempStr &= vbTab & "FS True/Active       : Soil thrust on retained wall side/Minimum theoretically horizontal active force thrust." + vbNewLine
                    xDoc.addText(0, tempStr, MyFontMedium)


                    'Hydraulic head, seepage, slope stability
                    dim1 = 3
                    ' Hydraulic and slope slice: four columns, with the start column given by the
                    ' SECTION_TITLE_LEFT constant.
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 120
                    Next
                    colWidths(0) = 180

                    subArray = Utils.getSubArray(testArray, SECTION_TITLE_LEFT, 0, 4, dim2)
                    For i = 0 To dim2 - 1
                        subArray(0, i) = testArray(0, i)
                    Next

                    xDoc.addLine(0, "Table: Summary for hydraulic safety factors, water flow, and slope stability", MyFontLarge)
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                End If

                ' The three global-result tables below are added only when there are at least four
                ' design sections (upper bound above 2), even if the global option is on.
                If Project3D.DesignSections.GetUpperBound(0) > 2 Then

                    '2.2. ---------------------------------------------------------
                    If OptionIncludeGlobal Then
                        ' Fills testArray with the global result summary. Columns are sized 120
                        ' each with a 200-wide first column, and column headers 1 to 5 are set
                        ' after a single header row is added.
                        MOD_GlobalResults.GlobalResultSummary.PassResultsToString(MOD_GlobalResults.GlobalResultSummary, testArray, Project3D)
                        dim1 = testArray.GetUpperBound(0)
                        ReDim Preserve colWidths(dim1)
                        For i = 0 To dim1
                            colWidths(i) = 120
                        Next
                        colWidths(0) = 200
                        ' addHeaderRow is called without a count here, unlike the two-row tables
                        ' above. Only second index 0 is labelled in these blocks.
                        Utils.addHeaderRow(testArray)
                        testArray(0, 0) = ""
                        testArray(1, 0) = lstr(464)
                        testArray(2, 0) = lstr(465)
                        testArray(3, 0) = lstr(466)
                        testArray(4, 0) = lstr(467)
                        testArray(5, 0) = lstr(468)
                        ' some space
                        xDoc.addSpace(2)
                        xDoc.addLine(16, lstr(469), TABLE_TITLE_FONT)
                        'Add and resize table to fit the page
                        xDoc.addTable(0, colWidths, testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, True)
                    End If

                    '2.3. ---------------------------------------------------------
                    If OptionIncludeGlobal Then
                        ' Same layout as the previous block for the support results. Here the
                        ' width override for column 0 comes after addHeaderRow, which does not
                        ' change the resulting widths.
                        MOD_GlobalResults.GlobalResultSummary.PassSupportResultsToString(MOD_GlobalResults.GlobalResultSummary, testArray, Project3D)
                        dim1 = testArray.GetUpperBound(0)
                        ReDim Preserve colWidths(dim1)
                        For i = 0 To dim1
                            colWidths(i) = 120
                        Next
                        Utils.addHeaderRow(testArray)
                        colWidths(0) = 200
                        testArray(0, 0) = ""
                        testArray(1, 0) = lstr(464)
                        testArray(2, 0) = lstr(465)
                        testArray(3, 0) = lstr(466)
                        testArray(4, 0) = lstr(467)
                        testArray(5, 0) = lstr(468)
                        ' some space
                        xDoc.addSpace(2)
                        xDoc.addLine(16, lstr(470), TABLE_TITLE_FONT)
                        'Add and resize table to fit the page
                        xDoc.addTable(0, colWidths, testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, True)
                    End If

                    '2.4. ---------------------------------------------------------
                    If OptionIncludeGlobal Then
                        ' Same layout for the wall results. Column 0 is set to 200 and then again
                        ' to 180 further down, so it ends at 180.
                        MOD_GlobalResults.GlobalResultSummary.PassWallResultsToString(MOD_GlobalResults.GlobalResultSummary, testArray, Project3D)
                        dim1 = testArray.GetUpperBound(0)
                        ReDim Preserve colWidths(dim1)
                        For i = 0 To dim1
                            colWidths(i) = 120
                        Next
                        colWidths(0) = 200
                        Utils.addHeaderRow(testArray)
                        testArray(0, 0) = ""
                        testArray(1, 0) = lstr(464)
                        testArray(2, 0) = lstr(465)
                        testArray(3, 0) = lstr(466)
                        testArray(4, 0) = lstr(467)
                        testArray(5, 0) = lstr(468)
                        colWidths(0) = 180
                        ' some space
                        xDoc.addSpace(2)
                        xDoc.addLine(16, lstr(471), TABLE_TITLE_FONT)
                        'Add and resize table to fit the page
                        xDoc.addTable(0, colWidths, testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, True)
                    End If

                End If

                '2.5. ---------------------------------------------------------
                If OptionIncludeGlobal Then
                    ' Fills testArray with wall moments per stage for all sections, with the
                    ' arguments 0 and -1 and load case 0.
                    MOD_DesignSections.CreateSummaryTableWallMvsStage(Project3D.DesignSections, 0, -1, testArray, 0, Project3D.GeneralInfo) '0 => Ultimate
                    dim1 = testArray.GetUpperBound(0)
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 120
                        ' Column headers are written as "DS: " followed by i - 1, so column 1
                        ' reads "DS: 0" and column 3 reads "DS: 2". This happens before
                        ' addHeaderRow, and column 1's header is then replaced with lstr(475).
                        If i >= 1 Then testArray(i, 0) = "DS: " & i - 1
                    Next
                    colWidths(0) = 220
                    Utils.addHeaderRow(testArray)
                    testArray(0, 0) = ""
                    testArray(1, 0) = lstr(475)
                    ' some space
                    xDoc.addSpace(2)
                    xDoc.addLine(16, lstr(472), TABLE_TITLE_FONT)
                    'Add and resize table to fit the page
                    xDoc.addTable(0, colWidths, testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, True)
                End If

                '2.6. ---------------------------------------------------------
                If OptionIncludeGlobal Then

                    ' Same pattern for wall shear per stage. This generator takes an extra True
                    ' argument, and its columns are 130 wide with a 200-wide first column.
                    MOD_DesignSections.CreateSummaryTableWallVvsStage(Project3D.DesignSections, 0, -1, testArray, 0, True, Project3D.GeneralInfo)
                    dim1 = testArray.GetUpperBound(0)
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 130
                        If i >= 1 Then testArray(i, 0) = "DS: " & i - 1
                    Next
                    colWidths(0) = 200
                    Utils.addHeaderRow(testArray)
                    testArray(0, 0) = ""
                    testArray(1, 0) = lstr(475)
                    ' some space
                    xDoc.addSpace(2)
                    xDoc.addLine(16, lstr(503), TABLE_TITLE_FONT)
                    'Add and resize table to fit the page
                    xDoc.addTable(0, colWidths, testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, True)
                End If

                '2.7. ---------------------------------------------------------
                If OptionIncludeGlobal Then
                    ' Same pattern for support results per stage, with widths 280 and 100 for the
                    ' first two columns and 120 for the rest, and a larger gap of 10 before the
                    ' title.
                    MOD_DesignSections.CreateSummaryTableSupportRLvsStage(Project3D.DesignSections, -1, testArray, 0, Project3D.GeneralInfo) '0 => Ultimate
                    dim1 = testArray.GetUpperBound(0)
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 120
                        If i >= 1 Then testArray(i, 0) = "DS: " & i - 1
                    Next
                    colWidths(0) = 280
                    colWidths(1) = 100
                    Utils.addHeaderRow(testArray)
                    testArray(0, 0) = ""
                    testArray(1, 0) = lstr(475)
                    ' some space
                    xDoc.addSpace(10)
                    xDoc.addLine(16, lstr(474), TABLE_TITLE_FONT)
                    'Add and resize table to fit the page
                    xDoc.addTable(0, colWidths, testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, True)
                End If

                '3. Selected design section
                DS = Project3D.DesignSections(dsIndex)
                ' The stage count is passed to the sketch both as the stage number and as the
                ' index into DS.Stages.
                nStgs = DS.GetNumberOfStages()

                ' Sketch block. It draws the selected section into a bitmap at twice the base
                ' size, rotates it, optionally frames it with an info rectangle, and then appends
                ' the quick-summary subreport.
                If includeInfoRectangle_inSectionDrawing And OptionIncludeLocalDS Then
                    'Graphics plan view
                    Dim _w As Integer = 720
                    Dim _h As Integer = 640
                    Dim scale As Double = 2.0 'factor
                    Dim dpi As Integer = 274

                    ' At scale 2.0 the bitmap is 1440 by 1280 pixels, stamped at 274 dpi. The
                    ' three fonts become 14, 18 and 20.
                    _h = CInt(_h * scale)
                    _w = CInt(_w * scale)

                    Dim xFont As Single = CSng(7 * scale)
                    Dim xFont0 As Single = CSng(9 * scale)
                    Dim xFont00 As Single = CSng(10 * scale)

                    Dim bm As New System.Drawing.Bitmap(_w, _h)
                    bm.SetResolution(dpi, dpi)

                    Dim grBig = Graphics.FromImage(bm)

                    ' Saves the global display flags, the result-selection array and the section's
                    ' autoscale flags. The drawing below changes them, and they are restored once
                    ' drawing finishes, whether or not it failed.
                    Dim bEnvelopes, bShow_KpKaValues As Boolean
                    bEnvelopes = Show_Envelopes
                    bShow_KpKaValues = Show_KpKaValues
                    ' The array is copied element by element so that the later restore brings back
                    ' the original values, not a reference to the array being modified.
                    Dim bDrawMyResults(DrawMyResults.GetUpperBound(0)) As Boolean
                    For i = 0 To DrawMyResults.GetUpperBound(0)
                        bDrawMyResults(i) = DrawMyResults(i)
                    Next 'i
                    Dim bGraphAutoscale = DS.GlobalXY.UseAutoScale
                    Dim bGraphAutoscaleX = DS.GlobalXY.UseAutoScaleX
                    Dim bGraphAutoscaleY = DS.GlobalXY.UseAutoScaleY

                    ' Autoscaling is forced on all axes and K-value labels are switched off only
                    ' for this rendering.
                    DS.GlobalXY.UseAutoScale = True
                    DS.GlobalXY.UseAutoScaleX = True
                    DS.GlobalXY.UseAutoScaleY = True
                    Show_KpKaValues = False
                    Try
                        ' Result slot 8 is switched on for the sketch. If the array were shorter,
                        ' the throw would be swallowed by the catch below and the restore would
                        ' still run.
                        DrawMyResults(8) = True
                        'Create the image with graphs for one stage
                        grBig.Clear(Color.White)
                        ' The plot area is the bitmap width minus SECTION_TITLE_HEIGHT and the
                        ' height minus 50; with scale 2.0 the height is 1230. Drawing starts 50
                        ' pixels down.
                        Dim _wGr As Integer = _w - SECTION_TITLE_HEIGHT
                        Dim _hGr As Integer = _h - 50

                        ' Envelope display depends on the wall side: without a right wall it is
                        ' forced on, with one it is forced off. Wall type 7 keeps the saved
                        ' setting in both branches. The two PrintStageSketch calls differ only in
                        ' the True/False argument after the size.
                        If Not DS.UseRightWall = True Then
                            If DS.Staging(0).MyWall.WallType() <> 7 Then
                                'Freeform walls don't support plotting envelopes graphs
                                Show_Envelopes = True
                            End If
                            DrawDeepEX2D.PrintStageSketch(grBig, nStgs, DS.Stages(nStgs), DS.ProjectInfo, DS.GlobalXY, 0, 50, _wGr, _hGr, True, False, DS,
                                ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, DrawMyResults, dsIndex, xFont, xFont0, xFont00, Project3D)
                        Else
                            If DS.Staging(0).MyWall.WallType() <> 7 Then
                                'Freeform walls don't support plotting envelopes graphs
                                Show_Envelopes = False
                            End If
                            DrawDeepEX2D.PrintStageSketch(grBig, nStgs, DS.Stages(nStgs), DS.ProjectInfo, DS.GlobalXY, 0, 50, _wGr, _hGr, False, False, DS,
                                ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, DrawMyResults, dsIndex, xFont, xFont0, xFont00, Project3D)
                        End If

                    Catch ex As Exception
                    End Try

                    ' The restore runs after the try/catch, so a failed sketch still leaves the
                    ' shared flags, the DrawMyResults entries and the autoscale settings as they
                    ' were.
                    Show_Envelopes = bEnvelopes
                    Show_KpKaValues = bShow_KpKaValues
                    For i = 0 To DrawMyResults.GetUpperBound(0)
                        DrawMyResults(i) = bDrawMyResults(i)
                    Next 'i
                    DS.GlobalXY.UseAutoScale = bGraphAutoscale
                    DS.GlobalXY.UseAutoScaleX = bGraphAutoscaleX
                    DS.GlobalXY.UseAutoScaleY = bGraphAutoscaleY

                    ' The Graphics is disposed before the bitmap is rotated and handed to the
                    ' report.
                    grBig.Dispose()

                    ' Rotating 270 degrees swaps the dimensions, so the 1440 by 1280 image is
                    ' placed as 1280 wide by 1440 tall.
                    bm.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
                    ' When info rectangles are enabled, the rotated sketch is wrapped with the
                    ' engineer, company, truncated file path, today's short date and the template
                    ' choice, and the wrapped bitmap is added instead.
                    If useInfoRectInSketches Then
                        Dim sketchTitle = lstr(SECTION_TITLE_HEIGHT)
                        Dim bm2 = Utils.insertInfoRectangle(bm, sketchTitle, Project3D.GeneralInfo.Engineer,
                            Project3D.GeneralInfo.Company, Utils.infoRectOwner, Utils.infoRectVersion,
                            filePath, Date.Now.ToShortDateString(), templ.UseBasicTemplate)
                        xDoc.addImage(0, bm2)
                    Else
                        xDoc.addImage(0, bm)
                    End If

                    'Add the additional quick summary page
                    Try
                        ' The quick-summary subreport for the same section is appended after the
                        ' sketch. A failure there is swallowed, so the rest of the summary is
                        ' still built.
                        xDoc.addSubreport(0, SubReport.quickSummary(dsIndex, False, True, templ))
                    Catch ex As Exception
                    End Try

                End If

                '3.1. ---------------------------------------------------------
                If OptionIncludeLocalDS Then

                    ' Fills testArray with the extended view for the selected section only, using
                    ' the same 28-column layout and header texts as the all-sections extended
                    ' summary. Column 0's headers are blanked instead of reading "Design
                    ' Section"/"Name".
                    MOD_DesignSections.CreateSummaryTableAllDesignSectionsExtendedViewOneDS(Project3D.DesignSections(dsIndex), testArray, OptionIncludeWallElementsB, Project3D)

                    Utils.addHeaderRow(testArray, 2)

                    dim2 = testArray.GetUpperBound(1) + 1

                    testArray(0, 0) = "" : testArray(0, 1) = ""
                    testArray(1, 0) = lstr(519) : testArray(1, 1) = ""
                    testArray(2, 0) = lstr(520) : testArray(2, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                    testArray(3, 0) = lstr(521) : testArray(3, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                    testArray(4, 0) = lstr(522) : testArray(4, 1) = "(" & Project3D.GeneralInfo.UnitM & "/" & Project3D.GeneralInfo.UnitL & ")"
                    testArray(5, 0) = lstr(523) : testArray(5, 1) = "(" & Project3D.GeneralInfo.UnitM & ")"
                    testArray(6, 0) = lstr(524) : testArray(6, 1) = "(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"
                    testArray(7, 0) = lstr(525) : testArray(7, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

                    testArray(8, 0) = lstr(526) : testArray(8, 1) = lstr(527)
                    testArray(9, 0) = lstr(528) : testArray(9, 1) = lstr(529)
                    testArray(10, 0) = lstr(530) : testArray(10, 1) = lstr(531)
                    testArray(11, 0) = lstr(532) : testArray(11, 1) = lstr(533)
                    testArray(12, 0) = lstr(534) : testArray(12, 1) = lstr(535)
                    testArray(13, 0) = lstr(536) : testArray(13, 1) = lstr(537) + " (" + Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL + ")"

                    testArray(14, 0) = lstr(536) : testArray(14, 1) = lstr(537) + " (" + Project3D.GeneralInfo.UnitF + ")"

                    testArray(15, 0) = lstr(538) : testArray(15, 1) = lstr(539)
                    testArray(16, 0) = lstr(540) : testArray(16, 1) = lstr(541)
                    testArray(17, 0) = lstr(542) : testArray(17, 1) = lstr(543)
                    testArray(18, 0) = lstr(544) : testArray(18, 1) = lstr(545)
                    testArray(19, 0) = lstr(546) : testArray(19, 1) = lstr(547)
                    testArray(20, 0) = lstr(548) : testArray(20, 1) = lstr(549)
                    testArray(21, 0) = lstr(550) : testArray(21, 1) = lstr(551)
                    testArray(22, 0) = lstr(552) : testArray(22, 1) = lstr(553)
                    testArray(23, 0) = lstr(554) : testArray(23, 1) = lstr(555)
                    testArray(24, 0) = lstr(556) : testArray(24, 1) = lstr(557)
                    testArray(25, 0) = lstr(558) : testArray(25, 1) = lstr(559)
                    testArray(26, 0) = "Qflow" : testArray(26, 1) = "(" & Project3D.GeneralInfo.UnitL + "3/hr)" 'Seepage
                    testArray(27, 0) = "FSslope" : testArray(27, 1) = " " 'slope stability

                    ' some space
                    xDoc.addSpace(5)
                    xDoc.addLine(16, lstr(518), TABLE_TITLE_FONT)

                    ' First local slice: columns 0 to 5, widths 200, 200 and four times 100. No
                    ' names column is copied here because column 0 is already in place.
                    dim1 = 5
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 100
                    Next
                    colWidths(0) = 200
                    colWidths(1) = 200
                    subArray = Utils.getSubArray(testArray, 0, 0, 6, dim2)
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                    ' Second local slice: six columns from 5. The first is replaced by column 0,
                    ' so it shows source columns 6 to 10, with widths 200 and five times 110.
                    dim1 = 5
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 110
                    Next
                    colWidths(0) = 200
                    subArray = Utils.getSubArray(testArray, 5, 0, 6, dim2)
                    For i = 0 To dim2 - 1
                        subArray(0, i) = testArray(0, i)
                    Next
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)


                    tempStr = "Table notes:" + vbNewLine
                    tempStr &= vbTab & "STR Combined: Combined stress check, along eccentricity line considering axial load and moment (demand/capacity)." + vbNewLine
                    tempStr &= vbTab & "STR Moment  : Moment stress check, assuming constant axial load on wall (demand/capacity)." + vbNewLine
                    tempStr &= vbTab & "STR Shear   : Shear stress check (shear force demand/wall shear capacity)."
                    xDoc.addText(0, tempStr, MyFontMedium)

                    'Support ratios
                    dim1 = 5
                    ' Support slice for one section: six columns from 12, shown as column 0 plus
                    ' source columns 13 to 17, all 200 wide.
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 200
                    Next
                    colWidths(0) = 200
                    subArray = Utils.getSubArray(testArray, 12, 0, 6, dim2)
                    For i = 0 To dim2 - 1
                        subArray(0, i) = testArray(0, i)
                    Next
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                    tempStr = "Table notes:" + vbNewLine
                    tempStr &= vbTab & "STR Support ratio: Critical structural stress check for support (force demand/structural capacity)." + vbNewLine
                    tempStr &= vbTab & "Support geotech capacity ratio: Critical geotechnical capacity stress check (demand/geotechnical capacity)." + vbNewLine
                    tempStr &= vbTab & "Critical support check: Critical demand/design capacity ratio (structural or geotechnical)." + vbNewLine
                    xDoc.addText(0, tempStr, MyFontMedium)

                    ' Eight columns from 17, shown as column 0 plus source columns 18 to 24, all
                    ' 200 wide.
                    dim1 = 7
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 200
                    Next
                    colWidths(0) = 200
                    subArray = Utils.getSubArray(testArray, 17, 0, 8, dim2)
                    For i = 0 To dim2 - 1
                        subArray(0, i) = testArray(0, i)
                    Next
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                    'Mobilized passive capacity
                    dim1 = 3
                    ' Four columns from the SECTION_TITLE_LEFT start, all 250 wide. No separate
                    ' width is set for the first column here.
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 250
                    Next
                    subArray = Utils.getSubArray(testArray, SECTION_TITLE_LEFT, 0, 4, dim2)
                    For i = 0 To dim2 - 1
                        subArray(0, i) = testArray(0, i)
                    Next
                    xDoc.addTable(0, colWidths, subArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                End If

                If OptionIncludeLocalDS Then

                    ' Builds the support-versus-stage table for the selected section with the True
                    ' flag, then labels its columns by support and its rows by stage.
                    Project3D.DesignSections(dsIndex).GenerateSupportRvsStageTable(Project3D.DesignSections(dsIndex).Supports, testArray, True)

                    dim1 = testArray.GetUpperBound(0)
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 200
                    Next

                    Utils.addHeaderRow(testArray)
                    testArray(0, 0) = " "
                    ' dim1 is measured before addHeaderRow. An empty first dimension gives -1 and
                    ' skips the labelling.
                    If dim1 >= 0 Then

                        Try
                            ' Column i is labelled with support i - 1 and its elevation rounded to
                            ' 3 decimals. For example, support 0 at Z = -3.14159 gives
                            ' "0:(El.-3.142) " followed by UnitF & "/" & UnitL.
                            For i = 1 To dim1
                                testArray(i, 0) = i - 1 & ":(El." & Math.Round(Project3D.DesignSections(dsIndex).Supports(i - 1).Z, 3) & ") " & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL
                            Next 'i
                        Catch ex As Exception
                            ' If a support lookup fails, column 1's header is replaced with
                            ' lstr(480). Columns labelled before the failure keep their labels.
                            testArray(1, 0) = lstr(480)
                        End Try

                        Try
                            ' Rows from 1 onward are labelled with the stage index offset by one
                            ' and the stage name from Staging(0). A shorter stage list ends the
                            ' loop silently at the first missing stage.
                            For i = 1 To testArray.GetUpperBound(1)
                                testArray(0, i) = i - 1 & ":" & Project3D.DesignSections(dsIndex).Staging(0).S(i - 1).Name
                            Next
                        Catch ex As Exception
                        End Try

                    End If

                    ' some space
                    xDoc.addSpace(2)

                    'Add and resize table to fit the page
                    xDoc.addTableSplitted(0, lstr(473), testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, False, 6, 200, 100)

                End If

                If OptionIncludeLocalDS Then

                    ' Same table built with the False flag. The column labels also include each
                    ' support's S value rounded to 3 decimals, for example "0:(El.-3.142) " &
                    ' UnitF & "/2.5 " & UnitL when S is 2.5.
                    Project3D.DesignSections(dsIndex).GenerateSupportRvsStageTable(Project3D.DesignSections(dsIndex).Supports, testArray, False)

                    dim1 = testArray.GetUpperBound(0)
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 200
                    Next

                    Utils.addHeaderRow(testArray)

                    testArray(0, 0) = ""
                    If dim1 >= 0 Then

                        Try
                            For i = 1 To dim1
                                testArray(i, 0) = i - 1 & ":(El." & Math.Round(Project3D.DesignSections(dsIndex).Supports(i - 1).Z, 3) & ") " & Project3D.GeneralInfo.UnitF & "/" & Math.Round(Project3D.DesignSections(dsIndex).Supports(i - 1).S, 3) & " " & Project3D.GeneralInfo.UnitL
                            Next 'i
                        Catch ex As Exception
                            testArray(1, 0) = lstr(480)
                        End Try

                        Try
                            For i = 1 To testArray.GetUpperBound(1)
                                testArray(0, i) = i - 1 & ":" & Project3D.DesignSections(dsIndex).Staging(0).S(i - 1).Name
                            Next
                        Catch ex As Exception
                        End Try

                    End If

                    ' some space
                    xDoc.addSpace(2)
                    ' The lstr(476) text is used both as the line above and as the title passed to
                    ' the split table.
                    xDoc.addLine(16, lstr(476), TABLE_TITLE_FONT)

                    'Add and resize table to fit the page
                    xDoc.addTableSplitted(0, lstr(476), testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, True, 6, 200, 100)
                End If

                If OptionIncludeLocalDS Then

                    ' Builds the toe safety-factor table per stage for the selected section.
                    GlobalResultSummary.GenerateToeFStable(Project3D.DesignSections(dsIndex).Staging(0).S, testArray, Project3D.DesignSections(dsIndex))
                    Try
                        ' Unlike the other per-stage tables, rows here are labelled from index 0
                        ' with no offset: row i gets "i:" plus stage i's name. This happens before
                        ' addHeaderRow runs.
                        For i = 0 To testArray.GetUpperBound(1)
                            testArray(0, i) = i & ":" & Project3D.DesignSections(dsIndex).Staging(0).S(i).Name
                        Next
                    Catch ex As Exception
                    End Try

                    ' Seven fixed widths are written without a reset loop, so the table needs at
                    ' least seven columns or the writes throw. Any extra columns keep widths left
                    ' over from earlier tables, or 0 for new slots.
                    dim1 = testArray.GetUpperBound(0)
                    ReDim Preserve colWidths(dim1)
                    colWidths(0) = 140
                    colWidths(1) = 160
                    colWidths(2) = 160
                    colWidths(3) = 160
                    colWidths(4) = 300
                    colWidths(5) = 260
                    colWidths(6) = 360

                    Utils.addHeaderRow(testArray)
                    testArray(0, 0) = ""
                    testArray(1, 0) = lstr(482)
                    testArray(2, 0) = lstr(483)
                    testArray(3, 0) = lstr(484)
                    testArray(4, 0) = lstr(485)
                    testArray(5, 0) = lstr(486)
                    testArray(6, 0) = lstr(487)

                    ' some space
                    xDoc.addSpace(10)
                    xDoc.addLine(16, lstr(481), TABLE_TITLE_FONT)

                    'Add and resize table to fit the page
                    xDoc.addTable(0, colWidths, testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, True)

                    ' some space
                    xDoc.addSpace(10)

                    ' The notes map FS1 to FS5 onto the conventional and non-linear embedment
                    ' checks shown in this table.
                    tempStr = "Table notes:" + vbNewLine
                    tempStr &= vbTab & "FSbasal        : Critical basal stability safety factor (relevant only when soft clays are present beneath the excavation)." + vbNewLine
                    tempStr &= vbTab & "Wall embedment safety factors from conventional analysis (limit-equilibrium):" & vbNewLine
                    tempStr &= vbTab & "FS1 Passive : Safety factor for wall embedment based on FS= Available horizontal thrust resistance/Driving hor. thrust." + vbNewLine
                    tempStr &= vbTab & "FS2 Rotation: Safety factor for wall embedment based on FS= Available resisting moment/Driving moment." + vbNewLine
                    tempStr &= vbTab & "FS3 Length  : Safety factor for wall embedment based on FS= Available wall embedment/Required embedment for FS=1.0" + vbNewLine
                    tempStr &= vbTab & "Wall embedment safety factors from non-linear analysis: " & vbNewLine
                    tempStr &= vbTab & "FS4 Mobilized Passive : Safety factor= Available horizontal passive resistance/Mobilized passive thrust." + vbNewLine
                    tempStr &= vbTab & "FS5 True/Active       : Soil thrust on retained wall side/Minimum theoretically horizontal active force thrust." + vbNewLine
                    xDoc.addText(0, tempStr, MyFontMedium)
                End If

                If OptionIncludeLocalDS Then

                    ' Builds the support stress-check table per stage. Column labels give only the
                    ' support index and its elevation, for example "0: (EL= -3.142)".
                    Project3D.DesignSections(dsIndex).GenerateSupportCheckvsStageTable(Project3D.DesignSections(dsIndex).Supports, testArray)
                    dim1 = testArray.GetUpperBound(0)
                    ReDim Preserve colWidths(dim1)
                    For i = 0 To dim1
                        colWidths(i) = 200
                    Next

                    Utils.addHeaderRow(testArray)
                    testArray(0, 0) = ""
                    If dim1 >= 0 Then

                        Try
                            For i = 1 To dim1
                                testArray(i, 0) = i - 1 & ": (" & "EL= " & Math.Round(Project3D.DesignSections(dsIndex).Supports(i - 1).Z, 3) & ")"
                            Next 'i
                        Catch ex As Exception
                            testArray(1, 0) = lstr(480)
                        End Try

                        Try
                            For i = 1 To testArray.GetUpperBound(1)
                                testArray(0, i) = i - 1 & ":" & Project3D.DesignSections(dsIndex).Staging(0).S(i - 1).Name
                            Next
                        Catch ex As Exception
                        End Try

                    End If

                    xDoc.addText(0, "Tables for stress checks follow: Support force/Design capacity", MyFontLarge)

                    ' some space
                    xDoc.addSpace(10)

                    'Add and resize table to fit the page
                    xDoc.addTableSplitted(0, lstr(488), testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, True, 6, 200, 100)

                End If

                If OptionIncludeLocalDS Then

                    ' Builds the toe resisting-versus-driving table. Eight fixed widths follow, so
                    ' at least eight columns are required. Columns 6 and 7 have a name label but
                    ' an empty second header cell.
                    GlobalResultSummary.GenerateToeFSResistDriveTable(Project3D.DesignSections(dsIndex).Staging(0).S, testArray, Project3D.DesignSections(dsIndex))

                    dim1 = testArray.GetUpperBound(0)
                    ReDim Preserve colWidths(dim1)
                    colWidths(0) = 100
                    colWidths(1) = 180
                    colWidths(2) = 160
                    colWidths(3) = 210
                    colWidths(4) = 220
                    colWidths(5) = 160
                    colWidths(6) = 115
                    colWidths(7) = 115

                    Utils.addHeaderRow(testArray, 2)

                    testArray(0, 0) = "" : testArray(0, 1) = ""
                    testArray(1, 0) = lstr(491) : testArray(1, 1) = lstr(492)
                    testArray(2, 0) = lstr(493) : testArray(2, 1) = lstr(494)
                    testArray(3, 0) = lstr(495) : testArray(3, 1) = lstr(496)
                    testArray(4, 0) = lstr(497) : testArray(4, 1) = lstr(498)
                    testArray(5, 0) = lstr(499) : testArray(5, 1) = lstr(500)
                    testArray(6, 0) = lstr(501) : testArray(6, 1) = ""
                    testArray(7, 0) = lstr(502) : testArray(7, 1) = ""

                    ' some space
                    xDoc.addSpace(10)
                    xDoc.addLine(16, lstr(490), TABLE_TITLE_FONT)

                    'Add and resize table to fit the page
                    xDoc.addTable(0, colWidths, testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 2, True)

                End If

                Dim i2 As Integer
                i2 = 0

                If OptionIncludeLocalDS Then

                    Dim colWidth3 As Integer
                    ' The wall reinforcement table is built from wall section 0 of the selected
                    ' section, together with its wall elements and the Wres and MyWall data from
                    ' Staging(0).
                    Dim WallDS As Wall = Project3D.DesignSections(dsIndex).GetWallSection(0, Project3D)
                    MOD_DesignSections.GenerateWallReinforcementSummaryTable(WallDS, testArray, Project3D.GeneralInfo,
                                            OptionIncludeWallElementsB, 0,
                                                          Project3D.DesignSections(dsIndex).WallElements, Nothing,
                                                          Project3D.DesignSections(dsIndex).Staging(0).Wres, Project3D.DesignSections(dsIndex).Staging(0).MyWall, Project3D)

                    dim1 = testArray.GetUpperBound(0)
                    ReDim Preserve colWidths(dim1)
                    colWidths(0) = 230
                    colWidth3 = 300
                    ' Width rule: with exactly two columns the widths are 230 and 300. Otherwise
                    ' 500 is split evenly over all columns, overwriting the 230 as well; with four
                    ' columns (dim1 = 3) each gets 125, and with three columns CInt(166.67) gives
                    ' 167.
                    If dim1 = 1 Then
                        colWidths(1) = colWidth3
                    Else
                        colWidth3 = CInt(500 / (dim1 + 1))
                        For i = 0 To dim1
                            colWidths(i) = colWidth3
                        Next
                    End If
                    Utils.addHeaderRow(testArray)
                    testArray(0, 0) = ""

                    testArray(1, 0) = lstr(516)

                    ' some space
                    xDoc.addSpace(10)

                    'Add and resize table to fit the page
                    xDoc.addLine(16, lstr(515), TABLE_TITLE_FONT)
                    xDoc.addTable(0, colWidths, testArray, CType(BorderSide.All, DevExpress.XtraPrinting.BorderSide), TABLE_FONT, 1, True)
                End If

                ' The builder assembles the report only after every enabled block has been added.
                Return xDoc.getReport()

            Catch ex As Exception
                ' Any unhandled failure in any block discards everything built so far, so callers
                ' must expect Nothing as a result.
                Return Nothing
            End Try
        End Function

    End Class
End Module
End Namespace
