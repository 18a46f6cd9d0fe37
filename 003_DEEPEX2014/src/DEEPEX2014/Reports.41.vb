' Builds DevExpress report fragments for the sensor sections of a site report, each returned as an
' XtraReport made by an XtraReportBuilder. Graph methods size off-screen CorrelationValuePicker
' controls, let SensorGraphGenerator fill them from the site's Sensors, capture each graph with
' GetImage, and stack the captures top to bottom on a white bitmap that is added as one image.
' Table methods ask SensorCollection for a two-dimensional string table, set column widths, add an
' underlined title and then the table. Every method catches any exception and returns Nothing
' instead of a report, so callers must allow for a missing fragment.
Option Strict On

Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport

        ''' <summary>
        ''' Stacks two slough graphs on one TemplateWidth by 870 bitmap: condition against date on
        ''' top and, below it, position against condition for readings as of the current time;
        ''' IncludeAll is only passed through to the generator.
        ''' </summary>
        Public Shared Function InsertSloughGraphs(IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim MyXRBuilder As New XtraReportBuilder
            Dim MyB As New Bitmap(TemplateWidth, 870)
            Dim MyG As Graphics = Graphics.FromImage(MyB)
            Dim MyW As Integer = TemplateWidth - 100
            ' Graphics and bitmap are created before the Try, so the Finally block can always
            ' dispose MyG.
            Dim MyPB As New PrintPageEventArgs(MyG, New Rectangle(0, 0, MyW, 350), New Rectangle(0, 0, MyW, 350), Nothing)

            ' Yimage is the vertical pixel offset where the next captured graph is drawn; it
            ' starts at 0, so the first graph sits at the top edge.
            Dim Yimage As Integer

            Dim MyS1 As New correlationControl.CorrelationValuePicker
            Dim MyS2 As New correlationControl.CorrelationValuePicker

            Try
                'S1

                Dim sep As Integer = 10
                MyS1.Height = 500
                MyS1.Width = TemplateWidth
                ' The graph area is sep pixels shorter than its picker (500 - 10 = 490) and 50
                ' pixels narrower than the template.
                MyS1.GraphControl.Height = MyS1.Height - sep
                MyS1.GraphControl.Width = TemplateWidth - 50
                MyS1.BorderStyle = BorderStyle.None
                MyS1.GraphControl.GraphPane.Border.Color = Color.White
                MyS1.GraphControl.GraphPane.Border.IsVisible = False


                ' The generator fills MyS1 from the site's sensors, and the graph is captured
                ' afterwards, so the image shows whatever the generator plotted.
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateSloughGraphsVsDateGraphs(MyS.Sensors, 18, MyS1, False, IncludeAll)
                MyS1.GraphTitle = "Slough Sensors: Condition vs. Date"
                ' Border and style settings are applied again after the generator call, so the
                ' values in effect when GetImage captures the graph are these, whatever the
                ' generator changed.
                MyS1.GraphControl.GraphPane.Border.IsVisible = False
                MyS1.BorderStyle = BorderStyle.None
                MyS1.GraphControl.GraphPane.Border.Color = Color.White
                ' The captured image is drawn onto MyB and then disposed, because its pixels now
                ' live in the shared bitmap.
                Dim B As Image = MyS1.GraphControl.GetImage
                ' The bitmap is cleared to white only once, before the first draw, so the second
                ' graph is drawn over a white background rather than a transparent one.
                MyG.Clear(Color.White)
                MyG.DrawImage(B, 0, Yimage)
                B.Dispose()
                ' The next graph starts 50 pixels above the bottom of this picker: 0 + 500 - 50 =
                ' 450.
                Yimage = Yimage + MyS1.Height - 50

                'S2
                MyS2.Height = 450
                MyS2.Width = TemplateWidth
                MyS2.GraphControl.Height = MyS2.Height - sep
                MyS2.GraphControl.Width = TemplateWidth - 50
                MyS2.BorderStyle = BorderStyle.None
                MyS2.GraphControl.GraphPane.Border.Color = Color.White
                MyS2.GraphControl.GraphPane.Border.IsVisible = False
                ' The legend is hidden only for the on-date graph; the graph against date keeps
                ' its legend.
                MyS2.GraphControl.GraphPane.Legend.IsVisible = False
                ' The cutoff date is read once here and passed to the on-date generator, so the
                ' graph title's "last readings" means readings as of this moment.
                Dim MyDate As Date = Date.Now
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateSloughGraphsOnDate(MyS.Sensors, 18, MyS2, MyDate, False, IncludeAll)
                MyS2.GraphTitle = "Sloughs Sensors: Position vs. Condition Last Readings"
                MyS2.GraphControl.GraphPane.Border.IsVisible = False
                MyS2.BorderStyle = BorderStyle.None
                MyS2.GraphControl.GraphPane.Border.Color = Color.White
                Dim C As Image = MyS2.GraphControl.GetImage
                MyG.DrawImage(C, 0, Yimage)
                C.Dispose()
                ' Yimage ends at 450 + 450 = 900.
                Yimage = Yimage + MyS2.Height
                ' The whole composite bitmap goes into the report as a single image at x = 0.
                MyXRBuilder.addImage(0, MyB)

                Return MyXRBuilder.getReport
            Catch ex As Exception
                Return Nothing
            Finally
                MyG.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Builds the slough sensor table section: an underlined title followed by a bordered table
        ''' of strings from SensorCollection.
        ''' </summary>
        Public Shared Function Insert3D_SloughMeterTables(IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim MyXRBuilder As New XtraReportBuilder
            Try
                Dim MyW(,) As String = MOD_TiltMeter.SensorCollection.GenerateTable_SloughMeter(MyS.Sensors)
                ' The upper bound of the first dimension is read as the column count, so Col gets
                ' one width per index of that dimension.
                Dim NCola As Integer = MyW.GetUpperBound(0)
                Dim Col(NCola) As Integer
                For i As Integer = 0 To NCola
                    Col(i) = 80
                Next
                ' The fifth column is widened to 120. With an upper bound of 6 this gives seven
                ' columns: 6 × 80 + 120 = 600, the same width as the title line. A table with
                ' fewer than five columns throws here, and the Catch returns Nothing.
                Col(4) = 120
                Dim L As XRLabel = MyXRBuilder.addLine(SECTION_TITLE_LEFT, 600, "SLOUGH SENSOR TABLE RESULTS", SECTION_TITLE_FONT)
                ' A 2-wide bottom border on the title label acts as an underline across its 600
                ' width.
                L.Borders = BorderSide.Bottom
                L.BorderWidth = 2
                ' The widths in Col pair with the first dimension of MyW; the last three arguments
                ' are passed to the builder as they are.
                MyXRBuilder.addTable(0, Col, MyW, BorderSide.All, TABLE_FONT, 1, True)
                Return MyXRBuilder.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Renders a single convergence graph of displacement against date into the top of a
        ''' TemplateWidth by 870 bitmap and returns it as a report image; IncludeAll goes only to
        ''' the generator.
        ''' </summary>
        Public Shared Function InsertConvergenceMeterGraphs(IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim MyXRBuilder As New XtraReportBuilder
            Dim MyB As New Bitmap(TemplateWidth, 870)
            Dim MyG As Graphics = Graphics.FromImage(MyB)
            Dim MyW As Integer = TemplateWidth - 100
            Dim MyPB As New PrintPageEventArgs(MyG, New Rectangle(0, 0, MyW, 350), New Rectangle(0, 0, MyW, 350), Nothing)
            Dim Yimage As Integer

            Dim MyS1 As New correlationControl.CorrelationValuePicker
            Dim MyS2 As New correlationControl.CorrelationValuePicker

            Try
                'S1

                Dim sep As Integer = 10
                ' This picker is 600 high, so the graph area is 590 high, taller than the 500 used
                ' for the first slough graph.
                MyS1.Height = 600
                MyS1.Width = TemplateWidth
                MyS1.GraphControl.Height = MyS1.Height - sep
                MyS1.GraphControl.Width = TemplateWidth - 50
                MyS1.BorderStyle = BorderStyle.None
                MyS1.GraphControl.GraphPane.Border.Color = Color.White
                MyS1.GraphControl.GraphPane.Border.IsVisible = False
                ' The generator is given the numeric argument 8 here, where the slough graph
                ' against date got 18.
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateConvergenceMeterGraphs(MyS.Sensors, 8, MyS1, False, IncludeAll)
                MyS1.GraphTitle = "Convergence Sensors: Displacement vs. Date"
                MyS1.GraphControl.GraphPane.Border.IsVisible = False
                MyS1.BorderStyle = BorderStyle.None
                MyS1.GraphControl.GraphPane.Border.Color = Color.White
                Dim B As Image = MyS1.GraphControl.GetImage
                ' The bitmap is cleared to white before the single graph is drawn, so the space
                ' below the 590-high graph stays white.
                MyG.Clear(Color.White)
                MyG.DrawImage(B, 0, Yimage)
                B.Dispose()
                Yimage = Yimage + MyS1.Height - 50
                MyXRBuilder.addImage(0, MyB)

                Return MyXRBuilder.getReport
            Catch ex As Exception
                Return Nothing
            Finally
                MyG.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Builds the convergence table section in the same way as the slough table, with only a
        ''' different generator and title; a table with fewer than five columns makes the Col(4)
        ''' assignment throw, and Nothing is returned.
        ''' </summary>
        Public Shared Function Insert3D_ConvergenceTables(IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim MyXRBuilder As New XtraReportBuilder
            Try
                Dim MyW(,) As String = MOD_TiltMeter.SensorCollection.GenerateTable_Convergence(MyS.Sensors)
                Dim NCola As Integer = MyW.GetUpperBound(0)
                Dim Col(NCola) As Integer
                For i As Integer = 0 To NCola
                    Col(i) = 80
                Next
                Col(4) = 120
                Dim L As XRLabel = MyXRBuilder.addLine(SECTION_TITLE_LEFT, 600, "CONVERGENCE SENSOR TABLE RESULTS", SECTION_TITLE_FONT)
                L.Borders = BorderSide.Bottom
                L.BorderWidth = 2
                MyXRBuilder.addTable(0, Col, MyW, BorderSide.All, TABLE_FONT, 1, True)
                Return MyXRBuilder.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' Produces two stacked bitmaps, each added as its own image. The first holds rebar-anchor
        ''' strain and force against date. The second holds strain and force against position for
        ''' readings as of the current time. IncludeAll is only passed through.
        ''' </summary>
        Public Shared Function InsertRebarForceGraphs(IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim MyXRBuilder As New XtraReportBuilder
            Dim MyB As New Bitmap(TemplateWidth, 870)
            Dim MyG As Graphics = Graphics.FromImage(MyB)
            Dim MyW As Integer = TemplateWidth - 100
            Dim MyPB As New PrintPageEventArgs(MyG, New Rectangle(0, 0, MyW, 350), New Rectangle(0, 0, MyW, 350), Nothing)
            Dim Yimage As Integer

            Dim MyS1 As New correlationControl.CorrelationValuePicker
            Dim MyS2 As New correlationControl.CorrelationValuePicker
            Dim MyS3 As New correlationControl.CorrelationValuePicker
            Dim MyS4 As New correlationControl.CorrelationValuePicker
            Try
                'S1

                Dim sep As Integer = 10
                MyS1.Height = 500
                MyS1.Width = TemplateWidth
                MyS1.GraphControl.Height = MyS1.Height - sep
                MyS1.GraphControl.Width = TemplateWidth - 50
                MyS1.BorderStyle = BorderStyle.None
                MyS1.GraphControl.GraphPane.Border.Color = Color.White
                MyS1.GraphControl.GraphPane.Border.IsVisible = False


                ' The strain graph and the force graph below use the same generator on the same
                ' sensors; only the second argument (SECTION_TEXT_HEIGHT here, 15 below) and the
                ' title differ.
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateRebarGraphsVsDateGraphs(MyS.Sensors, SECTION_TEXT_HEIGHT, MyS1, False, IncludeAll)
                MyS1.GraphTitle = "Rebar-Anchor Sensors: Maximum Strain vs. Date"
                MyS1.GraphControl.GraphPane.Border.IsVisible = False
                MyS1.BorderStyle = BorderStyle.None
                MyS1.GraphControl.GraphPane.Border.Color = Color.White
                Dim B As Image = MyS1.GraphControl.GetImage
                MyG.Clear(Color.White)
                MyG.DrawImage(B, 0, Yimage)
                B.Dispose()
                ' The force graph starts at 0 + 500 - 50 = 450 and ends at 900.
                Yimage = Yimage + MyS1.Height - 50

                'S2
                MyS2.Height = 450
                MyS2.Width = TemplateWidth
                MyS2.GraphControl.Height = MyS2.Height - sep
                MyS2.GraphControl.Width = TemplateWidth - 50
                MyS2.BorderStyle = BorderStyle.None
                MyS2.GraphControl.GraphPane.Border.Color = Color.White
                MyS2.GraphControl.GraphPane.Border.IsVisible = False
                MyS2.GraphControl.GraphPane.Legend.IsVisible = False

                ' MyDate is read once and reused for both on-position graphs on the second bitmap,
                ' so they share the same cutoff.
                Dim MyDate As Date = Date.Now
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateRebarGraphsVsDateGraphs(MyS.Sensors, 15, MyS2, False, IncludeAll)
                MyS2.GraphTitle = "Rebar-Anchor Sensors: Max. Force vs. Date"
                MyS2.GraphControl.GraphPane.Border.IsVisible = False
                MyS2.BorderStyle = BorderStyle.None
                MyS2.GraphControl.GraphPane.Border.Color = Color.White
                Dim C As Image = MyS2.GraphControl.GetImage
                MyG.DrawImage(C, 0, Yimage)
                C.Dispose()
                Yimage = Yimage + MyS2.Height

                'S3
                MyXRBuilder.addImage(0, MyB)


                ' The second bitmap gets its own Graphics and a white clear, and Yimage is reset
                ' to 0, so the strain-by-position graph starts at its top edge.
                Dim MyB2 As New Bitmap(TemplateWidth, 870)
                Dim MyG2 As Graphics = Graphics.FromImage(MyB2)
                MyG2.Clear(Color.White)

                sep = 10
                Yimage = 0
                MyS3.Height = 450
                MyS3.Width = TemplateWidth
                MyS3.GraphControl.Height = MyS3.Height - sep
                MyS3.GraphControl.Width = TemplateWidth - 50
                MyS3.BorderStyle = BorderStyle.None
                MyS3.GraphControl.GraphPane.Border.Color = Color.White
                MyS3.GraphControl.GraphPane.Border.IsVisible = False
                MyS3.GraphControl.GraphPane.Legend.IsVisible = False
                ' The position graphs come from a different generator than the date graphs, and it
                ' takes the cutoff date captured earlier.
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.Update3DStressCollectionGraphsOnDate(MyS.Sensors, SECTION_TEXT_HEIGHT, MyS3, MyDate, False, IncludeAll)
                MyS3.GraphTitle = "Rebar-Anchor Sensors: Strain vs. Position Last Readings"
                MyS3.GraphControl.GraphPane.Border.IsVisible = False
                MyS3.BorderStyle = BorderStyle.None
                MyS3.GraphControl.GraphPane.Border.Color = Color.White
                Dim D As Image = MyS3.GraphControl.GetImage
                MyG2.DrawImage(D, 0, Yimage)
                D.Dispose()
                ' The force-by-position graph is drawn at 0 + 450 = 450; no 50-pixel overlap is
                ' subtracted on this bitmap.
                Yimage = Yimage + MyS3.Height

                'S4
                MyS4.Height = 450
                MyS4.Width = TemplateWidth
                MyS4.GraphControl.Height = MyS4.Height - sep
                MyS4.GraphControl.Width = TemplateWidth - 50
                MyS4.BorderStyle = BorderStyle.None
                MyS4.GraphControl.GraphPane.Border.Color = Color.White
                MyS4.GraphControl.GraphPane.Border.IsVisible = False
                MyS4.GraphControl.GraphPane.Legend.IsVisible = False
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.Update3DStressCollectionGraphsOnDate(MyS.Sensors, 15, MyS4, MyDate, False, IncludeAll)
                MyS4.GraphTitle = "Rebar-Anchor Sensors: Force vs. Position Last Readings"
                MyS4.GraphControl.GraphPane.Border.IsVisible = False
                MyS4.BorderStyle = BorderStyle.None
                MyS4.GraphControl.GraphPane.Border.Color = Color.White
                Dim E As Image = MyS4.GraphControl.GetImage
                MyG2.DrawImage(E, 0, Yimage)
                E.Dispose()
                ' MyG2 is disposed here inside the Try, before MyB2 is handed to the builder; the
                ' Finally block disposes only MyG.
                MyG2.Dispose()
                MyXRBuilder.addImage(0, MyB2)

                Return MyXRBuilder.getReport

            Catch ex As Exception
                Return Nothing
            Finally
                MyG.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Renders a single displacement graph against date, sized and styled like the convergence
        ''' graph (600 high, generator argument 8), into one report image.
        ''' </summary>
        Public Shared Function InsertDisplacementMeterGraphs(IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim MyXRBuilder As New XtraReportBuilder
            Dim MyB As New Bitmap(TemplateWidth, 870)
            Dim MyG As Graphics = Graphics.FromImage(MyB)
            Dim MyW As Integer = TemplateWidth - 100
            Dim MyPB As New PrintPageEventArgs(MyG, New Rectangle(0, 0, MyW, 350), New Rectangle(0, 0, MyW, 350), Nothing)

            Dim Yimage As Integer

            Dim MyS1 As New correlationControl.CorrelationValuePicker
            Dim MyS2 As New correlationControl.CorrelationValuePicker

            Try
                'S1

                Dim sep As Integer = 10
                MyS1.Height = 600
                MyS1.Width = TemplateWidth
                MyS1.GraphControl.Height = MyS1.Height - sep
                MyS1.GraphControl.Width = TemplateWidth - 50
                MyS1.BorderStyle = BorderStyle.None
                MyS1.GraphControl.GraphPane.Border.Color = Color.White
                MyS1.GraphControl.GraphPane.Border.IsVisible = False
                Call MOD_SENSOR_GRAPHS.SensorGraphGenerator.UpdateDisplacementMeterGraphs(MyS.Sensors, 8, MyS1, False, IncludeAll)
                MyS1.GraphTitle = "Displacement Sensors: Displacement vs. Date"
                MyS1.GraphControl.GraphPane.Border.IsVisible = False
                MyS1.BorderStyle = BorderStyle.None
                MyS1.GraphControl.GraphPane.Border.Color = Color.White
                Dim B As Image = MyS1.GraphControl.GetImage
                MyG.Clear(Color.White)
                MyG.DrawImage(B, 0, Yimage)
                B.Dispose()
                ' The 50-pixel overlap is still subtracted, but no further graph is drawn on this
                ' bitmap.
                Yimage = Yimage + MyS1.Height - 50
                MyXRBuilder.addImage(0, MyB)

                Return MyXRBuilder.getReport
            Catch ex As Exception
                Return Nothing
            Finally
                MyG.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Builds the displacement table section: the same column-width rule, with 80 for every
        ''' column and 120 for the fifth, and the same underlined 600-wide title as the other table
        ''' sections.
        ''' </summary>
        Public Shared Function Insert3D_DisplacementMeterTables(IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim MyXRBuilder As New XtraReportBuilder
            Try
                Dim MyW(,) As String = MOD_TiltMeter.SensorCollection.GenerateTable_Displacement(MyS.Sensors)
                Dim NCola As Integer = MyW.GetUpperBound(0)
                Dim Col(NCola) As Integer
                For i As Integer = 0 To NCola
                    Col(i) = 80
                Next
                Col(4) = 120
                Dim L As XRLabel = MyXRBuilder.addLine(SECTION_TITLE_LEFT, 600, "DISPLACEMENT SENSOR TABLE RESULTS", SECTION_TITLE_FONT)
                L.Borders = BorderSide.Bottom
                L.BorderWidth = 2
                MyXRBuilder.addTable(0, Col, MyW, BorderSide.All, TABLE_FONT, 1, True)
                Return MyXRBuilder.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' Builds the rebar-anchor force table section in the same way; any exception, including a
        ''' table too narrow for Col(4), yields Nothing.
        ''' </summary>
        Public Shared Function Insert3D_RebarTables(IncludeAll As Boolean, ByRef MyS As MOD_InclinoViewer.Saite) As XtraReport
            Dim MyXRBuilder As New XtraReportBuilder
            Try
                Dim MyW(,) As String = MOD_TiltMeter.SensorCollection.GenerateTable_RebarForce(MyS.Sensors)
                Dim NCola As Integer = MyW.GetUpperBound(0)
                Dim Col(NCola) As Integer
                For i As Integer = 0 To NCola
                    Col(i) = 80
                Next
                Col(4) = 120
                Dim L As XRLabel = MyXRBuilder.addLine(SECTION_TITLE_LEFT, 600, "REBAR/ANCHOR FORCE TABLE RESULTS", SECTION_TITLE_FONT)
                L.Borders = BorderSide.Bottom
                L.BorderWidth = 2
                MyXRBuilder.addTable(0, Col, MyW, BorderSide.All, TABLE_FONT, 1, True)
                Return MyXRBuilder.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

    End Class

End Module
End Namespace
