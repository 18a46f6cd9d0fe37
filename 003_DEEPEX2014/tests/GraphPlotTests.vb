Imports System.Drawing
Imports DEEPEX2014

''' <summary>
''' Result graphs and tables drawn on a bitmap: a short profile with arrows keeps its marks and
''' labels, marks sit on the profile side, the extreme value before the last point is labelled,
''' a table placed above a point ends at it, and the log axis closes at its right end and stops
''' its minor Y marks at Ymin.
''' </summary>
Public Class GraphPlotTests

    Private Shared Function Pixels(b As Bitmap) As Integer()
        Dim p(b.Width * b.Height - 1) As Integer
        For y As Integer = 0 To b.Height - 1
            For x As Integer = 0 To b.Width - 1
                p(y * b.Width + x) = b.GetPixel(x, y).ToArgb()
            Next
        Next
        Return p
    End Function

    Private Shared Function DrawProfile16(showArrows As Boolean) As Integer()
        ' values 5 and 8 over a 5 px depth span: no arrow is long enough to be drawn
        Dim VAL(,) As Double = {{5}, {8}}
        Dim Yval() As Double = {0, -5}
        Dim MyG As New MODgraphs.GraphSetting With {.ReverseY = True, .ScaleX = 1, .ScaleY = 1}
        Dim MyDS As New MODgraphs.DataSeriesSettings With {.MyPen = New Pen(Color.Black), .ForeColor = Color.Black,
            .MarkStyle = 1, .MarkSize = 6, .ShowArrows = showArrows}
        Using b As New Bitmap(200, 100), g As Graphics = Graphics.FromImage(b), f As New Font("Arial", 8)
            g.Clear(Color.White)
            MODgraphs.Draw_NewSinglePointGraph(g, 0, VAL, Yval, 1.0, MyG, MyDS, 1.0, 0.0, 100, 50, True, "kN", 0,
                                               Brushes.Gray, False, New MODgraphs.GraphSetting, 1, f)
            Return Pixels(b)
        End Using
    End Function

    <Fact>
    Public Sub ArrowsOnAShortDepthSpanKeepMarksAndLabels()
        ' the arrow count rounded to 0 and the step overflowed: marks and labels were skipped
        Assert.Equal(DrawProfile16(False), DrawProfile16(True))
    End Sub

    <Fact>
    Public Sub MarksAreDrawnOnTheProfileSide()
        ' axis at x = 100, values 40: the marks go at x = 140, not mirrored to x = 60
        Dim VAL(,) As Double = {{40}, {40}}
        Dim Yval() As Double = {0, -50}
        Dim MyG As New MODgraphs.GraphSetting With {.ReverseY = True, .ScaleX = 1, .ScaleY = 1}
        Dim img(1)() As Integer
        For m As Integer = 0 To 1
            Dim MyDS As New MODgraphs.DataSeriesSettings With {.MyPen = New Pen(Color.Black), .ForeColor = Color.Black,
                .MarkStyle = m, .MarkSize = 6}
            Using b As New Bitmap(200, 100), g As Graphics = Graphics.FromImage(b), f As New Font("Arial", 8)
                g.Clear(Color.White)
                MODgraphs.Draw_NewSinglePointGraph(g, 0, VAL, Yval, 1.0, MyG, MyDS, 1.0, 0.0, 100, 20, False, "kN", 0,
                                                   Brushes.Gray, False, New MODgraphs.GraphSetting, 1, VAL, VAL, f, False)
                img(m) = Pixels(b)
            End Using
        Next
        Dim xs = Enumerable.Range(0, img(0).Length).Where(Function(i) img(0)(i) <> img(1)(i)).Select(Function(i) i Mod 200).ToList()
        Assert.NotEmpty(xs)
        Assert.True(xs.Min() > 130, "leftmost mark pixel: " & xs.Min())
    End Sub

    <Fact>
    Public Sub LargestValueBeforeTheLastPointIsLabelled()
        ' X 0, 1, 5, 2 at 10 px per unit: the maximum 5 sits at index nData - 1 and its label
        ' goes right of x = 70 and above y = 40; the loop stopped one index short
        Dim MyG As New MODgraphs.GraphSetting With {.ScaleX = 10, .ScaleY = 10}
        Using b As New Bitmap(200, 100), g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.White)
            Dim ev As New Printing.PrintPageEventArgs(g, New Rectangle(0, 0, 200, 100), New Rectangle(0, 0, 200, 100), Nothing)
            MODgraphs.DrawDataSeries_ChangeValsP(ev, 20, 20, New MODgraphs.DataSeriesSettings, MyG, {0, 1, 5, 2}, {0, 1, 2, 3}, 3, 2, False, 200, 100)
            Dim dark As Integer = GraphDrawTests.DarkIn(b, 75, 20, 100, 45)
            Assert.True(dark > 0, "no label pixels right of the maximum")
        End Using
    End Sub

    <Fact>
    Public Sub TablePlacedAboveThePointEndsAtIt()
        ' header row 0 and rows 1 to 2 above y = 200: three rows are drawn, so the table is lifted
        ' three row heights and its bottom is the point; it was lifted two
        Dim T(,) As String = {{"H", "a", "b"}, {"H2", "c", "d"}}
        Dim fills() As Brush = {Brushes.White, Brushes.White, Brushes.White}
        Using b As New Bitmap(300, 300), g As Graphics = Graphics.FromImage(b), f As New Font("Arial", 8)
            Dim bottom As Integer = MODgraphs.DrawTableGR(g, False, 1, 2, 0, 10, 200, T, False, "", 8, 300, f, f, True, fills, Color.White, 3)
            Assert.InRange(bottom, 199, 201)
        End Using
    End Sub

    <Fact>
    Public Sub LogAxisClosingGridLineIsAtTheAxisEnd()
        ' X 1 to 1000 at 50 px per decade from x = 20: the closing line of the Y grid is at
        ' x = 170; it was placed at 20 + 999 * 50
        Dim MyG As New MODgraphs.GraphSetting With {.Xmin = 1, .Xmax = 1000, .Ymin = 0, .Ymax = 100, .ScaleX = 50, .ScaleY = -2,
            .XaxisPen = Pens.Black, .YaxisPen = Pens.Black, .MajorGridPenX = Pens.Black, .MinorGridPenX = Pens.Black,
            .MajorGridPenY = Pens.Gray, .MinorGridPenY = Pens.Gray, .UseMajorGridY = True, .MajorGridY = 10, .MinorGridY = 5,
            .Xtitle = "", .Ytitle = ""}
        Using b As New Bitmap(300, 300), g As Graphics = Graphics.FromImage(b), f As New Font("Arial", 8)
            g.Clear(Color.White)
            MODgraphs.DrawLogGraphAxesGR(g, 300, 300, 20, 250, MyG, f, f)
            Assert.True(b.GetPixel(170, 160).R < 128, "no closing grid line at x = 170")
        End Using
    End Sub

    <Fact>
    Public Sub LogAxisMinorYTicksStopAtYmin()
        ' Y 0 to 27, major 10, minor 2: below the major at 7 the minors are 5, 3, 1 and -1; the
        ' one at -1 (y = 252, under the axis at y = 250) was drawn outside the plot; 3 is at y = 244
        Dim MyG As New MODgraphs.GraphSetting With {.Xmin = 1, .Xmax = 1000, .Ymin = 0, .Ymax = 27, .ScaleX = 50, .ScaleY = -2,
            .XaxisPen = Pens.Black, .YaxisPen = Pens.Black, .MajorGridPenX = Pens.Black, .MinorGridPenX = Pens.Black,
            .MajorGridPenY = Pens.Black, .MinorGridPenY = Pens.Black, .UseMinorTickY = True, .TickSizeYmin = 10,
            .MajorGridY = 10, .MinorGridY = 2, .Xtitle = "", .Ytitle = ""}
        Using b As New Bitmap(300, 300), g As Graphics = Graphics.FromImage(b), f As New Font("Arial", 8)
            g.Clear(Color.White)
            MODgraphs.DrawLogGraphAxesGR(g, 300, 300, 20, 250, MyG, f, f)
            Assert.True(b.GetPixel(25, 244).R < 128, "no minor tick at Y = 3")
            Assert.Equal(Color.White.ToArgb, b.GetPixel(25, 252).ToArgb)
        End Using
    End Sub

End Class
