' Builds DevExpress report fragments for a site's tiltmeters, load cells and crack meters, either
' as stacked graph images or as bordered tables. Each graph method sets up one
' CorrelationValuePicker per chart and lets SensorGraphGenerator fill it from MyS.Sensors, using a
' numeric chart selector. It then captures the ZedGraph control as an image and draws it onto a
' TemplateWidth-wide bitmap, with a running top offset that stacks the charts vertically. Each
' finished bitmap becomes one image in an XtraReportBuilder, whose report is returned. Table
' methods take a string grid from SensorCollection, give each column a fixed width, and add a
' title line followed by the table.
Imports MathNet.Numerics
Imports Network
Imports DeepEx2014.DXF
Imports DevExpress.XtraReports.UI
Imports ZedGraph
Imports gc = System.GC
Imports System.Math
Imports DevExpress.DXperience.Demos
Imports GeometryLibNet
Imports MathNet.Numerics.Interpolation
Imports DevExpress.XtraPrinting
Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Module Reports

    Partial Class SubReport



        ''' <summary>
        ''' Produces up to four bitmaps: combined tilt with temperature, A-axis with B-axis, change
        ''' direction, and a 3D vector angle chart. The fourth is built only when some tilt
        ''' collection is a TiltMeter4D_3D instrument. IncludeAll is passed unchanged to each
        ''' generator call.
        ''' </summary>
        Public Shared Function InsertTiltMeterGraphs(ByVal IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim MyBuild As New XtraReportBuilder
            ' Each bitmap is TemplateWidth wide and 870 tall, and the two charts stacked on it
            ' share that height.
            Dim b1 As New Bitmap(TemplateWidth, 870)
            Dim g1 As Graphics = Graphics.FromImage(b1)

            Dim mywidth As Integer = TemplateWidth - 100

            Dim e1 As New System.Drawing.Printing.PrintPageEventArgs(g1, New Rectangle(0, 0, mywidth, 350), New Rectangle(0, 0, mywidth, 350), Nothing)

            ' Vertical drawing offset into the current bitmap. It starts at 0 and is set back to 0
            ' before the second, third and vector bitmaps are drawn.
            Dim top As Integer

            Dim b2 As New Bitmap(TemplateWidth, 870)
            Dim g2 As Graphics = Graphics.FromImage(b2)

            Dim b3 As New Bitmap(TemplateWidth, 870)
            Dim g3 As Graphics = Graphics.FromImage(b3)

            ' The pickers are created before Try so that the Finally block can dispose them
            ' whichever way the method exits.
            Dim g As New correlationControl.CorrelationValuePicker()
            Dim g5 As New correlationControl.CorrelationValuePicker()
            Dim g01 As New correlationControl.CorrelationValuePicker()
            Dim g02 As New correlationControl.CorrelationValuePicker()
            Dim g4 As New correlationControl.CorrelationValuePicker()


            Try

                ' Each graph control is made gap pixels shorter than its picker, so a 500-tall
                ' picker holds a 490-tall control.
                Dim gap As Integer = 10

                Dim myb As Image

                g.Height = 500
                g.Width = TemplateWidth
                g.GraphControl.Height = g.Height - gap
                ' The control is 50 pixels narrower than the template width.
                g.GraphControl.Width = TemplateWidth - 50


                g.BorderStyle = BorderStyle.None

                g.GraphControl.GraphPane.Border.Color = Color.White
                g.GraphControl.GraphPane.Border.IsVisible = False

                ' The integer argument selects which chart the generator builds. Here 2 goes with
                ' the combined a-b title, while 3, 4 and 5 below go with the A-axis, B-axis and
                ' direction titles.
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateTiltMeterGraphs(MyS.Sensors, 2, g, False, IncludeAll)
                ' The title is assigned after the generator call and before the image is captured.
                g.GraphTitle = "Tiltmeters: Combined Change in Tilt a-b (deg)"

                ' The border settings are applied again after the generator call and before
                ' capture. The captured image therefore uses them even if the generator changed
                ' them.
                g.GraphControl.GraphPane.Border.IsVisible = False
                g.BorderStyle = BorderStyle.None
                g.GraphControl.GraphPane.Border.Color = Color.White

                ' The captured image is drawn and then disposed straight away, so only bitmap b1
                ' keeps the pixels.
                myb = g.GraphControl.GetImage()

                ' Clearing to white gives the bitmap an opaque background before any chart is
                ' drawn on it.
                g1.Clear(Color.White)
                g1.DrawImage(myb, 0, top)
                myb.Dispose()

                ' The next chart starts 50 pixels above the bottom of this picker. For example, 0
                ' + 500 - 50 = 450, so the temperature chart is drawn at y = 450.
                top = top + g.Height - 50


                g4.Height = 450
                g4.Width = TemplateWidth
                g4.GraphControl.Height = g4.Height - gap
                g4.GraphControl.Width = TemplateWidth - 50
                g4.BorderStyle = BorderStyle.None
                g4.GraphControl.GraphPane.Border.Color = Color.White
                g4.GraphControl.GraphPane.Border.IsVisible = False
                ' Only the temperature chart has its legend hidden here; the first chart's legend
                ' setting is left as the generator made it.
                g4.GraphControl.GraphPane.Legend.IsVisible = False

                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateTiltMeterGraphs(MyS.Sensors, 1, g4, False, IncludeAll)
                g4.GraphTitle = "Tiltmeters: Temperature Change"

                g4.GraphControl.GraphPane.Border.IsVisible = False
                g4.BorderStyle = BorderStyle.None
                g4.GraphControl.GraphPane.Border.Color = Color.White

                Dim MyB4 As Image = g4.GraphControl.GetImage()
                g1.DrawImage(MyB4, 0, top)
                MyB4.Dispose()
                top = top + g4.Height


                ' b1 is handed to the builder and is not disposed in this method; only its
                ' Graphics g1 is disposed, in Finally.
                MyBuild.addImage(0, b1)

                ' Reset so that the second bitmap's first chart starts at its top edge.
                top = 0

                'Second Image

                g01.Height = 450
                ' This uses the same layout as the first bitmap, but both charts come from
                ' 450-tall pickers.
                g01.Width = TemplateWidth
                g01.GraphControl.Height = g01.Height - gap
                g01.GraphControl.Width = TemplateWidth - 50
                g01.BorderStyle = BorderStyle.None
                g01.GraphControl.GraphPane.Border.Color = Color.White
                g01.GraphControl.GraphPane.Border.IsVisible = False
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateTiltMeterGraphs(MyS.Sensors, 3, g01, False, IncludeAll)
                g01.GraphTitle = "Tiltmeters: Change in Tilt A-Axis (deg)"

                g01.GraphControl.GraphPane.Border.IsVisible = False
                g01.BorderStyle = BorderStyle.None
                g01.GraphControl.GraphPane.Border.Color = Color.White

                Dim MyB01 As Image = g01.GraphControl.GetImage()
                g2.DrawImage(MyB01, 0, top)
                MyB01.Dispose()

                ' 0 + 450 - 50 = 400, so the B-axis chart is drawn at y = 400 on b2.
                top = top + g01.Height - 50

                g02.Height = 450
                g02.Width = TemplateWidth
                g02.GraphControl.Height = g02.Height - gap
                g02.GraphControl.Width = TemplateWidth - 50
                g02.BorderStyle = BorderStyle.None
                g02.GraphControl.GraphPane.Border.Color = Color.White
                g02.GraphControl.GraphPane.Border.IsVisible = False
                g02.GraphControl.GraphPane.Legend.IsVisible = False

                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateTiltMeterGraphs(MyS.Sensors, 4, g02, False, IncludeAll)
                g02.GraphTitle = "Tiltmeters: Change in Tilt B-Axis (deg)"

                g02.GraphControl.GraphPane.Border.IsVisible = False
                g02.BorderStyle = BorderStyle.None
                g02.GraphControl.GraphPane.Border.Color = Color.White

                Dim MyB02 As Image = g02.GraphControl.GetImage()
                g2.DrawImage(MyB02, 0, top)
                MyB02.Dispose()

                top = top + g02.Height

                MyBuild.addImage(0, b2)


                g3.Clear(Color.White)

                top = 0

                'THIRD IMAGE

                g5.Height = 750
                ' The direction chart fills the third bitmap alone: a 750-tall picker gives a
                ' 740-tall control on an 870-tall bitmap.
                g5.Width = TemplateWidth
                g5.GraphControl.Height = g5.Height - gap
                g5.GraphControl.Width = TemplateWidth - 50
                g5.BorderStyle = BorderStyle.None
                g5.GraphControl.GraphPane.Border.Color = Color.White
                g5.GraphControl.GraphPane.Border.IsVisible = False


                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateTiltMeterGraphs(MyS.Sensors, 5, g5, False, IncludeAll)
                g5.GraphTitle = "Tiltmeters: Change Direction (deg)"

                g5.GraphControl.GraphPane.Border.IsVisible = False
                g5.BorderStyle = BorderStyle.None
                ' Unlike the temperature and B-axis charts, this chart has its legend shown
                ' explicitly.
                g5.GraphControl.GraphPane.Legend.IsVisible = True
                g5.GraphControl.GraphPane.Border.Color = Color.White

                Dim MyB5 As Image = g5.GraphControl.GetImage()
                g3.DrawImage(MyB5, 0, top)
                MyB5.Dispose()
                top = top + g5.Height - 50

                MyBuild.addImage(0, b3)

                ' Set when at least one tilt collection is a TiltMeter4D_3D instrument; it decides
                ' whether the vector bitmap is built.
                Dim DoVector As Boolean = False

                ' The scan stops at the first match through Exit For. An empty sensor list, or no
                ' match, leaves DoVector False, and the report then ends with three images.
                For Each sc As MOD_TiltMeter.SensorCollection In MyS.Sensors

                    ' Both conditions must hold: the collection must have the Tilt general type
                    ' and its instrument type must be TiltMeter4D_3D.
                    If sc.GeneralType = MOD_TiltMeter.GeneralType.Tilt Then

                        If sc.YieldPointInstrumentType = MOD_TiltMeter.YieldPointInstrumentTypes.TiltMeter4D_3D Then
                            DoVector = True
                            Exit For
                        End If

                    End If

                Next

                If DoVector = True Then 'do vector change graph.

                    ' Created only when the vector chart is needed, and disposed at the end of
                    ' this block rather than in Finally.
                    Dim g0 As New correlationControl.CorrelationValuePicker()

                    gap = 10

                    g0.Height = 600
                    g0.Width = TemplateWidth
                    g0.GraphControl.Height = g0.Height - gap
                    g0.GraphControl.Width = TemplateWidth - 50


                    g0.BorderStyle = BorderStyle.None

                    g0.GraphControl.GraphPane.Border.Color = Color.White
                    g0.GraphControl.GraphPane.Border.IsVisible = False

                    Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateTiltMeterGraphs(MyS.Sensors, 2, g0, False, IncludeAll)
                    g0.GraphTitle = "Tiltmeters: Vector Angle Change 3D (deg)"

                    g0.GraphControl.GraphPane.Border.IsVisible = False
                    g0.BorderStyle = BorderStyle.None
                    g0.GraphControl.GraphPane.Border.Color = Color.White

                    Dim my0 As Image = g0.GraphControl.GetImage()

                    ' This bitmap is 800 tall and holds a single chart from a 600-tall picker. Its
                    ' Graphics is disposed right after drawing because it is local to this block.
                    Dim b0 As New Bitmap(TemplateWidth, 800)
                    Dim g00 As Graphics = Graphics.FromImage(b0)
                    g00.Clear(Color.White)

                    top = 0

                    g00.DrawImage(my0, 0, top)
                    my0.Dispose()
                    g00.Dispose()

                    MyBuild.addImage(0, b0)
                    g0.Dispose()

                End If


                ' This is reached only if every step above succeeded. Any exception inside Try
                ' returns Nothing instead, and Finally still disposes the Graphics objects and
                ' pickers.
                Return MyBuild.getReport


            Catch ex As Exception
                Return Nothing
            Finally
                ' Only the Graphics wrappers and the pickers are disposed here; the bitmaps are
                ' not disposed.
                g1.Dispose()
                g2.Dispose()
                g3.Dispose()
                g.Dispose()
                g5.Dispose()
                g01.Dispose()
                g02.Dispose()
                g4.Dispose()
            End Try


        End Function

        ''' <summary>
        ''' Builds one titled table of tiltmeter results. IncludeAll is not read; the grid is
        ''' generated from MyS.Sensors alone.
        ''' </summary>
        Public Shared Function InsertTiltMeterTables(ByVal IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As DevExpress.XtraReports.UI.XtraReport

            Dim MyBuild As New XtraReportBuilder

            Try

                'do spreadsheet here...

                Dim MyTable As String(,) = MOD_TiltMeter.SensorCollection.GenerateTable_Tiltimeters(MyS.Sensors)

                ' GetUpperBound(0) is the last index of the first dimension, which is treated as
                ' the column index. For example, a first dimension of 6 entries gives col = 5 and
                ' a six-element widths array.
                Dim col As Int32 = MyTable.GetUpperBound(0)
                Dim widths As Integer() = New Integer(col) {}
                For i As Integer = 0 To col
                    ' Each column is 80 wide, so six columns take 480 in total; the load cell and
                    ' crack meter tables use 100.
                    widths(i) = 80
                Next

                ' The section heading sits at SECTION_TITLE_LEFT, is 600 wide and is underlined by
                ' a bottom border of width 2. It is added to the builder before the table.
                Dim MyValue As DevExpress.XtraReports.UI.XRLabel = MyBuild.addLine(SECTION_TITLE_LEFT, 600, "TILTMETER TABLE RESULTS", SECTION_TITLE_FONT)
                MyValue.Borders = BorderSide.Bottom
                MyValue.BorderWidth = 2
                ' The table is placed at left 0 with borders on all sides of the cells.
                MyBuild.addTable(0, widths, MyTable, BorderSide.All, TABLE_FONT, 1, True)

                Return MyBuild.getReport

            Catch ex As Exception
                ' Any failure makes the method return Nothing rather than a partial report. This
                ' includes a Nothing grid, which makes GetUpperBound throw.
                Return Nothing
            End Try

        End Function

        'LoadCell

        Public Shared Function InsertLoadCellGraphs(ByVal IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As DevExpress.XtraReports.UI.XtraReport
            ' Load cell graphs fit on a single bitmap: the force chart (selector 6) at y = 0 and
            ' the temperature chart (selector 1) at 500 - 50 = 450.
            Dim MyBuild As New XtraReportBuilder
            Dim b1 As New Bitmap(TemplateWidth, 870)
            Dim g1 As Graphics = Graphics.FromImage(b1)

            Dim mywidth As Integer = TemplateWidth - 100

            Dim e1 As New System.Drawing.Printing.PrintPageEventArgs(g1, New Rectangle(0, 0, mywidth, 350), New Rectangle(0, 0, mywidth, 350), Nothing)

            Dim top As Integer

            Dim g As New correlationControl.CorrelationValuePicker()
            Dim g4 As New correlationControl.CorrelationValuePicker()

            Try

                Dim gap As Integer = 10

                Dim myb As Image

                g.Height = 500
                g.Width = TemplateWidth
                g.GraphControl.Height = g.Height - gap
                g.GraphControl.Width = TemplateWidth - 50


                g.BorderStyle = BorderStyle.None

                g.GraphControl.GraphPane.Border.Color = Color.White
                g.GraphControl.GraphPane.Border.IsVisible = False

                ' Selector 6 goes with the force title, while the temperature chart below uses
                ' selector 1, as the tiltmeter and crack meter temperature charts do.
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateLoadCellGraphs(MyS.Sensors, 6, g, False, IncludeAll)
                g.GraphTitle = "Load Cell Force"

                g.GraphControl.GraphPane.Border.IsVisible = False
                g.BorderStyle = BorderStyle.None
                g.GraphControl.GraphPane.Border.Color = Color.White

                myb = g.GraphControl.GetImage()

                g1.Clear(Color.White)
                g1.DrawImage(myb, 0, top)

                ' 0 + 500 - 50 = 450, so the temperature chart starts at y = 450 on the 870-tall
                ' bitmap.
                top = top + g.Height - 50


                g4.Height = 450
                g4.Width = TemplateWidth
                g4.GraphControl.Height = g4.Height - gap
                g4.GraphControl.Width = TemplateWidth - 50
                g4.BorderStyle = BorderStyle.None
                g4.GraphControl.GraphPane.Border.Color = Color.White
                g4.GraphControl.GraphPane.Border.IsVisible = False
                g4.GraphControl.GraphPane.Legend.IsVisible = False

                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateLoadCellGraphs(MyS.Sensors, 1, g4, False, IncludeAll)
                g4.GraphTitle = "Load Cell: Temperature Change"

                g4.GraphControl.GraphPane.Border.IsVisible = False
                g4.BorderStyle = BorderStyle.None
                g4.GraphControl.GraphPane.Border.Color = Color.White

                Dim MyB4 As Image = g4.GraphControl.GetImage()
                g1.DrawImage(MyB4, 0, top)
                top = top + g4.Height


                ' Only this one bitmap is added; no second or third bitmap is built for load
                ' cells.
                MyBuild.addImage(0, b1)


                Return MyBuild.getReport


            Catch ex As Exception
                Return Nothing
            End Try


        End Function

        ''' <summary>
        ''' Uses the same table layout as the tiltmeter version, with 100-wide columns and the load
        ''' cell grid from SensorCollection.
        ''' </summary>
        Public Shared Function InsertLoadCellTables(ByVal IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim MyBuild As New XtraReportBuilder

            Try

                'do spreadsheet here...

                Dim MyTable As String(,) = MOD_TiltMeter.SensorCollection.GenerateTable_LoadCells(MyS.Sensors)

                ' For a grid whose first dimension has upper bound 3, four widths of 100 are
                ' created, 400 in total.
                Dim col As Int32 = MyTable.GetUpperBound(0)
                Dim widths As Integer() = New Integer(col) {}
                For i As Integer = 0 To col
                    widths(i) = 100
                Next

                Dim MyValue As DevExpress.XtraReports.UI.XRLabel = MyBuild.addLine(SECTION_TITLE_LEFT, 600, "LOAD CELL TABLE RESULTS", SECTION_TITLE_FONT)
                MyValue.Borders = BorderSide.Bottom
                MyValue.BorderWidth = 2
                MyBuild.addTable(0, widths, MyTable, BorderSide.All, TABLE_FONT, 1, True)

                Return MyBuild.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        'CrackMeter

        Public Shared Function InsertCrackMeterGraphs(ByVal IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As DevExpress.XtraReports.UI.XtraReport
            ' Uses the same single-bitmap layout as the load cell graphs: the crack meter opening
            ' chart (selector 8) sits above a temperature chart (selector 1).
            Dim MyBuild As New XtraReportBuilder
            Dim b1 As New Bitmap(TemplateWidth, 870)
            Dim g1 As Graphics = Graphics.FromImage(b1)

            Dim mywidth As Integer = TemplateWidth - 100

            Dim e1 As New System.Drawing.Printing.PrintPageEventArgs(g1, New Rectangle(0, 0, mywidth, 350), New Rectangle(0, 0, mywidth, 350), Nothing)

            Dim top As Integer

            Dim g As New correlationControl.CorrelationValuePicker()
            Dim g4 As New correlationControl.CorrelationValuePicker()

            Try

                Dim gap As Integer = 10

                Dim myb As Image

                g.Height = 500
                g.Width = TemplateWidth
                g.GraphControl.Height = g.Height - gap
                g.GraphControl.Width = TemplateWidth - 50


                g.BorderStyle = BorderStyle.None

                g.GraphControl.GraphPane.Border.Color = Color.White
                g.GraphControl.GraphPane.Border.IsVisible = False

                ' Selector 8 goes with the opening title. The picker is sized before this call and
                ' captured after the border settings are applied again.
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateCrackMeterGraphs(MyS.Sensors, 8, g, False, IncludeAll)
                g.GraphTitle = "Crack meter opening"

                g.GraphControl.GraphPane.Border.IsVisible = False
                g.BorderStyle = BorderStyle.None
                g.GraphControl.GraphPane.Border.Color = Color.White

                myb = g.GraphControl.GetImage()

                g1.Clear(Color.White)
                g1.DrawImage(myb, 0, top)

                ' Places the temperature chart at y = 450, directly below the 500-tall opening
                ' chart minus the 50-pixel overlap.
                top = top + g.Height - 50


                g4.Height = 450
                g4.Width = TemplateWidth
                g4.GraphControl.Height = g4.Height - gap
                g4.GraphControl.Width = TemplateWidth - 50
                g4.BorderStyle = BorderStyle.None
                g4.GraphControl.GraphPane.Border.Color = Color.White
                g4.GraphControl.GraphPane.Border.IsVisible = False
                g4.GraphControl.GraphPane.Legend.IsVisible = False

                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateCrackMeterGraphs(MyS.Sensors, 1, g4, False, IncludeAll)
                g4.GraphTitle = "Crack meter: Temperature Change"

                g4.GraphControl.GraphPane.Border.IsVisible = False
                g4.BorderStyle = BorderStyle.None
                g4.GraphControl.GraphPane.Border.Color = Color.White

                Dim MyB4 As Image = g4.GraphControl.GetImage()
                g1.DrawImage(MyB4, 0, top)
                top = top + g4.Height


                ' b1 is the only bitmap added, so the returned report holds one image.
                MyBuild.addImage(0, b1)


                Return MyBuild.getReport


            Catch ex As Exception
                Return Nothing
            End Try


        End Function

        ''' <summary>
        ''' Builds the crack meter results grid, laid out like the load cell table with 100-wide
        ''' columns under its own section heading.
        ''' </summary>
        Public Shared Function InsertCrackMeterTables(ByVal IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim MyBuild As New XtraReportBuilder

            Try

                'do spreadsheet here...

                Dim MyTable As String(,) = MOD_TiltMeter.SensorCollection.GenerateTable_Crackmeters(MyS.Sensors)

                ' The first dimension's upper bound again sets the number of column widths, one
                ' more than col.
                Dim col As Int32 = MyTable.GetUpperBound(0)
                Dim widths As Integer() = New Integer(col) {}
                For i As Integer = 0 To col
                    widths(i) = 100
                Next

                Dim MyValue As DevExpress.XtraReports.UI.XRLabel = MyBuild.addLine(SECTION_TITLE_LEFT, 600, "CRACK METER TABLE RESULTS", SECTION_TITLE_FONT)
                MyValue.Borders = BorderSide.Bottom
                MyValue.BorderWidth = 2
                MyBuild.addTable(0, widths, MyTable, BorderSide.All, TABLE_FONT, 1, True)

                Return MyBuild.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function


    End Class


End Module
End Namespace
