' Builds a one-design-section quick summary report by appending content in a fixed order to one
' report builder. First comes an optional high-resolution sketch of the excavation stages, then
' summary, basal, support, retaining-wall, overtopping, MSE, statistical and assumption tables,
' and optionally envelope, train-load, tunnel and top-view sections. Shared display globals
' (assumptions, dimensions, envelopes, Kp/Ka values, min/max, DrawMyResults flags) and the
' section's auto-scale settings are overridden while the sketch is drawn and put back afterwards.
' InsertDSSummaryTable supplies the general summary table that quickSummary places right after the
' sketch and notices.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports DeepEx2016_Vb
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.XtraReports.UI
Imports GmpApi

Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport

        ''' <summary>
        ''' Returns the finished report, or Nothing if any step outside the two inner Try blocks
        ''' throws; on both paths Show_Assumptions and Show_Dimensions are reset to the values they
        ''' had on entry. tempL is only passed on to EnvelopeGraphs when withDiagrams is set.
        ''' </summary>
        Shared Function quickSummary(dsIndex As Integer, withSketch As Boolean, withDiagrams As Boolean, ByRef tempL As DEEPEX2014.ReportTemplate) As DevExpress.XtraReports.UI.XtraReport

            ' Every section below is appended to this builder in order, and getReport at the end
            ' turns the accumulated content into the returned report.
            Dim report As New XtraReportBuilder()
            ' Both globals are captured before any change so that the success path and the Catch
            ' path can put them back.
            Dim oldShowAssumptions As Boolean = Show_Assumptions
            Dim oldDims = Show_Dimensions

            Try
                Dim ds As DesignSection = Project3D.DesignSections(dsIndex)

                ' Stage indices run from 0 to this value inclusive, as the loops below show, so it
                ' is both the stage count bound and the index of the last stage.
                Dim maxStage = ds.GetNumberOfStages

                Dim fileName As String = MyProjectFilename
                ' Long paths are cut to 67 characters: the first 5, "..", then the last 60. For
                ' example, a 100-character name becomes characters 1–5, "..", and characters
                ' 41–100, which keeps the file name at the end visible.
                If fileName.Length > 67 Then fileName = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(fileName.Length - 60)

                ' Assumptions are kept off for the whole report, including the sketch, and are
                ' only restored at the end.
                Show_Assumptions = False

                ' The sketch is drawn with dimensions hidden, and Show_Dimensions is restored
                ' after the image is added.
                If withSketch Then
                    Show_Dimensions = False
                    Dim sw As Integer = 750
                    Dim se As Integer = 650
                    Dim H_M As Integer = sw - 100
                    Dim V_M As Integer = se - 50
                    Dim SK As Double = 2.5
                    Dim newDPI As Integer = 225

                    ' The base sizes are scaled by 2.5 and then trimmed. The bitmap becomes 1775
                    ' by 1625 pixels (750·2.5−100 by 650·2.5), and the drawing area becomes 1525
                    ' by 1500 (650·2.5−100 by 600·2.5), leaving a margin inside the image.
                    se *= SK
                    sw *= SK
                    V_M *= SK
                    H_M *= SK

                    sw -= 100
                    H_M -= 100

                    ' The font heights scale with the same factor as the enlarged bitmap: 21, 27
                    ' and 30 for normal, large and huge text.
                    Dim TitleFontSize As Double = 3
                    Dim MyfontHeight As Single = 7 * TitleFontSize
                    Dim MyfontHeightLarge As Single = 9 * TitleFontSize
                    Dim MyfontHeightHuge As Single = 10 * TitleFontSize

                    Dim sketch As New Bitmap(sw, se) 'x,y

                    ' A 225 DPI resolution lets the larger pixel image print at a normal physical
                    ' size while staying sharp.
                    sketch.SetResolution(newDPI, newDPI)

                    Dim ap As Graphics = Graphics.FromImage(sketch)


                    ' Every global display flag changed below is copied first, element by element
                    ' for the DrawMyResults array, so the interactive view is unaffected after the
                    ' report is built.
                    Dim oldEnv As Boolean = Show_Envelopes
                    Dim oldKpKa As Boolean = Show_KpKaValues
                    Dim oldDrawResults(UBound(DrawMyResults)) As Boolean
                    For t = 0 To UBound(DrawMyResults)
                        oldDrawResults(t) = DrawMyResults(t)
                    Next

                    Dim OldAutoScale As Boolean = ds.GlobalXY.UseAutoScale
                    Dim OldAutoScaleX As Boolean = ds.GlobalXY.UseAutoScaleX
                    Dim OldAutoScaleY As Boolean = ds.GlobalXY.UseAutoScaleY

                    ' Auto-scale is forced on all axes so the drawing fits the bitmap whatever
                    ' zoom the user has set; the old values are put back once drawing ends.
                    ds.GlobalXY.UseAutoScale = True
                    ds.GlobalXY.UseAutoScaleX = True
                    ds.GlobalXY.UseAutoScaleY = True

                    Show_KpKaValues = False
                    Dim QuickSummaryShowMinMax = Show_MinMax
                    Show_MinMax = False

                    ' Drawing errors are swallowed here, so the restore steps that follow still
                    ' run and the report is produced even with a blank or partial sketch.
                    Try
                        DrawMyResults(8) = True
                        ap.Clear(Color.White)

                        ' With only one wall and a non-RT wall, envelopes are shown; with more
                        ' walls and a non-RT wall, they are hidden. When the first wall uses an RT
                        ' wall, the current setting is left as it was.
                        If ds.GetNumberOfWalls = 0 Then
                            If ds.Staging(0).MyWall.UseRT_Wall = False Then Show_Envelopes = True
                        Else
                            If ds.Staging(0).MyWall.UseRT_Wall = False Then Show_Envelopes = False
                        End If
                        ' The last stage is drawn at offsets 0 and 50 inside the H_M by V_M area,
                        ' using the enlarged font heights and the temporarily overridden flags.
                        DrawDeepEX2D.UpdateExcavationStages(Project3D, ds, ap, H_M, V_M, ds.ProjectInfo, ds.GlobalXY, maxStage, 0, 50, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, False, DrawMyResults, dsIndex, MyfontHeight, MyfontHeightLarge, MyfontHeightHuge, False, -1, -1)
                    Catch ex As Exception

                    End Try

                    ' Show_MinMax is restored right after drawing, before the other flags, since
                    ' nothing later in the sketch depends on it.
                    Show_MinMax = QuickSummaryShowMinMax

                    If VersionIsExtendedDEMO = True Then
                        DrawDeepEX2D.DrawExtendedModeNote(ap, ds.GlobalXY, 0, 50, ds.ProjectInfo, 25)
                    End If
                    ' The Graphics object must be released before the bitmap is rotated and handed
                    ' to the report.
                    ap.Dispose()

                    Show_Envelopes = oldEnv
                    Show_KpKaValues = oldKpKa

                    For t = 0 To UBound(DrawMyResults)
                        DrawMyResults(t) = oldDrawResults(t)
                    Next

                    ds.GlobalXY.UseAutoScale = OldAutoScale
                    ds.GlobalXY.UseAutoScaleX = OldAutoScaleX
                    ds.GlobalXY.UseAutoScaleY = OldAutoScaleY

                    ' Rotating by 270 degrees turns the wider-than-tall drawing into a portrait
                    ' image, 1625 wide by 1775 tall.
                    sketch.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    If useInfoRectInSketches Then
                        ' When enabled, the sketch is wrapped with an information block holding
                        ' the engineer, company, owner, version, shortened file name and today's
                        ' date.
                        report.addImage(0, Utils.insertInfoRectangle(sketch, lstr(SECTION_TITLE_HEIGHT), Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Utils.infoRectOwner(), Utils.infoRectVersion(), fileName, DateTime.Now.ToShortDateString, OptUseBasicInfo))
                    Else
                        report.addImage(0, sketch)
                    End If

                    Show_Dimensions = oldDims

                End If

                ' These notices come before any table, so they appear right under the sketch.
                If VersionIsExtendedDEMO Then
                    report.addText(0, "DEMO VERSION FOR TRIAL USE ONLY - NOT FOR PROFESSIONAL RESULTS", SECTION_TEXT_FONT)

                End If
                If RunsDX > 0 Then
                    report.addText(0, "WARNING: Stability analysis 502 detected. Excavation possibly unsafe.", SECTION_TEXT_FONT)
                    report.addText(0, "Please e-mail support@software.example for help with this model.", SECTION_TEXT_FONT)
                End If
                ' The general summary table always follows the sketch and notices.
                InsertDSSummaryTable(ds, report)
                ' Basal and Clough tables are skipped when the first wall is a temporary anchored
                ' wall, and that check also skips the tables for every further wall.
                If Not ds.Staging(0).MyWall.WallType = ConstructionTypes.TemporaryAnchoredWall Then
                    'basalfs
                    If ds.EquationInclude.IncludeBasalFScalculations = True Or ds.EquationInclude.IncludeCloughEquations = True Then
                        Dim tableBF(,) As String
                        ' DrawBasalFSsummary_new is called once for each stage whose basal or
                        ' Clough flag is set, always with the first wall's staging and name;
                        ' tableBF stays Nothing when no stage qualifies.
                        For t = 0 To ds.GetNumberOfStages
                            If ds.Stages(t).FS_BasalIsCalculated = True Or ds.Stages(t).Clough_Calculate = True Then
                                DrawBasalFSsummary_new(tableBF, 0, 0, ds.Staging(0).S, ds.ProjectInfo, " Wall: " & ds.Staging(0).MyWall.Name)
                            End If
                        Next

                        If tableBF IsNot Nothing Then
                            ' The table is added only when both dimensions have more than one
                            ' entry; every column gets a width of 95.
                            If tableBF.GetUpperBound(0) > 0 And tableBF.GetUpperBound(1) > 0 Then
                                Dim WidthArray(tableBF.GetUpperBound(0)) As Integer
                                For t = 0 To WidthArray.GetUpperBound(0)
                                    WidthArray(t) = 95
                                Next

                                report.addSpace(2)
                                report.addLine(16, lstr(436) & ds.Staging(0).MyWall.Name, TABLE_TITLE_FONT)
                                report.addTable(0, WidthArray, tableBF, BorderSide.All, TABLE_FONT, 2, True)
                            End If
                        End If
                        If ds.GetNumberOfWalls > 0 Then
                            ' Walls 1 and up are handled the same way using their own staging and
                            ' flags. tableBF is cleared first so an earlier wall's table is not
                            ' printed again when no stage of this wall qualifies.
                            For t = 1 To ds.GetNumberOfWalls
                                If tableBF IsNot Nothing Then
                                    tableBF = Nothing
                                End If
                                If Not ds.Staging(t).MyWall.WallType = ConstructionTypes.TemporaryAnchoredWall Then
                                    For o = 0 To ds.GetNumberOfStages
                                        If ds.Staging(t).S(o).FS_BasalIsCalculated = True Or ds.Staging(t).S(o).Clough_Calculate = True Then
                                            DrawBasalFSsummary_new(tableBF, 0, 0, ds.Staging(t).S, ds.ProjectInfo, " Wall: " & ds.Staging(t).MyWall.Name)

                                        End If
                                    Next

                                    If tableBF IsNot Nothing Then
                                        If tableBF.GetUpperBound(0) > 0 And tableBF.GetUpperBound(1) > 0 Then
                                            Dim WidthArray(tableBF.GetUpperBound(0)) As Integer
                                            For j = 0 To WidthArray.GetUpperBound(0)
                                                WidthArray(j) = 95
                                            Next

                                            report.addSpace(2)
                                            report.addLine(16, lstr(436) & ds.Staging(t).MyWall.Name, TABLE_TITLE_FONT)
                                            report.addTable(0, WidthArray, tableBF, BorderSide.All, TABLE_FONT, 2, True)
                                        End If
                                    End If
                                End If

                            Next

                        End If


                    End If
                End If

                ' The multiple-method basal table is added only when generation reports success
                ' and there are at least three columns, each 120 wide.
                If ds.EquationInclude.IncludeBasalFScalculations = True Then

                    Dim tableFSBasal(,) As String
                    If ds.GenerateFSbasalSummaryTable(tableFSBasal) Then
                        If tableFSBasal.GetUpperBound(0) > 1 Then
                            Dim WidthArray(tableFSBasal.GetUpperBound(0)) As Integer
                            For t = 0 To WidthArray.GetUpperBound(0)
                                WidthArray(t) = 120
                            Next

                            report.addLine(16, "Basal FS multiple methods", TABLE_TITLE_FONT)

                            report.addTable(0, WidthArray, tableFSBasal, BorderSide.All, TABLE_FONT, 1, True)
                        End If
                    End If


                End If

                ' Support results come after all basal tables and before the retaining-wall
                ' sections.
                InsertDSsupportSummary(ds, report)


                ' Any wall using an RT wall sets this flag, which later triggers one combined
                ' heel-force table covering all walls.
                Dim hasRtWall = False
                For wallT = 0 To ds.GetNumberOfWalls
                    Dim waIndex As Integer = -1
                    If ds.UseRT_Wall(wallT) Then
                        hasRtWall = True
                        ' Abutment pile results need general type 2 and at least one pile. The
                        ' plan sketch is added only in sketch mode, but the table is added either
                        ' way.
                        If ds.Staging(wallT).RT_Wal.GeneralType = 2 And ds.Staging(wallT).RT_Wal.Piles.Count > 0 Then

                            If withSketch Then
                                Dim mySketchIm As Bitmap = RT_WallInsertAbutmentPlan(ds.Staging(wallT).RT_Wal, 0, 400, 700, True, True)

                                report.addImage(0, mySketchIm)
                            End If


                            ' waIndex starts at -1 and is passed to the generator; its value after
                            ' the call is used to look up the stage name in the title.
                            Dim pileTable As String(,) = ds.Staging(wallT).RT_Wal.GeneratePileSummaryTableAllStages(waIndex, Project3D.HelicalAnchors, Project3D.NonHelicalSections, Project3D.GeneralInfo)
                            If pileTable IsNot Nothing Then

                                Dim xRemS As Integer = pileTable.GetUpperBound(0)
                                Dim widthTS(xRemS) As Integer

                                For rx = 0 To xRemS
                                    widthTS(rx) = 50
                                Next
                                ' Columns 1–4 are narrowed to 40 and column 6 widened to 70, so
                                ' the pile table is expected to have at least seven columns.
                                widthTS(1) = 40
                                widthTS(2) = 40
                                widthTS(3) = 40
                                widthTS(4) = 40
                                widthTS(6) = 70
                                report.addText(0, "Pile results for abutment wall " & wallT & "," & ds.Stages(waIndex).Name, MyFontLarge)
                                report.addTable(0, widthTS, pileTable, BorderSide.All, TABLE_FONT, 2, True)

                            End If


                        End If

                        ' Type 14 walls with blocks get two tables, input dimensions and then
                        ' stability results, each with 60-wide columns.
                        If ds.Staging(wallT).RT_Wal.Type = 14 And ds.Staging(wallT).RT_Wal.Blocks.Count > 0 Then

                            Dim blockInputTable As String(,) = ds.Staging(wallT).RT_Wal.GenerateBlockInputTable(ds.ProjectInfo)
                            If blockInputTable IsNot Nothing Then

                                Dim xRemS As Integer = blockInputTable.GetUpperBound(0)
                                Dim widthTS(xRemS) As Integer

                                For rx = 0 To xRemS
                                    widthTS(rx) = 60
                                Next
                                report.addText(0, "Segmental block wall dimensions for wall " & wallT, MyFontLarge)
                                report.addTable(0, widthTS, blockInputTable, BorderSide.All, TABLE_FONT, 2, True)
                            End If

                        End If
                        If ds.Staging(wallT).RT_Wal.Type = 14 And ds.Staging(wallT).RT_Wal.Blocks.Count > 0 Then

                            Dim blockTable As String(,) = ds.Staging(wallT).RT_Wal.GenerateBlockSummaryTableAllStages(ds.Staging(wallT), ds.ProjectInfo)
                            If blockTable IsNot Nothing Then

                                Dim xRemS As Integer = blockTable.GetUpperBound(0)
                                Dim widthTS(xRemS) As Integer

                                For rx = 0 To xRemS
                                    widthTS(rx) = 60
                                Next
                                report.addText(0, "Segmental block wall stability results for wall " & wallT, MyFontLarge)
                                report.addTable(0, widthTS, blockTable, BorderSide.All, TABLE_FONT, 2, True)
                            End If

                        End If

                    End If
                Next
                If hasRtWall Then
                    ' One heel-moment table covers every stage of every wall, so it is built once
                    ' after the loop rather than per wall.
                    Dim mHeelTable As String(,) = RT_Wall_GenerateHeelMresults_Heel_AllStagesAllWalls(ds.ProjectInfo, ds)
                    If mHeelTable IsNot Nothing Then

                        Dim xRemS As Integer = mHeelTable.GetUpperBound(0)
                        Dim widthTS(xRemS) As Integer

                        For rx = 0 To xRemS
                            widthTS(rx) = 90
                        Next
                        report.addText(0, "Maximum Heel force results for all walls ", MyFontLarge)
                        report.addTable(0, widthTS, mHeelTable, BorderSide.All, TABLE_FONT, 2, True)
                        ' The notes explain the column suffixes used in the heel table.
                        report.addText(0, "Note: Absolute maximum results are reported", MyFontMedium)
                        report.addText(0, "      .Fact.NB = Factored results calculated without soil base reaction", MyFontMedium)
                        report.addText(0, "      .Fact = Factored forces when load combinations are used ", MyFontMedium)
                    End If

                End If
                ' Overtopping tables are per wall. Column 0 is 100 wide and column 1 is 350 for
                ' its longer text, and the rest are 80, so at least two columns are expected.
                For wallT = 0 To ds.GetNumberOfWalls
                    If ds.HasOverTopping(wallT) Then
                        Dim overtoppinTable As String(,) = ds.GenerateOvertoppingTable(wallT)
                        If overtoppinTable IsNot Nothing Then
                            Dim xRemS As Integer = overtoppinTable.GetUpperBound(0)
                            Dim widthTS(xRemS) As Integer
                            For rx = 0 To xRemS
                                widthTS(rx) = 80
                            Next
                            widthTS(0) = 100
                            widthTS(1) = 350
                            report.addText(0, "Overtopping results for wall " & wallT, MyFontLarge)
                            report.addTable(0, widthTS, overtoppinTable, BorderSide.All, TABLE_FONT, 2, True)
                        End If
                    End If
                Next
                ' MSE tables are per wall with a 200-wide first column. The wall label is 1-based
                ' (index 0 prints "Wall 1") and appears only when there is more than one wall.
                For wIndex = 0 To ds.GetNumberOfWalls
                    If ds.HasSoilReinforcementSupports(wIndex) Then
                        Dim myTable As String(,) = ds.GenerateMSEtableSummary(wIndex)
                        If myTable IsNot Nothing Then

                            Dim widthMSE(myTable.GetUpperBound(0)) As Integer
                            For t = 0 To widthMSE.GetUpperBound(0)
                                widthMSE(t) = 120
                            Next
                            widthMSE(0) = 200
                            Dim wallTitle As String = ""
                            If ds.GetNumberOfWalls > 0 Then
                                wallTitle = " Wall " & wIndex + 1
                            End If
                            report.addLine(16, "MSE Safety Factor Checks" & wallTitle, TABLE_TITLE_FONT)
                            report.addTable(0, widthMSE, myTable, BorderSide.All, TABLE_FONT, 1, True)

                        End If
                    End If
                Next

                ' For each wall, graph modes 0 and 1 are always added, mode 3 only for
                ' conventional analysis, mode 4 only with slope stability results, and mode 2 only
                ' with springs or FE. Any failure stops the graphs but not the rest of the report.
                If ds.STAT_Use = True Then
                    Try


                        For tWall = 0 To ds.GetNumberOfWalls
                            Dim sketchTsp As New Bitmap(600, 375)
                            sketchTsp = StatisticalModelAnalysisGraphAllStages(ds, 600, 375, tWall, 0)
                            report.addImage(0, sketchTsp)

                            sketchTsp = New Bitmap(600, 375)
                            sketchTsp = StatisticalModelAnalysisGraphAllStages(ds, 600, 375, tWall, 1)
                            report.addImage(0, sketchTsp)
                            If ds.UseConventional Then
                                sketchTsp = New Bitmap(600, 375)
                                sketchTsp = StatisticalModelAnalysisGraphAllStages(ds, 600, 375, tWall, 3)
                                report.addImage(0, sketchTsp)
                            End If

                            If ds.HasSlopeStabilityAnalysisResult Then
                                sketchTsp = New Bitmap(600, 375)
                                sketchTsp = StatisticalModelAnalysisGraphAllStages(ds, 600, 375, tWall, 4)

                                report.addImage(0, sketchTsp)
                            End If
                            If ds.UseSprings Or ds.UseFE Then
                                sketchTsp = New Bitmap(600, 375)
                                sketchTsp = StatisticalModelAnalysisGraphAllStages(ds, 600, 375, tWall, 2)
                                report.addImage(0, sketchTsp)
                            End If
                        Next

                    Catch ex As Exception

                    End Try
                End If
                ' Assumptions are reported for the last stage only, taking the stage name from the
                ' first wall's staging.
                Dim lastStage = ds.GetNumberOfStages

                Dim arrForAssu(,) As String
                ds.Generate_AssumptionsQuickTable(arrForAssu, lastStage, Project3D.WallSections, Project3D)
                Dim rows = arrForAssu.GetUpperBound(0)
                Dim widthArr(rows) As Integer

                ' Every column of the assumption table is 180 wide.
                For t = 0 To rows
                    widthArr(t) = 180
                Next

                report.addText(0, "General assumptions for last stage:  " & ds.Staging(0).S(lastStage).Name, MyFontLarge)
                report.addTable(0, widthArr, arrForAssu, BorderSide.All, TABLE_FONT, 1, True)

                ' The envelope diagrams start on a new page as a separate subreport.
                If withDiagrams Then

                    report.addPageBreak()
                    Dim envVersion = EnvelopeGraphs(tempL, dsIndex)
                    report.addSubreport(0, envVersion)
                End If

                If ds.Trains.Count > 0 Then
                    Dim vs = TrainLoadsRep(ds)
                    report.addSubreport(0, vs)
                End If
                ' Tunnel summaries are added only when FEM is enabled, even if tunnel instances
                ' exist.
                If ds.TunnelInstances.Count > 0 Then
                    If Enable_FEM Then
                        Dim tunnelRep = TunnelInstanceSingleDesignSectionSummary(Project3D, ds, False)
                        report.addSubreport(0, tunnelRep)
                    End If
                End If

                ' The top view of the last stage starts on a new page and is added only when the
                ' project holds 3D items.
                If Project3D.Has3Ditems = True Then
                    report.addPageBreak()
                    Dim sketchTop = DrawTopViewDeepEX.DrawPlanImage(ds, 660, 700, ds.GetNumberOfStages, True, Project3D, False)
                    report.addText(0, "Top view for design section: " & ds.Name, MyFontMedium)
                    report.addImage(0, sketchTop)
                End If
                ' These two globals are restored here on success and again in the Catch. The flags
                ' changed inside the sketch block were already restored there.
                Show_Assumptions = oldShowAssumptions
                Show_Dimensions = oldDims

                Return report.getReport
            Catch ex As Exception
                Show_Assumptions = oldShowAssumptions
                Show_Dimensions = oldDims
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' The table comes from the first wall's stages and the required-wall data. It is added
        ''' only when both dimensions have more than one entry.
        ''' </summary>
        Shared Sub InsertDSSummaryTable(ByRef ds As DesignSection, ByRef report As XtraReportBuilder)
            Dim tableSR(,) As String
            Print_GenSummaryTableGR_new(tableSR, ds.Staging(0).S, ds.ReqWall, 0, 600, ds)
            If tableSR.GetUpperBound(0) > 0 And tableSR.GetUpperBound(1) > 0 Then
                Dim WidthS1(tableSR.GetUpperBound(0)) As Integer


                For j = 0 To WidthS1.GetUpperBound(0)
                    WidthS1(j) = 60
                Next
                ' Columns 2 and 3 are narrowed to 50 and columns 4 and 5 widened to 80, all from a
                ' default of 60, so the table is expected to have at least six columns.
                WidthS1(2) = 50
                WidthS1(3) = 50
                WidthS1(4) = 80
                WidthS1(5) = 80

                report.addSpace(2)
                ' The title text comes from the localized string table, like the basal table
                ' titles in quickSummary.
                report.addLine(16, lstr(435), TABLE_TITLE_FONT)
                report.addTable(0, WidthS1, tableSR, BorderSide.All, TABLE_FONT, 2, True)
            End If
        End Sub

    End Class


End Module
End Namespace
