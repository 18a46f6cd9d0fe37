' Draws laboratory test profiles beside a boring section: Atterberg limit ranges and OCR points,
' each plotted against depth. DrawOnDS reads two shared flags, filters the project's test lists
' for the current boring and soil type, and calls one graph routine per enabled flag, placing the
' graphs side by side. Each graph routine rewrites the X-axis settings of the shared GraphSetting
' and draws the axis through MODgraphs. It then turns each test depth into a Y pixel using the
' same Ymax and ScaleY as the section, so the marks line up with the boring layers. The caller
' must set that Y scaling beforehand, because nothing here assigns it.
Namespace DEEPEX2014
Module MOD_GeotechTestGraph

    Public Class GeotechTestGrapher

        ''' <summary>
        ''' These shared switches are read by ResultsToBeDisplayed and DrawOnDS, so setting one
        ''' affects every caller of the class.
        ''' </summary>
        Public Shared Show_AtterbergLimits As Boolean = False
        Public Shared Show_OCR_Records As Boolean = False

        ''' <summary>
        ''' Returns True when at least one switch is on, so a caller can tell whether DrawOnDS would
        ''' draw any graph.
        ''' </summary>
        Public Shared Function ResultsToBeDisplayed() As Boolean

            If Show_AtterbergLimits = True Then Return True
            If Show_OCR_Records = True Then Return True

            Return False
        End Function

        ''' <summary>
        ''' Enabled graphs are laid out left to right from XPixelStart, and the next free X is
        ''' written back through the ByRef parameter. Each graph takes DrawWidth plus a 50-pixel
        ''' gap. For example, with MyGraphWidth 0 and both flags on, starting at 100, the Atterberg
        ''' graph starts at 100, the OCR graph at 300, and XPixelStart returns 500.
        ''' </summary>
        Public Shared Sub DrawOnDS(ByRef gr As Graphics, ByRef DS As DesignSection, ByRef S As MOD_GeoTestProject.GeoBaseProject, ByRef MyLocalGR As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer,
                                   ByRef XPixelStart As Integer, ByRef B As List(Of Boring), ByRef MyGraphWidth As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font,
                                   ByRef AddTitleY As Integer, ByRef SoilTypeIndex As Integer, Optional ByVal MyLegendLocate As Integer = -1)

            Dim DrawWidth As Integer = 150
            Dim AddedWidth As Integer = 50
            'Yo is the base Y,
            If MyGraphWidth > 0 Then DrawWidth = MyGraphWidth

            Dim XPixelWidth As Integer = (DS.ProjectInfo.Right - DS.ProjectInfo.Left) * MyLocalGR.ScaleX
            Dim YPixelHeight As Integer = (DS.ProjectInfo.Top - DS.ProjectInfo.Bottom) * MyLocalGR.ScaleY

            Dim XStart As Integer = XPixelStart
            Dim BoringIndex As Integer = DS.BoringIndex

            'Draw top section
            Dim YTopSection As Integer = Yo + (MyLocalGR.Ymax - (B(BoringIndex).MyLayers(1).EL)) * MyLocalGR.ScaleY
            Dim ELtop As Double = B(DS.BoringIndex).MyLayers(1).EL

            If Show_AtterbergLimits = True Then

                Dim ThisList As List(Of GeotechTest) = New List(Of GeotechTest)
                ' Narrows the project's Atterberg records to this boring and soil type before
                ' drawing; the empty list made above is replaced by this result.
                ThisList = GeotechTest.ReturnListBasedOnCriteria(S.AtterbergLimits, 6, BoringIndex, SoilTypeIndex)
                DrawAtterbergLimitGraph(gr, ThisList, ELtop, DrawWidth, BoringIndex, MyLocalGR, False, True, XStart, YTopSection, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, Pens.Black)
                ' Moves the next graph right by its width plus the gap, so graphs never overlap.
                XStart = XStart + DrawWidth + AddedWidth
            End If
            If Show_OCR_Records = True Then

                Dim ThisList As List(Of GeotechTest) = New List(Of GeotechTest)
                ' Narrows the OCR records the same way, by boring and soil type.
                ThisList = GeotechTest.ReturnListBasedOnCriteria(S.OCRprofiles, 7, BoringIndex, SoilTypeIndex)
                DrawOCRGraph(gr, ThisList, ELtop, DrawWidth, BoringIndex, MyLocalGR, False, True, XStart, YTopSection, Yo, DS.ProjectInfo, MyFontTitle, MyFont, AddTitleY, SoilTypeIndex, Pens.Black)
                XStart = XStart + DrawWidth + AddedWidth
            End If

            ' Writing the advanced X back lets the caller continue placing content after the last
            ' graph.
            XPixelStart = XStart

        End Sub

        ''' <summary>
        ''' Each test becomes a horizontal bar from its WaterContentPi value to its LimitWater
        ''' value, at the test's depth, with short vertical ticks at both ends. The X range, scale,
        ''' grid and pens of MyGR are overwritten, so the caller's GraphSetting keeps these values
        ''' afterwards.
        ''' </summary>
        Public Shared Sub DrawAtterbergLimitGraph(ByRef gr As Graphics, ByRef TL As List(Of GeotechTest), ByRef ELtop As Double, ByRef GraphWidth As Integer, ByRef BoringIndex As Integer, ByRef MyGR As GraphSetting, ByRef OptDrawDepth As Boolean,
                                      OptSetScaleToAllBorings As Boolean, ByRef XPixelDraw As Integer, ByRef YPixelDraw As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation,
                                      ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef AddTitleY As Integer, ByRef SoilIndex As Integer, ByRef MyPen As Pen)

            Dim MyXP_1 As Double = GeotechTest.ReturnMaxValInput(TL, GeotechTestType.LimitWater)
            Dim MyXP_2 As Double = GeotechTest.ReturnMaxValInput(TL, GeotechTestType.WaterContentPi)

            ' Taking the larger of the two maxima keeps both ends of every bar on the axis.
            Dim MyXmax As Double = Math.Max(MyXP_1, MyXP_2)
            Dim MyXmin As Double

            ' A zero maximum would make the X span zero and ScaleX infinite. The 50 fallback gives
            ' a 0 to 60 axis instead.
            If MyXmax = 0 Then MyXmax = 50

            With MyGR

                ' MyXmin still holds its default 0 here, so the axis starts at zero.
                .Xmin = MyXmin

                'majors are multiples
                Dim XGridDis As Double = 10

                ' Rounds up to the next multiple of 10, always above the data. For example, 47
                ' gives Int(4.7)=4, plus 1, which is 50, and an exact 50 gives 60.
                MyXmax = (Int(MyXmax / XGridDis) + 1) * XGridDis 'max+1 grid
                .Xmax = MyXmax
                MyXmin = 0

                'Compute x pixel
                .ScaleX = GraphWidth / (.Xmax - .Xmin)

                'x axis
                .UseMajorGridX = True
                .XaxisPen = New Pen(Color.Black)
                .UseMajorTickX = True
                .UseMinorTickX = True

                .MajorGridX = XGridDis
                .MinorGridX = XGridDis / 2

                .XaxisPen = New Pen(Color.Black)
                .XaxisPen.Width = 1

                .UseAutoScale = False

                .MajorGridPenX = New System.Drawing.Pen(Color.DarkGray)
                .MajorGridPenX.Width = 1

                .MajorGridPenY = New System.Drawing.Pen(Color.LightGray)
                .MajorGridPenY.Width = 1

                .MinorGridPenX = New System.Drawing.Pen(Color.LightGray)
                .MinorGridPenX.Width = 1

                .MinorGridPenY = New System.Drawing.Pen(Color.DarkGray)
                .MinorGridPenY.Width = 1

                .TickSizeX = 8
                .TickSizeY = 10

                .Xtitle = "wc (%)"

            End With

            'Draw all the x axis
            MODgraphs.DrawXAxis(gr, XPixelDraw, YPixelDraw - 40 - AddTitleY, MyGR, MyFontTitle, MyFont) 'assumes using this system already with 0 start

            'get the x pixel positions of these categories

            Dim MyPlotType As Integer = 3

            For Each t As GeotechTest In TL

                'test type/val 
                Dim MyVal1 As Double = t.GetValByType(GeotechTestType.LimitWater)
                Dim MyVal2 As Double = t.GetValByType(GeotechTestType.WaterContentPi)

                ' A test is drawn only when both values are above -1; if either is -1 or lower,
                ' the test is skipped.
                If MyVal1 > -1 And MyVal2 > -1 Then

                    ' Depth is turned into an elevation by subtracting it from ELtop, then mapped
                    ' like the section. For example, Ymax 100, ELtop 95, depth 5 and ScaleY 4 give
                    ' Yo + (100 - 90) * 4 = Yo + 40.
                    Dim YPixel As Integer = Yo + (MyGR.Ymax - (ELtop - t.Position.Depth)) * MyGR.ScaleY

                    ' The WaterContentPi value sets one end of the bar and LimitWater the other;
                    ' both are measured from Xmin.
                    Dim XPixel1 As Integer = XPixelDraw + (MyVal2 - MyGR.Xmin) * MyGR.ScaleX
                    Dim XPixel2 As Integer = XPixelDraw + (MyVal1 - MyGR.Xmin) * MyGR.ScaleX

                    ' MyPlotType is the half-height of the end ticks, so each tick spans 6 pixels
                    ' centred on the bar.
                    Dim Y_1 As Integer = YPixel - MyPlotType
                    Dim Y_2 As Integer = YPixel + MyPlotType

                    gr.DrawLine(MyPen, XPixel1, Y_1, XPixel1, Y_2)
                    gr.DrawLine(MyPen, XPixel2, Y_1, XPixel2, Y_2)
                    gr.DrawLine(MyPen, XPixel1, YPixel, XPixel2, YPixel)

                End If

            Next

        End Sub

        ''' <summary>
        ''' Uses the same axis setup as the Atterberg graph, but the axis starts at 1 with a unit
        ''' grid, and each OCR value is drawn as a single mark through DrawSimpleMark.
        ''' </summary>
        Public Shared Sub DrawOCRGraph(ByRef gr As Graphics, ByRef TL As List(Of GeotechTest), ByRef ELtop As Double, ByRef GraphWidth As Integer, ByRef BoringIndex As Integer, ByRef MyGR As GraphSetting, ByRef OptDrawDepth As Boolean,
                                      OptSetScaleToAllBorings As Boolean, ByRef XPixelDraw As Integer, ByRef YPixelDraw As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation,
                                      ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef AddTitleY As Integer, ByRef SoilIndex As Integer, ByRef MyPen As Pen)

            Dim MyXmax As Double = GeotechTest.ReturnMaxValInput(TL, GeotechTestType.OCR)
            Dim MyXmin As Double = 1

            ' With Xmin at 1, the fallback of 3 gives a 1 to 4 axis when the maximum comes back as
            ' zero.
            If MyXmax = 0 Then MyXmax = 3

            With MyGR

                .Xmin = MyXmin

                'majors are multiples
                Dim XGridDis As Double = 1

                ' Rounds up to the next whole number above the maximum; for example, 2.4 gives 3
                ' and 3 gives 4.
                MyXmax = (Int(MyXmax / XGridDis) + 1) * XGridDis 'max+1 grid
                ' Keeps the span from being zero or negative when the maximum is below 1. For
                ' example, 0.5 rounds to 1, which equals Xmin, so Xmax becomes 2.
                If MyXmax <= .Xmin Then MyXmax = .Xmin + XGridDis
                .Xmax = MyXmax
                MyXmin = 0

                'Compute x pixel
                .ScaleX = GraphWidth / (.Xmax - .Xmin)

                'x axis
                .UseMajorGridX = True
                .XaxisPen = New Pen(Color.Black)
                .UseMajorTickX = True
                .UseMinorTickX = True

                .MajorGridX = XGridDis
                .MinorGridX = XGridDis / 2

                .XaxisPen = New Pen(Color.Black)
                .XaxisPen.Width = 1

                .UseAutoScale = False

                .MajorGridPenX = New System.Drawing.Pen(Color.DarkGray)
                .MajorGridPenX.Width = 1

                .MajorGridPenY = New System.Drawing.Pen(Color.LightGray)
                .MajorGridPenY.Width = 1

                .MinorGridPenX = New System.Drawing.Pen(Color.LightGray)
                .MinorGridPenX.Width = 1

                .MinorGridPenY = New System.Drawing.Pen(Color.DarkGray)
                .MinorGridPenY.Width = 1

                .TickSizeX = 8
                .TickSizeY = 10

                .Xtitle = "OCR"

            End With

            'Draw all the x axis
            MODgraphs.DrawXAxis(gr, XPixelDraw, YPixelDraw - 40 - AddTitleY, MyGR, MyFontTitle, MyFont) 'assumes using this system already with 0 start

            'get the x pixel positions of these categories

            Dim MyPlotType As Integer = 3

            For Each t As GeotechTest In TL

                'test type/val 
                Dim MyVal As Double = t.GetValByType(GeotechTestType.OCR)

                ' Only OCR values above -1 are marked.
                If MyVal > -1 Then

                    Dim YPixel As Integer = Yo + (MyGR.Ymax - (ELtop - t.Position.Depth)) * MyGR.ScaleY

                    ' Offsets are measured from Xmin of 1, so an OCR of 1 sits at the left edge.
                    ' For example, a width of 150 over a 1 to 4 axis gives a scale of 50, and 2.5
                    ' lands at XPixelDraw + 75.
                    Dim XPixel As Integer = XPixelDraw + (MyVal - MyGR.Xmin) * MyGR.ScaleX

                    'draw local mark
                    MODgraphs.DrawSimpleMark(gr, XPixel, YPixel, 4, True, 5, MyPen, Brushes.White, Nothing)

                End If

            Next

        End Sub

    End Class

End Module
End Namespace
