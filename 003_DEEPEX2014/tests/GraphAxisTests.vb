Imports System.Drawing
Imports DEEPEX2014

''' <summary>
''' Graph axes: the end of a linear X axis is rounded up to a whole major step, and a log X axis
''' starting between 1 and 10 is widened past its maximum.
''' </summary>
Public Class GraphAxisTests

    <Fact>
    Public Sub LinearAxisEndIsRoundedUpToAWholeMajorStep()
        ' 0..9 with a major step of 4: the end goes to 12, not 10 (the fraction 0.25 was added
        ' as if it were units), and stays there on the next repaint
        Dim G As New MODgraphs.GraphSetting With {.Xmin = 0, .Xmax = 9, .MajorGridX = 4, .MinorGridX = 1,
            .ScaleX = 50, .ScaleY = 10, .Xtitle = "X", .XaxisPen = Pens.Black}
        Using B As New Bitmap(800, 400), gr As Graphics = Graphics.FromImage(B), F As New Font("Arial", 8)
            MODgraphs.DrawXAxis(gr, 50, 50, G, F, F)
            Assert.Equal(12.0, G.Xmax, 9)
            MODgraphs.DrawXAxis(gr, 50, 50, G, F, F)
        End Using
        Assert.Equal(12.0, G.Xmax, 9)
    End Sub

    <Fact>
    Public Sub LogAxisFromFiveIsWidenedPastItsMaximum()
        ' 5..45: the decades were counted from 5 (one decade, to 50) but walked from 1, so the
        ' walk stopped at 10 and the axis was cut to 10; it ends at the next tick, 50
        Dim G As New MODgraphs.GraphSetting With {.Xmin = 5, .Xmax = 45, .Ymin = 0, .Ymax = 10,
            .MajorGridY = 5, .MinorGridY = 1, .UseAutoScaleX = True, .UseAutoScaleY = True, .ReverseY = True,
            .Xtitle = "X", .Ytitle = "Y", .MajorGridPenX = Pens.Black, .MinorGridPenX = Pens.Gray,
            .MajorGridPenY = Pens.Black, .MinorGridPenY = Pens.Gray, .YaxisPen = Pens.Black}
        Dim sx, sy As Double
        Using B As New Bitmap(800, 400), gr As Graphics = Graphics.FromImage(B)
            Assert.Equal(50.0, MODgraphs.DrawAxes_Xlog(gr, sx, sy, 60, 40, G, 800, 400, 40, 40), 9)
        End Using
        Assert.Equal(50.0, G.Xmax, 9)
    End Sub
End Class
