' Builds DevExpress report sections from the monitoring data held in a Saite object. Each Shared
' function creates its own XtraReportBuilder, adds either a bitmap rendered off screen (sensor
' graphs, topo point report pages, a map) or a string table, and returns getReport. On any
' exception it returns Nothing instead. The aggregating functions call the single-section ones and
' embed each non-Nothing result with addSubreport, usually followed by a page break.
' InsertMonitoringSummaryReport ties several of these together into one monitoring summary.
Imports DeepEx2.Monitoring
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DeepEX2014.Frms
Imports DeepEX2014.MOD_3D_Project
Imports DeepEX2014.MOD_TopoPointReportGen
Imports DeepEX2014.MOD_TopoPointReportTemplate
Imports DeepEX2014.MOD_TiltMeter
Imports DeepEX2014.MODprojectInfo
Imports DeepEX2014.MOD_DesignSectionClass
Imports DeepEX2014.MOD_WindReportHeader
Imports DeepEX2014.MOD_DxfMaker
Imports DeepEX2014.MOD_DrawDeepEX2D
Imports DeepEX2014.MOD_InclinoViewer
Imports DeepEX2014.MOD_SENSOR_GRAPHS
Imports DeepEX2014.MOD_Numerical_Modeling
Imports DeepEX2014.MOD_ReportHelperFunctions

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport


        ''' <summary>
        ''' Renders two water level graphs, one passed 16 and one passed 17 in
        ''' UpdateWaterLevelGraphs, into one shared bitmap, stacked top to bottom, and adds it as a
        ''' single image. Any exception gives Nothing. Finally disposes the Graphics and both
        ''' pickers on every path, but the bitmap is not disposed here because the report holds it.
        ''' </summary>
        Public Shared Function InsertWaterLevelGraphs(ByVal IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim RG As XtraReportBuilder = New XtraReportBuilder()
            ' The bitmap height of 890 holds both graph images stacked vertically.
            Dim Mybit As New Bitmap(TemplateWidth, 890)
            Dim MyG As Graphics = Graphics.FromImage(Mybit)
            Dim Mypea As New Printing.PrintPageEventArgs(MyG, New Rectangle(0, 0, TemplateWidth - 100, 350), New Rectangle(0, 0, TemplateWidth - 100, 350), Nothing)
            ' totDepth starts at the Integer default of 0, so the first graph is drawn at the top
            ' edge and later graphs are placed by advancing this offset.
            Dim totDepth As Integer
            Dim myG1 As New CorrelationControl.CorrelationValuePicker
            Dim myG2 As New CorrelationControl.CorrelationValuePicker
            Try
                Dim mypadding As Integer = 10
                myG1.Height = 500
                myG1.Width = TemplateWidth
                myG1.GraphControl.Height = myG1.Height - mypadding
                myG1.GraphControl.Width = TemplateWidth - 50
                myG1.BorderStyle = BorderStyle.None
                myG1.GraphControl.GraphPane.Border.Color = Drawing.Color.White
                myG1.GraphControl.GraphPane.Border.IsVisible = False
                MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateWaterLevelGraphs(MyS.Sensors, 16, myG1, False, IncludeAll)
                myG1.GraphTitle = "Water Level-Piezometer Sensors: Water Level vs. Date"
                myG1.GraphControl.GraphPane.Border.IsVisible = False
                myG1.BorderStyle = BorderStyle.None
                myG1.GraphControl.GraphPane.Border.Color = Drawing.Color.White
                ' GetImage renders the graph control into a separate image, which is disposed once
                ' its pixels are copied into the shared bitmap.
                Dim myim1 As Drawing.Image = myG1.GraphControl.GetImage()
                ' Clears the bitmap to white once, before the first draw, so any area the graph
                ' images do not cover prints white.
                MyG.Clear(Color.White)
                MyG.DrawImage(Image:=myim1, x:=0, y:=totDepth)
                myim1.Dispose()
                ' Advances by 500 - 50 = 450. The second graph therefore starts 40 pixels above
                ' the bottom of the first 490-pixel graph control. With its 440-pixel control it
                ' ends at 450 + 440 = 890, the bitmap height, if each image matches its control
                ' size.
                totDepth = totDepth + myG1.Height - 50


                myG2.Height = 450
                myG2.Width = TemplateWidth
                myG2.GraphControl.Height = myG2.Height - mypadding
                myG2.GraphControl.Width = TemplateWidth - 50
                myG2.BorderStyle = BorderStyle.None
                myG2.GraphControl.GraphPane.Border.Color = Drawing.Color.White
                myG2.GraphControl.GraphPane.Border.IsVisible = False
                ' Only the second graph has its legend hidden.
                myG2.GraphControl.GraphPane.Legend.IsVisible = False
                Dim Startx As DateTime = DateTime.Now

                MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateWaterLevelGraphs(MyS.Sensors, 17, myG2, False, IncludeAll)
                myG2.GraphTitle = "Water Level-Piezometer Sensors: Water Level Change vs. Date"

                myG2.GraphControl.GraphPane.Border.IsVisible = False
                myG2.BorderStyle = BorderStyle.None
                myG2.GraphControl.GraphPane.Border.Color = Drawing.Color.White
                Dim myim2 As Drawing.Image = myG2.GraphControl.GetImage()
                MyG.DrawImage(Image:=myim2, x:=0, y:=totDepth)
                myim2.Dispose()
                totDepth = totDepth + myG2.Height

                ' The whole composite bitmap goes into the report as one image at x 0.
                RG.addImage(0, Mybit)
                Return RG.getReport


            Catch ex As Exception
                Return Nothing
            Finally
                MyG.Dispose()
                myG1.Dispose()
                myG2.Dispose()
            End Try

        End Function

        ''' <summary>
        ''' Builds an underlined title and a table from GenerateTable_WaterLevel. GetUpperBound(0)
        ''' is the last index of the first dimension, used here as the column count minus one. Every
        ''' column is 80 wide except column 4, which is 120. For example, an upper bound of 6 gives
        ''' widths 80,80,80,80,120,80,80. Fewer than five columns makes the index 4 assignment
        ''' throw, so the function returns Nothing.
        ''' </summary>
        Public Shared Function Insert3D_WaterLevelTables(ByVal IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim rg1 As XtraReportBuilder = New XtraReportBuilder()
            Try
                Dim MyData(,) As String = SensorCollection.GenerateTable_WaterLevel(MyS.Sensors)
                Dim ncols As Integer = MyData.GetUpperBound(0)
                Dim itabwidth(ncols) As Integer
                For i As Integer = 0 To ncols
                    itabwidth(i) = 80
                Next
                itabwidth(4) = 120
                ' The title is underlined by giving the label a bottom border of width 2.
                Dim myl As XRLabel = rg1.addLine(SECTION_TITLE_LEFT, 600, "WATER LEVEL-PIEZOMETER SENSOR TABLE RESULTS", SECTION_TITLE_FONT)
                myl.Borders = BorderSide.Bottom
                myl.BorderWidth = 2
                rg1.addTable(0, itabwidth, MyData, BorderSide.All, TABLE_FONT, 1, True)
                Return rg1.getReport
            Catch ex As Exception
                Return Nothing
            End Try


        End Function

        ''' <summary>
        ''' Builds the all-sensor summary table using the current time as its reference date and no
        ''' include filter. Columns default to 55 wide, and columns 0 to 6 get their own widths. The
        ''' table needs an upper bound of at least 6, meaning seven columns, or the width
        ''' assignments throw and Nothing is returned.
        ''' </summary>
        Public Shared Function InsertSummarySensorsTables(ByVal IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim RG1 As XtraReportBuilder = New XtraReportBuilder()
            Try
                Dim Mydata(,) As String


                Dim ListToFilterIncludes As List(Of Integer) = Nothing
                Dim Startx As DateTime = DateTime.Now


                Mydata = SensorCollection.GenerateSummaryTable_AllSensors(MyS.Sensors, Startx, False, 0, ListToFilterIncludes)

                Dim ncols As Integer = Mydata.GetUpperBound(0)
                Dim itabwidth(ncols) As Integer
                For i As Integer = 0 To ncols
                    itabwidth(i) = 55
                Next
                itabwidth(0) = 90
                itabwidth(1) = 50
                itabwidth(2) = 40
                itabwidth(3) = 80
                itabwidth(4) = 80
                itabwidth(6) = 60
                itabwidth(5) = 130
                Dim myl As XRLabel = RG1.addLine(SECTION_TITLE_LEFT, 600, "SUMMARY OF ALL SENSOR MONITORING", SECTION_TITLE_FONT)
                myl.Borders = BorderSide.Bottom
                myl.BorderWidth = 2

                ' The summary uses the smaller font, unlike the water level table's TABLE_FONT.
                RG1.addTable(0, itabwidth, Mydata, BorderSide.All, MyFontSmall, 2, False)
                Return RG1.getReport
            Catch ex As Exception
                Return Nothing
            End Try

        End Function


        ''' <summary>
        ''' Renders every topo report instance of the site in order. An instance that yields Nothing
        ''' is skipped without a page break. Every included instance is followed by a page break,
        ''' including the last one. An exception in the loop discards all instances and returns
        ''' Nothing.
        ''' </summary>
        Public Shared Function InsertTopoPointReportInstances(
                        ByRef MyS As MOD_InclinoViewer.Saite,
                        ByVal MyDate1 As Date, ByVal MyDate2 As Date, ByRef OptAllDates As Boolean, ByRef MyI As ProjectInformation) As DevExpress.XtraReports.UI.XtraReport

            Try
                Dim rg As XtraReportBuilder = New XtraReportBuilder
                For Each trep In MyS.TopoReportInstances
                    Dim RepX As XtraReport = Nothing
                    RepX = InsertTopoPointReportInstance(trep, MyS, MyDate1, MyDate2, OptAllDates, MyI)
                    If (RepX IsNot Nothing) Then
                        rg.addSubreport(0, RepX)
                        rg.addPageBreak()
                    End If
                Next
                Return rg.getReport
            Catch ex As Exception
                Return Nothing

            End Try

        End Function
        ''' <summary>
        ''' Looks up the monitoring group and the template by their tags, and both must be found or
        ''' Nothing is returned. The page is drawn into a bitmap of template width by the template's
        ''' ReportHeight and added as one image.
        ''' </summary>
        Public Shared Function InsertTopoPointReportInstance(
                        ByRef trep As TopoPointReportInstance,
                        ByRef MyS As MOD_InclinoViewer.Saite,
                        ByRef MyDate1 As Date, ByRef MyDate2 As Date, ByRef OptAllDates As Boolean,
                        ByRef MyI As ProjectInformation) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim rg As XtraReportBuilder = New XtraReportBuilder

                Dim P2 As DeepEx2.Monitoring.TopoMonitoring = MyS.ReturnTopoMonitoringGroupFromTag(trep.MonitoringGroupTag)
                Dim Templ As TopoPointReportTemplate = TopoPointReportTemplate.GetTemplateByTag(trep.UsesTemplateTag, MyS.TopoReportTemplates)
                If (P2 IsNot Nothing And Templ IsNot Nothing) Then
                    Dim myBit As New Bitmap(TemplateWidth, Templ.ReportHeight)
                    Dim myG As Graphics = Graphics.FromImage(myBit)
                    Dim distUnits As String = "in"
                    Dim conv As Double = 12
                    Dim distUnitsDec As Integer = 4
                    ' A UnitSystem above 1 switches from inches, factor 12 and 4 decimals, to
                    ' millimetres, factor 1000 and 1 decimal. The factor and decimals are passed
                    ' to the generator along with the unit label.
                    If MyI.UnitSystem > 1 Then
                        conv = 1000
                        distUnits = "mm"
                        distUnitsDec = 1
                    End If
                    ' Template pictures are read from a _TOPOTEMPLATES folder under the site's
                    ' file directory.
                    Dim PicPath As String = MyS.MyFileDir & "\_TOPOTEMPLATES\"

                    TopoPointReportGenerator.GenerateInstanceReport(myG, Templ, trep, P2, MyDate1, MyDate2, OptAllDates, distUnits, PicPath, conv, distUnitsDec, MyS.TopoAlertLimitSets)
                    ' The Graphics is released before the bitmap is handed to the builder, once
                    ' all drawing on it has finished.
                    myG.Dispose()
                    rg.addImage(0, myBit)

                    Return rg.getReport
                End If
                Return Nothing
            Catch ex As Exception
                Return Nothing

            End Try

        End Function
        ''' <summary>
        ''' The guard clauses return Nothing when the site is Nothing or has no topo groups, so the
        ''' loop only runs with at least one group. Tables are numbered in collection order. For
        ''' example, the third group gets the title "Table T3: Topo monitoring results group "
        ''' followed by its name. Each table is followed by a page break.
        ''' </summary>
        Public Shared Function InsertTopoGroupsTableReports(ByRef MyS As MOD_InclinoViewer.Saite) As DevExpress.XtraReports.UI.XtraReport
            If (MyS Is Nothing) Then Return Nothing
            If (MyS.TopoMonitoringGroups Is Nothing) Then Return Nothing
            If (MyS.TopoMonitoringGroups.Count = 0) Then Return Nothing
            Try
                Dim rg As XtraReportBuilder = New XtraReportBuilder

                Dim i As Integer = 0
                Dim MyTableTitle As String
                For Each p In MyS.TopoMonitoringGroups
                    i = i + 1
                    MyTableTitle = "Table T" & CStr(i) & ": Topo monitoring results group " & p.Name
                    rg.addSubreport(0, InsertTopoGroupTableReport(p, MyS, MyTableTitle))
                    rg.addPageBreak()
                Next

                Return rg.getReport
            Catch ex As Exception
                Return Nothing

            End Try

        End Function
        ''' <summary>
        ''' Tables use width 60 for each column and 80 for the last column. A Nothing table from
        ''' GenerateTable gives Nothing. An empty title skips the heading line.
        ''' </summary>
        Public Shared Function InsertTopoGroupTableReport(ByRef o As DeepEx2.Monitoring.TopoMonitoring, ByRef MyS As MOD_InclinoViewer.Saite, ByRef MyTableTitle As String) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim rg As XtraReportBuilder = New XtraReportBuilder
                Dim MyData(,) As String = MOD_TopoPointReportGen.TopoPointReportGenerator.GenerateTable(o, MyS)
                If MyData Is Nothing Then Return Nothing
                Dim itabwidth(MyData.GetUpperBound(0)) As Integer
                Mod_Math.ArraySetVal(itabwidth, 60)
                itabwidth(MyData.GetUpperBound(0)) = 80
                If MyTableTitle <> "" Then rg.addLine(0, MyTableTitle, TABLE_TITLE_FONT)
                rg.addTable(0, itabwidth, MyData, BorderSide.All, TABLE_FONT, 1, False)
                Return rg.getReport
            Catch ex As Exception
                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Sections are added in a fixed order. The map comes first, only for a GMP map source and
        ''' followed by a page break. Then come the inclinometer summary, the sensor summary with a
        ''' page break, and the topo group tables. Sensors and TopoMonitoringGroups are read without
        ''' a Nothing check, so a Nothing collection throws and the whole summary becomes Nothing.
        ''' </summary>
        Public Shared Function InsertMonitoringSummaryReport(ByRef MyS As MOD_InclinoViewer.Saite, ByRef P3 As Project3D_Deep) As DevExpress.XtraReports.UI.XtraReport
            'This will insert tilt, piezometer, strain and monitoring sketch at the end of the report.
            Try
                Dim rg As XtraReportBuilder = New XtraReportBuilder
                Dim MyTitle As String = "Monitoring Summary"
                'includeing a common map for the monitoring sketches
                If (P3.MapRef.MapSourceType = TopoMapType.GMP) Then
                    Dim MapRg As XtraReport = InsertMonitoringMap(MyS, P3)
                    If (MapRg IsNot Nothing) Then
                        rg.addSubreport(0, MapRg)
                        rg.addPageBreak()
                    End If
                End If


                ' The GoTo skips the inclinometer table when the array is Nothing or empty, which
                ' gives an upper bound of -1.
                If MyS.Inclinometers Is Nothing Then GoTo CHECKSENSORS
                If MyS.Inclinometers.GetUpperBound(0) < 0 Then GoTo CHECKSENSORS
                Dim RG1 As XtraReport = InsertSummaryTableSaite(0, MyS)
                If (RG1 IsNot Nothing) Then rg.addSubreport(0, RG1)

CHECKSENSORS:
                ' Sensors.Count only needs to be above zero here. IncludeAll is passed as False,
                ' although InsertSummarySensorsTables does not read it.
                If MyS.Sensors.Count > 0 Then
                    Dim mrg = InsertSummarySensorsTables(False, MyS)
                    If mrg IsNot Nothing Then
                        rg.addSubreport(0, mrg)

                        rg.addPageBreak()
                    End If
                End If

                ' InsertTopoGroupsTableReports repeats this check and returns Nothing for no
                ' groups, which the following IsNot Nothing test handles.
                If MyS.TopoMonitoringGroups.Count > 0 Then
                    Dim mrg = InsertTopoGroupsTableReports(MyS)
                    If mrg IsNot Nothing Then
                        rg.addSubreport(0, mrg)
                    End If
                End If

                Return rg.getReport
            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Draws a map of the monitoring items when the map source is GMP and returns Nothing for
        ''' any other source. If the map tool reports it did not draw, or has no background image,
        ''' the report is still returned but has no image.
        ''' </summary>
        Public Shared Function InsertMonitoringMap(ByRef MyS As MOD_InclinoViewer.Saite, ByRef P3 As Project3D_Deep) As DevExpress.XtraReports.UI.XtraReport
            Dim rg As XtraReportBuilder = New XtraReportBuilder
            Try
                If (P3.MapRef.MapSourceType = TopoMapType.GMP) Then
                    ' This starting value of 19 is replaced by the computed zoom before it is
                    ' used.
                    Dim gmpDist As Double = 19
                    'ensure the zoom distance is appropriate given the length of the section.


                    Dim AvgP As Dpoint = TopoPointReportGenerator.AverageProjectLocation(MyS, P3)
                    ' Only sensors are shown. Contours, their legends, inclinometers and limited
                    ' topo points are turned off, and small items are still drawn.
                    Dim MyOpt As SensorFilterOptions = New SensorFilterOptions
                    MyOpt.Opts.ShowContourLegends = False
                    MyOpt.Opts.ShowContours = False
                    MyOpt.Opts.ShowInclinometers = False
                    MyOpt.Opts.ShowLimitedTopoPoints = False
                    MyOpt.Opts.DoNotShowWhenTooSmall = False
                    MyOpt.Opts.ShowSensors = True
                    Dim mybit As New Bitmap(TemplateWidth, TemplateHeight)
                    Dim MaxDist As Double = TopoPointReportGenerator.MaxDistanceBetweenItems(MyS, P3, AvgP)
                    ' The zoom comes from the largest distance between the average project
                    ' location and the monitoring items, scaled to the template width, so widely
                    ' spread items get a wider view.
                    gmpDist = TopoPointReportGenerator.ReturnGMPzoomScaleFromDistance(MaxDist, P3.GeneralInfo, TemplateWidth)
                    Dim MyG As Graphics = Graphics.FromImage(mybit)
                    Dim FRMmap As FRM_GMAPtool = New FRM_GMAPtool(TemplateHeight, TemplateWidth, gmpDist, AvgP, False, MyOpt, MaxDist)
                    If (FRMmap.IsDrawn) Then
                        If (FRMmap.imgBack IsNot Nothing) Then
                            MyG.DrawImage(Image:=FRMmap.imgBack, x:=0, y:=0)
                            rg.addImage(0, mybit)
                        End If
                    End If
                    ' The map tool is disposed only after its background image has been copied
                    ' into the bitmap.
                    FRMmap.Dispose()
                    MyG.Dispose()
                Else
                    Return Nothing
                End If


                Return rg.getReport
            Catch ex As Exception
                Return Nothing
            End Try

        End Function


        ''' <summary>
        ''' Collects stage sketches for design sections that are included in the report, not linked
        ''' to another section, and have monitoring connections. Each such section is passed its
        ''' stage count and the site.
        ''' </summary>
        Public Shared Function stageSketchesWithMonitoringProject(ByRef tempL As ReportTemplate,
                                                       ByRef P3 As Project3D_Deep,
                                                       ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim rg1 As XtraReportBuilder = New XtraReportBuilder()

            Try
                ' myDI counts every section, including skipped ones, so the index passed on
                ' matches the section's position in P3.DesignSections. For example, if the first
                ' section is excluded and the second is included, the second is passed index 1.
                Dim myDI As Integer = -1
                ' includeCount starts at -1, so a value of 0 or more after the loop means at least
                ' one sketch was added. If none were added the function returns Nothing rather
                ' than an empty report.
                Dim includeCount As Integer = -1
                For Each Di In P3.DesignSections
                    myDI = myDI + 1
                    If (Di.IncludeInReport) Then
                        If (Di.LinkToDesignSection = False) Then

                            If (Di.HasMonitoringConnections) Then
                                Dim nsec As Integer = Di.GetNumberOfStages()
                                Dim MyRG As XtraReport = stageSketchesWithMonitoring(myDI, tempL, Di, nsec, P3, MyS, True)
                                If MyRG IsNot Nothing Then
                                    rg1.addSubreport(0, MyRG)
                                    includeCount = includeCount + 1
                                End If
                            End If

                        End If
                    End If

                Next
                If includeCount >= 0 Then Return rg1.getReport

                Return Nothing

            Catch ex As Exception
                Return Nothing
            End Try

        End Function


    End Class

End Module
End Namespace
