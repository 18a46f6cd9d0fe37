Imports System.Drawing
Imports System.IO
Imports DEEPEX2014

''' <summary>
''' Colour bar beyond its range, polygon winding, DXF import of polylines and the upward normal of a
''' surface triangle.
''' </summary>
Public Class ColourBarAndDxfImportTests

    <Fact>
    Public Sub ColourOfAValueAboveTheBarMaximumIsTheRedEnd()
        ' 11 on a 0..10 bar is position 1122; clamped to 1020 it is pure red instead of a
        ' negative green channel.
        Dim c As Color = CType(Coloring.getColor(11.0, 0.0, 10.0), Color)
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), c.ToArgb())
    End Sub

    <Fact>
    Public Sub CounterClockwisePolygonIsNotReportedClockwise()
        ' (0,101) (0,100) (10,100) (10,101): counter-clockwise; its closing edge (10,101)-(0,101)
        ' carries the sign of the winding sum.
        Dim P As New sPolygonCl(New Double() {0, 0, 0, 10, 10}, New Double() {0, 101, 100, 100, 101})
        Assert.False(P.isClockwise())
    End Sub

    <Fact>
    Public Sub DxfImportReadsAClosedLightweightPolyline()
        Dim fn As String = WriteDxf("0", "LWPOLYLINE", "8", "L1", "90", "3", "70", "1",
                                    "10", "0", "20", "0", "10", "5", "20", "0", "10", "5", "20", "5")
        Try
            Dim D As New sgXCVlib.dxfImport
            Assert.Equal("OK", D.importDxfFile(fn))
            Assert.Equal(1, D.countPolylinesInLayer("L1"))
            Assert.True(D.polylineArray(1).closed)
        Finally
            File.Delete(fn)
        End Try
    End Sub

    <Fact>
    Public Sub DxfWithoutPolylinesCountsNoPolylines()
        Dim fn As String = WriteDxf("0", "LINE", "8", "L1", "10", "0", "20", "0", "11", "1", "21", "1")
        Try
            Dim D As New sgXCVlib.dxfImport
            Assert.Equal("OK", D.importDxfFile(fn))
            Assert.Equal(0, D.countPolylinesInLayer("L1"))
        Finally
            File.Delete(fn)
        End Try
    End Sub

    <Fact>
    Public Sub NormalOfAClockwiseTriangleIsPerpendicularAndPointsUp()
        ' Plane z = x, vertices clockwise in plan: the upward normal is (-1, 0, 1) / sqrt 2.
        Dim T As New surfaceTriangle(1, New surfacePoint(1, 0, 0, 0), New surfacePoint(2, 0, 1, 0), New surfacePoint(3, 1, 0, 1))
        Dim nx As Object = Nothing, ny As Object = Nothing, nz As Object = Nothing
        T.normal(nx, ny, nz)
        Assert.Equal(-Math.Sqrt(0.5), CDbl(nx), 9)
        Assert.Equal(0.0, CDbl(ny), 9)
        Assert.Equal(Math.Sqrt(0.5), CDbl(nz), 9)
    End Sub

    ''' <summary>One ENTITIES section holding the given group code / value pairs.</summary>
    Private Shared Function WriteDxf(ParamArray pairs() As String) As String
        Dim fn As String = Path.GetTempFileName()
        Dim lines As New List(Of String) From {"999", "test", "0", "SECTION", "2", "ENTITIES"}
        lines.AddRange(pairs)
        lines.AddRange({"0", "ENDSEC", "0", "EOF"})
        File.WriteAllLines(fn, lines)
        Return fn
    End Function

End Class
