' Builds the DevExpress report sections for a site's inclinometer monitoring. Each shared function
' creates its own XtraReportBuilder, adds a section title, tables and images to it, and returns
' the result of getReport. Graph sections render charts off screen in CorrelationValuePicker
' controls, capture each chart with GetImage, and draw the captures onto one Bitmap that becomes a
' single report image. Table sections let a Saite, Inclino, reading or SpiralCorrection fill a
' two-dimensional string array, and addTable lays that array out using a per-column width array.
' The site plan comes either from a DXF viewport or from the scaled plan image with its drawn
' overlays.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

        ''' <summary>
        ''' Composes one page image for zone iZone of inclinometer myI. The time graph is drawn at
        ''' the top, the time-rate graph halfway down, then the tube plan view and the site key
        ''' plan. Any exception makes the function return Nothing instead of a report.
        ''' </summary>
        Public Shared Function InsertInclinometerTimeGraph(ByVal myI As Inclino, ByRef Type As Integer, ByRef MyIndex As Integer, ByRef iZone As Integer, ByRef MyS As Saite) As XtraReport
            Dim MyDexXtraReportBuilder As New XtraReportBuilder
            Dim bmp As New Drawing.Bitmap(TemplateWidth, TemplateHeight)
            Dim g As Drawing.Graphics = Graphics.FromImage(bmp)

            Dim myWidth As Integer = TemplateWidth - 100
            Dim x As New Drawing.Printing.PrintPageEventArgs(g, New Rectangle(0, 0, myWidth, 350), New Rectangle(0, 0, myWidth, 350), Nothing)

            Dim GraphTime As New correlationControl.CorrelationValuePicker
            Dim GraphTimeRate As New correlationControl.CorrelationValuePicker
            Try
                ' The vertical offset of the second graph is half the template width. For example,
                ' with TemplateWidth 800 the 380-pixel time graph ends at y = 380 and the rate
                ' graph starts at y = 400.
                Dim ImageHeight As Integer = CInt(TemplateWidth / 2)
                GraphTime.GraphTitle = myI.Name
                GraphTimeRate.GraphTitle = myI.Name
                GraphTime.Height = 380
                GraphTime.Width = TemplateWidth

                GraphTime.GraphControl.Height = 380
                GraphTime.GraphControl.Width = myWidth

                GraphTimeRate.Height = 380
                GraphTimeRate.Width = TemplateWidth

                GraphTimeRate.GraphControl.Height = 600
                GraphTimeRate.GraphControl.Width = myWidth

                ' Both graphs take their series from the same zone object.
                ' PassElevationVsTimeGraphs runs on GraphTime after its zone graphs have been
                ' generated.
                InclinoGraphGenerator.GenerateTimeGraphsFromZone(GraphTime, myI.MyZones(iZone))
                myI.PassElevationVsTimeGraphs(GraphTime)

                InclinoGraphGenerator.GenerateTimeRateGraphsFromZone(GraphTimeRate, myI.MyZones(iZone))

                GraphTime.GraphControl.GraphPane.Border.IsVisible = False
                GraphTimeRate.GraphControl.GraphPane.Border.IsVisible = False

                ' Refresh is called before GetImage so the captured images include the generated
                ' data and the hidden borders.
                GraphTime.Refresh()
                GraphTimeRate.Refresh()
                Dim imgGraphTime As Drawing.Image = GraphTime.GraphControl.GetImage
                Dim imgGraphTimeRate As Drawing.Image = GraphTimeRate.GraphControl.GetImage


                ' The bitmap is cleared to white first so areas not covered by a graph print
                ' blank. Each captured image is disposed as soon as it has been drawn.
                g.Clear(Color.White)
                g.DrawImage(imgGraphTime, 0, 0)
                g.DrawImage(imgGraphTimeRate, 0, ImageHeight)
                imgGraphTime.Dispose()
                imgGraphTimeRate.Dispose()

                'Draw the plan view (top right)
                PlotTube(g, CInt(myI.alpha), True, 25, TubeSpot, myI, 1)

                'Draw the key plan

                Dim myText As String

                ' The key plan is drawn at 150, 650 with MyIndex passed through. Any failure while
                ' drawing it is swallowed, so the page is still produced without the key plan.
                If (MyS.MyKeyPlan IsNot Nothing) Then
                    Try
                        MyS.MyKeyPlan.DrawMyKeyImage(g, MyS, 1, True, 150, 650, True, MyIndex, False, MyS.myPrefs)
                    Catch ex As Exception
                    End Try
                End If

                myText = SiteMasterLangFile.lstr(300)
                If myI.MyZones(iZone).IncludeAll = False Then
                    myText = myText & vbCrLf & SiteMasterLangFile.lstr(301) & myI.MyZones(iZone).Ztop & SiteMasterLangFile.lstr(302) & myI.MyZones(iZone).Zbot
                End If

                'Build Report
                MyDexXtraReportBuilder.addImage(0, bmp)
                Return MyDexXtraReportBuilder.getReport
            Catch ex As Exception
                Return Nothing
            Finally
                ' The Graphics is disposed on both the success path and the error path. The bitmap
                ' itself stays alive because the builder holds it.
                g.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Adds a titled summary table, then the time graph for the site's inclinometers, then a
        ''' strip of small graphs for the inclinometers listed as critical. Because i is ByRef and
        ''' is reused as the loop counter below, the caller's variable changes whenever a critical
        ''' list exists.
        ''' </summary>
        Public Shared Function InsertSummaryTableSaite(ByRef i As Integer, ByRef MyS As Saite) As XtraReport
            Dim x As Drawing.Image
            Dim MyDexXtraReportBuilder As New XtraReportBuilder
            Dim bmp As New Drawing.Bitmap(TemplateWidth, 450)
            Dim g As Drawing.Graphics = Graphics.FromImage(bmp)

            Dim myWidth As Integer = TemplateWidth - 100
            Dim p As New Drawing.Printing.PrintPageEventArgs(g, New Rectangle(0, 0, myWidth, 350), New Rectangle(0, 0, myWidth, 350), Nothing)
            Dim myCrit As Integer()

            'Insert Summary Table
            Dim TableWidths(11) As Integer
            Dim MyText(,) As String

            Dim i1 As Integer
            ' The twelve column widths start at 50, then columns 0, 1 and 3 are widened. That
            ' gives 70 + 60 + 50 + 110 + 8 × 50 = 690, the same width as the critical-graph strip.
            For i1 = 0 To 11 Step 1
                TableWidths(i1) = 50
            Next i1
            TableWidths(0) = 70
            TableWidths(1) = 60
            TableWidths(3) = 110

            Dim MySectionTitle As XRLabel = MyDexXtraReportBuilder.addLine(SECTION_TITLE_LEFT, 600, SiteMasterLangFile.lstr(26), SECTION_TITLE_FONT)
            MySectionTitle.Borders = BorderSide.Bottom
            MySectionTitle.BorderWidth = 2

            ' GenerateSummaryTable fills MyText in place, so the array is only valid after this
            ' call.
            MyS.GenerateSummaryTable(MyText, True, True, True)

            MyDexXtraReportBuilder.addTable(0, TableWidths, MyText, BorderSide.Left Or BorderSide.Right Or BorderSide.Top Or BorderSide.Bottom, TABLE_FONT, 1, True)


            'Insert the time rate graph
            Dim GraphRate As New correlationControl.CorrelationValuePicker
            GraphRate.GraphTitle = SiteMasterLangFile.lstr(13)
            GraphRate.Height = 450
            GraphRate.Width = TemplateWidth

            GraphRate.GraphControl.Height = 450
            GraphRate.GraphControl.Width = TemplateWidth - 50

            GraphRate.BorderStyle = System.Windows.Forms.BorderStyle.None
            GraphRate.GraphControl.GraphPane.Border.IsVisible = False

            ' The time graph is captured into the 450-pixel-high bitmap at the origin. The
            ' Graphics is released before the bitmap is added, because a new bitmap and Graphics
            ' are created later for the critical graphs.
            MOD_InclinoGraphController.InclinoGraphGenerator.GenerateTimeGraphsForInclinometersZone(GraphRate, MyS.Inclinometers, 0, 5)
            x = GraphRate.GraphControl.GetImage
            g.DrawImage(x, 0, 0)
            x.Dispose()
            g.Dispose()

            'Insert the specific graphs 
            MyDexXtraReportBuilder.addImage(0, bmp)

            ' myCrit is filled in place with indexes into MyS.Inclinometers. If it stays Nothing,
            ' no critical-graph strip is added, and entries below zero are skipped in the loop.
            MyS.GenerateCriticalInclinometerList(5, MyS.Inclinometers, 0, myCrit, 2)

            If myCrit Is Nothing = False Then
                ' One FontSpec object is assigned to both axis titles of the reused graph control.
                Dim NameFontspec As New ZedGraph.FontSpec("Arial", 16, Color.Black, False, False, False)

                bmp = New Drawing.Bitmap(690, 225)
                g = Graphics.FromImage(bmp)
                Dim myGraph As New correlationControl.CorrelationValuePicker

                'change the font
                myGraph.GraphControl.GraphPane.YAxis.Title.FontSpec = NameFontspec
                myGraph.GraphControl.GraphPane.XAxis.Title.FontSpec = NameFontspec

                ' This is the horizontal pitch between critical graphs. For example, TemplateWidth
                ' 800 gives myWidth 700 and dwidth = 175 + 75 = 250, so graph i is drawn at x = i
                ' × 250 with zoom factor 0.7.
                Dim dwidth As Integer = CInt(myWidth / 4 + 75)
                For i = 0 To myCrit.GetUpperBound(0)
                    ' A single control is reused for every critical inclinometer, so its title and
                    ' sizes are set again on each pass.
                    If myCrit(i) >= 0 Then

                        myGraph.GraphTitle = MyS.Inclinometers(myCrit(i)).Name
                        myGraph.Height = 300
                        myGraph.Width = CInt(myWidth / 4)

                        myGraph.GraphControl.Height = 300
                        myGraph.GraphControl.Width = CInt(myWidth / 4)

                        myGraph.BorderStyle = System.Windows.Forms.BorderStyle.None
                        myGraph.GraphControl.GraphPane.Border.IsVisible = False
                        InclinoGraphGenerator.GenerateGraphsAA_ROT(myGraph, MyS.Inclinometers(myCrit(i)), MyS.myPrefs)

                        ' The sizes are applied again after GenerateGraphsAA_ROT and before the
                        ' legend, font and Refresh changes that precede the capture.
                        myGraph.Height = 300
                        myGraph.Width = CInt(myWidth / 4)

                        myGraph.GraphControl.Height = 300
                        myGraph.GraphControl.Width = CInt(myWidth / 4)

                        myGraph.GraphControl.GraphPane.Legend.IsVisible = False
                        myGraph.GraphControl.GraphPane.IsFontsScaled = False


                        ' Only the graph at position 0 gets doubled axis steps, which halves the
                        ' number of major and minor ticks on its X axis. If myCrit(0) is negative,
                        ' this adjustment never happens.
                        If i = 0 Then
                            myGraph.GraphControl.GraphPane.XAxis.Scale.MajorStep *= 2
                            myGraph.GraphControl.GraphPane.XAxis.Scale.MinorStep *= 2
                        End If

                        myGraph.GraphControl.Font = New Font("Arial", 24, FontStyle.Regular)

                        myGraph.Refresh()

                        Dim xFull As Drawing.Image = myGraph.GraphControl.GetImage
                        ZoomImage(0.7, xFull, g, i * dwidth, 0)
                        xFull.Dispose()
                    End If
                Next
                g.Dispose()
                MyDexXtraReportBuilder.addImage(0, bmp)
            End If
            Return MyDexXtraReportBuilder.getReport
        End Function

        ''' <summary>
        ''' Adds a titled site plan image and returns Nothing on any exception. The plan is rendered
        ''' 800 pixels wide and TemplateWidth high, then rotated 270 degrees, so it enters the
        ''' report TemplateWidth wide and 800 high.
        ''' </summary>
        Public Shared Function InsertPlanMonitoring(ByRef i As Integer, ByRef MyS As Saite) As XtraReport
            Try

                'Insert Plan View
                Dim MyDexXtraReportBuilder As New XtraReportBuilder
                Dim pHt As Integer = TemplateWidth
                Dim pWd As Integer = 800
                Dim bmp As New Drawing.Bitmap(pWd, pHt)

                Dim MySectionTitle As XRLabel = MyDexXtraReportBuilder.addLine(SECTION_TITLE_LEFT, 600, "Plan view of site", SECTION_TITLE_FONT)
                MySectionTitle.Borders = BorderSide.Bottom
                MySectionTitle.BorderWidth = 2

                ' The bitmap created above is replaced by whichever branch runs. DXF plans come
                ' from a named viewport; other plans come from the plan image with overlays.
                If MyS.MySitePlan.ImageIsDXF Then
                    bmp = getPlanDxfImage(MyS, pWd, pHt)
                Else
                    bmp = ReturnPlanBMP_Saite(pHt, pWd, MyS)
                End If
                bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
                MyDexXtraReportBuilder.addImage(0, bmp)

                Return MyDexXtraReportBuilder.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Renders the named project viewport, "exportViewport" by default, at the requested pixel
        ''' size through the site's drState.parentProject.
        ''' </summary>
        Public Shared Function getPlanDxfImage(ByRef MyS As Saite, pixelWidth As Integer, pixelHeight As Integer, Optional viewportName As String = "exportViewport") As Bitmap
            Dim bmp As Bitmap = MyS.drState.parentProject.getViewportBitmap(MyS.drState.parentProject.getViewportByName(viewportName), pixelWidth, pixelHeight)
            Return bmp
        End Function

        Public Shared Function ReturnPlanBMP_Saite(ByRef H As Integer, ByRef W As Integer, ByRef MyS As Saite) As Bitmap
            '    Function used to generate a plan view of a site from a site class variable rather than the 
            '    currently selected site.
            '    H is the height of the image to be returned
            '    W is the Width of the image to be returned

            Dim bMap As New Drawing.Bitmap(W, H)
            Dim g As Drawing.Graphics = Graphics.FromImage(bMap)

            ' MyScale is the plan scale multiplied by the smaller of the height and width fit
            ' ratios, so the image fits both dimensions. For example, with H 800, W 600, a 1600 ×
            ' 1000 image and Scale 2, the ratios are 0.5 and 0.6, giving MyScale 1.0 and rescale
            ' 0.5.
            Dim MyScale As Double = MyS.MySitePlan.Scale * Math.Min(H / MyS.MySitePlan.ImageTemp.Height, W / MyS.MySitePlan.ImageTemp.Width)
            Dim rescale As Double = MyScale / MyS.MySitePlan.Scale

            ' The background plan image is drawn first at the fit ratio, and DrawMyPlanImage then
            ' draws its overlays on top at MyScale, so this order must be kept.
            ZoomImage(rescale, MyS.MySitePlan.ImageTemp, g, 0, 0)

            MyS.MySitePlan.DrawMyPlanImage(g, MyS, MyScale, False, 0, 0, False, True, True, False, Nothing, MyS.myPrefs)
            g.Dispose()
            Return bMap

        End Function

        ''' <summary>
        ''' Adds a title naming the inclinometer, a line describing zone i, and the zone table. The
        ''' table uses eleven columns of width 50, except column 1, which is 60.
        ''' </summary>
        Public Shared Function InsertZoneTable(ByRef MyI As Inclino, ByRef i As Integer) As XtraReport
            Dim MyDexXtraReportBuilder As New XtraReportBuilder
            Dim bmp As New Drawing.Bitmap(TemplateWidth, 350)

            Dim myWidth As Integer = TemplateWidth - 100
            Dim g As Drawing.Graphics = Graphics.FromImage(bmp)
            Dim xx As New Drawing.Printing.PrintPageEventArgs(g, New Rectangle(0, 0, myWidth, 350), New Rectangle(0, 0, myWidth, 350), Nothing)
            Dim myString As String
            Dim myTables(10) As Integer
            Dim i1 As Integer
            For i1 = 0 To myTables.GetUpperBound(0) Step 1
                myTables(i1) = 50
            Next i1
            myTables(1) = 60
            Dim myStr(,) As String

            Dim MySectionTitle As XRLabel = MyDexXtraReportBuilder.addLine(SECTION_TITLE_LEFT, 600, SiteMasterLangFile.lstr(18) & MyI.Name & SiteMasterLangFile.lstr(19), SECTION_TITLE_FONT)
            MySectionTitle.Borders = BorderSide.Bottom
            MySectionTitle.BorderWidth = 2

            ' The language string chosen by the SECTION_TEXT_HEIGHT index is followed by the zone
            ' number. Then comes either the all-depths text or the Ztop and Zbot limits.
            myString = SiteMasterLangFile.lstr(SECTION_TEXT_HEIGHT) & i
            If MyI.MyZones(i).IncludeAll Then
                myString = myString & SiteMasterLangFile.lstr(15)
            Else
                myString = myString & SiteMasterLangFile.lstr(16) & MyI.MyZones(i).Ztop & SiteMasterLangFile.lstr(17) & MyI.MyZones(i).Zbot
            End If

            MyDexXtraReportBuilder.addLine(0, myString, SECTION_TEXT_FONT)

            ' GenerateTableZone fills myStr in place for zone i before the table is added.
            MyI.GenerateTableZone(myStr, i)

            MyDexXtraReportBuilder.addTable(0, myTables, myStr, BorderSide.Left Or BorderSide.Right Or BorderSide.Top Or BorderSide.Bottom, TABLE_FONT, 2, False)
            Return MyDexXtraReportBuilder.getReport
        End Function

        ''' <summary>
        ''' Adds a title and a date line for one reading of MyI, followed by that reading's table.
        ''' When findLastReading is True, i is replaced by the last index of Readings, so the
        ''' requested index is ignored.
        ''' </summary>
        Public Shared Function InsertReadingTable(ByRef MyI As Inclino, ByVal i As Integer, ByRef findLastReading As Boolean) As XtraReport
            Dim MyDexXtraReportBuilder As New XtraReportBuilder
            Dim bmp As New Drawing.Bitmap(TemplateWidth, 350)
            Dim g As Drawing.Graphics = Graphics.FromImage(bmp)

            Dim myWidth As Integer = TemplateWidth - 100
            Dim j As New Drawing.Printing.PrintPageEventArgs(g, New Rectangle(0, 0, myWidth, 350), New Rectangle(0, 0, myWidth, 350), Nothing)

            Dim myString As String
            Dim myTables(10) As Integer
            Dim i1 As Integer
            For i1 = 0 To myTables.GetUpperBound(0) Step 1
                myTables(i1) = 40
            Next i1
            myTables(1) = 60
            Dim myStr(,) As String

            If findLastReading Then
                i = MyI.Readings.GetUpperBound(0)
            End If
            ' The same date string appears both in the section title and in the text line below
            ' it.
            myString = SiteMasterLangFile.lstr(20) & MyI.Readings(i).MyDate.Date.ToString

            Dim MySectionTitle As XRLabel = MyDexXtraReportBuilder.addLine(SECTION_TITLE_LEFT, 600, SiteMasterLangFile.lstr(21) & MyI.Name & myString, SECTION_TITLE_FONT)
            MySectionTitle.Borders = BorderSide.Bottom
            MySectionTitle.BorderWidth = 2

            MyDexXtraReportBuilder.addLine(0, myString, SECTION_TEXT_FONT)

            ' The reading builds its own table, and the inclinometer's CheckSumsInDXunits flag is
            ' passed through to it.
            MyI.Readings(i).GenerateTable(myStr, MyI.CheckSumsInDXunits)
            MyDexXtraReportBuilder.addTable(0, myTables, myStr, BorderSide.Left Or BorderSide.Right Or BorderSide.Top Or BorderSide.Bottom, TABLE_FONT, 2, False)

            Return MyDexXtraReportBuilder.getReport
        End Function

        ''' <summary>
        ''' Copies the text of a reading's data file into the report, one addLine per file line, in
        ''' the table font. If Readings or the chosen reading is Nothing, the function exits early
        ''' and returns Nothing. Any runtime error jumps to RunError, which closes the file and also
        ''' returns Nothing.
        ''' </summary>
        Public Shared Function InsertInclRawFile(ByRef MyI As Inclino, ByVal i As Integer, ByVal OptGetLastIndex As Boolean) As XtraReport
            On Error GoTo RunError

            Dim MyDexXtraReportBuilder As New XtraReportBuilder
            Dim MySectionTitle As XRLabel = MyDexXtraReportBuilder.addLine(SECTION_TITLE_LEFT, 600, SiteMasterLangFile.lstr(22) & MyI.Name, SECTION_TITLE_FONT)
            MySectionTitle.Borders = BorderSide.Bottom
            MySectionTitle.BorderWidth = 2

            Dim myStr As String

            If MyI.Readings Is Nothing Then
                Exit Function
            End If

            If OptGetLastIndex Then
                i = MyI.Readings.GetUpperBound(0)
            End If

            If MyI.Readings(i) Is Nothing Then
                Exit Function
            End If
            ' File number 103 is closed before opening so a handle left open under that number
            ' does not block the FileOpen.
            FileClose(103)

            FileOpen(103, MyI.Readings(i).MyDataFile, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            While (Not EOF(103))
                myStr = LineInput(103)
                MyDexXtraReportBuilder.addLine(0, myStr, TABLE_FONT)
            End While
            FileClose(103)

            Return MyDexXtraReportBuilder.getReport


' Reached only through On Error. The file number is released before exiting, so the caller
' receives Nothing rather than a partial report.
RunError:
            FileClose(103)
            Exit Function

        End Function

        ''' <summary>
        ''' Adds a titled table for a spiral correction using four columns of width 60. The probe
        ''' and operator lines appear only when those fields are non-empty. The relative-azimuth
        ''' note appears only when IsRelative is set and a probe is named, with the probe appended
        ''' to the note.
        ''' </summary>
        Public Shared Function InsertSpiralCorrectionTable(ByRef MyI As SpiralCorrection, ByVal i As Integer) As XtraReport
            Dim MyDexXtraReportBuilder As New XtraReportBuilder
            Dim bmp As New Drawing.Bitmap(TemplateWidth, 350)
            Dim g As Drawing.Graphics = Graphics.FromImage(bmp)


            Dim myWidth As Integer = TemplateWidth - 100
            Dim j As New Drawing.Printing.PrintPageEventArgs(g, New Rectangle(0, 0, myWidth, 350), New Rectangle(0, 0, myWidth, 350), Nothing)

            Dim myString As String
            Dim myTables(3) As Integer
            Dim i1 As Integer
            For i1 = 0 To myTables.GetUpperBound(0) Step 1
                myTables(i1) = 60
            Next i1
            myTables(1) = 60
            Dim myStr(,) As String

            myString = SiteMasterLangFile.lstr(20) & MyI.MyDate.Date.ToString

            Dim MySectionTitle As XRLabel = MyDexXtraReportBuilder.addLine(SECTION_TITLE_LEFT, 600, SiteMasterLangFile.lstr(21) & MyI.Name & myString, SECTION_TITLE_FONT)
            MySectionTitle.Borders = BorderSide.Bottom
            MySectionTitle.BorderWidth = 2

            MyDexXtraReportBuilder.addLine(0, myString, SECTION_TEXT_FONT)

            If MyI.Probe <> "" Then MyDexXtraReportBuilder.addLine(0, "Probe: " & MyI.Probe, SECTION_TEXT_FONT)
            If MyI.ReadBy <> "" Then MyDexXtraReportBuilder.addLine(0, "Operator: " & MyI.ReadBy, SECTION_TEXT_FONT)
            If MyI.IsRelative Then
                If MyI.Probe <> "" Then MyDexXtraReportBuilder.addLine(0, "Readings are relative to actual azimuth at top." & MyI.Probe, SECTION_TEXT_FONT)
            End If

            ' GenerateTable fills myStr in place, and the array is then laid out with the four
            ' 60-wide columns.
            MyI.GenerateTable(myStr)
            MyDexXtraReportBuilder.addTable(0, myTables, myStr, BorderSide.Left Or BorderSide.Right Or BorderSide.Top Or BorderSide.Bottom, TABLE_FONT, 2, False)

            Return MyDexXtraReportBuilder.getReport
        End Function


    End Class


End Module
End Namespace
