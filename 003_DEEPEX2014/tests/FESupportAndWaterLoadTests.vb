Imports System.IO
Imports DEEPEX2014

''' <summary>
''' Finite-element pieces: a slab support tied to a column by one tag, the soil nail's shear read
''' along a head-first node list, the water on a wall with wall elements and on a gravity wall's
''' edge 1-3.
''' </summary>
Public Class FESupportAndWaterLoadTests

    ''' <summary>The lines that act writes, blank ones left out.</summary>
    Friend Shared Function Written(act As Action(Of StreamWriter)) As String()
        Dim ms As New MemoryStream
        Dim w As New StreamWriter(ms)
        act(w)
        w.Flush()
        Return Text.Encoding.UTF8.GetString(ms.ToArray).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <Fact>
    Public Sub ASlabWithOneTagIsTiedToTheColumnNodeAtItsStart()
        ' a column from (0, 0) up to (0, 5) tagged C; a slab from (0, 5) to (4, 5) names C at its
        ' start and nothing at its end: its start is tied to the column's top node (it was node 0)
        Dim col As New FEcollumn(0, 0, 0, 5, 1, 1, 1, "", "")
        col.addTAG("C")
        Dim id = 1
        col.CreateNodes(id, New List(Of FENode))
        Dim slab As New FEsupportslab(0, 5, 4, 5, 1, 1, 1, "C", "", {0.0}, 0, 0, False, False)
        slab.CreateNodes(id, New List(Of FENode))
        slab.createRigidcConnections(New List(Of FE_Support), New List(Of FE_support_element) From {col})
        Dim lines = Written(Sub(w) slab.activateConnection(w, 0))
        Assert.Equal({"equalDof " & col.getNode(0, 5).id & " " & slab.slabnodes(0).id & " 2"}, lines)
    End Sub

    <Fact>
    Public Sub ANailsShearIsReadBetweenNodesListedFromTheHead()
        ' fixed end at (10, 0); the grouted nodes come head first, 4, 2 and 0 from the fixed end,
        ' with forces 30, 20 and 10: 1 from the fixed end gets 15 (it got 0)
        Dim nail As New FEsoilnail(0, 0, 6, 0, 10, 0, 1, 1, 1, 1, {False}, {0.0}, 1, False, 0)
        Assert.Equal(15.0, CDbl(nail.getNfromFEM({4.0, 2.0, 0.0}, {30.0, 20.0, 10.0}, 9.0, 0.0)), 9)
    End Sub

    <Fact>
    Public Sub TheLeftWaterOnAWallWithWallElementsPushesAsOnAPlainWall()
        ' a wall at x = 0, water at 0 on both sides, soil surface at -10: the left water on the
        ' beam between -2 and -4 is written the same with wall elements as without (its sign was
        ' flipped)
        Dim water As New FEsurfaces, surface As New FEsurfaces
        water.addPoint(-50, 0, 0) : water.addPoint(50, 0, 0)
        surface.addPoint(-50, -10, -10) : surface.addPoint(50, -10, -10)
        Dim plain As New FEwall(0, 0, 0, -10, 1, 1, 1, 0, 6, False, 0, False, New MOD_BaseFooting.BaseFooting)
        plain.wallNodes.AddRange({New FENode(1, 0, -2, 3), New FENode(2, 0, -4, 3)})
        plain.Elements.Add(New FEbeam(7, 1, 2, 1, 1, 1))
        Dim withElements As New FEwall(0, 0, 0, -10, 1, 1, 1, 0, 6, False, 0, False, New MOD_BaseFooting.BaseFooting)
        withElements.HasWallElements = True
        withElements.BaseWallNodes.AddRange({New FENode(1, 0, -2, 3), New FENode(2, 0, -4, 3)})
        withElements.Elements.Add(New FEbeam(7, 1, 2, 1, 1, 1))
        Dim expected = Written(Sub(w) plain.recordHydrostaticSurfaceAbove(10, surface, water, 0, w, False, True))
        Assert.Equal({"trapezoidload 7 -20 -40 0 0"}, expected)
        Assert.Equal(expected, Written(Sub(w) withElements.recordHydrostaticSurfaceAbove(10, surface, water, 0, w, False, True)))
    End Sub

    <Fact>
    Public Sub AGravityWallsEdge13TakesTheWaterOnItsOwnSideOfAStep()
        ' the water steps from 3 up to 5 at x = 0, the left corner of the wall's top (2.5); a wall
        ' triangle's edge 1-3 on the top from x 0 to 4 lies right of the step, under 2.5 of water,
        ' and takes 10 x 2.5 = 25 at both ends (at x = 0 it took the level left of the step, 5)
        Dim wall As New FEgravityWall(New Double() {0, 10, 10, 0, 0}, New Double() {-14, -14, 2.5, 2.5, -14}, 6, 24, 0, 6)
        Dim n = Function(id As Integer, x As Double, y As Double) New FENode(id, x, y, 2)
        wall.wallElements.Add(New FEquadTriangle(1, n(1, 0, 2.5), n(2, 2, 1.5), n(3, 4, 2.5), n(4, 1, 2), n(5, 3, 2), n(6, 2, 2.5), 2, 2.2, 6, 0, -24, 0, 0))
        Dim surface As New FEsurfaces, water As New FEsurfaces
        surface.addPoint(-50, 2.5, 2.5) : surface.addPoint(50, 2.5, 2.5)
        water.addPoint(-50, 3, 3) : water.addPoint(0, 3, 5) : water.addPoint(50, 5, 5)
        Dim out As New StringWriter
        wall.recordHydrostaticSurfaceAbove(10, 1, water, surface, out)
        Dim t = out.ToString.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Assert.StartsWith("Traction 1 0 0 ", out.ToString)
        Assert.Equal(-25.0, CDbl(t(10)), 6)
        Assert.Equal(-25.0, CDbl(t(11)), 6)
    End Sub

    <Fact>
    Public Sub APointOnAVerticalPieceOfAFacingIsInTheFacing()
        ' a soil nail facing from (0, 0) down to (0, -5), then out to (1, -6): the point (0, -2) on
        ' the vertical piece is in it (its slope divided by zero, a NaN residual), (0.5, -2) is not
        Dim L As New ModBorings.SurfaceLine
        L.GenerateFromDpoints({New Dpoint With {.X = 0, .Y = 0}, New Dpoint With {.X = 0, .Y = -5}, New Dpoint With {.X = 1, .Y = -6}})
        Dim F As New FEfacing(L, 1, 1, 1, 0, 0.001)
        Assert.True(F.InWall(0.0, -2.0))
        Assert.False(F.InWall(0.5, -2.0))
    End Sub

End Class
