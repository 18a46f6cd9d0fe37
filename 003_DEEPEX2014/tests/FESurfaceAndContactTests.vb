Imports DEEPEX2014

''' <summary>
''' Finite-element pieces: the stage surface's added vertex and its below-test, the footing slab's
''' ties to the soil and the pile's contact nodes; and the 3D point loads dialog's Delete.
''' </summary>
Public Class FESurfaceAndContactTests

    Private Shared Function Surface(ParamArray pts As Double()) As FEsurfaces
        Dim s As New FEsurfaces
        For i = 0 To pts.Length - 1 Step 2
            s.addPoint(pts(i), pts(i + 1), pts(i + 1))
        Next
        Return s
    End Function

    <Fact>
    Public Sub AVertexAddedByXTakesTheLevelOfTheSlopeThere()
        ' a slope from (0, 0) to (10, 10): a vertex at x = 2 lies at 2 (it took the mean, 5)
        Dim s = Surface(0, 0, 10, 10)
        s.addPointAndPosition(2.0)
        Assert.Equal({0.0, 2.0, 10.0}, s.x.ToArray)
        Assert.Equal(2.0, s.yL(1), 9)
        Assert.Equal(2.0, s.yR(1), 9)
    End Sub

    <Fact>
    Public Sub APointBeyondTheLastVertexIsIgnored()
        Dim s = Surface(0, 0, 10, 0)
        s.addPointAndPosition(20.0, 1.0, 1.0)
        Assert.Equal({0.0, 10.0}, s.x.ToArray)
    End Sub

    <Fact>
    Public Sub ARayCastSurfaceHasTheSoilBelowItDownToTheModelBottom()
        ' a surface that folds back in x is read by ray casting down to the model bottom (-20):
        ' a point 5 under the surface is below it, as isbelowOrOnSurface finds
        Dim s = Surface(0, 0, 5, 0, 4, -1, 10, -1)
        s.UseRayCast = True
        s.ModelBot = -20
        Assert.True(s.isbelowOrOnSurface(8.0, -6.0))
        Assert.True(s.isbelow(8.0, -6.0))
        Assert.False(s.isaboveOrOnSurface(8.0, -6.0))
    End Sub

    <Fact>
    Public Sub AFootingSlabTiesEachSoilNodeToItsOwnSlabNode()
        Dim nodes As New List(Of FENode) From {New FENode(1, 0.0, 0.0, 2), New FENode(2, 1.0, 0.0, 2), New FENode(3, 2.0, 0.0, 2)}
        Dim slab As New FE_slabFooting(0.0, 0.0, 2.0, 0.0, 0.5, 30000000.0, 0.5, 0.01, -1, -1, {0.0}, 0, 0, False)
        Dim id = 10
        slab.FindAddNodes(id, nodes, New List(Of FEwall), New List(Of FEgravityWall), New List(Of FEgravityWall))
        Dim lines = FESupportAndWaterLoadTests.Written(Sub(w) slab.activateElements(w, 0))
        ' each slab node stands over the soil node it was made from
        For Each l In lines
            Dim t = l.Split(" "c)
            Assert.Equal("equalDof", t(0))
            Dim sl = slab.slabnodes.First(Function(n) n.id = CInt(t(1)))
            Dim so = slab.soilnodes.First(Function(n) n.id = CInt(t(2)))
            Assert.Equal(so.x, sl.x)
        Next
        Assert.Equal(3, lines.Length)
    End Sub

    <Fact>
    Public Sub AVerticalPilesContactNodesLeaveOutItsHead()
        ' a vertical pile from its head (0, 0) down to (0, -4), soil nodes every metre: the head
        ' node is left out, as for an inclined pile (the range was widened past the head instead)
        Dim nodes As New List(Of FENode)
        For k = 0 To 4
            nodes.Add(New FENode(k + 1, 0.0, -k, 2))
        Next
        Dim pile As New FEPile(0, 0, 0, -4, 1, 4, {1.0}, {1.0}, {1.0}, {1.0}, New List(Of Lsection), False, -1)
        Dim contact As List(Of FENode) = pile.getNodesIdLineNotequal(0.0, 0.0, 0.0, -4.0, nodes)
        Assert.Equal({-1.0, -2.0, -3.0, -4.0}, contact.Select(Function(n) n.y).OrderByDescending(Function(y) y).ToArray)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedPointLoad()
        ' three loads, the first one selected: Delete removes it, from the list too
        Dim setup As New FormHandlersTests()
        Dim old = MOD_3D_Project.Project3D.PointLoads
        MOD_3D_Project.Project3D.PointLoads = {New MOD_Surcharges.PointLoad(0, "Q-A"), New MOD_Surcharges.PointLoad(0, "Q-B"), New MOD_Surcharges.PointLoad(0, "Q-C")}
        Try
            FormHandlersTests.OpenDialog("FRM_3DPointLoads",
                Sub(f)
                    Dim lst As ListBox = FormHandlersTests.M(f, "LST")
                    lst.SelectedIndex = 0
                    GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(FormHandlersTests.M(f, "BTNdelete"), {EventArgs.Empty})
                    Dim U As MOD_Surcharges.PointLoad() = FormHandlersTests.M(f, "Utemp")
                    Assert.Equal({"Q-B", "Q-C"}, U.Select(Function(q) q.Name).ToArray)
                    Assert.Equal({"Q-B", "Q-C"}, lst.Items.Cast(Of String).ToArray)
                End Sub, 0, 2)
        Finally
            MOD_3D_Project.Project3D.PointLoads = old
        End Try
    End Sub
End Class
