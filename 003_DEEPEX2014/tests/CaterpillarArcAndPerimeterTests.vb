Imports DEEPEX2014

''' <summary>
''' The 3D wizard's caterpillar arcs, strut prestress from the model, the world perimeter resize and
''' the unified deck slab.
''' </summary>
Public Class CaterpillarArcAndPerimeterTests

    Private Shared Function Arc(width As Double) As List(Of MOD_RC_Slab.Node3D)
        ' a quarter circle of radius 5, from (5, 0) to (0, 5)
        Dim c As New MOD_RC_Slab.Node3D(0, 0, 0)
        Dim r As Double = 5
        Dim p1 As New MOD_RC_Slab.Node3D(5, 0, 0)
        Dim p2 As New MOD_RC_Slab.Node3D(0, 5, 0)
        Return CType(WizardDeepEX3D.CreateCircleCaterpilar(c, r, p1, p2, width, False), List(Of MOD_RC_Slab.Node3D))
    End Function

    <Fact>
    Public Sub CaterpillarArcShorterThanAPanelKeepsOnlyItsEnds()
        Dim pts = Arc(100)
        Assert.Equal(2, pts.Count)
        Assert.Equal(5.0, pts(0).X, 6)
        Assert.Equal(5.0, pts(1).Y, 6)
    End Sub

    <Fact>
    Public Sub CaterpillarArcEndsOnceAtItsLastPoint()
        Dim pts = Arc(1)
        Dim a = pts(pts.Count - 2), b = pts(pts.Count - 1)
        Assert.Equal(5.0, b.Y, 6)
        Assert.True(Math.Abs(a.X - b.X) + Math.Abs(a.Y - b.Y) > 0.1)
    End Sub

    <Fact>
    Public Sub StrutOnASingleWalerGetsItsPrestress()
        Dim start As New FormHandlersTests()
        Dim S3 As New Strut3DD(False, MOD_3D_Project.Project3D) With {.IsActive = {False, True, True}}
        Dim Sup As New MOD_Supports.Support With {.S = 4, .IsActive = {False, True}, .IsPrestressed = {False, True}, .Prestress = {0, 200}}
        ' 200 / 4 = 50 per unit length over a spacing of 6, the strut normal to its only waler
        WizardDeepEX3D.AssignStrut3DprestressFromModel(S3, Sup, 2, Math.PI / 2, 6.0, 0.0, 0.0, 0)
        Assert.Equal(300.0, S3.GetStageProperties(1).Prestress, 3)
    End Sub

    <Fact>
    Public Sub ResizingTheWorldPerimeterLeavesOtherVariableNodesAlone()
        Dim NN As New List(Of NODE), NV As New List(Of NODE_VAR)
        Dim wall As New MOD_Perimeters3D.Perimeter3D(True), world As New MOD_Perimeters3D.Perimeter3D(True)
        For i As Integer = 0 To 3
            NN.Add(New NODE(True) With {.X = 10 * (i \ 2), .Y = 10 * (i Mod 2)})
            wall.AddNode(i, NN(i).TAG, False)
        Next
        For i As Integer = 0 To 7
            NV.Add(New NODE_VAR(True) With {.X = 1234, .Y = 1234, .Z = {0.0}})
        Next
        ' the world perimeter stands on variable nodes 4 to 7; 0 to 3 belong to something else
        For i As Integer = 4 To 7
            world.AddNode(i, NV(i).TAG, True)
        Next
        Dim info As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        WizardDeepEX3D.Gen3D_ResizeWorldPerimeter(NV, NN, wall, world, info)
        Assert.Equal(1234.0, NV(0).X)
        Assert.Equal(4, world.N1(0))
        Assert.Equal(-150.0, NV(4).X)
    End Sub

    <Fact>
    Public Sub RectPerimeterUpdateMovesTheVariableNodeItsPointStandsOn()
        Dim NN As New List(Of NODE), NV As New List(Of NODE_VAR)
        Dim per As New MOD_Perimeters3D.Perimeter3D(True)
        For i As Integer = 0 To 3
            NN.Add(New NODE(True))
        Next
        NV.Add(New NODE_VAR(True) With {.Z = {0.0}})
        ' corner 2 stands on variable node 0, the only one there is
        per.AddNode(0, NN(0).TAG, False)
        per.AddNode(1, NN(1).TAG, False)
        per.AddNode(0, NV(0).TAG, True)
        per.AddNode(3, NN(3).TAG, False)
        WizardDeepEX3D.Gen3D_WizardRectPerimeter(per, NN, NV, 0, 0, 5, 10, 5, 0, False)
        Assert.True(per.IsVAR(2))
        Assert.Equal(0, per.N1(2))
        Assert.Equal(10.0, NV(0).X)
        Assert.Equal(5.0, NV(0).Y)
        Assert.Equal(0.0, NN(2).X)
    End Sub

    ''' <summary>A project with two deck beams 10 long and 5 apart, on nodes 0-1 and 2-3, and
    ''' one perimeter that is not theirs.</summary>
    Private Shared Function TwoDeckBeams() As MOD_3D_Project.Project3D_Deep
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        Dim X() As Double = {0, 10, 0, 10}, Y() As Double = {0, 0, 5, 5}
        For i = 0 To 3
            P3.NODES.Add(New NODE(True) With {.X = X(i), .Y = Y(i)})
        Next
        P3.Struts3D.Add(New Strut3DD With {.N1 = 0, .N2 = 1, .IsActive = {True}})
        P3.Struts3D.Add(New Strut3DD With {.N1 = 2, .N2 = 3, .IsActive = {True}})
        P3.Perimeters3D.Add(New MOD_Perimeters3D.Perimeter3D(True))
        Return P3
    End Function

    <Fact>
    Public Sub UnifiedDeckSlabTakesThePerimeterAlreadyOnTheBeamEnds()
        ' a perimeter on the four beam ends, in the order the slab goes round them: the slab is
        ' put on it (a second perimeter was made on the same corners)
        Dim P3 = TwoDeckBeams()
        Dim per As New MOD_Perimeters3D.Perimeter3D(True)
        For Each i In {0, 2, 3, 1}
            per.AddNode(i, P3.NODES(i).TAG, False)
        Next
        P3.Perimeters3D.Add(per)
        WizardDeepEX3D.GenerateUnifiedDeckSlab(0, 0, 1, P3, 1, 0.0)
        Assert.Equal(2, P3.Perimeters3D.Count)
        Assert.Equal(1, P3.Slabs3D.Single().PER_Index)
        Assert.Equal(1, P3.Slabs3D.Single().SL_Index)
    End Sub

    <Fact>
    Public Sub UnifiedDeckSlabOnANewPerimeterHasTheChosenSection()
        ' no perimeter on the beam ends: a new one is made, and the slab has slab section 1 as
        ' chosen (it had section 0)
        Dim P3 = TwoDeckBeams()
        WizardDeepEX3D.GenerateUnifiedDeckSlab(0, 0, 1, P3, 1, 0.0)
        Assert.Equal(2, P3.Perimeters3D.Count)
        Assert.Equal(1, P3.Slabs3D.Single().PER_Index)
        Assert.Equal(1, P3.Slabs3D.Single().SL_Index)
    End Sub

    <Fact>
    Public Sub ContinuousSlabOnGeneratedDeckBeamsHasTheChosenSection()
        ' File > New's plan, a 30 x 30 wall perimeter: deck beams 5 apart between its left and
        ' right wall segments, then a continuous slab on them with slab section 1, as the plan's
        ' deck beam command makes them (the beams gave no corner, so the slab stopped on an index
        ' error)
        Dim start As New FormHandlersTests()
        Dim P = MOD_3D_Project.Project3D
        MOD_Draw2DPlan.SetDefault3D(P.DesignSections(0), P)
        P.InitializeFromProject()
        Dim I0 = P.Struts3D.Count - 1
        WizardDeepEX3D.GenerateDeckBeams(P, 0, 0, 0, 2, 5.0, 0, 0, 0)
        Dim I1 = P.Struts3D.Count - 1
        Dim nSlabs = P.Slabs3D.Count
        WizardDeepEX3D.GenerateUnifiedDeckSlab(0, I0 + 1, I1, P, 1, 0.0)
        Assert.Equal(nSlabs + 1, P.Slabs3D.Count)
        Assert.Equal(1, P.Slabs3D.Last().SL_Index)
    End Sub

End Class
