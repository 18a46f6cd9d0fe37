' Builds standalone report sections for the pressure cell, extensometer, thermal string and 3D
' stress sensors of MyS.Sensors, with one graph method and one table method per sensor kind. Each
' graph method sizes two CorrelationValuePicker controls and has SensorGraphGenerator fill them.
' It then captures each graph as an image and stacks both images on one TemplateWidth × 870
' bitmap, which becomes the only content of a fresh XtraReportBuilder report. Each table method
' takes a string grid from SensorCollection, widens one column, and adds an underlined heading and
' the table to its own builder. No state is kept between calls, and every method returns Nothing
' if any step throws.
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports correlationControl


Namespace DEEPEX2014

Partial Module Reports

    Partial Public Class SubReport


        ''' <summary>
        ''' Returns a report with the water pressure plot stacked above the cable temperature plot
        ''' for the pressure cells in MyS.Sensors. IncludeAll is passed unchanged to both plot
        ''' calls. MyS is ByRef, but only its Sensors member is read and the reference is never
        ''' reassigned.
        ''' </summary>
        Public Shared Function InsertPressureCellGraphs(ByVal IncludeAll As Boolean,
                                                        ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim MyReportBldr As New XtraReportBuilder
            ' This is the shared canvas for both graphs: TemplateWidth wide and a fixed 870 pixels
            ' high. Anything drawn below row 870 falls outside it.
            Dim bmpPressureCells As New Bitmap(TemplateWidth, 870)
            ' The Graphics object draws onto the bitmap above and is released in Finally. The
            ' bitmap itself is not disposed there, because it is handed to addImage.
            Dim gfxPressureCells As Graphics = Graphics.FromImage(bmpPressureCells)
            Dim e As New Printing.PrintPageEventArgs(gfxPressureCells, New Rectangle(0, 0, TemplateWidth - 100, 350), New Rectangle(0, 0, TemplateWidth - 100, 350), Nothing)
            ' This is the vertical drawing cursor. As an Integer it starts at 0, so the first
            ' graph lands at the top edge of the bitmap.
            Dim yPosn As Integer
            ' Both pickers are created before Try so that Finally can dispose them whether
            ' plotting succeeds or throws.
            Dim PressureCellVsDateGraph As New CorrelationValuePicker
            Dim PressureCellsVsTempGraph As New CorrelationValuePicker
            Try

                ' The graph control is kept PADDING pixels shorter than its picker. For example, a
                ' 500-high picker gets a 490-high control.
                Dim PADDING As Integer = 10

                '########################################################################
                '########################################################################
                '# Report Page 1.........................................................
                '########################################################################
                '########################################################################

                PressureCellVsDateGraph.Height = 500
                ' The picker takes the full template width, and its graph control is 50 pixels
                ' narrower. With a TemplateWidth of 800, for example, the plotted image would be
                ' 750 wide and drawn from x = 0.
                PressureCellVsDateGraph.Width = TemplateWidth
                PressureCellVsDateGraph.GraphControl.Height = PressureCellVsDateGraph.Height - PADDING
                PressureCellVsDateGraph.GraphControl.Width = TemplateWidth - 50
                PressureCellVsDateGraph.BorderStyle = BorderStyle.None
                ' Borders are whitened and hidden before plotting so the pane starts without a
                ' frame.
                PressureCellVsDateGraph.GraphControl.GraphPane.Border.Color = Color.White
                PressureCellVsDateGraph.GraphControl.GraphPane.Border.IsVisible = False


                ' Fills the picker with the WaterPressure series for the sensor collection.
                ' IncludeAll is forwarded as given.
                SensorGraphGenerator.UpdatePressureCellGraphs(MyS.Sensors, _
                                                             SensorGraphGenerator.PressureCellPlots.WaterPressure, _
                                                             PressureCellVsDateGraph, _
                                                             False, _
                                                             IncludeAll)
                ' The title and border settings are applied again after the update call. This way
                ' they are in force when GetImage captures the pane, whatever the update call
                ' changed.
                PressureCellVsDateGraph.GraphTitle = "Pressure cell results"
                PressureCellVsDateGraph.GraphControl.GraphPane.Border.IsVisible = False
                PressureCellVsDateGraph.BorderStyle = BorderStyle.None
                PressureCellVsDateGraph.GraphControl.GraphPane.Border.Color = Color.White
                ' GetImage hands back a separate Image. It is disposed two lines later, once
                ' DrawImage has copied its pixels onto the bitmap.
                Dim imgPressureCellVsDateGraph As Image = PressureCellVsDateGraph.GraphControl.GetImage
                ' Clearing must come before the first DrawImage. It turns the new bitmap's default
                ' transparent pixels white, so the report shows a white background around the
                ' graphs; clearing later would erase the graph just drawn.
                gfxPressureCells.Clear(Color.White)
                gfxPressureCells.DrawImage(imgPressureCellVsDateGraph, 0, yPosn)
                imgPressureCellVsDateGraph.Dispose()
                ' The cursor advances by Height - 50, not by the full height. From 0 it moves to
                ' 500 - 50 = 450, so the second graph starts 50 pixels above the bottom of the
                ' first picker's slot.
                yPosn += PressureCellVsDateGraph.Height - 50
                '#######################################################################################################

                '#######################################################################################################
                PressureCellsVsTempGraph.Height = 450
                ' The second picker is 450 high, so its control is 450 - 10 = 440. Drawn at y =
                ' 450, its picker slot would reach row 900 of the 870-high bitmap.
                PressureCellsVsTempGraph.Width = TemplateWidth
                PressureCellsVsTempGraph.GraphControl.Height = PressureCellsVsTempGraph.Height - PADDING
                PressureCellsVsTempGraph.GraphControl.Width = TemplateWidth - 50
                PressureCellsVsTempGraph.BorderStyle = BorderStyle.None
                PressureCellsVsTempGraph.GraphControl.GraphPane.Border.Color = Color.White
                PressureCellsVsTempGraph.GraphControl.GraphPane.Border.IsVisible = False
                ' Only the temperature graph has its legend turned off; the first graph keeps its
                ' legend.
                PressureCellsVsTempGraph.GraphControl.GraphPane.Legend.IsVisible = False
                ' Same generator call as for the first graph, but it requests the CableTemperature
                ' plot instead of WaterPressure.
                SensorGraphGenerator.UpdatePressureCellGraphs(MyS.Sensors, _
                                                      SensorGraphGenerator.PressureCellPlots.CableTemperature, _
                                                       PressureCellsVsTempGraph, _
                                                     False, _
                                                       IncludeAll)
                ' As with the first graph, the title and borders are set after plotting so the
                ' captured image reflects them.
                PressureCellsVsTempGraph.GraphTitle = "Pressure cell: Temperature Change"
                PressureCellsVsTempGraph.GraphControl.GraphPane.Border.IsVisible = False
                PressureCellsVsTempGraph.BorderStyle = BorderStyle.None
                PressureCellsVsTempGraph.GraphControl.GraphPane.Border.Color = Color.White
                Dim imgPressureCellsTemp As Image = PressureCellsVsTempGraph.GraphControl.GetImage
                ' No Clear here, so the water pressure image drawn earlier stays on the canvas
                ' beneath and above this one.
                gfxPressureCells.DrawImage(imgPressureCellsTemp, 0, yPosn)
                imgPressureCellsTemp.Dispose()
                ' After this step yPosn is 450 + 450 = 900, the bottom of the second picker's
                ' slot.
                yPosn += PressureCellsVsTempGraph.Height
                '#######################################################################################################
                MyReportBldr.addImage(0, bmpPressureCells)

                ' getReport is called only after addImage, so the returned report contains the
                ' composed bitmap as a single image at horizontal offset 0.
                InsertPressureCellGraphs = MyReportBldr.getReport


            Catch ex As Exception
                ' Any exception during sizing, plotting, capture or drawing ends up here. Callers
                ' receive Nothing instead of a partial report and must check for it.
                InsertPressureCellGraphs = Nothing
            Finally
                ' Finally runs on both the success and the failure path. It releases the drawing
                ' surface and both pickers after their images have been copied.
                gfxPressureCells.Dispose()
                PressureCellVsDateGraph.Dispose()
                PressureCellsVsTempGraph.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Returns a report with an underlined heading followed by the pressure cell results table
        ''' built from MyS.Sensors. IncludeAll is accepted but is not passed to the table generator.
        ''' </summary>
        Public Shared Function InsertPressureCellTables(ByVal IncludeAll As Boolean,
                                                        ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim MyReportBldr As New XtraReportBuilder

            Try

                ' The grid comes back as a two-dimensional string array, which is passed as-is to
                ' addTable below.
                Dim tblPressureCells As String(,) = SensorCollection.GenerateTable_PressureCells(MyS.Sensors)

                ' GetUpperBound(0) is the highest index of the first dimension, which is used here
                ' as the last column index. It is not a count: an upper bound of 5 means six
                ' columns.
                Dim numColumns As Integer = tblPressureCells.GetUpperBound(0)

                ' VB sizes an array by its upper bound, so widthsArr has numColumns + 1 entries,
                ' giving one width per column index 0 to numColumns.
                Dim widthsArr(numColumns) As Integer
                ' Every column starts at 80 units. With an upper bound of 5, for example, this
                ' gives six widths of 80.
                For q As Integer = 0 To numColumns
                    widthsArr(q) = 80
                Next q

                ' The fourth column (index 3) is widened to 120. A grid whose first dimension has
                ' an upper bound below 3 makes this assignment throw, and the Catch then returns
                ' Nothing.
                widthsArr(3) = 120
                '########################################################################
                ' Header for the table
                Dim myLabel As XRLabel = MyReportBldr.addLine(SECTION_TITLE_LEFT, 600, "PRESSURE CELL TABLE RESULTS", SECTION_TITLE_FONT)
                ' A 2-unit bottom border on the heading label underlines the section title. The
                ' label is 600 wide and placed at SECTION_TITLE_LEFT.
                myLabel.Borders = BorderSide.Bottom
                myLabel.BorderWidth = 2
                '########################################################################
                ' Table of values
                MyReportBldr.addTable(0, widthsArr, tblPressureCells, BorderSide.All, TABLE_FONT, 1, True)


                ' The heading is added before the table, so it appears above it in the built
                ' report.
                InsertPressureCellTables = MyReportBldr.getReport

            Catch ex As Exception
                ' A failure in the grid generator, the width setup or the builder calls all lead
                ' to Nothing. There is no Finally because nothing here needs disposing.
                InsertPressureCellTables = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Works the same way as InsertPressureCellGraphs, but with extensometer data: a
        ''' displacement plot is drawn at the top of an 870-high bitmap and a cable temperature plot
        ''' beneath it. The bitmap becomes the only content of the returned report.
        ''' </summary>
        Public Shared Function InsertExtensometerMeterGraphs(ByVal IncludeAll As Boolean,
                                                            ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport


            Dim MyReportBldr As New XtraReportBuilder
            ' This is the canvas for both extensometer graphs, TemplateWidth by 870. The same
            ' height limit applies as for the pressure cell page.
            Dim bmpExt As New Bitmap(TemplateWidth, 870)
            Dim gfxExt As Graphics = Graphics.FromImage(bmpExt)
            Dim e As New Printing.PrintPageEventArgs(gfxExt, New Rectangle(0, 0, TemplateWidth - 100, 350), New Rectangle(0, 0, TemplateWidth - 100, 350), Nothing)
            ' The cursor starts at 0 as an Integer default, so the displacement graph is drawn at
            ' the top.
            Dim yPosn As Integer
            Dim ExtensometerDisplacementGraph As New CorrelationValuePicker
            Dim ExtensometerDisplacementGraph2 As New CorrelationValuePicker
            Try

                ' The control is kept 10 pixels shorter than its picker, so 500 becomes 490 and
                ' 450 becomes 440.
                Dim PADDING As Integer = 10

                '########################################################################
                '########################################################################
                '# Report Page 1.........................................................
                '# Exptensometer Displacements
                '########################################################################
                '########################################################################
                '# Size and add the displacments graph

                ExtensometerDisplacementGraph.Height = 500
                ExtensometerDisplacementGraph.Width = TemplateWidth
                ' The graph control is sized from the picker and TemplateWidth before any data is
                ' plotted, so the captured image takes these dimensions.
                ExtensometerDisplacementGraph.GraphControl.Height = ExtensometerDisplacementGraph.Height - PADDING
                ExtensometerDisplacementGraph.GraphControl.Width = TemplateWidth - 50
                ExtensometerDisplacementGraph.BorderStyle = BorderStyle.None
                ExtensometerDisplacementGraph.GraphControl.GraphPane.Border.Color = Color.White
                ExtensometerDisplacementGraph.GraphControl.GraphPane.Border.IsVisible = False


                ' Requests the Displacements view from the extensometer graph generator and
                ' forwards IncludeAll unchanged.
                SensorGraphGenerator.UpdateExtensometerGraphs(MyS.Sensors, _
                                                             SensorGraphGenerator.ExtensometerDisplayValues.Displacements, _
                                                             ExtensometerDisplacementGraph, _
                                                             False, _
                                                             IncludeAll)
                ' Title and borders are set again after plotting so the captured image shows the
                ' title and no frame.
                ExtensometerDisplacementGraph.GraphTitle = "Extensometer Displacements"
                ExtensometerDisplacementGraph.GraphControl.GraphPane.Border.IsVisible = False
                ExtensometerDisplacementGraph.BorderStyle = BorderStyle.None
                ExtensometerDisplacementGraph.GraphControl.GraphPane.Border.Color = Color.White
                Dim imgExtensometerDisplacementGraph As Image = ExtensometerDisplacementGraph.GraphControl.GetImage
                ' The white clear has to come before the first draw, which leaves the uncovered
                ' bitmap area white rather than transparent.
                gfxExt.Clear(Color.White)
                gfxExt.DrawImage(imgExtensometerDisplacementGraph, 0, yPosn)
                imgExtensometerDisplacementGraph.Dispose()
                ' This moves the cursor from 0 to 500 - 50 = 450, where the temperature graph will
                ' start.
                yPosn += ExtensometerDisplacementGraph.Height - 50
                '#######################################################################################################

                '#######################################################################################################
                ExtensometerDisplacementGraph2.Height = 450
                ExtensometerDisplacementGraph2.Width = TemplateWidth
                ExtensometerDisplacementGraph2.GraphControl.Height = ExtensometerDisplacementGraph2.Height - PADDING
                ExtensometerDisplacementGraph2.GraphControl.Width = TemplateWidth - 50
                ExtensometerDisplacementGraph2.BorderStyle = BorderStyle.None
                ExtensometerDisplacementGraph2.GraphControl.GraphPane.Border.Color = Color.White
                ExtensometerDisplacementGraph2.GraphControl.GraphPane.Border.IsVisible = False
                ' The legend is hidden only on this second, temperature graph.
                ExtensometerDisplacementGraph2.GraphControl.GraphPane.Legend.IsVisible = False
                ' This is the same generator as above, but with the CableTemperature display
                ' value.
                SensorGraphGenerator.UpdateExtensometerGraphs(MyS.Sensors, _
                                                      SensorGraphGenerator.ExtensometerDisplayValues.CableTemperature, _
                                                       ExtensometerDisplacementGraph2, _
                                                     False, _
                                                       IncludeAll)
                ExtensometerDisplacementGraph2.GraphTitle = "Extensometer: Temperature Change"
                ExtensometerDisplacementGraph2.GraphControl.GraphPane.Border.IsVisible = False
                ExtensometerDisplacementGraph2.BorderStyle = BorderStyle.None
                ExtensometerDisplacementGraph2.GraphControl.GraphPane.Border.Color = Color.White
                Dim imgExtensometerDisplacementGraph2 As Image = ExtensometerDisplacementGraph2.GraphControl.GetImage
                ' This draws below the displacement graph without clearing first, so both images
                ' end up on the same bitmap.
                gfxExt.DrawImage(imgExtensometerDisplacementGraph2, 0, yPosn)
                imgExtensometerDisplacementGraph2.Dispose()
                yPosn += ExtensometerDisplacementGraph2.Height
                '#######################################################################################################
                MyReportBldr.addImage(0, bmpExt)

                ' The report is taken from the builder only after the composed bitmap has been
                ' added at offset 0.
                InsertExtensometerMeterGraphs = MyReportBldr.getReport


            Catch ex As Exception
                ' Any exception returns Nothing, with no partial report.
                InsertExtensometerMeterGraphs = Nothing
            Finally
                ' The Graphics object and both pickers are disposed on every path. The bitmap is
                ' left alone because it was passed to addImage.
                gfxExt.Dispose()
                ExtensometerDisplacementGraph.Dispose()
                ExtensometerDisplacementGraph2.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Produces the extensometer results table under an underlined heading, with the same
        ''' column width rules as the pressure cell table.
        ''' </summary>
        Public Shared Function InsertExtensometerTables(ByVal IncludeAll As Boolean,
                                                            ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim MyReportBldr As New XtraReportBuilder

            Try

                ' The extensometer grid is taken from the sensor collection. IncludeAll is not
                ' forwarded here.
                Dim tblExtensometers As String(,) = SensorCollection.GenerateTable_ExtensometerCells(MyS.Sensors)

                ' This is the last index of the first dimension, not a count. An upper bound of 7
                ' would mean eight columns, each getting a width.
                Dim numColumns As Integer = tblExtensometers.GetUpperBound(0)

                Dim widthsArr(numColumns) As Integer
                For q As Integer = 0 To numColumns
                    widthsArr(q) = 80
                Next q

                ' Column index 3 gets 120 while the others stay at 80. Fewer than four columns
                ' makes this throw, and the method then returns Nothing.
                widthsArr(3) = 120
                '########################################################################
                ' Header for the table
                Dim myLabel As XRLabel = MyReportBldr.addLine(SECTION_TITLE_LEFT, 600, "EXTENSOMETER TABLE RESULTS", SECTION_TITLE_FONT)
                ' The bottom border of width 2 draws the underline beneath the heading.
                myLabel.Borders = BorderSide.Bottom
                myLabel.BorderWidth = 2
                '########################################################################
                ' Table of values
                MyReportBldr.addTable(0, widthsArr, tblExtensometers, BorderSide.All, TABLE_FONT, 1, True)


                ' Heading first, then table; the report keeps that top-to-bottom order.
                InsertExtensometerTables = MyReportBldr.getReport

            Catch ex As Exception
                InsertExtensometerTables = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Stacks two thermal string graphs on one 870-high bitmap: temperature against date on
        ''' top, and temperature against position for the moment of the call below it. The bitmap is
        ''' returned as a one-image report, or Nothing on failure.
        ''' </summary>
        Public Shared Function InsertThermalStringGraphs(ByVal IncludeAll As Boolean,
                                                        ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim MyReportBldr As New XtraReportBuilder
            ' This is the shared canvas for both thermal string graphs, TemplateWidth wide and 870
            ' high.
            Dim bmpThermal As New Bitmap(TemplateWidth, 870)
            Dim gfxThermal As Graphics = Graphics.FromImage(bmpThermal)
            Dim e As New Printing.PrintPageEventArgs(gfxThermal, New Rectangle(0, 0, TemplateWidth - 100, 350), New Rectangle(0, 0, TemplateWidth - 100, 350), Nothing)
            ' Starts at 0, so the date graph is drawn at the top edge.
            Dim yPosn As Integer
            Dim ThermalStringVsDateGraph As New CorrelationValuePicker
            Dim ThermalStringVsTemperatureGraph As New CorrelationValuePicker
            Try

                ' The graph controls are kept 10 pixels shorter than their pickers.
                Dim PADDING As Integer = 10

                '########################################################################
                '########################################################################
                '# Report Page 1.........................................................
                '########################################################################
                '########################################################################

                ThermalStringVsDateGraph.Height = 500
                ThermalStringVsDateGraph.Width = TemplateWidth
                ThermalStringVsDateGraph.GraphControl.Height = ThermalStringVsDateGraph.Height - PADDING
                ThermalStringVsDateGraph.GraphControl.Width = TemplateWidth - 50
                ThermalStringVsDateGraph.BorderStyle = BorderStyle.None
                ThermalStringVsDateGraph.GraphControl.GraphPane.Border.Color = Color.White
                ThermalStringVsDateGraph.GraphControl.GraphPane.Border.IsVisible = False


                ' The literal 0 is passed unchanged as the second argument, where the other graph
                ' methods pass a plot selector. IncludeAll is forwarded.
                SensorGraphGenerator.UpdateThermalStringVsDateGraphs(MyS.Sensors, _
                                                             0, _
                                                             ThermalStringVsDateGraph, _
                                                             False, _
                                                             IncludeAll)
                ' Setting the title and borders after the update call makes sure they appear in
                ' the captured image.
                ThermalStringVsDateGraph.GraphTitle = "Thermal Strings: Temperature vs. Date"
                ThermalStringVsDateGraph.GraphControl.GraphPane.Border.IsVisible = False
                ThermalStringVsDateGraph.BorderStyle = BorderStyle.None
                ThermalStringVsDateGraph.GraphControl.GraphPane.Border.Color = Color.White
                Dim imgThermalStringVsDateGraph As Image = ThermalStringVsDateGraph.GraphControl.GetImage
                ' The canvas is cleared to white once, before anything is drawn on it.
                gfxThermal.Clear(Color.White)
                gfxThermal.DrawImage(imgThermalStringVsDateGraph, 0, yPosn)
                imgThermalStringVsDateGraph.Dispose()
                ' The cursor moves from 0 to 500 - 50 = 450 for the position graph.
                yPosn += ThermalStringVsDateGraph.Height - 50
                '#######################################################################################################

                '#######################################################################################################
                ThermalStringVsTemperatureGraph.Height = 450
                ThermalStringVsTemperatureGraph.Width = TemplateWidth
                ThermalStringVsTemperatureGraph.GraphControl.Height = ThermalStringVsTemperatureGraph.Height - PADDING
                ThermalStringVsTemperatureGraph.GraphControl.Width = TemplateWidth - 50
                ThermalStringVsTemperatureGraph.BorderStyle = BorderStyle.None
                ThermalStringVsTemperatureGraph.GraphControl.GraphPane.Border.Color = Color.White
                ThermalStringVsTemperatureGraph.GraphControl.GraphPane.Border.IsVisible = False
                ' As in the other graph methods, only the second graph hides its legend.
                ThermalStringVsTemperatureGraph.GraphControl.GraphPane.Legend.IsVisible = False
                ' Date.Now is read once, and that single instant is the date the position plot is
                ' built for.
                Dim TempDate As Date = Date.Now
                ' Takes the same collection, the same literal 0 and the same IncludeAll as the
                ' date graph, plus TempDate.
                SensorGraphGenerator.UpdateThermalStringsGraphOnDate(MyS.Sensors,
                                                                     0,
                                                                     ThermalStringVsTemperatureGraph,
                                                                     TempDate,
                                                                     False,
                                                                     IncludeAll)
                ' The title describes the plot as the last readings, since the plot is built for
                ' the current time.
                ThermalStringVsTemperatureGraph.GraphTitle = "Thermal Strings: Temperature vs. Position Last Readings"
                ThermalStringVsTemperatureGraph.GraphControl.GraphPane.Border.IsVisible = False
                ThermalStringVsTemperatureGraph.BorderStyle = BorderStyle.None
                ThermalStringVsTemperatureGraph.GraphControl.GraphPane.Border.Color = Color.White
                Dim imgThermalStringVsTemporatureGraph As Image = ThermalStringVsTemperatureGraph.GraphControl.GetImage
                ' The position graph is drawn at y = 450, on top of the already drawn date graph,
                ' without clearing.
                gfxThermal.DrawImage(imgThermalStringVsTemporatureGraph, 0, yPosn)
                imgThermalStringVsTemporatureGraph.Dispose()
                yPosn += ThermalStringVsTemperatureGraph.Height
                '#######################################################################################################
                MyReportBldr.addImage(0, bmpThermal)

                ' The builder's report holds only the composed bitmap, placed at offset 0.
                InsertThermalStringGraphs = MyReportBldr.getReport


            Catch ex As Exception
                ' Any exception yields Nothing, so callers have to test for it.
                InsertThermalStringGraphs = Nothing
            Finally
                ' The Graphics object and both pickers are released on every path; the bitmap goes
                ' to the report builder.
                gfxThermal.Dispose()
                ThermalStringVsDateGraph.Dispose()
                ThermalStringVsTemperatureGraph.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Builds the thermal string results table under an underlined heading. Column widths
        ''' follow the same rule as the other tables, with column index 3 widened. IncludeALL is not
        ''' used by the table generator call.
        ''' </summary>
        Public Shared Function InstertThermalStringTables(ByVal IncludeALL As Boolean,
                                                            ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim MyReportBldr As New XtraReportBuilder

            Try

                ' The thermal string grid is generated from the sensor collection and used as-is.
                Dim tblThermalStrings As String(,) = SensorCollection.GenerateTable_ThermalStrings(MyS.Sensors)

                ' The upper bound of dimension 0 is the last column index, so widthsArr below gets
                ' one entry more than this value.
                Dim numColumns As Integer = tblThermalStrings.GetUpperBound(0)

                Dim widthsArr(numColumns) As Integer
                For q As Integer = 0 To numColumns
                    widthsArr(q) = 80
                Next q

                ' Column index 3 becomes 120 wide. If the grid has fewer than four columns, the
                ' exception is caught and the method returns Nothing.
                widthsArr(3) = 120
                '########################################################################
                ' Header for the table
                Dim myLabel As XRLabel = MyReportBldr.addLine(SECTION_TITLE_LEFT, 600, "THERMAL STRING TABLE RESULTS", SECTION_TITLE_FONT)
                ' This underlines the heading with a 2-unit bottom border.
                myLabel.Borders = BorderSide.Bottom
                myLabel.BorderWidth = 2
                '########################################################################
                ' Table of values
                MyReportBldr.addTable(0, widthsArr, tblThermalStrings, BorderSide.All, TABLE_FONT, 1, True)


                ' Assigning to the function name sets the return value; the report contains the
                ' heading and then the table.
                InstertThermalStringTables = MyReportBldr.getReport

            Catch ex As Exception
                InstertThermalStringTables = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Draws two 3D stress graphs of the Stress3D_SIGMAZ value on one 870-high bitmap: stress
        ''' against date above, and stress against position at the current time below. Returns the
        ''' bitmap as a one-image report, or Nothing if any step throws.
        ''' </summary>
        Public Shared Function Insert3D_StressGraphs(ByVal IncludeAll As Boolean,
                                                        ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim MyReportBldr As New XtraReportBuilder
            ' This is the canvas for both stress graphs, TemplateWidth by 870.
            Dim bmp3DStress As New Bitmap(TemplateWidth, 870)
            Dim gfx3DStress As Graphics = Graphics.FromImage(bmp3DStress)
            Dim e As New Printing.PrintPageEventArgs(gfx3DStress, New Rectangle(0, 0, TemplateWidth - 100, 350), New Rectangle(0, 0, TemplateWidth - 100, 350), Nothing)
            ' The cursor starts at 0, so the date graph sits at the top.
            Dim yPosn As Integer
            Dim Stress3DDate As New CorrelationValuePicker
            Dim Stress3DPosition As New CorrelationValuePicker
            Try

                ' The controls are kept 10 pixels shorter than their pickers, giving 490 and 440.
                Dim PADDING As Integer = 10

                '########################################################################
                '########################################################################
                '# Report Page 1.........................................................
                '########################################################################
                '########################################################################

                Stress3DDate.Height = 500
                Stress3DDate.Width = TemplateWidth
                Stress3DDate.GraphControl.Height = Stress3DDate.Height - PADDING
                Stress3DDate.GraphControl.Width = TemplateWidth - 50
                Stress3DDate.BorderStyle = BorderStyle.None
                Stress3DDate.GraphControl.GraphPane.Border.Color = Color.White
                Stress3DDate.GraphControl.GraphPane.Border.IsVisible = False


                ' Requests the Stress3D_SIGMAZ plot over time for the collection. The position
                ' graph below uses the same value, so both images show the same stress component.
                SensorGraphGenerator.Update3DStressMeterGraphs(MyS.Sensors,
                                                             SensorGraphGenerator.StressPlots.Stress3D_SIGMAZ,
                                                             Stress3DDate,
                                                             False,
                                                             IncludeAll)
                ' Title and borders are set again after plotting so they hold when the image is
                ' captured.
                Stress3DDate.GraphTitle = "3D Stress Sensors: Stress vs. Date"
                Stress3DDate.GraphControl.GraphPane.Border.IsVisible = False
                Stress3DDate.BorderStyle = BorderStyle.None
                Stress3DDate.GraphControl.GraphPane.Border.Color = Color.White
                Dim imgStress3DDate As Image = Stress3DDate.GraphControl.GetImage
                ' The canvas is cleared once, before the first draw, so uncovered areas come out
                ' white.
                gfx3DStress.Clear(Color.White)
                gfx3DStress.DrawImage(imgStress3DDate, 0, yPosn)
                imgStress3DDate.Dispose()
                ' The cursor advances from 0 to 450, where the position graph is drawn.
                yPosn += Stress3DDate.Height - 50
                '#######################################################################################################

                '#######################################################################################################
                Stress3DPosition.Height = 450
                Stress3DPosition.Width = TemplateWidth
                Stress3DPosition.GraphControl.Height = Stress3DPosition.Height - PADDING
                Stress3DPosition.GraphControl.Width = TemplateWidth - 50
                Stress3DPosition.BorderStyle = BorderStyle.None
                Stress3DPosition.GraphControl.GraphPane.Border.Color = Color.White
                Stress3DPosition.GraphControl.GraphPane.Border.IsVisible = False
                ' The legend is turned off for the position graph only.
                Stress3DPosition.GraphControl.GraphPane.Legend.IsVisible = False
                ' The current time is captured once and passed as the date for the position plot.
                Dim TempDate As Date = Date.Now
                ' The position plot gets the same plot selector and IncludeAll as the date graph,
                ' plus TempDate.
                SensorGraphGenerator.Update3DStressCollectionGraphsOnDate(MyS.Sensors,
                                                                     SensorGraphGenerator.StressPlots.Stress3D_SIGMAZ,
                                                                     Stress3DPosition,
                                                                     TempDate,
                                                                     False,
                                                                     IncludeAll)
                Stress3DPosition.GraphTitle = "3D Stress Sensors: Stress vs. Position Last Readings"
                Stress3DPosition.GraphControl.GraphPane.Border.IsVisible = False
                Stress3DPosition.BorderStyle = BorderStyle.None
                Stress3DPosition.GraphControl.GraphPane.Border.Color = Color.White
                Dim imgStress3DPosition As Image = Stress3DPosition.GraphControl.GetImage
                ' Draws the second image at y = 450 on the same canvas, leaving the first image in
                ' place.
                gfx3DStress.DrawImage(imgStress3DPosition, 0, yPosn)
                imgStress3DPosition.Dispose()
                yPosn += Stress3DPosition.Height
                '#######################################################################################################
                MyReportBldr.addImage(0, bmp3DStress)

                ' The report is produced only after the composed bitmap has been added.
                Insert3D_StressGraphs = MyReportBldr.getReport


            Catch ex As Exception
                ' Any exception results in Nothing instead of a partial report.
                Insert3D_StressGraphs = Nothing
            Finally
                ' Disposes the Graphics object and both pickers after their images have been
                ' copied, on success or failure.
                gfx3DStress.Dispose()
                Stress3DDate.Dispose()
                Stress3DPosition.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Builds the 3D stress results table under an underlined heading. Unlike the other three
        ''' tables, it widens column index 4 instead of 3.
        ''' </summary>
        Public Shared Function Insert3D_StressTables(ByVal IncludeAll As Boolean,
                                                      ByRef MyS As Saite) As DevExpress.XtraReports.UI.XtraReport
            Dim MyReportBldr As New XtraReportBuilder

            Try

                ' The 3D stress grid comes from the sensor collection. IncludeAll is not passed to
                ' it.
                Dim tbl3DStress As String(,) = SensorCollection.GenerateTable_3DStress(MyS.Sensors)

                ' This is the highest first-dimension index, used as the last column index. An
                ' upper bound of 6 gives seven widths.
                Dim numColumns As Integer = tbl3DStress.GetUpperBound(0)

                Dim widthsArr(numColumns) As Integer
                For q As Integer = 0 To numColumns
                    widthsArr(q) = 80
                Next q

                ' The fifth column (index 4) gets 120 and the rest stay at 80. A grid whose first
                ' dimension has an upper bound below 4 makes this throw, and the Catch returns
                ' Nothing.
                widthsArr(4) = 120
                '########################################################################
                ' Header for the table
                Dim myLabel As XRLabel = MyReportBldr.addLine(SECTION_TITLE_LEFT, 600, "3D STRESS TABLE RESULTS", SECTION_TITLE_FONT)
                ' The bottom border of width 2 underlines the heading above the table.
                myLabel.Borders = BorderSide.Bottom
                myLabel.BorderWidth = 2
                '########################################################################
                ' Table of values
                MyReportBldr.addTable(0, widthsArr, tbl3DStress, BorderSide.All, TABLE_FONT, 1, True)


                ' The heading is added first, then the table, and getReport returns both in that
                ' order.
                Insert3D_StressTables = MyReportBldr.getReport

            Catch ex As Exception
                ' Any failure in generating the grid or in the builder calls returns Nothing.
                Insert3D_StressTables = Nothing
            End Try
        End Function

    End Class

End Module
End Namespace
