' Draws geotechnical laboratory results with GDI+ and with a ZedGraph-based correlation control:
' grain-size curves with soil-band rows, a plasticity chart, void ratio against stress, triaxial
' plots and result tables. Most chart routines first fill a MODgraphs.GraphSetting and draw the
' axes with autoscale on. They then turn autoscale off, so later series and overlays reuse the
' scale the axes call left in that setting. The table routines build parallel lists of column
' widths, headers and type/subtype codes and hand them to DrawGeobaseTable, which asks
' BoreholeLogView for each cell's text. Triaxial plots go through DrawTriaxialTestGraphFull to
' DrawTriaxialTestGraph, or through GenerateCorrControlTriaxialGraph. Each of these switches to a
' Mohr-circle mode when the axis pair is s1e against q.
Imports System.Drawing.Drawing2D




Namespace DEEPEX2014
Module MOD_DrawGeotests

    ''' <summary>
    ''' Holds no instance data, only axis-code constants. Some routines are Shared and others are
    ''' instance methods, so the instance ones need an object of this class even though they read
    ''' only their arguments and module-level values.
    ''' </summary>
    Public Class DrawGeobaseGraphics

        ''' <summary>
        ''' Axis selector codes 0 to 11 for triaxial plots. The Select Case blocks in
        ''' DrawTriaxialTestGraph, DrawStrenthPoints and GenerateCorrControlTriaxialGraph use the
        ''' same literal numbers, so changing a value here without changing the matching Case would
        ''' plot the wrong quantity. The pair TRIAXIAL_s1e on x and TRIAXIAL_q on y selects
        ''' Mohr-circle mode.
        ''' </summary>
        Public Const TRIAXIAL_e1 As Integer = 0
        Public Const TRIAXIAL_s1e As Integer = 1
        Public Const TRIAXIAL_s1t As Integer = 2
        Public Const TRIAXIAL_s3e As Integer = 3
        Public Const TRIAXIAL_s3t As Integer = 4
        Public Const TRIAXIAL_u As Integer = 5
        Public Const TRIAXIAL_uExcess As Integer = 6
        Public Const TRIAXIAL_p As Integer = 7
        Public Const TRIAXIAL_pt = 8
        Public Const TRIAXIAL_q = 9
        Public Const TRIAXIAL_OBLIQUITY = 10
        Public Const TRIAXIAL_TestTimeMin = 11


        ''' <summary>
        ''' Draws percent passing against grain size on a reversed log axis, then draws rows of
        ''' labelled size bands under the plot, one value row per GeotechTest and arrow captions
        ''' above it. sl and gt are used in parallel: curve t in sl is titled with gt(t).name. A
        ''' non-null gt must therefore hold at least as many entries as sl, in the same order.
        ''' </summary>
        Public Shared Sub DrawSieveTest(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, _
                             ByRef Xo As Integer, ByRef Yo As Integer, _
                                 ByRef sl As List(Of SieveTestRawData), ByRef gt As List(Of GeotechTest))

            Dim GraphSet As New MODgraphs.GraphSetting

            ' These limits span 0.001 to 100 mm, but every autoscale flag is on, so the axes
            ' helper may replace them. The band rows below still use GraphSet.Xmax as their outer
            ' edge.
            GraphSet.Xmin = 0.001
            GraphSet.Xmax = 100
            GraphSet.Ymax = 100
            GraphSet.Ymin = 0
            GraphSet.XaxisPen = New Pen(Color.Black)
            GraphSet.YaxisPen = New Pen(Color.Black)
            GraphSet.XaxisPen.Width = 1
            GraphSet.YaxisPen.Width = 1
            GraphSet.UseAutoScale = True
            GraphSet.UseAutoScaleX = True
            GraphSet.UseAutoScaleY = True
            GraphSet.ScaleX = 1
            GraphSet.ScaleY = 1

            GraphSet.LogScaleX = True

            GraphSet.UseMajorTickX = True
            GraphSet.UseMinorTickX = True
            GraphSet.TickSizeX = 10

            GraphSet.UseMajorTickY = True
            GraphSet.UseMinorTickY = True
            GraphSet.TickSizeY = 10

            GraphSet.UseMajorGridX = False
            GraphSet.UseMinorGridX = False
            GraphSet.MajorGridX = 1
            GraphSet.MinorGridX = 0.25
            GraphSet.UseMajorGridY = False
            GraphSet.UseMinorGridY = False
            GraphSet.MajorGridY = 10
            GraphSet.MinorGridY = 2.5
            GraphSet.ReverseX = False
            GraphSet.ReverseY = True
            GraphSet.MajorGridPenX = New Pen(Color.DarkGray)
            GraphSet.MinorGridPenX = New Pen(Color.Gray)
            GraphSet.MajorGridPenX.Width = 1
            GraphSet.MinorGridPenX.Width = 1

            GraphSet.MajorGridPenY = New Pen(Color.DarkGray)
            GraphSet.MinorGridPenY = New Pen(Color.Gray)
            GraphSet.MajorGridPenY.Width = 1
            GraphSet.MinorGridPenY.Width = 1
            Dim sAxesDescription As String
            sAxesDescription = "GRAIN SIZE (millimeters)"

            GraphSet.Xtitle = sAxesDescription
            GraphSet.Ytitle = "PERCENT FINER BY WEIGHT (%)"

            GraphSet.ShowLegend = True
            GraphSet.LegendLocate = 4
            GraphSet.UseMajorGridX = True
            GraphSet.UseMajorGridY = True
            GraphSet.UseMinorGridX = True
            GraphSet.XAxisLocationBottom = True

            GraphSet.ReverseX = True
           
            ' Builds custom x labels: each US standard sieve is placed at its opening size in
            ' millimetres, with its name as the text. DrawLogGraphAxesGR receives these in place
            ' of plain numeric tick labels.
            Dim SL2 As New List(Of Sieve)
            Sieve.SetStandardSievesForUS(SL2)
            Dim TL As New List(Of MODgraphs.XtextVal)
            For j = 0 To SL2.Count - 1
                Dim LT As MODgraphs.XtextVal
                LT.x = SL2(j).SizeMM
                LT.val = SL2(j).Name
                TL.Add(LT)
            Next
            ' The axes are drawn before the empty check. An empty sl therefore still produces a
            ' labelled empty chart, but the method returns before any band rows or arrows are
            ' drawn.
            MODgraphs.DrawLogGraphAxesGR(g, MyWidth, MyHeight, Xo, Yo, GraphSet, MyFontMedium, MyFontSmall, TL)

            If sl.Count = 0 Then Exit Sub
            Dim ka As Integer
            ka = sl.Count - 1
            ' One series setting per test, indexed by the test's position in sl. Entries for tests
            ' whose Data is empty are left at their default values and never drawn.
            Dim DS(ka) As MODgraphs.DataSeriesSettings
            Dim t As Integer = -1
            For Each nTest In sl
                t = t + 1
                If nTest.Data.Count > 0 Then
                    MODgraphs.DefaultSingleDataSeriesSettings(DS(t), Color.Black)
                    If Not gt Is Nothing Then
                        ' gt is indexed by the same t as sl, which is why gt must line up with sl
                        ' entry for entry.
                        DS(t).Title = "Test " & gt(t).name
                        DS(t).ShortTitle = "Test " & gt(t).name
                    Else
                        DS(t).Title = "Test " & (t + 1).ToString
                        DS(t).ShortTitle = "Test " & (t + 1).ToString
                    End If
                    ' The marker style is the test's position, so the first curve uses style 0,
                    ' the second style 1 and so on. This is how curves stay distinguishable while
                    ' all of them are drawn in black.
                    DS(t).MarkStyle = t
                    DS(t).ForeColor = Color.Black
                    DS(t).MyPen.Color = Color.Black
                    DS(t).MyFillBrush = New SolidBrush(Color.Yellow)
                    DS(t).FillSeries = False
                    DS(t).ShowArrows = False
                    DS(t).ArrowsPointOut = False
                    Dim ya() As Double
                    Dim xa() As Double
                    ya = nTest.ReturnSievePercentPassing()
                    xa = nTest.ReturnSieveSize()

                    ' A curve is drawn only when both the sizes and the percentages come back
                    ' non-null. A test with data but no sieve arrays is skipped silently.
                    If Not xa Is Nothing And Not ya Is Nothing Then
                        Dim MyPointsUsed As Integer
                        ' The value passed is the last index, not the point count: five points
                        ' give 4.
                        MyPointsUsed = xa.GetUpperBound(0)


                        MODgraphs.DrawDataSeries(g, CDbl(Xo), CDbl(Yo), DS(t), GraphSet, xa, ya, MyPointsUsed, MyFontSmall)

                    End If

                End If
            Next
            Dim MyYo As Integer
            ' Eight slots are allocated so the seven-band row further down can store its eighth
            ' boundary at index 7. Band k always runs from y_coord(k) to y_coord(k+1), in
            ' millimetres on the graph's x scale.
            Dim y_coord(7) As Double
            Dim y_text(7) As String
            y_coord(0) = GraphSet.Xmax
            y_coord(1) = 4.75
            y_coord(2) = 0.075
            y_coord(3) = 0.001
            y_text(0) = "GRAVEL"
            y_text(1) = "SAND"
            y_text(2) = "FINES"


            ' The band rows start at MyHeight and each is 20 pixels tall, which is the last
            ' argument to DrawRectBoxOnGraphScale. Each later row adds 20 to MyYo to stack beneath
            ' the previous one.
            MyYo = MyHeight
            Dim Dtype As Integer
            For Dtype = 0 To 2
                MODgraphs.DrawRectBoxOnGraphScale(g, y_text(Dtype), MyFontMedium, Brushes.Black, Pens.Black, GraphSet, Xo, MyYo, y_coord(Dtype), y_coord(Dtype + 1), 20)
            Next
            


            ' The second row splits the same span into seven named bands. Its boundaries are
            ' reused by the per-test rows so the values sit under the matching names.
            MyYo = MyYo + 20

            y_coord(0) = GraphSet.Xmax
            y_coord(1) = 19.1
            y_coord(2) = 4.76

            y_coord(3) = 2
            y_coord(4) = 0.42
            y_coord(5) = 0.075
            y_coord(6) = 0.0075
            y_coord(7) = 0.001
            y_text(0) = "Coarse"
            y_text(1) = "Fine"

            y_text(2) = "Coarse"
            y_text(3) = "Medium"

            y_text(4) = "Fine"
            y_text(5) = "Silt"

            y_text(6) = "Clay"


            For Dtype = 0 To 6
                MODgraphs.DrawRectBoxOnGraphScale(g, y_text(Dtype), MyFontMedium, Brushes.Black, Pens.Black, GraphSet, Xo, MyYo, y_coord(Dtype), y_coord(Dtype + 1), 20)
            Next
           
            ' One row per GeotechTest. A null gt is replaced by an empty list, so no rows are
            ' drawn. The test name goes in a 50-pixel box at Xo-50, just left of the plot.
            Dim gtSampleNumber As Integer = -1
            Dim XpointoText As Integer = Xo - 50
            For Each nTest In If(gt, New List(Of GeotechTest))
                MyYo = MyYo + 20
                gtSampleNumber += 1
                MODgraphs.DrawRectTextBox(g, nTest.name, MyFontMedium, Brushes.Black, Pens.Black, GraphSet, XpointoText, MyYo, 50, 20)
                ' A negative value stands for "not available" throughout this block. When both the
                ' type 35 and type 36 values are negative, the row uses six bands: the last band
                ' spans 0.075 to 0.001 and shows the type 29 value. Otherwise the row uses seven
                ' bands, and those two values fill the last two boxes.
                Dim G_val As Double = nTest.GetValByType(35)
                Dim SOIL_val As Double = nTest.GetValByType(36)
                If G_val < 0 And SOIL_val < 0 Then
                    y_coord(0) = GraphSet.Xmax
                    y_coord(1) = 19.1
                    y_coord(2) = 4.76
                    y_coord(3) = 2
                    y_coord(4) = 0.42
                    y_coord(5) = 0.075
                    y_coord(6) = 0.001
                    Dim grbankVal(5) As Double
                    grbankVal(0) = nTest.GetValByType(30)
                    grbankVal(1) = nTest.GetValByType(31)
                    grbankVal(2) = nTest.GetValByType(32)
                    grbankVal(3) = nTest.GetValByType(33)
                    grbankVal(4) = nTest.GetValByType(34)
                    grbankVal(5) = nTest.GetValByType(29)
                    For Dtype = 0 To 5
                        y_text(Dtype) = " "
                        ' Negative values leave a single space, so the box is drawn empty. Other
                        ' values are rounded to one decimal, so 12.345 prints as "12.3".
                        If grbankVal(Dtype) >= 0 Then y_text(Dtype) = CStr(Math.Round(grbankVal(Dtype), 1))

                        MODgraphs.DrawRectBoxOnGraphScale(g, y_text(Dtype), MyFontMedium, Brushes.Black, Pens.Black, GraphSet, Xo, MyYo, y_coord(Dtype), y_coord(Dtype + 1), 20)
                    Next
                Else
                    y_coord(0) = GraphSet.Xmax
                    y_coord(1) = 19.1
                    y_coord(2) = 4.76
                    y_coord(3) = 2
                    y_coord(4) = 0.42
                    y_coord(5) = 0.075
                    y_coord(6) = 0.0075
                    y_coord(7) = 0.001
                    Dim grbankVal(6) As Double
                    grbankVal(0) = nTest.GetValByType(30)
                    grbankVal(1) = nTest.GetValByType(31)
                    grbankVal(2) = nTest.GetValByType(32)
                    grbankVal(3) = nTest.GetValByType(33)
                    grbankVal(4) = nTest.GetValByType(34)
                    grbankVal(5) = nTest.GetValByType(35)
                    grbankVal(6) = nTest.GetValByType(36)
                    For Dtype = 0 To 6
                        y_text(Dtype) = " "
                        If grbankVal(Dtype) >= 0 Then y_text(Dtype) = CStr(Math.Round(grbankVal(Dtype), 1))

                        MODgraphs.DrawRectBoxOnGraphScale(g, y_text(Dtype), MyFontMedium, Brushes.Black, Pens.Black, GraphSet, Xo, MyYo, y_coord(Dtype), y_coord(Dtype + 1), 20)
                    Next
                End If


            Next

            ' The caption row sits 40 pixels above the plot origin. It groups the x axis into the
            ' three spans 100 to 4.75, 4.75 to 0.075 and 0.075 to 0.001.
            y_coord(0) = GraphSet.Xmax
            y_coord(1) = 4.75
            y_coord(2) = 0.075
            y_coord(3) = 0.001

            y_text(0) = "US Sieves (in)"
            y_text(1) = "US Sieve Numbers"
            y_text(2) = "Hydrometer"

            MyYo = Yo - 40
            For Dtype = 0 To 2
                MODgraphs.DrawXaxisArrowsOnGraphScale(g, y_text(Dtype), MyFontMedium, Brushes.Black, Pens.Black, GraphSet, Xo, MyYo, y_coord(Dtype), y_coord(Dtype + 1), 20)
            Next
        End Sub

        ''' <summary>
        ''' Draws liquid limit against plasticity index with fixed reference lines and zone labels,
        ''' then adds one red marker per test. The chart range is 0 to 110 on x and 0 to 60 on y
        ''' before autoscaling.
        ''' </summary>
        Public Shared Sub DrawAtterbergLimitsPlasticityVsLL(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, _
                             ByRef Xo As Integer, ByRef Yo As Integer, _
                                 ByRef gt As List(Of GeotechTest))

            Dim GraphSet As New MODgraphs.GraphSetting
            GraphSet.Xmin = 0
            GraphSet.Xmax = 110
            GraphSet.Ymax = 60
            GraphSet.Ymin = 0
            GraphSet.XaxisPen = New Pen(Color.Black)
            GraphSet.YaxisPen = New Pen(Color.Black)
            GraphSet.XaxisPen.Width = 1
            GraphSet.YaxisPen.Width = 1
            GraphSet.UseAutoScale = True
            GraphSet.UseAutoScaleX = True
            GraphSet.UseAutoScaleY = True
            GraphSet.ScaleX = 1
            GraphSet.ScaleY = 1

            GraphSet.UseMajorTickX = False
            GraphSet.UseMinorTickX = False
            GraphSet.TickSizeX = 10

            GraphSet.UseMajorTickY = True
            GraphSet.UseMinorTickY = True
            GraphSet.TickSizeY = 10

            GraphSet.UseMajorGridX = False
            GraphSet.UseMinorGridX = False
            GraphSet.MajorGridX = 10
            GraphSet.MinorGridX = 2
            GraphSet.UseMajorGridY = False
            GraphSet.UseMinorGridY = False
            GraphSet.MajorGridY = 10
            GraphSet.MinorGridY = 2
            GraphSet.ReverseX = False
            GraphSet.ReverseY = True
            GraphSet.MajorGridPenX = New Pen(Color.DarkGray)
            GraphSet.MinorGridPenX = New Pen(Color.Gray)
            GraphSet.MajorGridPenX.Width = 1
            GraphSet.MinorGridPenX.Width = 1

            GraphSet.MajorGridPenY = New Pen(Color.DarkGray)
            GraphSet.MinorGridPenY = New Pen(Color.Gray)
            GraphSet.MajorGridPenY.Width = 1
            GraphSet.MinorGridPenY.Width = 1

            Dim sAxesDescription As String
            sAxesDescription = "LIQUID LIMIT (LL)"


            GraphSet.Xtitle = sAxesDescription
            GraphSet.Ytitle = "PLASTICITY INDEX (PI)"

            GraphSet.ShowLegend = False
            GraphSet.LegendLocate = 4
            GraphSet.UseMajorGridX = True
            GraphSet.UseMajorGridY = True
            GraphSet.UseMinorGridX = False
            GraphSet.UseMinorTickX = False
            GraphSet.XAxisLocationBottom = True
            GraphSet.UseAutoScale = True


            ' Index 0 of both arrays keeps its default 0, so this polyline runs (0,0), (4,4),
            ' (22.5,4), (102.2,60). The upper bound 3 passed below covers all four points.
            Dim XpointoAline(3) As Double
            Dim ypointoAline(3) As Double
            XpointoAline(1) = 4
            ypointoAline(1) = 4
            XpointoAline(2) = 22.5
            ypointoAline(2) = 4
            XpointoAline(3) = 102.2
            ypointoAline(3) = 60
            GraphSet.UseAutoScale = True

            ' The axes are drawn with autoscale on, and autoscale is then switched off. Every
            ' reference line and sample marker after this point works with the scale GraphSet
            ' holds at that moment.
            MODgraphs.DrawGraphAxesGR(g, MyWidth, MyHeight, Xo, Yo, GraphSet, MyFontLarge, MyFontMedium)


            GraphSet.UseAutoScale = False
            GraphSet.UseAutoScaleY = False
            GraphSet.UseAutoScaleX = False

            ' These two-point arrays are reused for three segments: (0,0) to (60,60), then (7,7)
            ' to (27.5,7), then (50,0) to (50,50). Each draw call must run before the next
            ' overwrite.
            Dim XpointoULine(1) As Double
            Dim ypointoULine(1) As Double
            XpointoULine(1) = 60
            ypointoULine(1) = 60
            Dim myPen As New Pen(Color.Black, 2)

            Dim DS As MODgraphs.DataSeriesSettings
            MODgraphs.DefaultSingleDataSeriesSettings(DS, Color.Black)
            DS.MyPen = New Pen(Color.Black, 2)
            DS.MarkStyle = 0
            DS.MarkSize = 1
            MODgraphs.DrawDataSeriesGR(g, MyWidth, MyHeight, CDbl(Xo), CDbl(Yo), DS, GraphSet, XpointoAline, ypointoAline, XpointoAline.GetUpperBound(0), 0, 0, MyFontSmall)
            MODgraphs.DrawDataSeriesGR(g, MyWidth, MyHeight, CDbl(Xo), CDbl(Yo), DS, GraphSet, XpointoULine, ypointoULine, XpointoULine.GetUpperBound(0), 0, 0, MyFontSmall)
            XpointoULine(0) = 7
            ypointoULine(0) = 7
            XpointoULine(1) = 27.5
            ypointoULine(1) = 7
            MODgraphs.DrawDataSeriesGR(g, MyWidth, MyHeight, CDbl(Xo), CDbl(Yo), DS, GraphSet, XpointoULine, ypointoULine, XpointoULine.GetUpperBound(0), 0, 0, MyFontSmall)
            XpointoULine(0) = 50
            ypointoULine(0) = 0
            XpointoULine(1) = 50
            ypointoULine(1) = 50
            MODgraphs.DrawDataSeriesGR(g, MyWidth, MyHeight, CDbl(Xo), CDbl(Yo), DS, GraphSet, XpointoULine, ypointoULine, XpointoULine.GetUpperBound(0), 0, 0, MyFontSmall)

            ' The dash style is set on DS.MyPen itself. It stays in effect for every later use of
            ' DS in this method, including the sample markers.
            DS.MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            ' Element 0 of the y array is never assigned here, so it keeps 0. The dashed polyline
            ' therefore runs (16,0), (16,7), (74.6667,60).
            Dim XpointoUauxLine(2) As Double
            Dim ypointoUauxLine(2) As Double
            XpointoUauxLine(0) = 16
            ypointoULine(0) = 0
            XpointoUauxLine(1) = 16
            ypointoUauxLine(1) = 7
            XpointoUauxLine(2) = 74.6667
            ypointoUauxLine(2) = 60
            MODgraphs.DrawDataSeriesGR(g, MyWidth, MyHeight, CDbl(Xo), CDbl(Yo), DS, GraphSet, XpointoUauxLine, ypointoUauxLine, XpointoUauxLine.GetUpperBound(0), 0, 0, MyFontSmall)


            Dim Xsample As New List(Of Dpoint)
            Dim MyP As Integer
            Dim x_val As Integer
            Dim y_val As Integer

            ' For each test, the values of type 7 and type 8 are converted with CInt, which
            ' rounds. The stored point takes X from the type 8 value and Y from the type 7 value.
            ' A test is skipped unless both rounded values are above zero.
            For Each nTest In gt
                MyP = 7
                x_val = CInt(nTest.GetValByType(MyP))
                MyP = 8
                y_val = CInt(nTest.GetValByType(MyP))
                If x_val > 0 And y_val > 0 Then Xsample.Add(New Dpoint With {.X = y_val, .Y = x_val})
            Next


            ' The zone and line labels are placed in chart units rather than pixels, so they
            ' follow the axes' scale. The A-LINE and U-LINE labels pass a non-zero number, -32 and
            ' -38, where the zone labels pass 0.
            Dim LabelFont As New Font("Arial", 10, FontStyle.Bold)
            MODgraphs.DrawTextOnGraphCoordinates(g, GraphSet, 70, 25, _
                                Xo, Yo, 0, 0, "OH or MH", 0, LabelFont)
            MODgraphs.DrawTextOnGraphCoordinates(g, GraphSet, 70, 45, _
                                Xo, Yo, 0, 0, "CH or OH", 0, LabelFont)


            MODgraphs.DrawTextOnGraphCoordinates(g, GraphSet, 15, 5, _
                                Xo, Yo, 0, 0, "CL or ML", 0, LabelFont)
            MODgraphs.DrawTextOnGraphCoordinates(g, GraphSet, 30, 15, _
                    Xo, Yo, 0, 0, "CL or OL", 0, LabelFont)
            MODgraphs.DrawTextOnGraphCoordinates(g, GraphSet, 45, 5, _
                                                 Xo, Yo, 0, 0, "ML or OL", 0, LabelFont)

            MODgraphs.DrawTextOnGraphCoordinates(g, GraphSet, 65, 35, _
                                Xo, Yo, 0, 0, "A-LINE", -32, MyFontMedium)

            MODgraphs.DrawTextOnGraphCoordinates(g, GraphSet, 35, 25, _
                                Xo, Yo, 0, 0, "U-LINE", -38, MyFontMedium)


            ' Samples are drawn last, as unconnected markers (UseLine False, size 6, style 4) with
            ' a red fill, so they sit on top of the reference lines.
            If Xsample.Count > 0 Then
                DS.UseLine = False
                DS.MarkSize = 6
                DS.MarkStyle = 4
                DS.BackColor = Color.Red
                DS.UseBackColor = True
                MODgraphs.DrawDataSeriesGR(g, MyWidth, MyHeight, CDbl(Xo), CDbl(Yo), DS, GraphSet, Xsample, 0, 0, MyFontSmall)

            End If



        End Sub

        ''' <summary>
        ''' Builds an eight-column Atterberg summary table and passes it to DrawGeobaseTable with a
        ''' 40-pixel header and 20-pixel rows. The widths are in pixels and can be scaled by
        ''' ScaleFactor.
        ''' </summary>
        Public Shared Sub DrawTableAtterbergLimits(ByRef g As Graphics, ByRef gt As List(Of GeotechTest), ByRef gb As GeoBaseProject, ByRef BL As List(Of Boring), _
                                                           ByRef Xo As Integer, ByRef Yo As Integer, ByVal headerFont As Font, ByVal textFont As Font, Optional ScaleFactor As Double = 1)

            Dim nTest As Integer
            nTest = gt.Count - 1

            Dim col(7) As Integer
            col(0) = 60
            col(1) = 60
            col(2) = 60
            col(3) = 250
            col(4) = 60
            col(5) = 60
            col(6) = 60
            col(7) = 60

            ' col holds Integers, so each scaled width is rounded back to a whole pixel. With
            ' ScaleFactor 0.75, the 250 column becomes 187.5 and is stored as 188, and 60 becomes
            ' 45.
            If ScaleFactor <> 1 Then
                Dim dt As Integer
                For dt = 0 To col.GetUpperBound(0)
                    col(dt) *= ScaleFactor
                Next
            End If

            ' sHeader, ColType, subtype and col are parallel by column position: index 3 is the
            ' 250-pixel Description column with type 3 and subtype 3. Adding a column means adding
            ' to all four at the same position.
            Dim sHeader As New List(Of String)
            sHeader.Add("Sample")
            sHeader.Add("Boring")
            sHeader.Add("Depth (" & GeneralInfo.UnitL & ")")
            sHeader.Add("Description")
            sHeader.Add("Natural M.C. (%)")
            sHeader.Add("LL (%)")
            sHeader.Add("PI (%)")
            sHeader.Add("Fines (%)")


            Dim ColType As New List(Of Integer)
            Dim subtype As New List(Of Integer)
            ' Each type/subtype pair goes unchanged to BoreholeLogView.ReturnBoringDataAtDepth,
            ' which decides what text the cell shows. The last four columns share type 4 and
            ' differ only by subtype.
            ColType.Add(2)
            subtype.Add(0)
            ColType.Add(5)
            subtype.Add(22)

            ColType.Add(0)
            subtype.Add(4)
            ColType.Add(3)
            subtype.Add(3)

            ColType.Add(4)
            subtype.Add(19)
            ColType.Add(4)
            subtype.Add(16)
            ColType.Add(4)
            subtype.Add(15)
            ColType.Add(4)
            subtype.Add(21)

            DrawGeobaseTable(g, gt, gb, BL, _
                             Xo, Yo, headerFont, textFont, col, ColType, subtype, sHeader, 40, 20)
        End Sub

        ''' <summary>
        ''' Draws a header row, then one row per test, with cells laid out left to right from Xo.
        ''' The number of columns comes from col's upper bound. sHeader, colType and ColSubType must
        ''' therefore have at least that many entries, or the indexing throws.
        ''' </summary>
        Public Shared Sub DrawGeobaseTable(ByRef g As Graphics, ByRef gtl As List(Of GeotechTest), ByRef gb As GeoBaseProject, ByRef bl As List(Of Boring), _
                                                           ByRef Xo As Integer, ByRef Yo As Integer, ByVal headerFont As Font, ByVal textFont As Font, _
                                                           ByRef col() As Integer, ByRef colType As List(Of Integer), ByRef ColSubType As List(Of Integer), _
                                                           ByRef sHeader As List(Of String), ByRef Hheader As Integer, ByRef Hrows As Integer)

            ' Cell text is centred both ways. Header text is centred across the cell but aligned
            ' to the bottom edge, so short headers line up with wrapped ones.
            Dim format1 As New StringFormat
            format1.Alignment = StringAlignment.Center
            format1.LineAlignment = StringAlignment.Center

            Dim format2 As New StringFormat
            format2.Alignment = StringAlignment.Center
            format2.LineAlignment = StringAlignment.Far


            ' x is the running left edge of the current cell and advances by each column width. y
            ' moves down by the header height and then by one row height per test.
            Dim x As Double = Xo
            Dim y As Integer = Yo
            Dim dt As Integer
            For dt = 0 To col.GetUpperBound(0)
                MODgraphs.DrawRectTextBox(g, sHeader(dt), headerFont, Brushes.Black, Pens.Black, format2, x, y, col(dt), Hheader)
                x += col(dt)
            Next
            y = y + Hheader
            For Each nTest In gtl
                x = Xo
                For dt = 0 To col.GetUpperBound(0)
                    ' A boring is looked up only when the test's BoringIndex is above zero. In
                    ' that case the boring from bl and its index are passed to the lookup;
                    ' otherwise bSkey stays -1.
                    Dim bSkey As Integer = -1
                    Dim GBox As Boring
                    If nTest.BoringIndex > 0 Then
                        GBox = bl.Item(nTest.BoringIndex)
                        bSkey = nTest.BoringIndex
                    End If
                    Dim gtext As String
                    ' The depth window runs from the test depth to that depth plus 0.01, so the
                    ' lookup reports data at the test's own depth rather than over an interval.
                    gtext = BoreholeLogView.ReturnBoringDataAtDepth(GBox, bSkey, nTest.Position.Depth, nTest.Position.Depth + 0.01, colType(dt), ColSubType(dt), gb, nTest)
                    MODgraphs.DrawRectTextBox(g, gtext, textFont, Brushes.Black, Pens.Black, format1, x, y, col(dt), Hrows)
                    x += col(dt)
                Next
                y = y + Hrows
            Next
        End Sub

        ''' <summary>
        ''' Plots void ratio against stress on a log x axis, one series per consolidation test. The
        ''' y range is derived from the tests' minimum and maximum void ratios and rounded to 0.1
        ''' steps before the axes are drawn.
        ''' </summary>
        Public Shared Sub DrawConsolidationTests(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, _
                             ByRef Xo As Integer, ByRef Yo As Integer, _
                            ByRef sl As List(Of ConsolidationRawData), ByRef gt As List(Of GeotechTest), _
                            ByRef MyI As ProjectInformation)

            Dim GraphSet As New MODgraphs.GraphSetting

            GraphSet.XaxisPen = New Pen(Color.Black)
            GraphSet.YaxisPen = New Pen(Color.Black)
            GraphSet.XaxisPen.Width = 1
            GraphSet.YaxisPen.Width = 1
            GraphSet.UseAutoScale = True
            GraphSet.UseAutoScaleX = True
            GraphSet.UseAutoScaleY = True
            GraphSet.ScaleX = 1
            GraphSet.ScaleY = 1

            GraphSet.LogScaleX = True

            GraphSet.UseMajorTickX = True
            GraphSet.UseMinorTickX = True
            GraphSet.TickSizeX = 10

            GraphSet.UseMajorTickY = True
            GraphSet.UseMinorTickY = True
            GraphSet.TickSizeY = 10

            GraphSet.UseMajorGridX = False
            GraphSet.UseMinorGridX = False
            GraphSet.MajorGridX = 1
            GraphSet.MinorGridX = 0.25
            GraphSet.UseMajorGridY = False
            GraphSet.UseMinorGridY = False
            GraphSet.MajorGridY = 0.1
            GraphSet.MinorGridY = 0.05
            GraphSet.ReverseX = False
            GraphSet.ReverseY = True
            
            GraphSet.MajorGridPenX = New Pen(Color.DarkGray)
            GraphSet.MinorGridPenX = New Pen(Color.Gray)
            GraphSet.MajorGridPenX.Width = 1
            GraphSet.MinorGridPenX.Width = 1

            GraphSet.MajorGridPenY = New Pen(Color.DarkGray)
            GraphSet.MinorGridPenY = New Pen(Color.Gray)
            GraphSet.MajorGridPenY.Width = 1
            GraphSet.MinorGridPenY.Width = 1
            GraphSet.Xtitle = "STRESS (" & MyI.UnitS & ")"
            GraphSet.Ytitle = "VOID RATIO"

            GraphSet.ShowLegend = True
            GraphSet.LegendLocate = 4
            GraphSet.UseMajorGridX = True
            GraphSet.UseMajorGridY = True
            GraphSet.UseMinorGridX = True
            GraphSet.XAxisLocationBottom = True

            ' The x range is 0.1 to 10, widened to 0.1 to 1000 when MyI.UnitSystem is above 1.
            GraphSet.Xmin = 0.1
            GraphSet.Xmax = 10
            If MyI.UnitSystem > 1 Then GraphSet.Xmax = 1000

            ' The seeds are Ymax 0 and Ymin 2. Ymax takes the largest reported maximum, and Ymin
            ' moves below 2 only if some test reports a minimum below 2. Tests returning Nothing
            ' leave both untouched.
            GraphSet.Ymax = 0
            GraphSet.Ymin = 2
            For Each nTest In sl
                    Dim uMax = nTest.ReturnMaxVoidRatio()
                    If uMax IsNot Nothing Then
                        GraphSet.Ymax = Math.Max(GraphSet.Ymax, CDbl(uMax))
                    End If
                    Dim uMin = nTest.ReturnMinVoidRatio()
                    If uMin IsNot Nothing Then
                        GraphSet.Ymin = Math.Min(GraphSet.Ymin, CDbl(uMin))
                    End If
            Next
            Dim OLDYmax As Double
                If GraphSet.Ymax = 0 Then
                    GraphSet.Ymax = 1
                Else
                    OLDYmax = GraphSet.Ymax
                    GraphSet.Ymax = Int(GraphSet.Ymax / 0.1) * 0.1 + 0.2
                    If OLDYmax > GraphSet.Ymax Then GraphSet.Ymax += 0.1
                End If
                ' If Ymin is still exactly 2, it becomes Ymax-0.2, capped at 2 and floored at 0,
                ' so Ymax 1.0 gives 0.8. Otherwise it is floored to a 0.1 step, so 0.63 gives 0.6.
                If GraphSet.Ymin = 2 Then
                    GraphSet.Ymin = Math.Max(Math.Min(GraphSet.Ymax - 0.2, GraphSet.Ymin), 0)
                Else
                    GraphSet.Ymin = Int(GraphSet.Ymin / 0.1) * 0.1
                End If
            

            MODgraphs.DrawLogGraphAxesGR(g, MyWidth, MyHeight, Xo, Yo, GraphSet, MyFontMedium, MyFontSmall)
            ' Series setup matches DrawSieveTest. Settings are indexed by position in sl, gt(t)
            ' supplies the title, so a non-null gt must line up with sl, and the marker style
            ' follows the position.
            If sl.Count > 0 Then
                Dim ka As Integer
                ka = sl.Count - 1
                Dim DS(ka) As MODgraphs.DataSeriesSettings
                Dim t As Integer = -1
                For Each nTest In sl
                    t = t + 1
                    If nTest.Data.Count > 0 Then
                        MODgraphs.DefaultSingleDataSeriesSettings(DS(t), Color.Black)
                        If Not gt Is Nothing Then
                            DS(t).Title = "Test " & gt(t).name
                            DS(t).ShortTitle = "Test " & gt(t).name
                        Else
                            DS(t).Title = "Test " & (t + 1).ToString
                            DS(t).ShortTitle = "Test " & (t + 1).ToString
                        End If
                        DS(t).MarkStyle = t
                        DS(t).ForeColor = Color.Black
                        DS(t).MyPen.Color = Color.Black
                        DS(t).MyFillBrush = New SolidBrush(Color.Yellow)
                        DS(t).FillSeries = False
                        DS(t).ShowArrows = False
                        DS(t).ArrowsPointOut = False
                        Dim ya() As Double
                        Dim xa() As Double
                        ya = nTest.ReturnVoidRatioPTS()
                        xa = nTest.ReturnStressPTS()

                        ' Both the void-ratio and stress arrays must be non-null for a curve to be
                        ' drawn. The count passed is the stress array's last index.
                        If Not xa Is Nothing And Not ya Is Nothing Then
                            Dim MyPointsUsed As Integer
                            MyPointsUsed = xa.GetUpperBound(0)
                            MODgraphs.DrawDataSeries(g, CDbl(Xo), CDbl(Yo), DS(t), GraphSet, xa, ya, MyPointsUsed, MyFontSmall)

                        End If

                    End If
                Next
            End If


        End Sub
      
        ''' <summary>
        ''' Prepares one series setting per test, builds a default graph setting, lets MOD_Triaxial
        ''' fill in the axis defaults for the chosen axis codes, then hands everything to
        ''' DrawTriaxialTestGraph.
        ''' </summary>
        Public Shared Sub DrawTriaxialTestGraphFull(ByRef gr As Graphics, ByRef TL As List(Of TriaxialTest), _
                                                    ByRef XaxisType As Integer, ByRef YaxisType As Integer, _
                                    ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef mywidth As Integer, _
                                    ByRef MyHeight As Integer, ByRef MyFontTitle As Font, _
                                    ByRef MyFont As Font, ByRef Xsp As Integer, ByRef Ysp As Integer, _
                                    ByRef sl As List(Of TriaxialAverageTestStrength))
            Dim DS() As MODgraphs.DataSeriesSettings
            Dim a As Integer
            a = TL.Count - 1
            ' Clamping at 0 means DS always has at least one element, even for an empty TL.
            a = Math.Max(a, 0)
            ReDim DS(a)
            ' Marker styles cycle 1,2,3,4,5,0: tests 0 to 4 get 1 to 5, test 5 gets 0, test 6 gets
            ' 1 again.
            Dim s As Integer = 1
            For t = 0 To a
                If s > 5 Then s = 0
                MODgraphs.DefaultSingleDataSeriesSettings(DS(t), Color.Black)
                DS(t).MarkStyle = s
                s = s + 1
            Next

            Dim TsG As MODgraphs.GraphSetting = New MODgraphs.GraphSetting
            
            TsG.Xmin = 0
            TsG.Xmax = 110
            TsG.Ymax = 60
            TsG.Ymin = 0
            TsG.XaxisPen = New Pen(Color.Black)
            TsG.YaxisPen = New Pen(Color.Black)
            TsG.XaxisPen.Width = 1
            TsG.YaxisPen.Width = 1
            TsG.UseAutoScale = True
            TsG.UseAutoScaleX = True
            TsG.UseAutoScaleY = True
            TsG.ScaleX = 1
            TsG.ScaleY = 1
            TsG.UseMajorTickX = False
            TsG.UseMinorTickX = False
            TsG.TickSizeX = 10
            TsG.UseMajorTickY = True
            TsG.UseMinorTickY = True
            TsG.TickSizeY = 10
            TsG.UseMajorGridX = False
            TsG.UseMinorGridX = False
            TsG.MajorGridX = 10
            TsG.MinorGridX = 2
            TsG.UseMajorGridY = False
            TsG.UseMinorGridY = False
            TsG.MajorGridY = 10
            TsG.MinorGridY = 2
            TsG.ReverseX = False
            TsG.ReverseY = True
            TsG.MajorGridPenX = New Pen(Color.DarkGray)
            TsG.MinorGridPenX = New Pen(Color.Gray)
            TsG.MajorGridPenX.Width = 1
            TsG.MinorGridPenX.Width = 1
            TsG.MajorGridPenY = New Pen(Color.DarkGray)
            TsG.MinorGridPenY = New Pen(Color.Gray)
            TsG.MajorGridPenY.Width = 1
            TsG.MinorGridPenY.Width = 1
            TsG.ShowLegend = False
            TsG.LegendLocate = 4
            TsG.UseMajorGridX = True
            TsG.UseMajorGridY = True
            TsG.UseMinorGridX = False
            TsG.UseMinorTickX = False
            TsG.XAxisLocationBottom = True
            TsG.UseAutoScale = True
            TsG.UseAutoScale = True
            TsG.ReverseY = True

            TsG.UseAutoScaleX = True
            TsG.UseAutoScaleY = True

            Dim MydivX As Double
            Dim MydivY As Double
            ' Each axis code is turned into a default division value for the current unit system,
            ' written into MydivX or MydivY. Both values then go to SetDefault_TestGraphSettings
            ' together with the tests.
            MOD_Triaxial.TriaxialTest.GetDefaultUnitDivisions(XaxisType, MydivX, GeneralInfo.UnitSystem)
            MOD_Triaxial.TriaxialTest.GetDefaultUnitDivisions(YaxisType, MydivY, GeneralInfo.UnitSystem)
            MOD_Triaxial.TriaxialTest.SetDefault_TestGraphSettings(TL, TsG, XaxisType, YaxisType, _
                                               MydivX, MydivY, True, GeneralInfo.UnitSystem)
            DrawTriaxialTestGraph(gr, TsG, TL, _
                                       XaxisType, YaxisType, _
                                       MyXo, MyYo, mywidth, MyHeight, MyFontTitle, MyFont, _
                                       DS, Xsp, Ysp, sl)
        End Sub

        ''' <summary>
        ''' Runs in one of two modes chosen by the axis codes. The whole body sits in a Try that
        ''' discards any exception, so a failure partway through leaves a partly drawn graph with no
        ''' message.
        ''' </summary>
        Public Shared Sub DrawTriaxialTestGraph(ByRef target As Graphics, ByRef MyG As MODgraphs.GraphSetting, _
                               ByRef T As List(Of TriaxialTest), ByRef nXI As Integer, ByRef nYI As Integer, _
                                ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef mywidth As Integer, _
                                           ByRef MyHeight As Integer, ByRef MyFontTitle As Font, _
                                           ByRef MyFont As Font, ByRef DS() As MODgraphs.DataSeriesSettings, _
                                           ByRef Xsp As Integer, ByRef Ysp As Integer, ByRef _
                                           sl As List(Of TriaxialAverageTestStrength))

            Dim T_Num As Integer
            Dim xval() As Double
            Dim yval() As Double
            Dim k As Integer
            Dim UseBlackWhiteColor As Boolean = True

            Try

           

                Dim OldScale As Double
                ' Mohr mode, with s1e on x and q on y. SameScales is set before the axes are drawn
                ' so that circles come out round. Autoscale is then turned off, so the circles and
                ' envelope lines use the axes' scale.
                If nXI = TRIAXIAL_s1e And nYI = TRIAXIAL_q Then
                    MyG.SameScales = True
                    'Continue by plotting all test points
                    MODgraphs.DrawGraphAxesGR(target, mywidth, MyHeight, MyXo, MyYo, MyG, MyFontTitle, MyFont)
                    MyG.UseAutoScale = False
                    MyG.UseAutoScaleX = False
                    MyG.UseAutoScaleY = False
                    For k = 0 To T.Count - 1

                        ' DrawMohrCircle writes ScaleX and ScaleY whenever the autoscale flags are
                        ' set. Saving and restoring them around each call keeps every circle and
                        ' the later envelopes on one scale. Each test's failure is caught on its
                        ' own, so one bad test does not stop the rest.
                        OldScale = MyG.ScaleX
                        Dim OldScale2 As Double = MyG.ScaleY
                        Try
                            If T(k).Include_InGraphs Then
                                DrawMohrCircle(target, MyG, T(k), MyXo, MyYo, DS(k), mywidth, MyHeight)
                            End If
                        Catch ex As Exception

                        End Try
                        MyG.ScaleX = OldScale
                        MyG.ScaleY = OldScale2

                    Next
                    ' One envelope per average-strength entry, drawn as a line with slope tan(FR)
                    ' and intercept c, followed by its c and friction text. The series setting is
                    ' taken by position in sl, so DS must have at least sl.Count entries.
                    If sl.Count > 0 Then
                        Dim t1 = -1

                        For Each nTest In sl
                            t1 = t1 + 1
                            Try
                                MODgraphs.DrawLineWithinGraphLimits(target, mywidth, MyHeight, MyG, _
                                              Math.Tan(nTest.FR), nTest.c, MyXo, MyYo, DS(t1))

                                DrawCFparameters(target, MyG, nTest, MyXo, MyYo, GeneralInfo)
                            Catch ex As Exception

                            End Try

                        Next

                    End If
                    MODgraphs.DrawLegendGR(target, mywidth, MyHeight, MyXo, MyYo, MyG, DS)
                Else
                    ' Generic mode: each included test is drawn as a series of its per-reading
                    ' values for the chosen x and y quantities.
                    MODgraphs.DrawGraphAxesGR(target, mywidth, MyHeight, MyXo, MyYo, MyG, MyFontTitle, MyFont)

                    MyG.UseAutoScaleY = False
                    MyG.UseAutoScaleX = False

                    ReDim xval(T_Num)
                    ReDim yval(T_Num)
                    For k = 0 To T.Count - 1
                        If T(k).Include_InGraphs Then
                            ' The count passed to DrawDataSeriesGR comes from the number of
                            ' readings, not from the returned arrays. The quantity arrays must
                            ' therefore have at least Readings.Count entries. An axis code outside
                            ' 0 to 11 leaves the freshly ReDim'd all-zero arrays in place.
                            T_Num = T(k).Readings.Count - 1
                            ReDim xval(T_Num)
                            ReDim yval(T_Num)
                            Select Case nXI
                                Case 0
                                    xval = T(k).e1()
                                Case 1
                                    xval = T(k).s1e()
                                Case 2
                                    xval = T(k).s1t()
                                Case 3
                                    xval = T(k).s3e()
                                Case 4
                                    xval = T(k).s3t()
                                Case 5
                                    xval = T(k).u()
                                Case 6
                                    xval = T(k).uExcess()
                                Case 7
                                    xval = T(k).p()
                                Case 8
                                    xval = T(k).pt()
                                Case 9
                                    xval = T(k).q()
                                Case 10
                                    xval = T(k).OBLIQUITY()
                                Case 11
                                    xval = T(k).TestTimeMin()
                            End Select

                            Select Case nYI
                                Case 0
                                    yval = T(k).e1()
                                Case 1
                                    yval = T(k).s1e()
                                Case 2
                                    yval = T(k).s1t()
                                Case 3
                                    yval = T(k).s3e()
                                Case 4
                                    yval = T(k).s3t()
                                Case 5
                                    yval = T(k).u()
                                Case 6
                                    yval = T(k).uExcess()
                                Case 7
                                    yval = T(k).p()
                                Case 8
                                    yval = T(k).pt()
                                Case 9
                                    yval = T(k).q()
                                Case 10
                                    yval = T(k).OBLIQUITY()
                                Case 11
                                    yval = T(k).TestTimeMin()
                            End Select

                            MODgraphs.DrawDataSeriesGR(target, mywidth, MyHeight, CDbl(MyXo), CDbl(MyYo), DS(k), MyG, xval, yval, T_Num, Xsp, Ysp, MyFont)
                        End If
                    Next
                    MODgraphs.DrawLegend(target, MyXo, MyYo, MyG, DS, mywidth, MyHeight)
                End If
                

            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Draws one marker per included test at its failure values for the two chosen quantities.
        ''' Code 8 is built as pf+uf. Codes 10 and 11 read the per-reading array at index nF,
        ''' converted with CInt, which rounds. Exceptions are discarded.
        ''' </summary>
        Public Sub DrawStrenthPoints(ByRef target As Graphics, _
                 ByRef MyG As MODgraphs.GraphSetting, _
                 ByRef T As List(Of TriaxialTest), _
                 ByRef nXI As Integer, ByRef nYI As Integer, _
                 ByRef MyXo As Integer, ByRef MyYo As Integer, _
                 ByVal MyD As MODgraphs.DataSeriesSettings, _
                   ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyFont As Font)


            Dim X_value As Double
            Dim y_value As Double
            Try

                Dim k As Integer
                For k = 0 To T.Count - 1

                    If T(k).Include_InGraphs Then

                        ' An axis code outside 0 to 11 matches no Case, so the previous test's
                        ' value is kept, or 0 for the first test.
                        Select Case nXI

                            Case 0
                                X_value = T(k).e1f
                            Case 1
                                X_value = T(k).s1ef
                            Case 2
                                X_value = T(k).s1tf
                            Case 3
                                X_value = T(k).s3ef
                            Case 4
                                X_value = T(k).s3tf
                            Case 5
                                X_value = T(k).uf
                            Case 6
                                X_value = T(k).uEf
                            Case 7
                                X_value = T(k).pf
                            Case 8
                                X_value = T(k).pf + T(k).uf
                            Case 9
                                X_value = T(k).qf
                            Case 10
                                X_value = T(k).OBLIQUITY()(CInt(T(k).nF))
                            Case 11
                                X_value = T(k).TestTimeMin()(CInt(T(k).nF))
                        End Select

                        Select Case nYI
                            Case 0
                                y_value = T(k).e1f
                            Case 1
                                y_value = T(k).s1ef
                            Case 2
                                y_value = T(k).s1tf
                            Case 3
                                y_value = T(k).s3ef
                            Case 4
                                y_value = T(k).s3tf
                            Case 5
                                y_value = T(k).uf
                            Case 6
                                y_value = T(k).uEf
                            Case 7
                                y_value = T(k).pf
                            Case 8
                                y_value = T(k).pf + T(k).uf
                            Case 9
                                y_value = T(k).qf
                            Case 10
                                y_value = T(k).OBLIQUITY()(CInt(T(k).nF))
                            Case 11
                                y_value = T(k).TestTimeMin()(CInt(T(k).nF))
                        End Select

                        MODgraphs.DrawMarkAtXYGR(target, MyWidth, MyHeight, MyXo, MyYo, MyD, MyG, X_value, y_value, MyFont)
                    End If

                Next

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Draws the upper half of a circle centred on (pf, 0) with radius qf in graph units. It
        ''' draws only when the point (pf, qf) lies inside both axis ranges, so tests off the chart
        ''' are skipped without notice.
        ''' </summary>
        Public Shared Sub DrawMohrCircle(ByRef g As Graphics, _
                           ByRef MyG As MODgraphs.GraphSetting, _
                           ByRef T As TriaxialTest, _
                            ByRef Xo As Integer, ByRef Yo As Integer, _
                            ByVal MyD1 As MODgraphs.DataSeriesSettings, _
                ByRef Width As Integer, ByRef Height As Integer)
            Dim X_value As Double
            Dim y_value As Double
            Dim MARKerSIZE As Integer = MyD1.MarkSize
            Dim myPen1 As New Pen(Color.Black)
            Dim myfillcolor As New SolidBrush(Color.Empty)
            myfillcolor.Color = MyD1.BackColor
            myPen1.Width = 1
            myPen1.DashStyle = Drawing2D.DashStyle.Solid
            myPen1.Color = MyD1.ForeColor

            Dim AdjustArrowAngle As Integer

            AdjustArrowAngle = MyD1.MarkStyle
            Dim Escala_X As Double
            Dim Escala_Y As Double
            Dim EscalaXY As Double
            Dim nPowerX, nPowerY As Integer
            Dim Xo_real, Yo_real As Double
            Dim font_used As New Font("Times New Roman", 8, FontStyle.Regular)
            'check if values to draw are within scale range
            X_value = T.pf
            y_value = T.qf

            If X_value <= MyG.Xmax And X_value >= MyG.Xmin Then
                If y_value <= MyG.Ymax And y_value >= MyG.Ymin Then
                    Try
                        Escala_X = MyG.ScaleX
                        Escala_Y = MyG.ScaleY

                        ' Autoscale fits the x range into Width-Xo-40 pixels and the y range into
                        ' Height-Yo-50 pixels. The y scale is negative when y is not reversed.
                        ' Example: Width 600, Xo 60, x range 100 gives 5 pixels per unit.
                        If MyG.UseAutoScaleX Then
                            Escala_X = (Width - Xo - 40) / (Math.Abs(MyG.Xmax - MyG.Xmin))
                            MyG.ScaleX = Escala_X
                        End If
                        If MyG.UseAutoScaleY Then
                            If MyG.ReverseY Then
                                Escala_Y = (Height - Yo - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin))
                            Else
                                Escala_Y = (0 - (Yo - 50)) / (Math.Abs(MyG.Ymax - MyG.Ymin))
                            End If
                            MyG.ScaleY = Escala_Y
                        End If
                        ' If either axis autoscales, both scales are set to the smaller magnitude
                        ' with their signs kept, so one graph unit is the same length on both
                        ' axes. Example: 5 and 5.17 both become 5.
                        If MyG.UseAutoScaleX Or MyG.UseAutoScaleY Then
                            EscalaXY = Math.Min(Math.Abs(Escala_X), Math.Abs(Escala_Y))
                            Escala_X = EscalaXY * Escala_X / Math.Abs(Escala_X)
                            Escala_Y = EscalaXY * Escala_Y / Math.Abs(Escala_Y)
                            MyG.ScaleX = Escala_X
                            MyG.ScaleY = Escala_Y
                        End If


                        ' nPower and the real origin encode direction. On a reversed axis,
                        ' distances are measured from the maximum and the sign flips.
                        If Not MyG.ReverseX Then
                            nPowerX = 1
                            Xo_real = MyG.Xmin
                        Else
                            nPowerX = -1
                            Xo_real = MyG.Xmax
                        End If
                        If Not MyG.ReverseY Then
                            nPowerY = 1
                            Yo_real = MyG.Ymin
                        Else
                            nPowerY = -1
                            Yo_real = MyG.Ymax
                        End If

                        myPen1.Dispose()
                        myPen1 = MyD1.MyPen
                        'find radius
                        Dim xa As Integer
                        Dim ya As Integer
                        Dim r As Integer
                        Dim xb, yb, xc, yc As Integer
                        ' Converts (pf, qf) to pixels. With y reversed, ya is the pixel height of
                        ' q=qf.
                        xa = Xo + (X_value - Xo_real) * nPowerX * Escala_X
                        ya = Yo + (y_value - Yo_real) * nPowerY * Escala_Y

                        ' The radius in pixels is qf times the y scale. Since the x and y scales
                        ' were equalised above, the same r holds horizontally.
                        r = Math.Abs(y_value * Escala_Y)
                        yb = Yo - Yo_real * nPowerY * Escala_Y
                        xb = xa - r
                        xc = xa + r
                        yc = yb + r
                        Dim radius As Integer = 2 * r
                        Try
                            ' The bounding box's top edge is at ya, the q=qf pixel, and its height
                            ' is 2r, so the box centre falls on the q=0 line. GDI+ sweeps
                            ' clockwise from 180 to 360 degrees, which with y pointing down traces
                            ' the upper half.
                            g.DrawArc(myPen1, xb, ya, radius, radius, 180, 180)

                        Catch ex As Exception

                        End Try


                    Catch ex As Exception

                    End Try

                End If
            End If
            If myPen1 IsNot MyD1.MyPen Then myPen1.Dispose()
            myfillcolor.Dispose()
            font_used.Dispose()

        End Sub

        ''' <summary>
        ''' Writes the cohesion and friction angle as two lines of text near the top-left of the
        ''' plot: 20 pixels right of Xo and 10 pixels below the Ymax line.
        ''' </summary>
        Public Shared Sub DrawCFparameters(ByRef g As Graphics, ByVal MyG As MODgraphs.GraphSetting, _
                                           ByRef SA As TriaxialAverageTestStrength, ByRef Xo As Integer, _
                                           ByRef Yo As Integer, ByRef MyI As ProjectInformation)
            Dim myPen1 As New Pen(Color.Black)
            Dim myfillcolor As New SolidBrush(Color.Black)
            Dim Curve_Font As New Font("Times New Roman", 10, FontStyle.Bold)

            Dim s1 As Double
            Dim Escala_Y As Double = MyG.ScaleY
            Dim Escala_X, Xo_real As Double
            Dim Yo_real As Double
            If Not MyG.ReverseX Then
                Escala_X = 1
                Xo_real = MyG.Xmin
            Else
                Escala_X = -1
                Xo_real = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                s1 = 1
                Yo_real = MyG.Ymin
            Else
                s1 = -1
                Yo_real = MyG.Ymax
            End If


            ' With y reversed, Yo_real equals Ymax and the scale term is zero, so the text sits at
            ' Yo+10. Otherwise the term adds the signed pixel distance from Ymin to Ymax.
            Dim finalx As Integer = Xo + 20
            Dim finalY As Integer = Yo + (MyG.Ymax - Yo_real) * Escala_Y * s1 + 10

            Dim Nval As String
            Dim Describe As String
            ' c is rounded to MyI.RoundF digits with the cohesion unit. FR is taken as radians and
            ' shown in degrees to one decimal, so 0.5236 prints 30.0.
            Nval = CStr(Math.Round(SA.c, MyI.RoundF)) & " " & MyI.UnitC
            Describe = "c= " & Nval & vbNewLine
            Describe = Describe + (GREEK_PHI) & "= " _
                & CStr(Math.Round(SA.FR * 180 / Math.PI, 1)) _
                                         & " deg."
            g.DrawString(Describe, Curve_Font, myfillcolor, finalx, finalY)
            myPen1.Dispose()
            myfillcolor.Dispose()
            Curve_Font.Dispose()


        End Sub

        ''' <summary>
        ''' Writes the logarithmic envelope a·Ln(p+1)+c as text, at the same spot DrawCFparameters
        ''' uses. a and c are rounded to three decimals, and c carries the stress unit.
        ''' </summary>
        Public Sub DrawLN_FIT_Parameters(ByRef g As Graphics, ByVal MyG As MODgraphs.GraphSetting, _
                                           ByRef SA As TriaxialAverageTestStrength, ByRef Xo As Integer, _
                                           ByRef Yo As Integer, ByRef MyI As ProjectInformation)
            Dim myPen1 As New Pen(Color.Black)
            Dim myfillcolor As New SolidBrush(Color.Black)
            Dim Curve_Font As New Font("Times New Roman", 10, FontStyle.Bold)

            Dim s1 As Double
            Dim Escala_Y As Double = MyG.ScaleY
            Dim Escala_X, Xo_real As Double
            Dim Yo_real As Double
            If Not MyG.ReverseX Then
                Escala_X = 1
                Xo_real = MyG.Xmin
            Else
                Escala_X = -1
                Xo_real = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                s1 = 1
                Yo_real = MyG.Ymin
            Else
                s1 = -1
                Yo_real = MyG.Ymax
            End If


            Dim finalx As Integer = Xo + 20
            Dim finalY As Integer = Yo + (MyG.Ymax - Yo_real) * Escala_Y * s1 + 10

            Dim NvalC1 As String
            Dim NvalC2 As String
            Dim Describe As String
            NvalC1 = CStr(Math.Round(SA.CF_Ln_c, 3)) & " " & MyI.UnitS
            ' Only a positive c gets an explicit " + ". A zero or negative c is joined with a
            ' space, because a negative value prints its own minus sign: a=12.345, c=-3.2 gives
            ' "qf= 12.345x Ln(p + 1) -3.2" plus the unit.
            If SA.CF_Ln_c > 0 Then NvalC2 = " + " Else NvalC2 = " "
            Describe = "qf= " & CStr(Math.Round(SA.CF_Ln_a, 3)) & "x Ln(p" & " + 1)" & NvalC2 & NvalC1 & vbNewLine
            g.DrawString(Describe, Curve_Font, myfillcolor, finalx, finalY)
            myPen1.Dispose()
            myfillcolor.Dispose()
            Curve_Font.Dispose()


        End Sub

        ''' <summary>
        ''' Draws y = a·ln(b+x)+c clipped to the graph limits. It finds a start point and an end
        ''' point and, only when both are found, plots the curve between them as 30 straight
        ''' segments.
        ''' </summary>
        Public Sub Draw_LN_Envelope(ByRef g As Graphics, ByRef target As Object, _
                              ByRef MyG As MODgraphs.GraphSetting, _
                              ByRef a As Double, ByRef b As Double, ByRef c As Double, _
                              ByRef Xo As Double, ByRef Yo As Double, _
                               ByRef MyD As MODgraphs.DataSeriesSettings)

            'the test is  a * Math.Log(b + x) + c
            Dim xpoint(-1) As Double
            Dim ypoint(-1) As Double
            Dim ip As Integer

            Dim limitX As Integer

            Dim xlimit As Integer
            Dim ylimit As Integer
            Dim myy As Integer
            Dim tempG As Double = 0
            Dim boolFound As Boolean
            Dim YVal As Double

            Dim np As Double = 30
            Dim i As Double
            ip = -1
            ' LN1_X_AT_Y is expected to report whether the curve reaches the given y and to leave
            ' that x in xlimit. If the curve never reaches 0, nothing is drawn. xlimit, ylimit,
            ' limitX and myy are Integers, so every stored value is rounded.
            boolFound = LN1_X_AT_Y(a, b, c, xlimit, 0.0#)
            If Not boolFound Then Exit Sub
            ' The start is the zero crossing clamped to Xmin. If the curve there is below Ymin,
            ' the start moves to where it climbs to Ymin, but only if that x is inside the x
            ' range.
            xlimit = Math.Max(xlimit, MyG.Xmin)
            ylimit = a * Math.Log(b + xlimit) + c
            If ylimit <= MyG.Ymax And ylimit >= MyG.Ymin Then
                ip = ip + 1
                ReDim Preserve xpoint(ip)
                ReDim Preserve ypoint(ip)
                xpoint(ip) = xlimit
            ElseIf ylimit < MyG.Ymin Then
                'Determine point at which the envelope reaches ymin 
                'if at all
                boolFound = LN1_X_AT_Y(a, b, c, xlimit, MyG.Ymin)
                If boolFound Then
                    If xlimit >= MyG.Xmin And xlimit <= MyG.Xmax Then
                        ip = ip + 1
                        ReDim Preserve xpoint(ip)
                        ReDim Preserve ypoint(ip)
                        xpoint(ip) = xlimit
                    End If
                End If
            End If
            'we found the starting point : xlimit,ylimit
            'next find end point
            limitX = 1 + MyG.Xmax
            If limitX > 0 Then
                myy = a * Math.Log(b + limitX) + c
                If myy <= MyG.Ymax And myy >= MyG.Ymin Then
                    ip = ip + 1
                    ReDim Preserve xpoint(ip)
                    ReDim Preserve ypoint(ip)
                    xpoint(ip) = limitX
                Else
                    boolFound = LN1_X_AT_Y(a, b, c, xlimit, MyG.Ymax)

                    If boolFound Then
                        If xlimit <= MyG.Xmax And xlimit >= MyG.Xmin Then
                            ip = ip + 1
                            ReDim Preserve xpoint(ip)
                            ReDim Preserve ypoint(ip)
                            xpoint(ip) = xlimit
                        End If
                    End If
                End If
            End If

            ' Pixels are computed as Xo+(x-Xmin)·ScaleX and Yo+(y-Ymin)·ScaleY, without reversal
            ' handling. The step is a thirtieth of the span, so ends at 0 and 30 give a step of 1
            ' and 31 sampled x values, each joined to the previous point.
            If ip = 1 Then
                ypoint(0) = a * Math.Log(b + xpoint(0)) + c
                'use drawline in scale
                xlimit = Xo + (xpoint(0) - MyG.Xmin) * MyG.ScaleX
                ylimit = Yo + (ypoint(0) - MyG.Ymin) * MyG.ScaleY
                YVal = (xpoint(1) - xpoint(0)) / np
                For i = xpoint(0) To xpoint(1) Step YVal
                    limitX = Xo + (i - MyG.Xmin) * MyG.ScaleX
                    myy = Yo + (a * Math.Log(b + i) + c - MyG.Ymin) * MyG.ScaleY
                    g.DrawLine(MyD.MyPen, xlimit, ylimit, limitX, myy)
                    ylimit = myy
                    xlimit = limitX
                Next


            End If

        End Sub

        ''' <summary>
        ''' Rebuilds the correlation control's curves for the chosen axis codes. In Mohr mode it
        ''' adds one circle per included test, otherwise one curve per included test. It then adds
        ''' the fitted envelope for the s1e/q and p/q pairs. DS is indexed by test position, so it
        ''' must hold T.Count entries.
        ''' </summary>
        Public Sub GenerateCorrControlTriaxialGraph(ByRef gr As correlationControl.CorrelationValuePicker, _
                                                    ByRef T As List(Of TriaxialTest), _
                                                    ByRef nXI As Integer, _
                                            ByRef nYI As Integer, _
                                            ByRef DS() As MODgraphs.DataSeriesSettings, _
                                            ByRef AverageStrength As TriaxialAverageTestStrength, _
                                            ByRef EstimateSettings As TriaxialStrengthEstimateSettings)

            Dim nt As Integer
            Dim Xtitle As String
            Dim Ytitle As String
            Dim Unit_x As String
            Dim Unit_y As String
            Dim xval() As Double
            Dim yval() As Double
            Dim k As Integer
            Dim MyCrv As correlationControl.GraphCurve
            MyCrv = Nothing
            ' Existing curves are cleared first, so each call replaces the whole plot rather than
            ' adding to it.
            gr.clearCurves()
            Try


                If nXI = TRIAXIAL_s1e And nYI = TRIAXIAL_q Then
                    'Continue by plotting all test points
                    For k = 0 To T.Count - 1



                        Try
                            If T(k).Include_InGraphs Then
                                GenerateCorrControlMohrCircle(gr, T(k), DS(k))
                            End If
                        Catch ex As Exception

                        End Try


                    Next

                Else
                    ' nt is still 0 here. These arrays are replaced per test below.
                    ReDim xval(nt)
                    ReDim yval(nt)
                    Select Case nXI
                        Case 0
                            Xtitle = "Strain " & GREEK_Epsilon & "1"
                            Unit_x = " (%)"
                        Case 1
                            Xtitle = GREEK_Sigma & "'.1"
                            Unit_x = "(" & GeneralInfo.UnitS & ")"
                        Case 2
                            Xtitle = GREEK_Sigma & ".t1"
                            Unit_x = "(" & GeneralInfo.UnitS & ")"
                        Case 3
                            Xtitle = GREEK_Sigma & "'.3"
                            Unit_x = "(" & GeneralInfo.UnitS & ")"
                        Case 4
                            Xtitle = GREEK_Sigma & ".t3"
                            Unit_x = "(" & GeneralInfo.UnitS & ")"
                        Case 5
                            Xtitle = "u"
                            Unit_x = "(" & GeneralInfo.UnitS & ")"
                        Case 6
                            Xtitle = "u.Excess"
                            Unit_x = "(" & GeneralInfo.UnitS & ")"
                        Case 7
                            Xtitle = "p"
                            Unit_x = "(" & GeneralInfo.UnitS & ")"
                        Case 8
                            Xtitle = "p.T"
                            Unit_x = "(" & GeneralInfo.UnitS & ")"
                        Case 9
                            Xtitle = "q"
                            Unit_x = "(" & GeneralInfo.UnitS & ")"
                        Case 10
                            ' Obliquity and test time set no unit string. Unit_x stays Nothing,
                            ' which concatenates as empty, so those titles appear bare.
                            Xtitle = "Obliquity"
                        Case 11
                            Xtitle = "Test time (min)"
                    End Select

                    Select Case nYI
                        Case 0
                            Ytitle = GREEK_Epsilon & "1"
                            Unit_y = " (%)"
                        Case 1
                            Ytitle = GREEK_Sigma & "'.1"
                            Unit_y = "(" & GeneralInfo.UnitS & ")"
                        Case 2
                            Ytitle = GREEK_Sigma & ".t1"
                            Unit_y = "(" & GeneralInfo.UnitS & ")"
                        Case 3
                            Ytitle = GREEK_Sigma & "'.3"
                            Unit_y = "(" & GeneralInfo.UnitS & ")"
                        Case 4
                            Ytitle = GREEK_Sigma & ".t3"
                            Unit_y = "(" & GeneralInfo.UnitS & ")"
                        Case 5
                            Ytitle = "u"
                            Unit_y = "(" & GeneralInfo.UnitS & ")"
                        Case 6
                            Ytitle = "u.Excess"
                            Unit_y = "(" & GeneralInfo.UnitS & ")"
                        Case 7
                            Ytitle = "p"
                            Unit_y = "(" & GeneralInfo.UnitS & ")"
                        Case 8
                            Ytitle = "p.T"
                            Unit_y = "(" & GeneralInfo.UnitS & ")"
                        Case 9
                            Ytitle = "q"
                            Unit_y = "(" & GeneralInfo.UnitS & ")"
                        Case 10
                            Ytitle = "Obliquity"
                        Case 11
                            Ytitle = "Test time (min)"
                    End Select

                    ' The graph title reads "y vs. x", built from the same titles without units.
                    gr.XAxisTitle = Xtitle & Unit_x
                    gr.YAxisTitle = Ytitle & Unit_y
                    gr.GraphTitle = Ytitle & " vs. " & Xtitle

                    For k = 0 To T.Count - 1
                        If T(k).Include_InGraphs Then
                            ' nt comes from the test-time array's upper bound. The arrays sized
                            ' here are then replaced outright by the quantity accessors, so their
                            ' final lengths are whatever those accessors return.
                            nt = T(k).TestTimeMin().GetUpperBound(0)
                            ReDim xval(nt)
                            ReDim yval(nt)
                            Select Case nXI
                                Case 0
                                    xval = T(k).e1()
                                Case 1
                                    xval = T(k).s1e()
                                Case 2
                                    xval = T(k).s1t()
                                Case 3
                                    xval = T(k).s3e()
                                Case 4
                                    xval = T(k).s3t()
                                Case 5
                                    xval = T(k).u()
                                Case 6
                                    xval = T(k).uExcess()
                                Case 7
                                    xval = T(k).p()
                                Case 8
                                    xval = T(k).pt()
                                Case 9
                                    xval = T(k).q()
                                Case 10
                                    xval = T(k).OBLIQUITY()
                                Case 11
                                    xval = T(k).TestTimeMin()
                            End Select

                            Select Case nYI
                                Case 0
                                    yval = T(k).e1()
                                Case 1
                                    yval = T(k).s1e()
                                Case 2
                                    yval = T(k).s1t()
                                Case 3
                                    yval = T(k).s3e()
                                Case 4
                                    yval = T(k).s3t()
                                Case 5
                                    yval = T(k).u()
                                Case 6
                                    yval = T(k).uExcess()
                                Case 7
                                    yval = T(k).p()
                                Case 8
                                    yval = T(k).pt()
                                Case 9
                                    yval = T(k).q()
                                Case 10
                                    yval = T(k).OBLIQUITY()
                                Case 11
                                    yval = T(k).TestTimeMin()
                            End Select

                            ' Each curve uses the test name, the colour of its series pen and a
                            ' marker from MarkStyle cast to ZedGraph.SymbolType. A MarkStyle
                            ' number therefore maps to the ZedGraph symbol with that enum value.
                            MyCrv = New correlationControl.GraphCurve(T(k).Name, DS(k).MyPen.Color, xval, yval)
                            MyCrv.Width = 1
                            MyCrv.Symbol = CType(DS(k).MarkStyle, ZedGraph.SymbolType)
                            MyCrv.ShowMarker = True
                            gr.addCurve(MyCrv)
                        End If
                    Next
                End If
                Dim AddMohrCircle As Boolean = True
                ' In Mohr mode the average strength is drawn as a straight line with slope tan(FR)
                ' and intercept c, labelled with c to three decimals and the friction angle in
                ' degrees. Any failure is shown in a message box.
                If AddMohrCircle And nXI = TRIAXIAL_s1e And nYI = TRIAXIAL_q Then
                    'next draw average strength straight line
                    Dim MDCvP As New MODgraphs.DataSeriesSettings
                    MODgraphs.DefaultSingleDataSeriesSettings(MDCvP, Color.Black)
                    MDCvP.MyPen.Color = Color.Red
                    MDCvP.UseLine = True
                    MDCvP.ForeColor = Color.Red
                    MDCvP.MyPen.Width = 2
                    MDCvP.MarkSize = 10
                    MDCvP.MarkStyle = 0
                    Try
                        Dim m As String
                        m = "c= " & CStr(Math.Round(AverageStrength.c, 3)) & " " & GeneralInfo.UnitS & ", "
                        m = m + "Friction= " & CStr(Math.Round(AverageStrength.FR * 180 / Math.PI, 1)) & " deg."
                        GenCVPLineWithinGraphLimits(gr, Math.Tan(AverageStrength.FR), AverageStrength.c, MDCvP, m)
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                End If

                ' For p against q the envelope depends on CF_Type. Types 0 and 2 draw a line, type
                ' 1 draws the logarithmic curve with b=1, and any other type draws nothing. Errors
                ' in this block are discarded silently.
                If AddMohrCircle And nXI = TRIAXIAL_p And nYI = TRIAXIAL_q Then
                    'next draw average strength straight line
                    Dim MDCvP_CF_LN As New MODgraphs.DataSeriesSettings
                    MODgraphs.DefaultSingleDataSeriesSettings(MDCvP_CF_LN, Color.Black)
                    MDCvP_CF_LN.MyPen.Color = Color.Red
                    MDCvP_CF_LN.UseLine = True
                    MDCvP_CF_LN.ForeColor = Color.Red
                    MDCvP_CF_LN.MyPen.Width = 2
                    MDCvP_CF_LN.MarkSize = 10
                    MDCvP_CF_LN.MarkStyle = 0
                    Try
                        Dim m As String
                        Select Case EstimateSettings.CF_Type
                            Case 0
                                m = "c= " & CStr(Math.Round(AverageStrength.c, 3)) & " " & GeneralInfo.UnitS & ", "
                                m = m & "Friction= " & CStr(Math.Round(AverageStrength.FR * 180 / Math.PI, 1)) & " deg."
                                'use change of values to back regression values
                                GenCVPLineWithinGraphLimits(gr, Math.Sin(AverageStrength.FR), AverageStrength.c * Math.Cos(AverageStrength.FR), MDCvP_CF_LN, m)
                            Case 1
                                Dim NvalC2 As String
                                Dim NvalC1 As String
                                NvalC1 = CStr(Math.Round(AverageStrength.CF_Ln_c, 3)) & " " & GeneralInfo.UnitS
                                If AverageStrength.CF_Ln_c > 0 Then NvalC2 = " + " Else NvalC2 = " "
                                m = "qf= " & CStr(Math.Round(AverageStrength.CF_Ln_a, 3)) & "x Ln(p" & " + 1)" & NvalC2 & NvalC1 & vbNewLine
                                GenCVP_LN_Envelope(gr, AverageStrength.CF_Ln_a, 1, AverageStrength.CF_Ln_c, MDCvP_CF_LN, m)

                            Case 2
                                m = "c= " & CStr(Math.Round(AverageStrength.c, 3)) & " " & GeneralInfo.UnitS & ", "
                                m = m & "Friction= " & CStr(Math.Round(AverageStrength.FR * 180 / Math.PI, 1)) & " deg."
                                'use change of values to back regression values
                                GenCVPLineWithinGraphLimits(gr, Math.Sin(AverageStrength.FR), AverageStrength.c * Math.Cos(AverageStrength.FR), MDCvP_CF_LN, m)

                        End Select


                     

                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Builds a 37-point half circle centred on (pf, 0) with radius qf, stepping the angle from
        ''' π to 0 in π/36 (5-degree) steps. i=0 gives (pf-qf, 0), i=18 gives (pf, qf) and i=36
        ''' gives (pf+qf, 0). Markers are off, so only the outline shows.
        ''' </summary>
        Public Sub GenerateCorrControlMohrCircle(ByRef gr As correlationControl.CorrelationValuePicker, ByRef T As TriaxialTest, ByVal MyD1 As MODgraphs.DataSeriesSettings)
            Dim m As Integer
            m = 36
            Dim X_value(m) As Double
            Dim y_value(m) As Double

            For i = 0 To m
                X_value(i) = T.pf + T.qf * Math.Cos(Math.PI - i * Math.PI / m)
                y_value(i) = T.qf * Math.Sin(Math.PI - i * Math.PI / m)
            Next
            Dim myCrv As correlationControl.GraphCurve = Nothing
            myCrv = New correlationControl.GraphCurve("Mohr: " & T.Name, MyD1.MyPen.Color, X_value, y_value)
            myCrv.Width = 1
            myCrv.Symbol = CType(MyD1.MarkStyle, ZedGraph.SymbolType)
            myCrv.ShowMarker = False
            gr.addCurve(myCrv)


        End Sub

        ''' <summary>
        ''' Adds a two-point line y = c + m·x. The first x keeps its default 0, and the second x is
        ''' the control's current x-axis maximum. Example: m 0.577, c 10, maximum 200 gives an end y
        ''' of 125.4.
        ''' </summary>
        Public Sub GenCVPLineWithinGraphLimits(ByRef gr As correlationControl.CorrelationValuePicker, _
             ByRef m As Double, ByRef c As Double, ByRef MyD As MODgraphs.DataSeriesSettings, ByRef MyDescribe As String)

            Dim MyX() As Double = New Double(1) {}
            Dim MyY() As Double = New Double(1) {}

            
            MyY(0) = c
            MyX(1) = gr.GraphControl.GraphPane.XAxis.Scale.Max
            MyY(1) = c + m * gr.GraphControl.GraphPane.XAxis.Scale.Max

            Dim myCrv As correlationControl.GraphCurve = Nothing
            myCrv = New correlationControl.GraphCurve(MyDescribe, MyD.MyPen.Color, MyX, MyY)
            myCrv.Width = 1
            myCrv.Symbol = ZedGraph.SymbolType.None
            myCrv.ShowMarker = False
            gr.addCurve(myCrv)


        End Sub


        ''' <summary>
        ''' Finds the same start and end points as Draw_LN_Envelope, but takes its bounds from the
        ''' ZedGraph pane's current axis scales. The integer variables round each x, as before.
        ''' </summary>
        Public Sub GenCVP_LN_Envelope(ByRef gr As correlationControl.CorrelationValuePicker, _
                                               ByRef a As Double, ByRef b As Double, ByRef c As Double, _
                                               ByRef MyD As MODgraphs.DataSeriesSettings, ByRef MyDescribe As String)

            'the test is  a * Math.Log(b + x) + c
            Dim xpoint(-1) As Double
            Dim ypoint(-1) As Double
            Dim ip As Integer

            Dim limitX As Integer

            Dim xlimit As Integer
            Dim ylimit As Integer
            Dim myy As Integer
            Dim tempG As Double = 0
            Dim boolFound As Boolean

            Dim np As Double = 30
            ip = -1
            boolFound = LN1_X_AT_Y(a, b, c, xlimit, 0.0#)
            If Not boolFound Then Exit Sub
            xlimit = Math.Max(xlimit, gr.GraphControl.GraphPane.XAxis.Scale.Min)
            ylimit = a * Math.Log(b + xlimit) + c
            If ylimit <= gr.GraphControl.GraphPane.YAxis.Scale.Max And ylimit >= gr.GraphControl.GraphPane.YAxis.Scale.Min Then
                ip = ip + 1
                ReDim Preserve xpoint(ip)
                ReDim Preserve ypoint(ip)
                xpoint(ip) = xlimit
            ElseIf ylimit < gr.GraphControl.GraphPane.YAxis.Scale.Min Then
                'Determine point at which the envelope reaches ymin 
                'if at all
                boolFound = LN1_X_AT_Y(a, b, c, xlimit, gr.GraphControl.GraphPane.YAxis.Scale.Min)
                If boolFound Then
                    If xlimit >= gr.GraphControl.GraphPane.XAxis.Scale.Min And xlimit <= gr.GraphControl.GraphPane.XAxis.Scale.Max Then
                        ip = ip + 1
                        ReDim Preserve xpoint(ip)
                        ReDim Preserve ypoint(ip)
                        xpoint(ip) = xlimit
                    End If
                End If
            End If
            'we found the starting point : xlimit,ylimit
            'next find end point
            limitX = 1 + gr.GraphControl.GraphPane.XAxis.Scale.Max
            If limitX > 0 Then
                myy = a * Math.Log(b + limitX) + c
                If myy <= gr.GraphControl.GraphPane.YAxis.Scale.Max And myy >= gr.GraphControl.GraphPane.YAxis.Scale.Min Then
                    ip = ip + 1
                    ReDim Preserve xpoint(ip)
                    ReDim Preserve ypoint(ip)
                    xpoint(ip) = limitX
                Else
                    boolFound = LN1_X_AT_Y(a, b, c, xlimit, gr.GraphControl.GraphPane.YAxis.Scale.Max)

                    If boolFound Then
                        If xlimit <= gr.GraphControl.GraphPane.XAxis.Scale.Max And xlimit >= gr.GraphControl.GraphPane.XAxis.Scale.Min Then
                            ip = ip + 1
                            ReDim Preserve xpoint(ip)
                            ReDim Preserve ypoint(ip)
                            xpoint(ip) = xlimit
                        End If
                    End If
                End If
            End If

            ' Only the two end points are passed to the curve, so the control joins them with a
            ' single segment rather than sampling the logarithm in between. Nothing is added
            ' unless both ends were found.
            If ip = 1 Then
                ypoint(0) = a * Math.Log(b + xpoint(0)) + c
                ypoint(1) = a * Math.Log(b + xpoint(1)) + c
                Dim myCrv As correlationControl.GraphCurve = Nothing
                myCrv = New correlationControl.GraphCurve(MyDescribe, MyD.MyPen.Color, xpoint, ypoint)
                myCrv.Width = 1
                myCrv.Symbol = ZedGraph.SymbolType.None
                myCrv.ShowMarker = False
                gr.addCurve(myCrv)
            End If

        End Sub

       

    
        ''' <summary>
        ''' Same layout and DrawGeobaseTable call as the Atterberg table, but the last four columns
        ''' show test, dry unit weight, shear strength and strain at failure, selected by subtypes
        ''' 14, 20, 13 and 23. There is no ScaleFactor, so the widths are always the fixed pixel
        ''' values.
        ''' </summary>
        Public Shared Sub DrawTableTriaxialTests(ByRef g As Graphics, ByRef gt As List(Of GeotechTest), ByRef gb As GeoBaseProject, _
                                                            ByRef Xo As Integer, ByRef Yo As Integer, ByVal headerFont As Font, ByVal textFont As Font, _
                                                             ByRef BL As List(Of Boring))

            Dim nTest As Integer
            nTest = gt.Count - 1

            Dim col(7) As Integer
            col(0) = 60
            col(1) = 60
            col(2) = 60
            col(3) = 250
            col(4) = 60
            col(5) = 60
            col(6) = 60
            col(7) = 60

            Dim sHeader As New List(Of String)
            sHeader.Add("Sample")
            sHeader.Add("Boring")
            sHeader.Add("Depth (" & GeneralInfo.UnitL & ")")
            sHeader.Add("Description")
            sHeader.Add("Test")
            sHeader.Add(GREEK_GAMMA & ".dry (" & GeneralInfo.UnitDS & ")")
            sHeader.Add("Shear Strength (" & GeneralInfo.UnitC & ")")
            sHeader.Add("Strain " & GREEK_Epsilon & ".f")

            Dim ColType As New List(Of Integer)
            Dim subtype As New List(Of Integer)
            ColType.Add(2)
            subtype.Add(0)
            ColType.Add(5)
            subtype.Add(22)

            ColType.Add(0)
            subtype.Add(4)
            ColType.Add(3)
            subtype.Add(3)

            ColType.Add(4)
            subtype.Add(14)
            ColType.Add(4)
            subtype.Add(20)
            ColType.Add(4)
            subtype.Add(13)
            ColType.Add(4)
            subtype.Add(23)


            DrawGeobaseTable(g, gt, gb, BL, _
                             Xo, Yo, headerFont, textFont, col, ColType, subtype, sHeader, 40, 20)
        End Sub


    End Class
End Module
End Namespace
