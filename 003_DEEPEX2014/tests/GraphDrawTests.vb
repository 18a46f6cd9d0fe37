Imports System.Drawing
Imports DEEPEX2014

''' <summary>
''' Numbers written on the drawings: the X values a result series labels beside its points, and
''' the text of a dimension line.
''' </summary>
Public Class GraphDrawTests

    ' dark pixels of bmp in the box (x0, y0)-(x1, y1)
    Friend Shared Function DarkIn(bmp As Bitmap, x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer) As Integer
        Dim n As Integer = 0
        For y As Integer = y0 To y1
            For x As Integer = x0 To x1
                If bmp.GetPixel(x, y).R < 128 Then n += 1
            Next
        Next
        Return n
    End Function

    ' labels the series (origin (50, 50), 10 px per unit) on a white bitmap
    Private Shared Function LabelSeries(X() As Double, Y() As Double) As Bitmap
        Dim bmp As New Bitmap(200, 200)
        Dim MyG As New MODgraphs.GraphSetting With {.ScaleX = 10, .ScaleY = 10}
        Dim MyD As New MODgraphs.DataSeriesSettings
        Using g = Graphics.FromImage(bmp), f As New Font("Arial", 10)
            g.Clear(Color.White)
            MODgraphs.DrawDataSeries_ChangeVals(g, 50, 50, MyD, MyG, X, Y, X.Length - 1, 2, f)
        End Using
        Return bmp
    End Function

    <Fact>
    Public Sub SeriesLabelsAStepAtTheFirstPointWhenNoValueIsNegative()
        ' X 2 -> 4 at Y 0: the "2" goes 10 px right of and 14 px above (70, 50); with no X below
        ' zero the minimum index stayed 0, which skipped the step at the first point
        Using bmp = LabelSeries({2.0, 4.0, 1.0}, {0.0, 0.0, 5.0})
            Assert.True(DarkIn(bmp, 80, 36, 92, 50) >= 5)
        End Using
    End Sub

    <Fact>
    Public Sub SeriesLabelsTheLargestValueNextToTheLastPoint()
        ' the largest X, 9 at (140, 70), is the last but one point: its label (150, 56) was
        ' never written, as the loop stopped one point short
        Using bmp = LabelSeries({1.0, 2.0, 9.0, 3.0}, {0.0, 1.0, 2.0, 3.0})
            Assert.True(DarkIn(bmp, 150, 56, 162, 70) >= 5)
        End Using
    End Sub

    <Fact>
    Public Sub DimensionTextIsWrittenWholeOnOneLine()
        ' a horizontal dimension from x 20 to 40: its text starts a quarter of its width left of
        ' the middle, 4 px below the line; the end x was taken as the box width, so the text
        ' wrapped to a second line
        Const T As String = "12.50 m"
        Using f As New Font("Arial", 10), bmp As New Bitmap(120, 100), ref As New Bitmap(120, 100)
            Dim x As Single
            Using g = Graphics.FromImage(ref), b As New SolidBrush(Color.Black)
                g.Clear(Color.White)
                x = CSng(30 - 0.25 * g.MeasureString(T, f).Width)
                g.DrawString(T, f, b, x, 54)
            End Using
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                MODgraphs.DrawDimension(g, 20.0, 50.0, 40.0, 50.0, 4, 0, T, Color.Black, f)
            End Using
            Dim missing As Integer = 0
            For py As Integer = 0 To 99
                For px As Integer = 0 To 119
                    If ref.GetPixel(px, py).R < 128 AndAlso bmp.GetPixel(px, py).R >= 128 Then missing += 1
                Next
            Next
            Assert.Equal(0, missing)
        End Using
    End Sub

End Class
