Imports DEEPEX2014

''' <summary>
''' The OCR graph of a borehole log: its axis from 1 ends on a grid line past the largest OCR.
''' </summary>
Public Class GeotechTestGraphTests

    <Fact>
    Public Sub OcrGraphOfNormallyConsolidatedTestsRunsOneToTwo()
        ' A single test with OCR 1: the axis runs 1 to 2, 200 px wide, and the mark is drawn.
        Dim T As New MOD_GeotechTest.GeotechTest
        T.Position.Depth = 2
        T.InputVal.Add(New MOD_SoilStatPoint.SoilInputVal With {.Type = MOD_GeotechTestGraph.GeotechTestType.OCR, .val = 1})
        Dim TL As New List(Of MOD_GeotechTest.GeotechTest) From {T}
        Dim G As New MODgraphs.GraphSetting With {.Ymax = 0, .ScaleY = 10}
        Dim MyI As New MODprojectInfo.ProjectInformation
        Using B As New System.Drawing.Bitmap(400, 400), gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(B),
              F As New System.Drawing.Font("Arial", 8)
            MOD_GeotechTestGraph.GeotechTestGrapher.DrawOCRGraph(gr, TL, 0.0, 200, 0, G, False, True, 50, 100, 100, MyI, F, F, 0, 0, System.Drawing.Pens.Black)
        End Using
        Assert.Equal(1.0, G.Xmin, 9)
        Assert.Equal(2.0, G.Xmax, 9)
        Assert.Equal(200.0, G.ScaleX, 9)
    End Sub
End Class
