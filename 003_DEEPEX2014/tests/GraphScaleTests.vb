Imports DEEPEX2014
Imports System.Drawing

''' <summary>
''' Graph series: the marker kept through the series edit form, and a printed mark placed with the
''' graph's stored scale.
''' </summary>
Public Class GraphScaleTests

    <Fact>
    Public Sub CircleMarkerKeepsItsCodeThroughTheSeriesForm()
        ' The default series has marker 4 (circle); opening and saving the form leaves it so
        Dim D As MODgraphs.DataSeriesSettings
        MODgraphs.DefaultSingleDataSeriesSettings(D, Color.Black)
        Using F As New MODIFY_GraphSeries
            MODgraphs.LoadGraphSeriesForm(F, D)
            MODgraphs.GetGraphSeriesForm(F, D)
        End Using
        Assert.Equal(4, D.MarkStyle)
    End Sub

    <Fact>
    Public Sub PrintedMarkWithoutAutoScaleUsesTheStoredScale()
        ' 10 px per unit from (50, 150): the point (5, 5) lies at (100, 100)
        Dim G As New MODgraphs.GraphSetting With {.Xmin = 0, .Xmax = 10, .Ymin = 0, .Ymax = 10, .ScaleX = 10, .ScaleY = -10}
        Dim D As MODgraphs.DataSeriesSettings
        MODgraphs.DefaultSingleDataSeriesSettings(D, Color.Black)
        D.MarkStyle = 3
        Dim Drawn As Integer = 0
        Using B As New Bitmap(200, 200), gr As Graphics = Graphics.FromImage(B)
            gr.Clear(Color.White)
            Dim ev As New Printing.PrintPageEventArgs(gr, New Rectangle(0, 0, 200, 200), New Rectangle(0, 0, 200, 200), Nothing)
            MODgraphs.PrintMarkAtXY(ev, 50, 150, D, G, 5.0, 5.0, 200, 200)
            For x = 90 To 110
                For y = 90 To 110
                    If B.GetPixel(x, y).ToArgb <> Color.White.ToArgb Then Drawn += 1
                Next
            Next
        End Using
        Assert.True(Drawn > 0)
    End Sub
End Class
