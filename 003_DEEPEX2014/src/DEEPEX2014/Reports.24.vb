' Builds three DevExpress report sections for one design section of the shared Project3D model,
' selected by dsIndex: a sketch image per stage, a soil nail result table per stage, and a detail
' block per soil nail. Each function creates its own XtraReportBuilder, appends titles, text,
' spacing, images or tables in document order, and returns the built report. If any exception is
' thrown inside the Try, the function returns Nothing instead. Stage loops run over Staging(0)
' from index 0 through the value GetNumberOfStages returns, inclusive. The sketch function changes
' many module-level display flags before each drawing call and restores them afterwards, so the
' drawing routine sees report settings while the interactive settings come back unchanged.
Imports System.Drawing
Imports System.Linq
Imports DevExpress.Utils
Imports DevExpress.XtraReports.UI
Imports System.Reflection
Imports YieldPointLink
Imports DevExpress.XtraPrinting
Imports DevExpress.Data
Imports DevExpress.XtraReports.UI.PivotGrid

Namespace DEEPEX2014
Partial Module Reports

    Partial Class SubReport



#Region " Slope Stabl Reports "

        ''' <summary>
        ''' Draws one sketch for each stage that is both marked IncludeInReport and has slope
        ''' stability results, and puts each sketch on its own page; dsIndex is passed ByRef but is
        ''' not reassigned here.
        ''' </summary>
        Public Shared Function stageSketchesSlope(ByRef dsIndex As Int32) As XtraReport

            Dim XB As New XtraReportBuilder()
            Try
                Dim DS As DesignSection
                DS = Project3D.DesignSections(dsIndex)
                Dim ns As Integer = DS.GetNumberOfStages()
                Dim stageDescription As String = MyProjectFilename
                ' Shortens long names to exactly 67 characters: the first 5 characters, "..", then
                ' the last 60. For example, a 100-character name keeps characters 0-4 and 40-99,
                ' giving 5 + 2 + 60 = 67.
                If stageDescription.Length > 67 Then stageDescription = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(stageDescription.Length - 60)

                ' The leading page break starts this section on a new page, and the page break
                ' after each sketch keeps every stage on its own page.
                XB.addPageBreak()

                Dim stitle As XRLabel
                stitle = XB.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("StageSlopeSketch", "title"), SECTION_TITLE_FONT)
                stitle.Borders = BorderSide.Bottom
                stitle.BorderWidth = 2
                XB.addSpace(5)
                XB.addLines(0, ReportContent.getBlock("StageSlopeSketch", "text"), SECTION_TEXT_FONT)

                ' Sized to the same upper bound as DrawMyResults so the drawing routine can index
                ' it the same way. Only slots 11, 12 and 14-17 copy the current setting, slots 13,
                ' 18 and 19 are forced True, and every other slot keeps the Boolean default False.
                Dim sdDrawMyResultsArr(MOD_DrawDeepEX2D.DrawMyResults.GetUpperBound(0)) As Boolean
                sdDrawMyResultsArr(11) = MOD_DrawDeepEX2D.DrawMyResults(11)
                sdDrawMyResultsArr(12) = MOD_DrawDeepEX2D.DrawMyResults(12)
                sdDrawMyResultsArr(14) = MOD_DrawDeepEX2D.DrawMyResults(14)
                sdDrawMyResultsArr(15) = MOD_DrawDeepEX2D.DrawMyResults(15)
                sdDrawMyResultsArr(16) = MOD_DrawDeepEX2D.DrawMyResults(16)
                sdDrawMyResultsArr(17) = MOD_DrawDeepEX2D.DrawMyResults(17)
                sdDrawMyResultsArr(18) = True
                sdDrawMyResultsArr(19) = True
                sdDrawMyResultsArr(13) = True

                ' The upper bound is inclusive, so ns itself is a valid stage index here.
                For i As Integer = 0 To ns
                    If (DS.Staging(0).S(i).IncludeInReport And DS.Staging(0).S(i).SlopeStabIsCalculated) Then
                        ' Fixed 622x705 pixel canvas; clearing it to white keeps unpainted areas
                        ' from staying transparent in the exported image.
                        Dim Sketch = New Bitmap(622, 705)
                        Dim myGraphics As Graphics = Graphics.FromImage(Sketch)
                        myGraphics.Clear(Color.White)

                        ' Snapshots each global display flag so it can be restored once this stage
                        ' has been drawn.
                        Dim SoilCF As Boolean = Show_Soil_CF
                        Dim ssXY As Boolean = Show_XY
                        Dim ssEMM As Boolean = Show_MinMax
                        Dim ssENV As Boolean = Show_Envelopes
                        Dim ssASS As Boolean = Show_AnalysisSummary
                        Dim ssBLD As Boolean = Show_AllBuildings
                        Dim ssDIM As Boolean = Show_Dimensions
                        Dim ssSSP As Boolean = Show_SoilSpringParameters
                        Dim ssTFS As Boolean = Show_ToeFS
                        Dim ssaCM As Boolean = Show_Assumptions
                        Dim ssREI As Boolean = Show_Reinforcement
                        Dim ssSLR As Boolean = Show_SliceResults
                        Dim ssKpa As Boolean = Show_KpKaValues
                        Dim ssWEL As Boolean = Show_WaterElevations
                        Dim ssGLB As Boolean = Show_GlobalEnvelopes
                        Dim ssREC As Boolean = Show_Ratio_Combined
                        Dim ssREM As Boolean = Show_Ratio_Moment
                        Dim ssRES As Boolean = Show_Ratio_Shear
                        Dim ssRKP As Boolean = Auto_SoilKP
                        Dim ssRAT As Boolean = Auto_SoilKP_Caquot
                        Dim ssSNL As Boolean = Show_SpringNONLEVEL
                        Dim ssSNW As Boolean = Show_SpringFiles
                        Dim ssEBD As Boolean = Show_EuropeanBeamDimensions
                        Dim ssINF As Boolean = Show_InfoOnSide
                        Dim ssINP As Boolean = Show_InfoOnSideInPrint
                        Dim ssRAR As Boolean = Show_WallRatiosAsDiagrams
                        Dim ssUAX As Boolean = ShowAxes
                        Dim ssUGD As Boolean = ShowGrid

                        ' Report overrides: of these flags, only Show_MinMax and Show_Dimensions
                        ' are switched on for sketches, and the rest are switched off.
                        Show_Soil_CF = False
                        Show_XY = False
                        Show_MinMax = True
                        Show_Envelopes = False
                        Show_AnalysisSummary = False
                        Show_AllBuildings = False
                        Show_Dimensions = True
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
                        Show_InfoOnSide = False
                        Show_InfoOnSideInPrint = False
                        Show_WallRatiosAsDiagrams = False
                        ShowAxes = False
                        ShowGrid = False

                        ' Paints stage i of this design section into the bitmap through
                        ' myGraphics, passing the reduced result-layer array built above and a
                        ' vertical origin 50 units above ZoGen.
                        DrawDeepEX2D.UpdateExcavationStages(Project3D, DS, myGraphics, 570, 775, DS.MyInfo, DS.GlobalXY, i, XoGen, ZoGen - 50, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, True, sdDrawMyResultsArr, dsIndex, 6, 8, 10, False, -1, -1)
                        ' The Graphics object is disposed before the bitmap is handed to the
                        ' report, so drawing is complete when the image is added.
                        myGraphics.Dispose()

                        ' Puts back the values captured before drawing, so the overrides affect
                        ' only this sketch.
                        Show_Soil_CF = SoilCF
                        Show_XY = ssXY
                        Show_MinMax = ssEMM
                        Show_Envelopes = ssENV
                        Show_AnalysisSummary = ssASS
                        Show_AllBuildings = ssBLD
                        Show_Dimensions = ssDIM
                        Show_SoilSpringParameters = ssSSP
                        Show_ToeFS = ssTFS
                        Show_Assumptions = ssaCM
                        Show_Reinforcement = ssREI
                        Show_SliceResults = ssSLR
                        Show_KpKaValues = ssKpa
                        Show_WaterElevations = ssWEL
                        Show_GlobalEnvelopes = ssGLB
                        Show_Ratio_Combined = ssREC
                        Show_Ratio_Moment = ssREM
                        Show_Ratio_Shear = ssRES
                        Auto_SoilKP = ssRKP
                        Auto_SoilKP_Caquot = ssRAT
                        Show_SpringNONLEVEL = ssSNL
                        Show_SpringFiles = ssSNW
                        Show_InfoOnSide = ssINF
                        Show_InfoOnSideInPrint = ssINP
                        Show_WallRatiosAsDiagrams = ssRAR
                        ShowAxes = ssUAX
                        ShowGrid = ssUGD

                        ' With the option on, the sketch is wrapped in an info rectangle that
                        ' carries the section and stage label, engineer, company, the shortened
                        ' file name and today's short date; otherwise the plain bitmap is added.
                        If useInfoRectInSketches Then
                            XB.addImage(0, Utils.insertInfoRectangle(Sketch, "DS: " & dsIndex & ", " & Project3D.DesignSections(dsIndex).Staging(0).S(i).Name, Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Utils.infoRectOwner(), Utils.infoRectVersion(), stageDescription, System.DateTime.Now.ToShortDateString, OptUseBasicInfo, ReportContent.getImage("StageSketch", "logo")))
                        Else
                            XB.addImage(0, Sketch)
                        End If

                        XB.addSpace(SECTION_TITLE_LEFT)
                        XB.addPageBreak()
                    End If
                Next i

                ' Only stages passing the filter produce content, so the report holds just the
                ' title block when no stage qualifies.
                Return XB.getReport()
            Catch ex As Exception
                ' The exception text goes to the trace log and Nothing is returned, so callers
                ' must check for a Nothing report.
                System.Diagnostics.Trace.TraceError(ex.ToString())
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Creates the complete report for all the soil nails in a selected section.
        ''' </summary>
        ''' <param name="templ">Template to use in selecting the necessary outputs.</param>
        ''' <param name="dsIndex">Index of the desing section to create.</param>
        ''' <returns>The finished XtraReport.</returns>
        Public Shared Function SoilNaildetailResults(ByRef templ As ReportTemplate, ByVal dsIndex As Int32) As XtraReport

            Dim XB As New XtraReportBuilder()
            Try
                Dim myTitle As String
                Dim DS As DesignSection = Project3D.DesignSections(dsIndex)
                Dim nw As Integer = DS.GetNumberOfWalls()
                Dim ns As Integer = DS.GetNumberOfStages()

                Dim incr As Int32 = IIf(templ.detailResults.useStep, templ.detailResults.steps, 1)

                ' The width is set again to 600 after creation, and the bottom border draws a rule
                ' under the section heading.
                Dim titledesc As XRLabel = XB.addLine(SECTION_TITLE_LEFT, lstr(3100), SECTION_TITLE_FONT)
                titledesc.Width = 600
                titledesc.Borders = BorderSide.Bottom
                titledesc.BorderWidth = 2
                XB.addSpace(4)
                myTitle = lstr(3101) & DS.Name
                XB.addLines(0, myTitle, SECTION_TEXT_FONT)


                ' Without nails, a single message line replaces all stage tables; the legend at
                ' the end is still appended.
                If DS.SoilNails.Count = 0 Then
                    myTitle = lstr(3102)
                    XB.addLines(0, myTitle, SECTION_TEXT_FONT)
                Else
                    ' This placeholder nail, built with fixed constructor values, is used here
                    ' only to call the all-nails table generator; the data for the table comes
                    ' from DS and stage i.
                    Dim sn As New SoilNail(0, 0, 0, 0, 1, 1, 0, Project3D.GeneralInfo.UnitSystem)

                    For i As Integer = 0 To ns
                        If DS.Staging(0).S(i).IncludeInReport Then
                            XB.addSpace(4)
                            XB.addLine(16, lstr(3103) & i, TABLE_TITLE_FONT)

                            ' Every included stage gets a heading line; the table follows only
                            ' when slope stability has been calculated, and otherwise a single
                            ' note line is written.
                            If Not DS.Staging(0).S(i).SlopeStabIsCalculated Then
                                XB.addLine(16, lstr(3104), TABLE_FONT)
                            Else
                                XB.addLine(16, lstr(3105), TABLE_FONT)
                                ' Reports the critical surface centre coordinates and its
                                ' rotational safety factor, each rounded to 3 decimals. For
                                ' example, an FSrot of 1.23456 prints as 1.235.
                                myTitle = lstr(3106) & CStr(Math.Round(DS.Staging(0).S(i).SLPcrit.X, 3)) & " z= " & CStr(Math.Round(DS.Staging(0).S(i).SLPcrit.Y, 3))
                                myTitle = myTitle & " FS= " & CStr(Math.Round(DS.Staging(0).S(i).SLPcrit.FSrot, 3))
                                XB.addLine(16, myTitle, TABLE_FONT)


                                Dim table01(,) As String
                                ' table01 is declared without bounds, so the code below depends on
                                ' this call assigning the array; if it does not, GetUpperBound
                                ' throws and the whole report becomes Nothing.
                                sn.GenerateResultTableOneStageAllNails(table01, DS.ProjectInfo, DS, i, True)

                                ' The column count comes from the first dimension, so the table is
                                ' indexed by column and then by row. With 6 columns, the widths
                                ' are 50 + 5 × 40 = 250 units.
                                Dim columnwidths(table01.GetUpperBound(0)) As Integer
                                For c As Integer = 0 To columnwidths.GetUpperBound(0)
                                    columnwidths(c) = 40
                                Next
                                columnwidths(0) = 50

                                ' The first two rows of table01 are formatted as header rows.
                                Dim headercount As Integer = 2
                                XB.addTable(0, columnwidths, table01, BorderSide.All, TABLE_FONT, headercount, False)
                            End If
                        End If
                    Next i

                End If

                ' The legend text is added after all stages, whether or not the section has nails.
                XB.addLines(0, ReportContent.getBlock("SoilNails", "legend"), SECTION_TEXT_FONT)

                Return XB.getReport()
            Catch ex As Exception
                ' Unlike the other two functions, the exception here is dropped without being
                ' logged.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Creates the complete report for all the soil nails in a selected section.
        ''' </summary>
        ''' <param name="templ">Template to use in selecting the necessary outputs.</param>
        ''' <param name="dsIndex">Index of the desing section to create.</param>
        ''' <returns>The finished XtraReport.</returns>
        Public Shared Function SoilNaildetailResultsOneNail(ByRef templ As ReportTemplate, ByVal dsIndex As Int32) As XtraReport

            Dim XB As New XtraReportBuilder()
            Try
                Dim myTitle As String
                Dim DS As DesignSection = Project3D.DesignSections(dsIndex)
                Dim nw As Integer = DS.GetNumberOfWalls()
                Dim ns As Integer = DS.GetNumberOfStages()
                Dim incr As Int32 = IIf(templ.detailResults.useStep, templ.detailResults.steps, 1)
                ' Unit label with a leading space, appended after every length value printed
                ' below.
                Dim unitlength As String = " " & DS.ProjectInfo.UnitL

                Dim titledesc As XRLabel = XB.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("SoilNails", "title"), SECTION_TITLE_FONT)
                titledesc.Width = 600
                titledesc.Borders = BorderSide.Bottom
                titledesc.BorderWidth = 2
                XB.addSpace(4)
                myTitle = lstr(3107) & DS.Name
                XB.addLines(SECTION_TITLE_LEFT, myTitle, SECTION_TITLE_FONT)

                If DS.SoilNails.Count = 0 Then
                    myTitle = lstr(3108)
                    XB.addLines(SECTION_TITLE_LEFT, myTitle, SECTION_TITLE_FONT)
                Else
                    Dim sn As New SoilNail(0, 0, 0, 0, 1, 1, 0, Project3D.GeneralInfo.UnitSystem)

                    ' Loops over the section's nails rather than its stages, producing one block
                    ' per nail labelled with its zero-based index and name.
                    For i As Integer = 0 To DS.SoilNails.Count - 1
                        XB.addSpace(4)
                        XB.addLine(0, lstr(3109) & i & ", " & DS.SoilNails(i).Name, SECTION_TITLE_FONT)
                        XB.addLines(0, lstr(3110) & CStr(Math.Round(DS.SoilNails(i).X, 3)) & unitlength & ", z= " & CStr(Math.Round(DS.SoilNails(i).Z, 3)) & unitlength & lstr(3111) & CStr(Math.Round(DS.SoilNails(i).Angle, 3)) & " deg", SECTION_TEXT_FONT)

                        XB.addLines(0, lstr(3112) & CStr(Math.Round(DS.SoilNails(i).Lfree, 3)) & unitlength & ", Lfix= " & CStr(Math.Round(DS.SoilNails(i).Lfix, 3)) & unitlength, SECTION_TEXT_FONT)
                        ' The nail's TiebackIndex selects the Project3D.Tiebacks entry that
                        ' supplies the name, fixed diameter, strand count and strand diameters
                        ' printed next. An index outside that list throws, and the whole report
                        ' becomes Nothing.
                        XB.addLines(0, lstr(3113) & DS.SoilNails(i).TiebackIndex & lstr(3114) & Project3D.Tiebacks(DS.SoilNails(i).TiebackIndex).Name, SECTION_TEXT_FONT)
                        XB.addLines(0, lstr(3115) & CStr(Project3D.Tiebacks(DS.SoilNails(i).TiebackIndex).Dfix) & " " & DS.ProjectInfo.UnitD, SECTION_TEXT_FONT)
                        XB.addLines(0, lstr(3116) & CStr(Project3D.Tiebacks(DS.SoilNails(i).TiebackIndex).Nstrands) & lstr(3117), SECTION_TEXT_FONT)
                        ' Strand diameters are rounded to the project's RoundDX decimal places,
                        ' unlike the fixed 3 decimals used for positions and lengths.
                        myTitle = lstr(3118) & CStr(Math.Round(Project3D.Tiebacks(DS.SoilNails(i).TiebackIndex).Dstrand, DS.ProjectInfo.RoundDX)) & " " & DS.ProjectInfo.UnitD
                        ' The internal diameter is appended only when it is positive, so a value
                        ' of 0.0 leaves just the strand diameter on the line.
                        If Project3D.Tiebacks(DS.SoilNails(i).TiebackIndex).Dinternal > 0.0 Then
                            myTitle = myTitle & lstr(3119) & CStr(Math.Round(Project3D.Tiebacks(DS.SoilNails(i).TiebackIndex).Dinternal, DS.ProjectInfo.RoundDX)) & " " & DS.ProjectInfo.UnitD
                        End If
                        XB.addLines(0, myTitle, SECTION_TEXT_FONT)

                        Dim table01(,) As String
                        ' Generates this nail's own result table; as above, the array must be
                        ' assigned by the call before its bounds are read.
                        DS.SoilNails(i).GenerateResultTable(table01, True, DS.ProjectInfo, DS)

                        Dim columnwidths(table01.GetUpperBound(0)) As Integer
                        For c As Integer = 0 To columnwidths.GetUpperBound(0)
                            columnwidths(c) = 40
                        Next
                        ' The first column is widened to 130 units and every other column stays at
                        ' 40, so a 5-column table is 130 + 4 × 40 = 290 units wide.
                        columnwidths(0) = 130

                        Dim headercount As Integer = 2

                        XB.addTable(0, columnwidths, table01, BorderSide.All, TABLE_FONT, headercount, False)
                        XB.addSpace(2)
                    Next i

                End If

                Return XB.getReport()
            Catch ex As Exception
                ' The exception is logged to the trace output before Nothing is returned to the
                ' caller.
                System.Diagnostics.Trace.TraceError(ex.ToString())
                Return Nothing
            End Try
        End Function


#End Region

    End Class

End Module
End Namespace
