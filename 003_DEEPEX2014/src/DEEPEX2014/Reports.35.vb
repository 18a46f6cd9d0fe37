' Shared functions that assemble DevExpress XtraReports and bitmaps from design-section and pile
' results: a pile summary table per wall and stage, a plan sketch of an abutment, nested per-pile
' stress and lateral tables, and FEM stage sketches. The pile reports nest in levels: the
' design-section level filters walls, the wall level walks its piles, the pile level walks its
' active stages, and the stage level builds one table from the pile's result object. Most
' functions catch every exception and return Nothing, and they also return Nothing when nothing
' was added, so callers must allow for a missing report. The FEM sketch function changes the
' shared FEMresultPlotter.RESULT_VISIBLE while drawing and puts it back before returning. Option
' Strict Off lets Double values, such as the axis origin, convert implicitly to Integer.
Option Strict Off
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.Parameters
Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport



#Region "PileCapTypicalPile"


        ''' <summary>
        ''' Adds a titled table for each wall that uses an RT wall and has piles, for each stage
        ''' that is included in the report and where that wall's base wall is active. cnt counts the
        ''' tables added.
        ''' </summary>
        Public Shared Function PileSummaryForEachStageRT(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As DevExpress.XtraReports.UI.XtraReport

            Dim ret As New XtraReportBuilder
            Dim ColW As Integer()
            Dim cnt As Integer = -1
            Try
                Dim tmp As String
                ' n is an inclusive upper index, so the loop visits n + 1 walls.
                Dim n As Integer = DS.GetNumberOfWalls
                For W As Integer = 0 To n
                    If DS.MyWall(W).UseRT_Wall Then

                        If DS.RT_Wal(W).Piles.Count > 0 Then
                            Dim ns As Integer = DS.GetNumberOfStages
                            For S As Integer = 0 To ns
                                ' Inclusion in the report is read from the first wall's staging
                                ' (Staging(0)), while activity is read from the current wall's
                                ' staging (Staging(W)).
                                If DS.Staging(0).S(S).IncludeInReport Then
                                    If DS.Staging(W).S(S).BaseWallIsActive Then
                                        cnt = cnt + 1
                                        Dim tbl(,) As String = DS.RT_Wal(W).GeneratePileSummaryTable(S, P3.HelicalAnchors, P3.NonHelicalSections, P3.GeneralInfo)
                                        Dim nc As Integer = tbl.GetUpperBound(0)
                                        ' ColW is sized again for every table from that table's
                                        ' first-dimension upper bound and then set to 70, so each
                                        ' table gets its own width array.
                                        ResizeTablCols(ColW, nc)
                                        ArraySetVal(ColW, 70)
                                        ret.addText(0, "Table: Pile Results for stage " & DS.Staging(0).S(S).Name & ", wall " & DS.MyWall(W).Name, TABLE_TITLE_FONT)
                                        ret.addTable(0, ColW, tbl, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT)
                                    End If
                                End If

                            Next
                        End If
                    End If
                Next
                ' cnt starts at -1, so a value of 0 or more means at least one table was added;
                ' otherwise the caller gets Nothing rather than an empty report.
                If cnt >= 0 Then
                    Return ret.getReport
                End If
                Return Nothing
            Catch ex As Exception
                ' Any failure part-way through discards the tables already added.
                Return Nothing
            End Try

        End Function

#End Region

#Region "insert"

        ''' <summary>
        ''' Draws the wall plan into a MyWidth by MyHeight bitmap. The x window runs from -B to
        ''' 1.5B, and the y window is symmetric at ±1.2 times half the abutment width, with the
        ''' width never taken below 3. Example: B = 4 and AbutmentWidth = 2 give x from -4 to 6
        ''' (span 10) and y at ±1.8 (span 3.6).
        ''' </summary>
        Public Shared Function RT_WallInsertAbutmentPlan(ByRef Rtemp As RT_Wall, ByRef MyN As Integer, ByRef MyWidth As Integer, ByRef MyHeight As Integer, Optional ShowAxes As Boolean = True, Optional RotateHorizontal As Boolean = False) As System.Drawing.Image

            Dim MyDeptGr As New GraphSetting

            MyDeptGr.Xmin = -Rtemp.B
            MyDeptGr.Xmax = Rtemp.B * 1.5
            MyDeptGr.Ymax = 1.2 * (Math.Max(Rtemp.AbutmentWidth, 3) / 2)
            MyDeptGr.Ymin = -MyDeptGr.Ymax

            ' Pixels per unit along each axis. Taking the smaller value keeps one scale on both
            ' axes so the whole window fits. Example: 400×200 px with the spans above gives 40 and
            ' about 55.6, so Mg = 40.
            Dim Mg = MyWidth / (MyDeptGr.Xmax - MyDeptGr.Xmin)
            Dim mgY = MyHeight / (MyDeptGr.Ymax - MyDeptGr.Ymin)
            If mgY < Mg Then Mg = mgY

            Plan_Scales(MyDeptGr, 0, 0, Mg, MyWidth, MyHeight)
            '
            Dim InsertSketch As New Bitmap(MyWidth, MyHeight)
            Dim gr As Graphics = Graphics.FromImage(InsertSketch)

            ' Draws with the shared Project3D and its GeneralInfo rather than anything passed in.
            Rtemp.DrawPlan(gr, MyDeptGr, MyN, 0, 0, 0, 0, 0, Project3D.GeneralInfo, Project3D)


            If ShowAxes Then

                ' Pixel position of the world origin, measured from the left edge and down from
                ' the top, using the scales MyDeptGr holds after Plan_Scales.
                Dim Xg As Integer = 0 + (0 - MyDeptGr.Xmin) * MyDeptGr.ScaleX
                Dim Yg As Integer = 0 + (MyDeptGr.Ymax - 0) * MyDeptGr.ScaleY

                ' Two red leaders start at the origin at angles 0 and PI/2 and are labelled x and
                ' y.
                DrawLeaderFrom(gr, Xg, Yg, 30, 0, 10, 0, "x", Pens.Red, MyFontSmall, 0)

                DrawLeaderFrom(gr, Xg, Yg, 30, Math.PI / 2, 10, 0, "y", Pens.Red, MyFontSmall, 0)

            End If

            ' Only the Graphics is released here. The bitmap is returned, and the caller owns it.
            gr.Dispose()

            If RotateHorizontal Then

                ' A 270° rotation swaps the sides, so the returned image is MyHeight wide and
                ' MyWidth tall.
                InsertSketch.RotateFlip(RotateFlipType.Rotate270FlipNone)

            End If


            Return InsertSketch

        End Function

#End Region

#Region "pileStress"

        ''' <summary>
        ''' Adds a stress-point subreport for each wall that uses an RT wall whose GeneralType is 2.
        ''' The label uses the zero-based wall index.
        ''' </summary>
        Public Shared Function RT_WallPileStressPointsDesignSection(ByRef DS As DesignSection) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim ret As New XtraReportBuilder
                Dim n As Integer = DS.GetNumberOfWalls
                Dim tmp As String

                Dim ok As Boolean

                For W As Integer = 0 To n
                    If DS.UseRT_Wall(W) Then
                        If DS.Staging(W).RT_Wal.GeneralType = 2 Then
                            ok = True
                            ret.addSubreport(0, RT_WallPileStressPoints(DS.Staging(W).RT_Wal, "Abutment wall " & W))
                        End If
                    End If
                Next
                ' ok is set only when a wall passed both tests, so a section with no such wall
                ' returns Nothing.
                If ok Then
                    Return ret.getReport
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Wall level: one StressPointsAlongPile subreport per pile, in pile order.
        ''' </summary>
        Public Shared Function RT_WallPileStressPoints(ByRef R As RT_Wall, ByRef TextDecribe As String) As DevExpress.XtraReports.UI.XtraReport

            Try

                ' A wall with no piles, or with GeneralType 0, produces no report.
                If R.Piles.Count = 0 Then Return Nothing
                If R.GeneralType = 0 Then Return Nothing
                Dim ret As New XtraReportBuilder
                Dim tmp As String
                ' TextDecribe is appended straight after the colon with no space.
                If TextDecribe <> "" Then ret.addText(0, "Tabulated results along each pile for:" & TextDecribe, SECTION_TITLE_FONT)
                For K As Integer = 0 To R.Piles.Count - 1

                    ' K indexes both Piles and MyResults.PileRES, so the two lists must line up
                    ' pile for pile.
                    ret.addSubreport(0, StressPointsAlongPile(R.Piles(K).MyPile.MyPile, K, R.MyResults.PileRES(K)))

                Next
                Return ret.getReport()

            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Pile level: a heading with a 2-wide bottom border and a width of 600, then one stage
        ''' table for each stage the pile is active in. A Nothing pile gives Nothing.
        ''' </summary>
        Public Shared Function StressPointsAlongPile(ByRef SP As Helical_Pile, ByVal index As Integer, ByRef RES As HelicalPileResults) As DevExpress.XtraReports.UI.XtraReport

            Try

                If SP IsNot Nothing Then


                    Dim ret As New XtraReportBuilder

                    Dim L As XRLabel = ret.addLine(SECTION_TITLE_LEFT, lstr(374), SECTION_TITLE_FONT)

                    L.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                    L.BorderWidth = 2
                    L.Width = 600

                    ' IsActive holds one flag per stage index. Inactive stages are skipped, so the
                    ' stage numbers shown can have gaps.
                    For N As Integer = 0 To SP.IsActive.GetUpperBound(0)
                        If SP.IsActive(N) Then
                            ret.addSpace(4)
                            ret.addSubreport(0, StressPointsAlongPile(SP, index, N, RES))
                        End If
                    Next

                    Return ret.getReport

                End If
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Stage level: builds one table of stress-strength points for stage MyN.
        ''' </summary>
        Public Shared Function StressPointsAlongPile(ByRef sp As Helical_Pile, ByVal index As Integer, ByRef MyN As Integer, ByRef RES As HelicalPileResults) As DevExpress.XtraReports.UI.XtraReport
            Try

                Dim ret As New XtraReportBuilder
                ' An inactive stage is turned into an exception so that the Catch returns Nothing.
                If sp.IsActive(MyN) = False Then Throw New Exception

                Dim tbl As String(,)
                ' tbl is filled through its ByRef argument by the results object, using the stress
                ' points of stage MyN.
                RES.GenerateStressPointTable(RES.StressPoints(MyN), tbl, True, Project3D.GeneralInfo, sp)

                Dim nr, nc As Integer
                nr = tbl.GetUpperBound(0)
                ' ColW gets one entry per index of the table's first dimension, each 80 wide.
                Dim ColW(nr) As Integer
                For i = 0 To nr
                    ColW(i) = 80
                Next
                nc = tbl.GetUpperBound(1)

                ' The stage number printed is the raw stage index MyN, and index is the pile's
                ' position in the wall's list.
                ret.addLine(16, "Stress-strength points along pile " & index & ": " & sp.Name & ", stage " & MyN, TABLE_TITLE_FONT)
                ret.addTable(0, ColW, tbl, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT)
                Return ret.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
#End Region


#Region "PileStress"
        ''' <summary>
        ''' Same wall filter and flow as RT_WallPileStressPointsDesignSection, but it nests lateral
        ''' soil tables instead of stress-strength tables.
        ''' </summary>
        Public Shared Function RT_WallPileStressPointsLateralDesignSection(ByRef DS As DesignSection) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim ret As New XtraReportBuilder
                Dim n As Integer = DS.GetNumberOfWalls
                Dim tmp As String

                Dim ok As Boolean

                For W As Integer = 0 To n
                    If DS.UseRT_Wall(W) Then
                        If DS.Staging(W).RT_Wal.GeneralType = 2 Then
                            ok = True
                            ret.addSubreport(0, RT_WallPileLateralStressPoints(DS.Staging(W).RT_Wal, "Abutment wall " & W))
                        End If
                    End If
                Next
                If ok Then
                    Return ret.getReport
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Wall level for the lateral tables; the same empty-pile and GeneralType 0 exits apply.
        ''' </summary>
        Public Shared Function RT_WallPileLateralStressPoints(ByRef R As RT_Wall, ByRef TextDecribe As String) As DevExpress.XtraReports.UI.XtraReport

            Try

                If R.Piles.Count = 0 Then Return Nothing
                If R.GeneralType = 0 Then Return Nothing
                Dim ret As New XtraReportBuilder
                Dim tmp As String
                If TextDecribe <> "" Then ret.addText(0, "Lateral pile results along each pile for:" & TextDecribe, SECTION_TITLE_FONT)
                For K As Integer = 0 To R.Piles.Count - 1

                    ' Relies on Piles and MyResults.PileRES being aligned by index, as in the
                    ' stress version.
                    ret.addSubreport(0, StressPointsAlongPileLateral(R.Piles(K).MyPile.MyPile, K, R.MyResults.PileRES(K)))

                Next
                Return ret.getReport()

            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Pile level for the lateral tables: a heading, then one subreport for each active stage.
        ''' </summary>
        Public Shared Function StressPointsAlongPileLateral(ByRef SP As Helical_Pile, ByVal index As Integer, ByRef RES As HelicalPileResults) As DevExpress.XtraReports.UI.XtraReport

            Try

                If SP IsNot Nothing Then


                    Dim ret As New XtraReportBuilder

                    Dim L As XRLabel = ret.addLine(SECTION_TITLE_LEFT, lstr(374), SECTION_TITLE_FONT)

                    L.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                    L.BorderWidth = 2
                    L.Width = 600

                    For N As Integer = 0 To SP.IsActive.GetUpperBound(0)
                        If SP.IsActive(N) Then
                            ret.addSpace(4)
                            ret.addSubreport(0, StressPointsAlongPileLateral(SP, index, N, RES))
                        End If
                    Next

                    Return ret.getReport

                End If
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Stage level for lateral soil data. Unlike the stress version, the table generator is not
        ''' given the pile.
        ''' </summary>
        Public Shared Function StressPointsAlongPileLateral(ByRef sp As Helical_Pile, ByVal index As Integer, ByRef MyN As Integer, ByRef RES As HelicalPileResults) As DevExpress.XtraReports.UI.XtraReport
            Try

                Dim ret As New XtraReportBuilder
                ' An inactive stage throws and so returns Nothing.
                If sp.IsActive(MyN) = False Then Throw New Exception

                Dim tbl As String(,)
                RES.GenerateStressPointTableLateral(RES.StressPoints(MyN), tbl, True, Project3D.GeneralInfo)

                Dim nr, nc As Integer
                nr = tbl.GetUpperBound(0)
                Dim ColW(nr) As Integer
                For i = 0 To nr
                    ColW(i) = 80
                Next
                nc = tbl.GetUpperBound(1)

                ret.addLine(16, "Lateral soil data points along pile " & index & ": " & sp.Name & ", stage " & MyN, TABLE_TITLE_FONT)
                ret.addTable(0, ColW, tbl, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT)
                Return ret.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
#End Region


#Region "NotPiles"
        ''' <summary>
        ''' Pile-level report of head loads and lateral analysis results for every active stage,
        ''' headed by the pile's section make-up.
        ''' </summary>
        Public Shared Function StressPointsAlongPileLateralTableResults(ByRef SP As Helical_Pile, ByVal index As Integer, ByRef DS As DesignSection, ByRef RES As HelicalPileResults) As DevExpress.XtraReports.UI.XtraReport

            Try

                If SP IsNot Nothing Then


                    Dim ret As New XtraReportBuilder

                    Dim L As XRLabel = ret.addLine(SECTION_TITLE_LEFT, "Computed Values of Pile Loading and Deflection for all stages", SECTION_TITLE_FONT)

                    L.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                    L.BorderWidth = 2
                    L.Width = 600
                    ' A helical pile names its single section. Any other pile lists each depth
                    ' range with its non-helical section.
                    If SP.isHelical Then
                        ret.addText(0, "Helical pile section: " & Project3D.HelicalAnchors(SP.Index).Name, SECTION_TEXT_FONT)
                    Else
                        ret.addText(0, "Pile sections with depth", SECTION_TEXT_FONT)
                        For H = 0 To SP.Li.Count - 1
                            ' Depths are rounded to 3 decimals and followed by the project length
                            ' unit. Example: Li = 1.23456 prints as 1.235.
                            ret.addText(0, "From " & Math.Round(CDbl(SP.Li(H).Li), 3) & DS.ProjectInfo.UnitL & " to " & Math.Round(CDbl(SP.Li(H).Lf), 3) & DS.ProjectInfo.UnitL & " pile is: " & Project3D.NonHelicalSections(SP.Li(H).NonHelicalIndex).Name, SECTION_TEXT_FONT)

                        Next
                    End If
                    ' Adds one subreport per active stage, in stage order.
                    For N As Integer = 0 To SP.IsActive.GetUpperBound(0)
                        If SP.IsActive(N) Then
                            ret.addSpace(4)
                            ret.addSubreport(0, StressPointsAlongPileLateralTableR(SP, index, N, DS, RES))
                        End If
                    Next

                    Return ret.getReport

                End If
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Stage level: prints the pile-head shear, axial force and moment, then the lateral
        ''' analysis results table.
        ''' </summary>
        Public Shared Function StressPointsAlongPileLateralTableR(ByRef sp As Helical_Pile, ByVal index As Integer, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef RES As HelicalPileResults) As DevExpress.XtraReports.UI.XtraReport

            Try

                Dim ret As New XtraReportBuilder
                If sp.IsActive(MyN) = False Then Throw New Exception

                Dim tbl As String(,)
                RES.GenerateLateralAnalysisPointResultsTable(RES.StressPoints(MyN), tbl, True, Project3D.GeneralInfo, MyN)

                Dim nr, nc As Integer
                nr = tbl.GetUpperBound(0)
                Dim ColW(nr) As Integer
                For i = 0 To nr
                    ColW(i) = 80
                Next
                ' Overrides the widths of indices 0, 1 and 7. If the table's first dimension has
                ' an upper bound below 7, this throws and the stage report becomes Nothing.
                ColW(1) = 50
                ColW(0) = 50
                ColW(7) = 140
                nc = tbl.GetUpperBound(1)

                ' Shear is reported as a magnitude.
                Dim Vx As Double = Math.Abs(RES.LoadVx(MyN))
                ' The axial force shown is the larger magnitude of Fx and FxTension. Example: Fx =
                ' -12 and FxTension = 15 give 15.
                Dim Fx As Double = Math.Max(Math.Abs(RES.Fx(MyN)), Math.Abs(RES.FxTension(MyN)))
                ' The moment keeps its sign and is rounded with RoundM rather than RoundF.
                Dim Mx As Double = RES.LoadMxx(MyN)

                ret.addLine(0, "Load conditions at pile top for Design section: " & index & ", stage " & MyN, TABLE_TITLE_FONT)

                ret.addText(0, "Shear force at pile head : " & Math.Round(Vx, DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF, SECTION_TEXT_FONT)
                ret.addText(0, "Axial force at pile head : " & Math.Round(Fx, DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF, SECTION_TEXT_FONT)
                ret.addText(0, "Moment force at pile head: " & Math.Round(Mx, DS.ProjectInfo.RoundM) & DS.ProjectInfo.UnitM, SECTION_TEXT_FONT)

                ret.addLine(16, "Lateral analysis results points along pile Design section: " & index & ", stage " & MyN, TABLE_TITLE_FONT)
                ret.addTable(0, ColW, tbl, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, False)
                Return ret.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
#End Region

    ''' <summary>
    ''' Wraps a single result code in a list and delegates to the list overload.
    ''' </summary>
    Public Shared Function FEMstageSketchesWithResults(ByRef dsIndex As Integer, ByRef FEM_RES As Integer) As DevExpress.XtraReports.UI.XtraReport
        Dim a As New  List(Of Integer)
        a.Add(FEM_RES)
        Return FEMstageSketchesWithResults(dsIndex, a)
    End Function


    ''' <summary>
    ''' For each stage that is included in the report and has FEM results, draws one sketch per
    ''' requested result code, resizes and rotates it, and adds it as an image, optionally framed by
    ''' an information rectangle.
    ''' </summary>
    Public Shared Function FEMstageSketchesWithResults(ByRef dsIndex As Integer, ByRef FEM_RES As List(Of Integer)) As DevExpress.XtraReports.UI.XtraReport

        Dim ret As New XtraReportBuilder
        ' RESULT_VISIBLE is a shared setting changed inside the loop. Both returns put it back.
        Dim bRes As Integer = FEMresultPlotter.RESULT_VISIBLE
        Try

            Dim FEM_Stages_report_Size As New Size
            Dim pdf_sketches_Size As New Size
            Dim Insert_setch_size As New Size

            Dim DS = Project3D.DesignSections(dsIndex)
            Dim ns As Integer = DS.GetNumberOfStages()

            Dim FilenameProject As String = MyProjectFilename
            ' Long project names are cut to the first 5 characters, "..", and the last 60, which
            ' is 67 in all. Example: a 100-character name becomes 5 + 2 + 60 = 67.
            If FilenameProject.Length > 67 Then
                FilenameProject = MyProjectFilename.Substring(0, 5) + ".." + MyProjectFilename.Substring(FilenameProject.Length - 60)
            End If

            Dim X, Xc As Integer
            Dim y, yc As Integer

            X = 622
            y = 745


            Xc = 560
            yc = 775

            X = 750
            y = 600
            Xc = 750
            yc = 600

            XoGen = 15

            ' ns is an inclusive upper index, so the loop visits ns + 1 stages.
            For L = 0 To ns

                If L > 0 Then
                    X = 770
                    y = 600
                    Xc = 750
                    yc = 600
                    XoGen = 10

                Else
                    X = 770
                    y = 600
                    Xc = 750
                    yc = 600
                    XoGen = 10

                End If

                ' 770×600 is the target size for ResizeImage. Xc and yc set the drawing extent
                ' passed to UpdateExcavationStages.
                FEM_Stages_report_Size.Width = X
                FEM_Stages_report_Size.Height = y

                Dim scaleMode As Double = 1
                X = X * scaleMode
                y = y * scaleMode
                Xc = Xc * scaleMode
                yc = yc * scaleMode

                ' Both tests read the first wall's staging for stage L.
                If DS.Staging(0).S(L).IncludeInReport Then

                    If DS.Staging(0).S(L).FEM_IsCalculated Then
                            For kk = 0 To FEM_RES.Count - 1


                                ' The shared result selection is switched to the current code
                                ' before drawing, so each sketch in the inner loop is drawn with a
                                ' different result selection.
                                FEMresultPlotter.RESULT_VISIBLE = FEM_RES(kk)

                                Dim DrawBitmap As New Bitmap(X, y)
                                ' Clearing to white gives the sketch an opaque background before
                                ' the stage is drawn.
                                Dim gr As Graphics = Graphics.FromImage(DrawBitmap)
                                gr.Clear(Color.White)

                                Dim TXo As Integer = 12
                                Dim ty As Integer = SECTION_TEXT_HEIGHT
                                Dim line As Integer = 16
                                ' TXo, ty and line are passed as text-position values, and ZoGen
                                ' is shifted up by 50 for these sketches.
                                DrawDeepEX2D.UpdateExcavationStages(Project3D, DS, gr, Xc, yc, DS.MyInfo, DS.GlobalXY, L, XoGen, ZoGen - 50, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, False, DrawMyResults, dsIndex, TXo, ty, line, False, -1, -1)
                                gr.Dispose()

                            ' The drawn bitmap is replaced by its resized copy, then given a 270°
                            ' rotation before it goes into the report.
                            DrawBitmap = ResizeImage(DrawBitmap, FEM_Stages_report_Size, True)
                                DrawBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)

                            ' With useInfoRectInSketches set, the image is framed with the
                            ' design-section index, stage name, engineer, company, the shortened
                            ' project name and today's date.
                            If Reports.useInfoRectInSketches Then ret.addImage(0,
                            Reports.Utils.insertInfoRectangle(DrawBitmap, "DS: " & dsIndex & ", " & Project3D.DesignSections(dsIndex).Staging(0).S(L).Name,
                                                               Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Reports.Utils.infoRectOwner(), Reports.Utils.infoRectVersion(), FilenameProject, Date.Now.ToShortDateString(), OptUseBasicInfo, Reports.ReportContent.getImage("StageSketch", "logo"))) _
                            Else ret.addImage(0, DrawBitmap)

                                ' Adds a gap of SECTION_TITLE_LEFT after each sketch.
                                ret.addSpace(SECTION_TITLE_LEFT)


                        Next


                    End If
                End If
            Next


            ' Restores the caller's result selection before the report is returned.
            FEMresultPlotter.RESULT_VISIBLE = bRes
            Return ret.getReport
        Catch ex As Exception
            ' The failure path restores the same shared setting, so an exception during drawing
            ' does not leave it changed.
            FEMresultPlotter.RESULT_VISIBLE = bRes
            Return Nothing
        End Try

    End Function

End Class
End Module
End Namespace
