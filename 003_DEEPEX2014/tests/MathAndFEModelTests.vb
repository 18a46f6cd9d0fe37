Imports DEEPEX2014

''' <summary>
''' Geometry helpers of Mod_Math and the FE soil zone test: array copies, plan distances, path
''' crossings, polar offsets and point-in-polygon tests.
''' </summary>
Public Class MathAndFEModelTests

    <Fact>
    Public Sub ArrayCopyGivesAnIndependentArray()
        Dim A() As Double = {1.0, 2.0, 3.0}
        Dim B() As Double = Nothing
        Mod_Math.Array_Copy(A, B)
        B(0) = 99.0
        Assert.Equal(1.0, A(0), 12)
        Assert.Equal({99.0, 2.0, 3.0}, B)
    End Sub

    <Fact>
    Public Sub DistanceFromWallLineIsMeasuredInPlan()
        ' wall line along X through the origin; a building point 4 off the line at foundation
        ' elevation -2 lies 4 from the wall
        Dim NL As New MOD_NodeClass.NODE(False)
        Dim P As New MOD_NodeClass.NODE(False) With {.X = 3, .Y = 4, .Z = -2}
        Assert.Equal(4.0, Mod_Math.FindDistance_ProjectionPointofpointinline_to_point(NL, 0.0, P), 9)
    End Sub

    <Fact>
    Public Sub EveryPathCrossingKeepsItsOwnCoordinates()
        ' U-shaped path crossed by the line y = 5 at x = 0 and at x = 10
        Dim P As New List(Of MOD_RC_Slab.Node3D) From {New MOD_RC_Slab.Node3D(0, 0, 0), New MOD_RC_Slab.Node3D(0, 10, 0),
            New MOD_RC_Slab.Node3D(10, 10, 0), New MOD_RC_Slab.Node3D(10, 0, 0)}
        Dim nInt As List(Of MOD_RC_Slab.Node3D) = Nothing
        Mod_Math.Path3D_Segment_Intersect_ListNewPath(P, New MOD_RC_Slab.Node3D(-5, 5, 0), New MOD_RC_Slab.Node3D(15, 5, 0), nInt)
        Assert.Equal(2, nInt.Count)
        Assert.Equal(0.0, nInt(0).X, 9)
        Assert.Equal(10.0, nInt(1).X, 9)
    End Sub

    <Fact>
    Public Sub PolarRotationPutsTheNodeAtDistanceL()
        ' L = 10 at 45 degrees elevation rises 7.07, not 5
        Dim N1 As New MOD_NodeClass.NODE(False)
        Dim N2 = Mod_Math.Return_NodeFromPolarRotation(N1, 10.0, 0.0, 45.0, False)
        Assert.Equal(10 * Math.Sqrt(0.5), N2.Z, 9)
        Assert.Equal(10 * Math.Sqrt(0.5), N2.X, 9)
    End Sub

    <Fact>
    Public Sub PointOutsideAManySidedPolygonIsOutside()
        ' a 360-sided polygon of radius 100 around the origin; points outside it sum their
        ' angles to zero up to Single round-off
        Dim pts(359) As ModMain.Dpoint
        For i = 0 To 359
            pts(i).X = 100 * Math.Cos(i * Math.PI / 180)
            pts(i).Y = 100 * Math.Sin(i * Math.PI / 180)
        Next
        For Each x In {167.0, 201.0, 1000.0}
            Assert.False(Mod_Math.PointInPolygon(pts, CSng(x), 7.0F), "x = " & x)
        Next
        Assert.True(Mod_Math.PointInPolygon(pts, 10.0F, 7.0F))
        ' a point just inside an edge still sums to about 2π, far above 0.001
        Assert.True(Mod_Math.PointInPolygon(pts, 99.5F, 0.5F))
        ' a corner still counts as inside, in either winding order
        Dim cw() As ModMain.Dpoint = pts.Reverse().ToArray()
        Assert.True(Mod_Math.PointInPolygon(pts, CSng(pts(0).X), CSng(pts(0).Y)))
        Assert.True(Mod_Math.PointInPolygon(cw, CSng(pts(0).X), CSng(pts(0).Y)))
    End Sub

    <Fact>
    Public Sub SoilZoneRayThroughACornerDoesNotPutAnOutsidePointInside()
        ' square 0..10: the test ray starts at (11.7, 10.63); the point mirrored through the
        ' corner (10, 0) lies below the square and the ray only grazes that corner
        Dim Z As New MOD_SoilZone.SoilZone
        For Each c As Double() In {New Double() {0, 0}, New Double() {10, 0}, New Double() {10, 10}, New Double() {0, 10}}
            Z.PT.Add(New ModMain.Dpoint With {.X = c(0), .Y = c(1)})
        Next
        Dim F As New FEsoilzone(Z)
        Dim xz As Double = 10 + Math.Abs(0.17 * 10), yz As Double = 10 + Math.Abs(0.063 * 10)
        Assert.False(F.withinperimeteR(20 - xz, 0 - yz))
        Assert.True(F.withinperimeteR(5, 5))
        ' a point on an edge is inside
        Assert.True(F.withinperimeteR(10, 5))
    End Sub

End Class
