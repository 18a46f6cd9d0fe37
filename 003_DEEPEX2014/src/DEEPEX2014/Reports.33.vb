' Builds DevExpress XtraReport sections for a 3D excavation project: critical stress equations for
' 3D struts, cost summary tables, and building damage tables and charts. Each shared function
' creates a fresh XtraReportBuilder, appends title lines, spacing, tables, images or nested
' subreports, and returns its getReport result. Every function catches any exception and returns
' Nothing, so callers must check for Nothing. List overloads loop over their items and nest the
' per-item reports as subreports. Most functions read shared state from Project3D (first DEEP_COST
' entry, GeneralInfo, DesignSections, Frame3DisCalculated), and building charts are captured by
' drawing a hidden results form's chart control into a bitmap.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

        ''' <summary>
        ''' Gets report for criitical stres sequations for each strut3D
        ''' </summary>
        ''' <param name="W"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Struts3DInsertCriticalEquations(ByRef W As List(Of MOD_Struts3D.Strut3DD)) As XtraReport

            ' Collects every strut's equations as a subreport; getReport at the end turns the
            ' accumulated content into the returned report.
            Dim MyReport As New XtraReportBuilder
            Dim iStage As Integer


            Try


                'some initial control..

                If W Is Nothing Then Throw New Exception
                ' Both guards throw a plain Exception that the Catch below turns into Nothing, so
                ' a null list and an uncalculated 3D frame look the same to the caller.
                If Project3D.Frame3DisCalculated = False Then Throw New Exception

                'OK let's write...


                ' insert equations for each strut3d
                For i = 0 To W.Count - 1
                    'On each strut3d there are  same number of stages as in the support object... so get one...
                    iStage = W(i).MySupport.iSTmaxCHK
                    ' The stage is read from each strut's own support, so struts on different
                    ' supports can report different stages. For example, if
                    ' W(0).MySupport.iSTmaxCHK is 3, Strut3D_InsertEquations(3, W(0)) is nested,
                    ' and it reads MyXML(3). An empty list skips the loop and returns a report
                    ' with only the builder's initial content.
                    MyReport.addSubreport(0, Strut3D_InsertEquations(iStage, W(i)))
                Next


                Return MyReport.getReport


            Catch ex As Exception
                ' Any failure inside the loop discards the equations already collected for earlier
                ' struts.
                Return Nothing
            End Try


        End Function
        ''' <summary>
        ''' Insert critical equanitons for a given stage of strut3d calaculaiton
        ''' </summary>
        ''' <param name="MyN">The stage</param>
        ''' <param name="W">The strut</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Strut3D_InsertEquations(ByRef MyN As Integer, ByRef W As MOD_Struts3D.Strut3DD) As XtraReport

            ' Builds a titled block for a single strut and stage. It is used by
            ' Struts3DInsertCriticalEquations but is also public on its own.
            Dim MyReport As New XtraReportBuilder

            Try
                MyReport.addSpace(SECTION_TITLE_LEFT)
                ' The stage number is concatenated as text. For example, MyN = 3 ends the title
                ' with ", stage: 3".
                Dim MyLabel As XRLabel = MyReport.addLine(SECTION_TITLE_LEFT, "Equations for strut 3D (critical stress checks)" & W.Name & ", stage: " & MyN, SECTION_TEXT_FONT)
                ' A 2-point bottom border on a 600-wide label draws an underline rule beneath the
                ' title.
                MyLabel.Borders = BorderSide.Bottom
                MyLabel.BorderWidth = 2.0F
                MyLabel.Width = 600

                ' MyN must be a valid index into the support's MyXML results. Otherwise the lookup
                ' throws, and the Catch returns Nothing for this strut.
                MyReport.addSubreport(0, InsertXMLresults(W.MySupport.MyXML(MyN)))

                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

#Region "3D COSTS"""


        ''' <summary>
        ''' Creates a cost summary report for 3d excavation  model. Note that the prices were derived from the model DEEP. 
        ''' THIS WILL BREAK IF THERE IS more than one model DEEPS attacheded to the project3d-
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CostSummaryReport3D(ByRef C3 As MOD_COST3D.COST3D_MODEL) As XtraReport
            ' Overall 3D cost table followed by the assumptions text. Prices come from
            ' Project3D.DEEP_COST(0) only, so any other entries in that collection are ignored.
            Dim MyReport As New XtraReportBuilder


            Dim colWidth() As Integer
            Dim ColValue(,) As String

            Try

                MyReport.addLine(SECTION_TITLE_LEFT, "Cost estimation summary for 3d excavation model.", SECTION_TITLE_FONT)

                MyReport.addSpace(1)


                'PREPARE THE TABLE
                Call C3.Cost_PrepareSummaryTable(ColValue, Project3D.DEEP_COST(0), True, Project3D.GeneralInfo)


                ' ColValue is filled by Cost_PrepareSummaryTable in the call above, and one width
                ' is allotted per index of its first dimension. For example, if GetUpperBound(0) =
                ' 4, colWidth has 5 entries: 80 followed by four 65s, a total width of 340.
                ReDim colWidth(ColValue.GetUpperBound(0))
                colWidth(0) = 80
                For i = 1 To colWidth.GetUpperBound(0)
                    colWidth(i) = 65
                Next
                ' The table goes in before the assumptions text, so the text always appears below
                ' it.
                MyReport.addTable(0, colWidth, ColValue, BorderSide.All, TABLE_FONT, 1, True)
                'Add the summary text
                Dim str As String = Cost_SummaryAssumptionsString(Project3D.DEEP_COST(0), Project3D.GeneralInfo)

                ' The assumptions string is built from the same DEEP_COST(0) and GeneralInfo used
                ' for the table, so the text and the figures stay consistent.
                MyReport.addLines(0, str, SECTION_TEXT_FONT)
                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Uses the same layout as CostSummaryReport3D, but with the detailed wall cost table and
        ''' no assumptions text afterwards.
        ''' </summary>
        Public Shared Function CostSummaryReport3D_Wall(ByRef C3 As MOD_COST3D.COST3D_MODEL) As XtraReport
            Dim MyReport As New XtraReportBuilder


            Dim colWidth() As Integer
            Dim ColValue(,) As String

            Try

                MyReport.addLine(SECTION_TITLE_LEFT, "Wall cost estimation summary for 3d excavation model.", SECTION_TITLE_FONT)

                MyReport.addSpace(1)


                'PREPARE THE TABLE
                Call C3.Cost_PrepareWallCostTableDetailed(ColValue, Project3D.DEEP_COST(0), Project3D.GeneralInfo, True)


                ' Widths follow the first dimension of the wall table: an 80-wide first column and
                ' 65 for each of the others.
                ReDim colWidth(ColValue.GetUpperBound(0))
                colWidth(0) = 80
                For i = 1 To colWidth.GetUpperBound(0)
                    colWidth(i) = 65
                Next
                MyReport.addTable(0, colWidth, ColValue, BorderSide.All, TABLE_FONT, 1, True)


                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Support costs are taken only from the last entry of C3.MyCost, not summed over the
        ''' stages.
        ''' </summary>
        Public Shared Function CostSummaryReport3D_Supports(ByRef C3 As MOD_COST3D.COST3D_MODEL) As XtraReport
            Dim MyReport As New XtraReportBuilder


            Dim colWidth() As Integer
            Dim ColValue(,) As String

            Try

                MyReport.addLine(SECTION_TITLE_LEFT, "Support cost estimation summary for 3d excavation model.", SECTION_TITLE_FONT)

                MyReport.addSpace(1)

                ' iStage is the last index of MyCost. For example, 5 cost entries give iStage = 4.
                ' An empty MyCost gives -1, the indexing in the next call throws, and the report
                ' becomes Nothing.
                Dim iStage As Integer = C3.MyCost.Count - 1
                'PREPARE THE TABLE
                Call MOD_COST.Cost_PrepareSupportCostTable(ColValue, iStage, C3.MyCost(iStage), Project3D.DEEP_COST(0), Project3D.GeneralInfo)


                ' The width sizing matches the other cost tables: 80 for the first column and 65
                ' for the rest.
                ReDim colWidth(ColValue.GetUpperBound(0))
                colWidth(0) = 80
                For i = 1 To colWidth.GetUpperBound(0)
                    colWidth(i) = 65
                Next
                MyReport.addTable(0, colWidth, ColValue, BorderSide.All, TABLE_FONT, 1, True)
                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Waler costs come from a table generator that covers all stages, so no single stage is
        ''' passed to it.
        ''' </summary>
        Public Shared Function CostSummaryReport3D_Waler(ByRef C3 As MOD_COST3D.COST3D_MODEL) As XtraReport
            Dim MyReport As New XtraReportBuilder


            Dim colWidth() As Integer
            Dim ColValue(,) As String

            Try

                MyReport.addLine(SECTION_TITLE_LEFT, "Waler costs estimation summary for 3d excavation model.", SECTION_TITLE_FONT)

                MyReport.addSpace(1)

                Dim iStage As Integer = C3.MyCost.Count - 1
                'PREPARE THE TABLE
                Call C3.Cost_PrepareWalerCostTableAllStages(ColValue, Project3D.DEEP_COST(0), Project3D.GeneralInfo, True)


                ' The widths are sized from the waler table's first dimension, as in the other
                ' cost reports.
                ReDim colWidth(ColValue.GetUpperBound(0))
                colWidth(0) = 80
                For i = 1 To colWidth.GetUpperBound(0)
                    colWidth(i) = 65
                Next
                MyReport.addTable(0, colWidth, ColValue, BorderSide.All, TABLE_FONT, 1, True)
                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Excavation and hauling costs are also built from an all-stages table on C3, priced with
        ''' DEEP_COST(0).
        ''' </summary>
        Public Shared Function CostSummaryReport3D_Excavation(ByRef C3 As MOD_COST3D.COST3D_MODEL) As XtraReport
            Dim MyReport As New XtraReportBuilder


            Dim colWidth() As Integer
            Dim ColValue(,) As String

            Try

                MyReport.addLine(SECTION_TITLE_LEFT, "Excavation and hauling cost estimation summary for 3d excavation model.", SECTION_TITLE_FONT)

                MyReport.addSpace(1)

                Dim iStage As Integer = C3.MyCost.Count - 1
                'PREPARE THE TABLE
                Call C3.Cost_PrepareExcavationCostTableAllStages(ColValue, Project3D.DEEP_COST(0), Project3D.GeneralInfo, True)

                ' The widths follow the first dimension of the excavation table: 80 for the first
                ' column and 65 for each of the others.
                ReDim colWidth(ColValue.GetUpperBound(0))
                colWidth(0) = 80
                For i = 1 To colWidth.GetUpperBound(0)
                    colWidth(i) = 65
                Next
                MyReport.addTable(0, colWidth, ColValue, BorderSide.All, TABLE_FONT, 1, True)
                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Like the supports report, dewatering uses only the last cost stage, through the
        ''' module-level MOD_COST table builder.
        ''' </summary>
        Public Shared Function CostSummaryReport3D_Dewater(ByRef C3 As MOD_COST3D.COST3D_MODEL) As XtraReport
            Dim MyReport As New XtraReportBuilder


            Dim colWidth() As Integer
            Dim ColValue(,) As String

            Try

                MyReport.addLine(SECTION_TITLE_LEFT, "Dewaterings costs estimation summary for 3d excavation model.", SECTION_TITLE_FONT)

                MyReport.addSpace(1)

                Dim iStage As Integer = C3.MyCost.Count - 1
                'PREPARE THE TABLE
                Call MOD_COST.Cost_PrepareDewaterCostTable(ColValue, iStage, C3.MyCost(iStage), Project3D.DEEP_COST(0), Project3D.GeneralInfo)

                ' The widths follow the first dimension of the dewatering table.
                ReDim colWidth(ColValue.GetUpperBound(0))
                colWidth(0) = 80
                For i = 1 To colWidth.GetUpperBound(0)
                    colWidth(i) = 65
                Next
                MyReport.addTable(0, colWidth, ColValue, BorderSide.All, TABLE_FONT, 1, True)
                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

#End Region

#Region "building damage"

        ''' <summary>
        ''' For each building this writes a header chosen by its analysis mode, then a damage table,
        ''' then up to two charts. Each chart is shown only when its damage index is not negative.
        ''' </summary>
        Public Shared Function buildingDamageSummary(ByRef B As List(Of MOD_Buildings.Building), ByRef title As String) As XtraReport

            Try
                Dim MyReport As New XtraReportBuilder

                MyReport.addLine(SECTION_TITLE_LEFT, "Building Damage Assessment - Result Summary", SECTION_TITLE_FONT)

                For i = 0 To B.Count - 1

                    'add header
                    Select Case B(i).DamageAnalysisMode
                        ' Continue For skips the table and both charts, so a building whose
                        ' assessment was not performed gets only this one line.
                        Case Is = BuildingDamageAnalysisMode_enum.Damage_none
                            MyReport.addLine(0, "Building: " & B(i).Name & ", damage assessment not performed.", SECTION_TEXT_FONT)
                            Continue For
                        Case Is = BuildingDamageAnalysisMode_enum.Damage_From3D
                            MyReport.addLine(0, "Building: " & B(i).Name & ", damage assessment performed from settlements on 3D model.", SECTION_TEXT_FONT)
                        Case Is = BuildingDamageAnalysisMode_enum.Damage_WallLength
                            ' DSindex must index Project3D.DesignSections. An invalid index
                            ' throws, and the whole summary for all buildings returns Nothing.
                            MyReport.addLine(0, "Building: " & B(i).Name & ", damage assessment performed based on design section " & Project3D.DesignSections(B(i).DSindex).Name, SECTION_TEXT_FONT)
                    End Select

                    'insert the table... . 
                    Dim ColValue(,) As String = MOD_Buildings.Building.GenerateDamageMaxSummaryTableOne(B(i).WallDamageSummary, Project3D.GeneralInfo, True)

                    Dim iCol As Integer
                    ' The widths are sized from ColValue's first dimension: 120 each, then the
                    ' first is widened to 250. For example, GetUpperBound(0) = 3 gives 250, 120,
                    ' 120, 120.
                    Dim colwidth(ColValue.GetUpperBound(0)) As Integer
                    For iCol = 0 To ColValue.GetUpperBound(0)
                        colwidth(iCol) = 120
                    Next
                    colwidth(0) = 250
                    ' This addTable overload also receives the building name as a caption string,
                    ' unlike the plain table calls elsewhere.
                    MyReport.addTable(0, "Building: " & B(i).Name, colwidth, ColValue, BorderSide.All, SECTION_TEXT_FONT, 1, False)


                    'CHARTS - DATA ALREADY THERE
                    Dim MyGraphContainer As FRM_BuildingDamageResults

                    'add the chart to the report ... 
                    If B(i).WallDamageSummary.DamageIndex_BoscardinCording >= 0 Then
                        ' A new results form is created for each chart and disposed after capture,
                        ' so form state never carries over between buildings or charts.
                        MyGraphContainer = New FRM_BuildingDamageResults
                        'SET  UP GRAPH INSIDE CONTAINER
                        MyGraphContainer.CVP_Boscardin.Dock = DockStyle.None
                        'SET the SIZE TO BE FIX
                        MyGraphContainer.CVP_Boscardin.Width = 680
                        ' Undocking and a fixed 680 x 440 size keep the chart's dimensions
                        ' independent of any form layout.
                        MyGraphContainer.CVP_Boscardin.Height = 440
                        'GET THE DRAWING CLIENT TO THE SAME SIZE
                        MyGraphContainer.CVP_Boscardin.GraphControl.Width = 600
                        ' The graph control is 600 x 400 while the chart is generated, and it is
                        ' only enlarged to 680 x 440 just before capture.
                        MyGraphContainer.CVP_Boscardin.GraphControl.Height = 400
                        MyGraphContainer.GenerateBoscardinChart(MyGraphContainer.CVP_Boscardin, B(i), -1)

                        'WRITE THE IMAGE
                        Dim bmp As New Bitmap(680, 440)

                        'refresh the container 
                        MyGraphContainer.Invalidate()
                        ' Refresh forces the form to repaint immediately. This happens before the
                        ' graph control itself is repainted and drawn to the bitmap.
                        MyGraphContainer.Refresh()

                        ' refresh only the graph control
                        MyGraphContainer.CVP_Boscardin.GraphControl.Invalidate()
                        MyGraphContainer.CVP_Boscardin.GraphControl.Refresh()
                        ' Update processes any pending paint for the graph control so the chart is
                        ' fully drawn before DrawToBitmap copies it.
                        MyGraphContainer.CVP_Boscardin.GraphControl.Update()

                        'get the bitmap
                        MyGraphContainer.CVP_Boscardin.GraphControl.Width = 680
                        MyGraphContainer.CVP_Boscardin.GraphControl.Height = 440
                        ' The capture rectangle uses the control's new 680 x 440 size, which
                        ' matches the bitmap exactly, so the whole bitmap is covered.
                        MyGraphContainer.CVP_Boscardin.GraphControl.DrawToBitmap(bmp, New Rectangle(0, 0, MyGraphContainer.CVP_Boscardin.GraphControl.Width, MyGraphContainer.CVP_Boscardin.GraphControl.Height))


                        'add lexcel like borders to the graph
                        Dim g As Graphics = Graphics.FromImage(bmp)
                        ' Four white strips overwrite the edges of the captured image: 3 px along
                        ' the top and left, and 2 px along the bottom and right. With 680 x 440,
                        ' the bottom strip starts at y = 438 and the right strip at x = 678. Their
                        ' oversized heights and widths are clipped to the bitmap.
                        g.FillRectangle(Brushes.White, 0, 0, MyGraphContainer.CVP_Boscardin.GraphControl.Width, 3)
                        g.FillRectangle(Brushes.White, 0, 0, 3, MyGraphContainer.CVP_Boscardin.GraphControl.Height)
                        g.FillRectangle(Brushes.White, 0, MyGraphContainer.CVP_Boscardin.GraphControl.Height - 2, MyGraphContainer.CVP_Boscardin.GraphControl.Width, MyGraphContainer.CVP_Boscardin.GraphControl.Height)
                        g.FillRectangle(Brushes.White, MyGraphContainer.CVP_Boscardin.GraphControl.Width - 2, 0, MyGraphContainer.CVP_Boscardin.GraphControl.Width, MyGraphContainer.CVP_Boscardin.GraphControl.Height)

                        MyReport.addSpace(SECTION_TITLE_LEFT)
                        MyReport.addLine(0, "Chart: Damage assessment for load bearing walls, Boscardin-Cording 1989", TABLE_TITLE_FONT)
                        ' The image is added after a space and a caption line, so each chart sits
                        ' under its own title.
                        MyReport.addImage(0, bmp)
                        ' The Graphics object and the form are disposed only after the image has
                        ' been added to the report.
                        g.Dispose()
                        MyGraphContainer.Dispose()

                    End If
                    If B(i).WallDamageSummary.DamageIndex_Hogging >= 0 Then
                        ' The hogging chart repeats the Boscardin capture sequence on CVP_HOG,
                        ' with the same sizes and the same border painting.
                        MyGraphContainer = New FRM_BuildingDamageResults
                        'SET  UP GRAPH INSIDE CONTAINER
                        MyGraphContainer.CVP_HOG.Dock = DockStyle.None
                        'SET the SIZE TO BE FIX
                        MyGraphContainer.CVP_HOG.Width = 680
                        MyGraphContainer.CVP_HOG.Height = 440
                        'GET THE DRAWING CLIENT TO THE SAME SIZE
                        MyGraphContainer.CVP_HOG.GraphControl.Width = 600
                        MyGraphContainer.CVP_HOG.GraphControl.Height = 400
                        MyGraphContainer.GenerateHoggingChart(MyGraphContainer.CVP_HOG, B(i), -1)

                        'WRITE THE IMAGE
                        Dim bmp As New Bitmap(680, 440)

                        'refresh the container 
                        MyGraphContainer.Invalidate()
                        MyGraphContainer.Refresh()

                        ' refresh only the graph control
                        MyGraphContainer.CVP_HOG.GraphControl.Invalidate()
                        MyGraphContainer.CVP_HOG.GraphControl.Refresh()
                        MyGraphContainer.CVP_HOG.GraphControl.Update()

                        'get the bitmap
                        MyGraphContainer.CVP_HOG.GraphControl.Width = 680
                        MyGraphContainer.CVP_HOG.GraphControl.Height = 440
                        ' The hogging capture also happens after the resize to 680 x 440, so it
                        ' fills the whole bitmap.
                        MyGraphContainer.CVP_HOG.GraphControl.DrawToBitmap(bmp, New Rectangle(0, 0, MyGraphContainer.CVP_HOG.GraphControl.Width, MyGraphContainer.CVP_HOG.GraphControl.Height))


                        'add lexcel like borders to the graph
                        Dim g As Graphics = Graphics.FromImage(bmp)
                        g.FillRectangle(Brushes.White, 0, 0, MyGraphContainer.CVP_HOG.GraphControl.Width, 3)
                        g.FillRectangle(Brushes.White, 0, 0, 3, MyGraphContainer.CVP_HOG.GraphControl.Height)
                        g.FillRectangle(Brushes.White, 0, MyGraphContainer.CVP_HOG.GraphControl.Height - 2, MyGraphContainer.CVP_HOG.GraphControl.Width, MyGraphContainer.CVP_HOG.GraphControl.Height)
                        g.FillRectangle(Brushes.White, MyGraphContainer.CVP_HOG.GraphControl.Width - 2, 0, MyGraphContainer.CVP_HOG.GraphControl.Width, MyGraphContainer.CVP_HOG.GraphControl.Height)

                        MyReport.addSpace(SECTION_TITLE_LEFT)
                        MyReport.addLine(0, "Chart: Damage assessment for hogging load bearing walls, Burland 1979 approach", TABLE_TITLE_FONT)
                        MyReport.addImage(0, bmp)
                        g.Dispose()
                        MyGraphContainer.Dispose()

                    End If

                Next
                ' Buildings appear in list order, each followed by its own charts. A failure on
                ' any building yields Nothing for the whole summary.
                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Single-building overload: it writes only the title and the damage table, with no mode
        ''' header and no charts.
        ''' </summary>
        Public Shared Function buildingDamageSummary(ByRef B As MOD_Buildings.Building, ByRef title As String) As XtraReport

            Try
                Dim MyReport As New XtraReportBuilder

                MyReport.addLine(SECTION_TITLE_LEFT, "Building Damage Assessment - Result Summary", SECTION_TITLE_FONT)

                'insert the table... . 
                Dim ColValue(,) As String = MOD_Buildings.Building.GenerateDamageMaxSummaryTableOne(B.WallDamageSummary, Project3D.GeneralInfo, True)

                Dim iCol As Integer
                ' Here the widths follow ColValue's second dimension: 150 each, then the first set
                ' to 200. For example, GetUpperBound(1) = 2 gives 200, 150, 150.
                Dim colwidth(ColValue.GetUpperBound(1)) As Integer
                For iCol = 0 To ColValue.GetUpperBound(1)
                    colwidth(iCol) = 150
                Next
                colwidth(0) = 200
                MyReport.addTable(0, colwidth, ColValue, BorderSide.All, SECTION_TEXT_FONT, 2, True)

                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Puts one title over the whole list and nests one extended per-building subreport for
        ''' each building, in list order.
        ''' </summary>
        Public Shared Function buildingDamageExtendedTable(ByRef B As List(Of MOD_Buildings.Building), ByRef title As String) As XtraReport

            Try
                Dim MyReport As New XtraReportBuilder

                MyReport.addLine(SECTION_TITLE_LEFT, "Building Damage Assessment - Result Summary", SECTION_TITLE_FONT)

                For i = 0 To B.Count - 1
                    MyReport.addSubreport(0, buildingDamageExtendedTable(B(i)))
                Next
                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Per building, this writes a wall-by-wall damage table in which every column is 60 wide,
        ''' sized from the table's second dimension.
        ''' </summary>
        Public Shared Function buildingDamageExtendedTable(ByRef B As MOD_Buildings.Building) As XtraReport

            Try
                Dim MyReport As New XtraReportBuilder

                MyReport.addLine(SECTION_TITLE_LEFT, "Building Damage Extended Summary Building:" & B.Name, SECTION_TITLE_FONT)

                'insert the table... . 
                Dim ColValue(,) As String = B.GenerateDamageMaxSummaryForAllWalls(Project3D.GeneralInfo, True)

                Dim iCol As Integer
                Dim colwidth(ColValue.GetUpperBound(1)) As Integer
                For iCol = 0 To ColValue.GetUpperBound(1)
                    colwidth(iCol) = 60
                Next
                MyReport.addTable(0, colwidth, ColValue, BorderSide.All, SECTION_TEXT_FONT, 2, True)

                Return MyReport.getReport

            Catch ex As Exception
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' Builds a project-level damage cost table, then, on a new page, a table for the
        ''' structures selected by ReturnListOfMaxCost.
        ''' </summary>
        Public Shared Function buildingDamageCostSummary(ByRef P3 As Project3D_Deep) As XtraReport

            Try
                Dim MyReport As New XtraReportBuilder
                MyReport.addLine(SECTION_TITLE_LEFT, "Building Damage Cost Assessment Summary", SECTION_TITLE_FONT)

                'insert the table... . 
                Dim ColValue(,) As String = MOD_Buildings.Building.GenerateDamageMaxSummaryTableOne(P3.BuildingDamageSummary, P3.GeneralInfo, True)
                ' When the summary generator returns Nothing, the first table and its caption are
                ' skipped, and the report can still go on to the structures table.
                If ColValue IsNot Nothing Then
                    Dim colwidth(ColValue.GetUpperBound(0)) As Integer
                    Call ArraySetVal(colwidth, 100)
                    ' The first column is widened to 300, and the others are 100 each.
                    colwidth(0) = 300
                    'main table
                    MyReport.addLine(0, "Table: Estimated Cost Damage Summary for Full Project", TABLE_TITLE_FONT)
                    MyReport.addTable(0, colwidth, ColValue, BorderSide.All, SECTION_TEXT_FONT, 1, True)
                End If

                'get the most expensive structures... 
                If P3.ExtrudedStructures.Count > 0 Then
                    ' The page break is added as soon as any extruded structure exists, before it
                    ' is known whether the selection below returns anything.
                    MyReport.addPageBreak()

                    ' ReturnListOfMaxCost is passed the structures and 25, and its integer list is
                    ' passed together with the same structures to the table generator below.
                    Dim MaxCostStructures As List(Of Integer) = ExtrudedStructure.ReturnListOfMaxCost(P3.ExtrudedStructures, 25)
                    ' If the selection is empty, neither the caption nor the table is added, so
                    ' the page break added above stands on its own.
                    If MaxCostStructures.Count > 0 Then
                        Dim ColValue2(,) As String = ExtrudedStructure.GenerateDamageSummaryTableListOfBuildings(P3.ExtrudedStructures, MaxCostStructures, P3.GeneralInfo, P3.DEEP_COST(0))
                        Dim colwidth2(ColValue2.GetUpperBound(0)) As Integer
                        Call ArraySetVal(colwidth2, 100)
                        ' The widths follow ColValue2's first dimension: 300 for the first column
                        ' and 100 for the rest.
                        colwidth2(0) = 300
                        'main table
                        MyReport.addLine(0, "Table: Damage Cost Summary for Most Critical Structures", TABLE_TITLE_FONT)
                        MyReport.addTable(0, colwidth2, ColValue2, BorderSide.All, TABLE_FONT, 2, True)
                    End If
                End If

                ' Returns the report with whichever of the two tables were produced.
                Return MyReport.getReport
            Catch ex As Exception
                Return Nothing
            End Try

        End Function
#End Region

    End Class


End Module
End Namespace
