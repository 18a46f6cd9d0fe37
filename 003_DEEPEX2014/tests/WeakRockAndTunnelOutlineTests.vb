Imports DEEPEX2014

''' <summary>
''' Geometry and spring routines of the 2D FE model: the weak-rock springs, the tunnel filler's
''' sloped bottom and the tunnel outline's arcs and point test.
''' </summary>
Public Class WeakRockAndTunnelOutlineTests

    ''' <summary>First point of the positive branch of a weak-rock spring at depth z.</summary>
    Private Shared Function FirstDisplacement(z As Double) As Double
        Dim rock As New weakRockReese()
        rock.inputweakRockReese(10.0, 0.0, -20.0, 1000.0, 0.0, 22.0, 100000.0, 50.0, 0.0005)
        Dim P() As Object = Nothing, U() As Object = Nothing
        rock.MaterialRecorderDeepFEM(P, U, 1, z, 2.0, 1.0, 0)
        Return CDbl(U(11))
    End Function

    <Fact>
    Public Sub WeakRockSpringMeetsTheDeepSpringAtThreeDiameters()
        ' pile diameter 2: the stiffness factor is 500 at a depth of 3D from either side (the
        ' shallow one multiplied by the diameter and gave 1700)
        Dim shallow = FirstDisplacement(-6.0)
        Dim deep = FirstDisplacement(-6.001)
        Assert.InRange(shallow / deep, 0.99, 1.01)
    End Sub

    <Fact>
    Public Sub TunnelFillerTestsItsBottomWithTheBottomSlope()
        ' flat top at -2, bottom at -6 rising 1 in 2: at x = 4 the bottom is at -4
        Dim f As New tunnelFillerFE(1, 20.0, 0.0, -2.0, -6.0, 0.0, Math.Atan(0.5), {True})
        Assert.False(f.isInside(4.0, -5.0))
        Assert.True(f.isInside(4.0, -3.0))
    End Sub

    <Fact>
    Public Sub ThreePointArcWhoseMiddleIsAboveItsStartIsDrawnOnItsCircle()
        ' (0,0), (0,2), (2,2) lie on the circle of centre (1,1); only the chord midpoint was drawn
        Dim seg As New userSegment(2.0, 2.0, 0.0, 2.0, "3points")
        Dim xl As New List(Of Double), yl As New List(Of Double)
        seg.ArcPoints(0.0, 0.0, xl, yl)
        Assert.True(xl.Count > 2)
        For i = 0 To xl.Count - 1
            Assert.InRange(Math.Sqrt((xl(i) - 1) ^ 2 + (yl(i) - 1) ^ 2), Math.Sqrt(2) - 0.000001, Math.Sqrt(2) + 0.000001)
        Next
    End Sub

    <Fact>
    Public Sub PointWhoseRayOnlyGrazesAVertexIsOutside()
        ' triangle with its apex at (5,5); the point's ray to the far corner touches the apex only
        Dim xs As New List(Of Double) From {0.0, 10.0, 5.0, 0.0}
        Dim ys As New List(Of Double) From {0.0, 0.0, 5.0, 0.0}
        Dim cx = 10.0 + Math.Abs(0.17 * 10.0), cy = 5.0 + Math.Abs(0.063 * 5.0)
        Dim seg As New userSegment(0.0, 0.0)
        Assert.False(CBool(seg.RayCasting(10.0 - cx, 10.0 - cy, xs, ys)))
        Assert.True(CBool(seg.RayCasting(5.0, 2.0, xs, ys)))
    End Sub
End Class
