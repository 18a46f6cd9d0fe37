Imports DEEPEX2014

''' <summary>
''' The 3D FE model's deform scale, slab chains, soil displacements at points, beam-to-soil springs,
''' and the spline deflection of support results.
''' </summary>
Public Class FEModel3DPartsTests

    <Fact>
    Public Sub DeformScaleUsesTheYExtentWhenItIsTheLargest()
        ' A 10 x 40 box and a largest displacement of 0.01: 5% of 40 over 0.01 gives 200.
        Dim sys As New systematicFEMmodel3D(1.0, 0) With {.boxXi = 0, .boxXf = 10, .boxYi = 0, .boxYf = 40}
        sys.ShellResultsCoordinator.Dxmax = 0.01
        Assert.Equal(200.0, CDbl(sys.getScale()), 9)
    End Sub

    Private Shared Function Square(ByVal tag As String, ByVal x0 As Double) As FEslab3D
        Dim per As New List(Of FEnode3D) From {New FEnode3D(0, x0, 0, 0, 6), New FEnode3D(0, x0 + 1, 0, 0, 6), New FEnode3D(0, x0 + 1, 1, 0, 6), New FEnode3D(0, x0, 1, 0, 6)}
        Return New FEslab3D(tag, per, 0.5, 30000000.0, 0.2, 0, 1, {True}, False, {1.0, 0, 0}, {0, 1.0, 0})
    End Function

    <Fact>
    Public Sub AppendedSlabChainLinksItsLastSlabToTheExistingSlabItTouches()
        ' Existing slab A at x 0..1; new slabs C at x 3..4 and B at x 1..2 appended from item 1.
        ' B, the last item, shares the edge x = 1 with A, so B gets the link to A; C gets none.
        Dim col As New systematicFEMmodel3D.FESlabCollection
        col.Items.Add(Square("A", 0)) : col.Items.Add(Square("C", 3)) : col.Items.Add(Square("B", 1))
        col.AddConnectionsFromStartToClose(False, 1)
        Assert.Contains(col.Items(2).ConnectionsShellToShell, Function(c) c.ShellTag2 = "A")
        Assert.DoesNotContain(col.Items(1).ConnectionsShellToShell, Function(c) c.ShellTag2 = "A")
    End Sub

    <Fact>
    Public Sub SoilDisplacementAtPointsIsReturnedForAPointInsideAnElement()
        ' One tetrahedron whose corners all moved ux 0.01, uz 0.02: a point inside gets X 0.01
        ' and Z -0.02 (Z is returned with its sign turned).
        Dim n = {New FEnode3D(1, 0, 0, 0, 3), New FEnode3D(2, 1, 0, 0, 3), New FEnode3D(3, 0, 1, 0, 3), New FEnode3D(4, 0, 0, 1, 3)}
        For Each k In n : k.ux = 0.01 : k.uz = 0.02 : Next
        Dim sys As New systematicFEMmodel3D(1.0, 0)
        sys.soilElements.Add(New FEquadTetrahedral3D(n(0), n(1), n(2), n(3), n(0), n(1), n(2), n(3), n(0), n(1)))
        Dim r = sys.GetDisplacementAtSoil_ListofPoints(New List(Of Node3D) From {New Node3D With {.X = 0.1, .Y = 0.1, .Z = 0.1}})
        Assert.Single(r)
        Assert.Equal(0.01, r(0).X, 9)
        Assert.Equal(-0.02, r(0).Z, 9)
    End Sub

    <Fact>
    Public Sub BeamToSoilSpringsPairSoilNodesThatDifferByARoundingError()
        ' The soil node at z 0.1 + 0.2 lies on the beam node at z 0.3: both soil nodes get a beam
        ' node, so two springs are made.
        Dim beam As New FEgenericBeam3D("B", 1, 0, 0, 0, 0, 0, 1, {True}, Nothing, True)
        beam.beamNodes.Add(New FEnode3D(1, 0, 0, 0, 6)) : beam.beamNodes.Add(New FEnode3D(2, 0, 0, 0.3, 6))
        Dim c As New connectionBeamToSoil("B", connectionBeamToSoil.connectionType_spring)
        c.nodesSoil.Add(New FEnode3D(11, 0, 0, 0, 3)) : c.nodesSoil.Add(New FEnode3D(12, 0, 0, 0.1 + 0.2, 3))
        Dim eid As Integer = 0
        c.CreateInterface(beam, eid)
        Assert.Equal(2, c.nodesBeam.Count)
        Assert.Equal(2, eid)
    End Sub

    <Fact>
    Public Sub SplineDeflectionInTheSecondSpanIsMeasuredFromItsOwnStart()
        ' Nodes at z 0, 1, 2 with deflections 0, 0, 1 and no rotation: mid-way in the second span
        ' the cubic gives 0.5.
        Dim r As New supportElement_FEMresults(Nothing)
        r.redimOriginalResults(3)
        r.z_fem = {0.0, 1.0, 2.0}
        r.dz_fem = {0.0, 0.0, 1.0}
        r.calcLiOriginal()
        r.redimResults(3)
        Dim dz As Double = -1
        r.getDzorSplines(dz, 0.0, 1.5)
        Assert.Equal(0.5, dz, 6)
    End Sub

    ''' <summary>A project with strut section 0, steel 0, units 1 and one node at the origin.</summary>
    Private Shared Function StrutProject() As MOD_3D_Project.Project3D_Deep
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.Steel(0) : ReDim P3.Struts(0)
        P3.GeneralInfo.ConvDX = 1 : P3.GeneralInfo.ConvFY = 1
        P3.NODES.Add(New MOD_NodeClass.NODE(False))
        Return P3
    End Function

    ''' <summary>The model's strut beams (getComponent would stop on a message box when a tag is missing).</summary>
    Private Shared Function Struts(ByVal sys As systematicFEMmodel3D) As List(Of FEgenericBeam3D)
        Return CType(GetType(systematicFEMmodel3D).GetField("struts", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(sys), List(Of FEgenericBeam3D))
    End Function

    <Fact>
    Public Sub AStrutJoinedToAnotherAtItsStartGetsItsOwnStartSpring()
        ' strut B starts fixed on bracket A and has no end item: its start spring was taken from
        ' the end, whose missing item dropped it; B now has one spring to A, fixed in rotation
        Dim keep = MOD_3D_Project.Project3D
        Try
            Dim P3 = StrutProject()
            MOD_3D_Project.Project3D = P3
            P3.Struts3D.Add(New MOD_Struts3D.Strut3DD With {.Tag = "A", .GENERALTYPE = 5, .IsActive = {True}})
            P3.Struts3D.Add(New MOD_Struts3D.Strut3DD With {.Tag = "B", .GENERALTYPE = 3, .StartConnectionItemTag = "A",
                .EndConnectionItemTag = "-1", .StartConnectionFixity = 1, .IsActive = {True}})
            Dim sys As New systematicFEMmodel3D(1.0, 0) With {.project = P3}
            sys.ImportStruts()
            Dim c = Assert.Single(Struts(sys).Single(Function(b) b.tag = "B").beamToBeamConnections)
            Assert.Equal("A", c.Beam2Tag)
            Assert.Equal(90000000.0, CDbl(GetType(ConnectionBeamToBeam).GetField("Krx", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c)))
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    <Fact>
    Public Sub AStrutOfASupportElementGroupIsAddedToTheModel()
        ' a support element of strut type from (0, 0, 0) to (0, 0, -5): its beam was built and
        ' then dropped, so the model had no component of its tag
        Dim o As New MOD_SupportElement.SupportElement With {.Type = MOD_SupportElement.SElemType.Struts, .Tag = "SE1"}
        o.EndNode.Z = -5
        o.StageInput.Add(New MOD_SupportElement.SupportElementStageParameters With {.IsActive = True})
        Dim sys As New systematicFEMmodel3D(1.0, 0) With {.project = StrutProject()}
        sys.ImportSupportElementStrutType(o, 0, 0)
        Assert.Equal({"SE1"}, Struts(sys).Select(Function(b) b.tag).ToArray())
    End Sub
End Class
