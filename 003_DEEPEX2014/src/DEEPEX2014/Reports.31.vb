' Builds DevExpress report sections for 3D frame results: summary tables for walls, walers,
' struts, anchors and steel connections, and images of the plan per level or of walers per stage.
' Each function fills its own XtraReportBuilder with lines, tables, images or subreports and
' returns RB.getReport, or Nothing if any step throws. Data comes from the shared
' MOD_3D_Project.Project3D state. Frame3D_TableSummaryReport sets the shared Show_Dimensions flag
' while it calls Frame3D_InsertPlan for each level, then puts the flag back. ResizeTablCols gives
' every table its default column widths before some callers override single entries.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Namespace DEEPEX2014
Partial Friend Module Reports

    Partial Public Class SubReport

        ''' <summary>
        ''' Draws the project plan into g at the given size. It sets up black pens, major/minor
        ''' ticks of 10/5 and a reversed Y axis, and lets the zoom routine fit the perimeters. It
        ''' then centres the drawing on the midpoint of the fitted extents. MyN is ByRef and is
        ''' passed on into Draw_ProjectPlan, so a caller's stage value may come back changed.
        ''' </summary>
        Public Shared Sub Frame3D_InsertPlan(ByRef MyN As Integer, ByRef g As Graphics, ByRef Width1 As Integer, ByRef Height1 As Integer, ByRef MyCurrentLevel As Integer, _
                                             ByRef MyDrawResults() As Boolean, ByRef OptShowStrutNames As Boolean, _
                                             ByRef OptShowSections As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim S As New GraphSetting
            Dim x00, y00 As Integer
            S.MinorGridPenY = New Pen(Color.Black)
            S.MajorGridPenY = New Pen(Color.Black)
            S.MinorGridPenX = New Pen(Color.Black)
            S.MajorGridPenX = New Pen(Color.Black)
            S.XaxisPen = New Pen(Color.Black)
            S.YaxisPen = New Pen(Color.Black)
            S.TickSizeX = 10
            S.TickSizeXmin = 5
            S.TickSizeY = 10
            S.TickSizeYmin = 5
            S.UseMajorTickX = True
            S.UseMajorTickY = True
            S.ReverseY = True

            Dim Scale As Double = 10.0
            ' The scale is read back from S.ScaleX right after this call, so the 10.0 start value
            ' is always replaced; x00 and y00 are passed on unchanged to the draw call.
            MOD_Draw2DPlan.SetPlan_ZoomReasonableScale(S, P3.Perimeters3D, Width1, Height1, x00, y00, P3)

            Scale = S.ScaleX

            ' Centre of the fitted window, e.g. Xmin = 0 and Xmax = 40 give MyCX = 20.
            Dim MyCX As Double = (S.Xmax + S.Xmin) / 2
            Dim MyCY As Double = (S.Ymax + S.Ymin) / 2

            MOD_3D_ProjectDraw.ProjectPlanDraw.Draw_ProjectPlan(g, MyN, P3.WallPerimeters, MOD_3D_Project.Project3D.DesignSections, P3.Footings, MOD_3D_Project.Project3D.Buildings, MOD_3D_Project.Project3D.GeneralInfo, S, Height1, Width1, x00, y00, MyCX, MyCY, Scale, False, False, MyCurrentLevel, False, MyDrawResults, True, OptShowStrutNames, OptShowSections, Nothing, MOD_3D_Project.Project3D, Width1, Height1, False, False)

        End Sub

        ''' <summary>
        ''' Report order is fixed: title, FEM wall tables when present, waler, strut, hydraulic
        ''' strut and anchor tables, then one plan image per level that has an active item. Any
        ''' exception restores Show_Dimensions and returns Nothing.
        ''' </summary>
        Public Shared Function Frame3D_TableSummaryReport(ByRef DS As MOD_DesignSectionClass.DesignSection) As DevExpress.XtraReports.UI.XtraReport
            Dim R As XtraReport
            Dim RB As New XtraReportBuilder
            Dim CF As Boolean = MOD_DrawDeepEX2D.Show_Dimensions
            Try

                RB.addLine(SECTION_TITLE_LEFT, "Result summary for 3D Frame analysis", SECTION_TITLE_FONT)

                ' Both FEM wall tables, all stages and per stage, are added only when 3D FEM
                ' results exist.
                If MOD_3D_Project.Project3D.HasFEM3Dresults() Then
                    RB.addLine(0, "Summary of 3D FEM Wall Results", TABLE_TITLE_FONT)
                    Dim R_WALLS(,) As String = MOD_3D_Project.Project3D.systematic3d.GenerateWallSummaryTableAllStages(MOD_3D_Project.Project3D.GeneralInfo)
                    Dim R_WALLS_N As Integer = R_WALLS.GetUpperBound(0)
                    ' Column widths are sized from the upper bound of the table's first dimension;
                    ' see ResizeTablCols for the widths used.
                    Dim C_W() As Integer : ResizeTablCols(C_W, R_WALLS_N)
                    RB.addTable(0, C_W, R_WALLS, BorderSide.All, TABLE_FONT, 1, True)

                    RB.addLine(0, "Summary of 3D FEM Wall results per stage", TABLE_TITLE_FONT)
                    Dim R_WALLS_stages(,) As String = MOD_3D_Project.Project3D.systematic3d.GenerateWallSummaryTableStageTable(MOD_3D_Project.Project3D.GeneralInfo)
                    Dim R_WALLS_N_stages As Integer = R_WALLS_stages.GetUpperBound(0)
                    Dim C_W_stages() As Integer : ResizeTablCols(C_W_stages, R_WALLS_N_stages)
                    RB.addTable(0, C_W_stages, R_WALLS_stages, BorderSide.All, TABLE_FONT, 1, True)
                End If

                Dim R_WALER(,) As String
                Dim R_N As Integer

                Dim C() As Integer

                ' Both the Nothing check and the Count check guard the table. The WaleSegment
                ' instance exists only to call GenerateSummaryTable. R_WALER is read right after
                ' that call, so the call is relied on to fill it.
                If MOD_3D_Project.Project3D.WaleSegments IsNot Nothing Then
                    If MOD_3D_Project.Project3D.WaleSegments.Count > 0 Then
                        Dim W3 As New MOD_Wales3D.WaleSegment(False, Nothing)
                        W3.GenerateSummaryTable(R_WALER, True, MOD_3D_Project.Project3D.WaleSegments, True, 0.0, MOD_3D_Project.Project3D)
                        R_N = R_WALER.GetUpperBound(0)
                        ResizeTablCols(C, R_N)
                        RB.addLine(0, "Summary of 3D waler frame results", TABLE_TITLE_FONT)
                        RB.addTable(0, C, R_WALER, BorderSide.All, TABLE_FONT, 2, True)
                    End If
                End If
                If MOD_3D_Project.Project3D.Struts3D IsNot Nothing Then
                    If MOD_3D_Project.Project3D.Struts3D.Count > 0 Then
                        Dim R_STRUTS(,) As String
                        Dim R_N_S As Integer
                        Dim C_S() As Integer
                        MOD_Struts3D.Strut3DD.GenerateSummaryTable(R_STRUTS, True, MOD_3D_Project.Project3D.Struts3D, True, 0.0, MOD_3D_Project.Project3D)
                        R_N_S = R_STRUTS.GetUpperBound(0)
                        ResizeTablCols(C_S, R_N_S)
                        RB.addLine(0, "Summary of 3D strut results", TABLE_TITLE_FONT)
                        ' The strut table is added before the hydraulic check, so it is always in
                        ' the report when struts exist.
                        RB.addTable(0, C_S, R_STRUTS, BorderSide.All, TABLE_FONT, 2, True)
                        ' insert Hydraulic strut data
                        If MOD_Struts3D.Strut3DD.HYDstrutExist(MOD_3D_Project.Project3D.Struts3D) Then
                            ' R_STRUTS is reused for the hydraulic segment lengths. The width
                            ' array is therefore rebuilt from the new bound, and its last entry is
                            ' widened to 300. For an upper bound of 5 the widths are 100, 80, 80,
                            ' 80, 80, 300.
                            MOD_Struts3D.Strut3DD.GenerateHYDstrutLengths(R_STRUTS, MOD_3D_Project.Project3D.Struts3D, MOD_3D_Project.Project3D)
                            R_N_S = R_STRUTS.GetUpperBound(0)
                            ResizeTablCols(C_S, R_N_S)
                            C_S(R_N_S) = 300
                            RB.addLine(0, "3D Strut-Hydraulic strut segment lengths", TABLE_TITLE_FONT)
                            RB.addTable(0, C_S, R_STRUTS, BorderSide.All, TABLE_FONT, 2, True)
                            RB.addLine(0, "M: Main section extension, T: Transition section, JACK: Mechanical or hydraulic jack", TABLE_FONT)
                        End If
                    End If
                End If

                If MOD_3D_Project.Project3D.Anchors3D IsNot Nothing Then
                    If MOD_3D_Project.Project3D.Anchors3D.Count > 0 Then
                        Dim R_ANCHOR(,) As String
                        Dim R_N_A As Integer
                        Dim C_A() As Integer
                        MOD_Anchors3D.Anchor3D.GenerateSummaryTable(R_ANCHOR, True, MOD_3D_Project.Project3D.Anchors3D, True, 0.0, MOD_3D_Project.Project3D)
                        R_N_A = R_ANCHOR.GetUpperBound(0)
                        ResizeTablCols(C_A, R_N_A)
                        RB.addLine(0, "Summary of 3D anchor results", TABLE_TITLE_FONT)
                        RB.addTable(0, C_A, R_ANCHOR, BorderSide.All, TABLE_FONT, 2, True)
                    End If
                End If

                ' One flag per entry of DrawMyResults, all left False, so the plan images are
                ' drawn with no result overlays selected.
                Dim DB_VarName_N As Integer = MOD_DrawDeepEX2D.DrawMyResults.GetUpperBound(0)
                Dim MyDrawResults(DB_VarName_N) As Boolean

                ' 100 units are kept back from the page height, leaving room for the caption.
                Dim MyPageHeight As Integer = RB.pageHeight - 100
                Dim MyPageWidth As Integer = RB.pageWidth

                Dim CALCULATOR As New MOD_3DCalculator.Calculator3D
                ' The stage count is computed once. K is reset from it on every level because it
                ' goes ByRef into Frame3D_InsertPlan, which may change it. The caption shows K
                ' after those calls.
                Dim Number_Of_stages As Integer = CALCULATOR.NumberOfStages(MOD_3D_Project.Project3D.WaleSegments, MOD_3D_Project.Project3D.Anchors3D, MOD_3D_Project.Project3D.Struts3D, MOD_3D_Project.Project3D.WallPerimeters)

                ' The dimension flag, saved in CF at the start, is forced on for the plan images
                ' and put back after the loop, or in the Catch.
                MOD_DrawDeepEX2D.Show_Dimensions = True

                ' Levels are built on demand. Without this, GetUpperBound on a Nothing array would
                ' throw, and the whole report would come back as Nothing.
                If MOD_3D_Project.Project3D.D3_Levels Is Nothing Then MOD_3D_Project.Project3D.RESET_3D_LEVELS()
                Dim MyN As Integer = MOD_3D_Project.Project3D.D3_Levels.GetUpperBound(0)
                For itemIndex As Integer = 0 To MyN

                    Dim K As Integer = Number_Of_stages

                    ' Levels on which ItemIsActive finds no active wale, anchor or strut get no
                    ' image.
                    If Not CALCULATOR.ItemIsActive(K, MOD_3D_Project.Project3D.WaleSegments, MOD_3D_Project.Project3D.Anchors3D, _
                                                            MOD_3D_Project.Project3D.Struts3D, False, MOD_3D_Project.Project3D.D3_Levels(itemIndex)) Then Continue For

                    ' The bitmap is made with the page height as its width, and Frame3D_InsertPlan
                    ' receives the sizes in the same swapped order. The 270° turn below then
                    ' stands the plan upright along the page height.
                    Dim MyBitmap As New Bitmap(MyPageHeight, MyPageWidth)

                    Dim g As Graphics = Graphics.FromImage(MyBitmap)
                    g.Clear(Color.White)

                    Frame3D_InsertPlan(K, g, MyPageHeight, MyPageWidth, itemIndex, MyDrawResults, True, MOD_3D_Project.Project3D_Deep.Show_3D_StructuralSections, MOD_3D_Project.Project3D)
                    ' The Graphics is released before the bitmap is rotated and added, so nothing
                    ' still draws into it.
                    g.Dispose()

                    MyBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)

                    ' The caption gives the level elevation rounded to 3 decimals, with the length
                    ' unit and the stage. The file-name slot gets a single space here, unlike the
                    ' waler reports.
                    If useInfoRectInGraphs Then
                        Dim MT As String = "3D Frame (waler-struts) results El. " & Math.Round(MOD_3D_Project.Project3D.D3_Levels(itemIndex), 3) & MOD_3D_Project.Project3D.GeneralInfo.UnitL & vbCrLf & _
                            " Stage: " & K
                        RB.addImage(0, Utils.insertInfoRectangle(MyBitmap, MT, MOD_3D_Project.Project3D.GeneralInfo.Engineer, MOD_3D_Project.Project3D.GeneralInfo.Company, Utils.infoRectOwner(), Utils.infoRectVersion(), " ", Date.Now.ToShortDateString, OptUseBasicInfo, ReportContent.getImage("StageGraphs", "logo")))
                    Else
                        RB.addImage(0, MyBitmap)
                    End If
                Next

                ' Restoring the flag here and in the Catch means later drawings see the user's
                ' setting whether or not the loop failed.
                MOD_DrawDeepEX2D.Show_Dimensions = CF

                R = RB.getReport
            Catch ex As Exception
                MOD_DrawDeepEX2D.Show_Dimensions = CF
                R = Nothing
            End Try
            Return R
        End Function

        ''' <summary>
        ''' ReDim discards any old contents and gives n+1 entries: the first is 100 wide and the
        ''' rest 80. For n = 3 the result is {100, 80, 80, 80}. For n = 0 it is just {100}.
        ''' </summary>
        Public Shared Sub ResizeTablCols(ByRef COLS() As Integer, ByVal n As Integer)
            ReDim COLS(n)
            COLS(0) = 100
            For I = 1 To COLS.GetUpperBound(0)
                COLS(I) = 80
            Next
        End Sub

        ''' <summary>
        ''' One image per active stage of a single waler segment. The page size is scaled by 2.5 and
        ''' stored back as Integer, with 50 taken off the height, and the bitmap is set to 274 dpi.
        ''' For a page width of 700 the bitmap is 1750 wide. MyIndex is passed through as the
        ''' segment index used by the drawing.
        ''' </summary>
        Public Shared Function Frame3D_WaleSegment_HorizontalStack(ByRef W As MOD_Wales3D.WaleSegment, ByRef MyIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim R As XtraReport
            Dim RB As New XtraReportBuilder

            Dim DB_VarName_N As Integer = MOD_DrawDeepEX2D.DrawMyResults.GetUpperBound(0)
            Dim MyDrawResults(DB_VarName_N) As Boolean

            Dim CurrentFileName As String = MyProjectFilename

            Try
                Dim MyPageHeight As Integer = 650
                Dim MyPageWidth As Integer = 800
                ' dettagli Grafici
                MyPageHeight = RB.pageHeight
                MyPageWidth = RB.pageWidth
                MyPageHeight = MyPageHeight * 2.5
                MyPageHeight = MyPageHeight - 50
                MyPageWidth = MyPageWidth * 2.5

                ' IsActive has one entry per stage. Its upper bound sets how many stage images can
                ' be produced.
                Dim Myn As Integer = W.IsActive.GetUpperBound(0)

                For I = 0 To Myn ' --------------------------- LOOP
                    If Not W.IsActive(I) Then Continue For

                    Dim MyBitmap As New Bitmap(MyPageWidth, MyPageHeight)
                    MyBitmap.SetResolution(274, 274)

                    Dim g As Graphics = Graphics.FromImage(MyBitmap)
                    g.Clear(Color.White)

                    ' These result flags are set on every pass and never cleared, so each image in
                    ' this report draws the same selection.
                    MyDrawResults(13) = True
                    MyDrawResults(8) = True
                    MyDrawResults(3) = True
                    MyDrawResults(9) = True
                    MyDrawResults(28) = True

                    W.DrawHorizontalStackReport(g, I, MOD_3D_Project.Project3D.WaleSections, MyPageHeight, MyPageWidth, 0.0, 0.0, True, MyDrawResults, MyIndex, MOD_3D_Project.Project3D.HydraulicWalers, MOD_3D_Project.Project3D.NODES, MOD_3D_Project.Project3D.NODES_VAR, MOD_3D_Project.Project3D.WallPerimeters, MOD_3D_Project.Project3D)
                    g.Dispose()

                    ' The caption uses the segment elevation W.Z rounded to 3 decimals and the
                    ' stage index I, and the info box carries the project file name.
                    If useInfoRectInGraphs Then
                        Dim MT As String = "3D Frame waler results El. " & Math.Round(W.Z, 3) & MOD_3D_Project.Project3D.GeneralInfo.UnitL & vbCrLf & _
                                " Stage: " & I
                        RB.addImage(0, Utils.insertInfoRectangle(MyBitmap, MT, MOD_3D_Project.Project3D.GeneralInfo.Engineer, MOD_3D_Project.Project3D.GeneralInfo.Company, Utils.infoRectOwner(), Utils.infoRectVersion(), CurrentFileName, Date.Now.ToShortDateString, OptUseBasicInfo, ReportContent.getImage("StageGraphs", "logo")))
                    Else
                        RB.addImage(0, MyBitmap)
                    End If
                Next ' -------------------------- LOOP END

                R = RB.getReport
            Catch ex As Exception
                R = Nothing
            End Try
            Return R

        End Function

        ''' <summary>
        ''' Same drawing as the single-segment version, but over every segment at plain page size
        ''' less 100 in height, and with extra filters. An empty list throws on purpose so the Catch
        ''' returns Nothing.
        ''' </summary>
        Public Shared Function Frame3D_WaleSegments_HorizontalStack(ByRef W As List(Of MOD_Wales3D.WaleSegment)) As DevExpress.XtraReports.UI.XtraReport
            Dim R As XtraReport
            Dim RB As New XtraReportBuilder

            Dim DB_VarName_N As Integer = MOD_DrawDeepEX2D.DrawMyResults.GetUpperBound(0)
            Dim MyDrawResults(DB_VarName_N) As Boolean

            Dim CurrentFileName As String = MyProjectFilename

            Try
                If W.Count = 0 Then Throw New Exception

                Dim MyPageHeight As Integer = 650
                Dim MyPageWidth As Integer = 760

                ' dettagli Grafici
                MyPageHeight = RB.pageHeight - 100
                MyPageWidth = RB.pageWidth

                MyPageHeight = MyPageHeight * 1
                MyPageWidth = MyPageWidth * 1

                Dim Myn As Integer

                For W_item As Integer = 0 To W.Count - 1
                    Myn = W(W_item).IsActive.GetUpperBound(0)

                    For I = 0 To Myn ' --------------------------- LOOP
                        If Not W(W_item).IsActive(I) Then Continue For
                        ' Segments whose maximum moment rounds to zero at 2 decimals are skipped
                        ' for every stage, e.g. MMax = 0.004 rounds to 0.00.
                        If Math.Round(W(W_item).MyWaler.MMax, 2) = 0.0 Then Continue For
                        ' Stages without a force/moment result are skipped even when active.
                        If Not W(W_item).HasForceMomentResult(I) Then Continue For

                        Dim MyBitmap As New Bitmap(MyPageWidth, MyPageHeight)

                        Dim g As Graphics = Graphics.FromImage(MyBitmap)
                        g.Clear(Color.White)

                        MyDrawResults(13) = True
                        MyDrawResults(8) = True
                        MyDrawResults(9) = True
                        MyDrawResults(3) = True
                        MyDrawResults(28) = True

                        ' The list position W_item is passed where the single-segment version
                        ' passes MyIndex.
                        W(W_item).DrawHorizontalStackReport(g, I, MOD_3D_Project.Project3D.WaleSections, MyPageHeight, MyPageWidth, 0.0, 0.0, True, MyDrawResults, W_item, MOD_3D_Project.Project3D.HydraulicWalers, MOD_3D_Project.Project3D.NODES, MOD_3D_Project.Project3D.NODES_VAR, MOD_3D_Project.Project3D.WallPerimeters, MOD_3D_Project.Project3D)
                        g.Dispose()

                        If useInfoRectInGraphs Then
                            ' Unlike the single-segment caption, this one includes the segment
                            ' name so images from different walers can be told apart.
                            Dim MT As String = "3D Frame waler " & W(W_item).Name & " results El. " & Math.Round(W(W_item).Z, 3) & MOD_3D_Project.Project3D.GeneralInfo.UnitL & vbCrLf & _
                                " Stage: " & I
                            RB.addImage(0, Utils.insertInfoRectangle(MyBitmap, MT, MOD_3D_Project.Project3D.GeneralInfo.Engineer, MOD_3D_Project.Project3D.GeneralInfo.Company, Utils.infoRectOwner(), Utils.infoRectVersion(), CurrentFileName, Date.Now.ToShortDateString, OptUseBasicInfo, ReportContent.getImage("StageGraphs", "logo")))
                        Else
                            RB.addImage(0, MyBitmap)
                        End If
                    Next ' -------------------------- LOOP
                Next

                R = RB.getReport
            Catch ex As Exception
                R = Nothing
            End Try
            Return R

        End Function

        ''' <summary>
        ''' With no steel connections the report is empty, not Nothing. If SteelConnections is
        ''' Nothing, reading Count throws and the Catch returns Nothing. When the module flag is
        ''' off, only a notice follows the title.
        ''' </summary>
        Public Shared Function SteelConnection_TableSummaryReport() As DevExpress.XtraReports.UI.XtraReport
            Dim R As XtraReport
            Dim RB As New XtraReportBuilder
            Try
                If MOD_3D_Project.Project3D.SteelConnections.Count > 0 Then
                    RB.addLine(SECTION_TITLE_LEFT, "3D Steel Connection Results (all stages)", SECTION_TITLE_FONT)
                    If MOD_SteelConnectionInstance.EnableSteelConnections Then
                        Dim R_STEELCONN(,) As String
                        Dim R_N_ST As Integer
                        Dim C_ST() As Integer
                        R_STEELCONN = MOD_SteelConnectionInstance.SteelConnectionInstance.PrepareSummaryTableReport(MOD_3D_Project.Project3D.GeneralInfo, MOD_3D_Project.Project3D.SteelConnections, True, 0.0, MOD_3D_Project.Project3D)

                        ' The default widths are replaced below for the first eleven columns. A
                        ' table whose first-dimension upper bound is below 10 makes these
                        ' assignments throw, and the report becomes Nothing.
                        R_N_ST = R_STEELCONN.GetUpperBound(0)
                        ResizeTablCols(C_ST, R_N_ST)
                        C_ST(0) = 120 ' name
                        C_ST(1) = 50 ' W
                        C_ST(2) = 50 'Qw
                        C_ST(3) = 40 ' caso
                        C_ST(4) = 50 ' Ds
                        C_ST(5) = 40 'Load type
                        C_ST(6) = 130 ' type
                        C_ST(7) = 55 ' Nd,N
                        C_ST(8) = 55 ' Nd,M0
                        C_ST(9) = 45 'NF
                        C_ST(10) = 55 'N&M rd

                        RB.addLine(0, "Summary of 3D steel connection results.", TABLE_TITLE_FONT)
                        RB.addTable(0, C_ST, R_STEELCONN, BorderSide.All, TABLE_FONT2, 2, True)
                        RB.addText(0, "Note: STR RAT.= Structural stress ratio (demand/design strength).", TABLE_FONT)
                        RB.addText(0, "      STR RAT.<1.0 generally indicates satisfactory design.", TABLE_FONT)
                    Else
                        RB.addText(0, "Steel Connection module not enabled.", SECTION_TEXT_FONT)
                    End If
                End If
                R = RB.getReport
            Catch ex As Exception
                R = Nothing
            End Try
            Return R
        End Function

        ''' <summary>
        ''' Starts with a page break and title, then adds one subreport per connection, each
        ''' followed by a page break. The call inside the loop passes a single instance, so it
        ''' resolves to the per-instance overload of SteelConnection_IndividualSummary rather than
        ''' to this list version.
        ''' </summary>
        Public Shared Function SteelConnection_IndividualSummary(ByRef cl As List(Of MOD_SteelConnectionInstance.SteelConnectionInstance)) As DevExpress.XtraReports.UI.XtraReport
            Dim R As XtraReport
            Dim RB As New XtraReportBuilder

            Try
                RB.addPageBreak()

                RB.addLine(SECTION_TITLE_LEFT, "3D Steel Connection Detailed Results", SECTION_TITLE_FONT)

                For Each S As MOD_SteelConnectionInstance.SteelConnectionInstance In cl
                    RB.addSubreport(0, SteelConnection_IndividualSummary(S))
                    RB.addPageBreak()
                Next

                R = RB.getReport
            Catch ex As Exception
                R = Nothing
            End Try
            Return R
        End Function

    End Class

End Module
End Namespace
