Imports DEEPEX2014

''' <summary>
''' The geometry helpers (3D vectors and 3x3 systems, 1D interpolation, linear triangles) through
''' the program's own callers.
''' </summary>
Public Class GeometryTests

    <Fact>
    Public Sub LinearAlgebra3DFitsAPlaneAndWeighsATetrahedron()
        ' solve3x3/det3x3: plane through (0,0)=1, (2,0)=7, (0,4)=9 -> a = (7-1)/2 = 3, b = (9-1)/4 = 2,
        ' d = 1; at (1,2) the factor is 3 + 4 + 1 = 8 (z plays no part).
        Dim FF As New FEfactorField3D_Linear(New Double() {0, 0, 0}, New Double() {2, 0, 0}, New Double() {0, 4, 0}, New Double() {1, 7, 9})
        Assert.Equal(8.0, FF.getFactor(1, 2, 5), 9)

        ' crossproduct3D/dotproduct3D: unit tetrahedron, at P = (0.2, 0.3, 0.1) the weights are
        ' N1 1 - 0.6 = 0.4, N2 x = 0.2, N3 y = 0.3, N4 z = 0.1; ux = 5 x 0.4 + 10 x 0.2 + 20 x 0.3 + 0 = 10.
        Dim N1 As New FEnode3D(1, 0, 0, 0, 3), N2 As New FEnode3D(2, 1, 0, 0, 3)
        Dim N3 As New FEnode3D(3, 0, 1, 0, 3), N4 As New FEnode3D(4, 0, 0, 1, 3)
        N1.ux = 5 : N2.ux = 10 : N3.ux = 20
        Dim T As New FEquadTetrahedral3D(N1, N2, N3, N4, N1, N2, N3, N4, N1, N2)
        Assert.Equal(10.0, T.InterpolateValue(6, 0.2, 0.3, 0.1), 9)
        Assert.False(T.IsPointInsideTetrahedron(0.6, 0.6, 0.1))
    End Sub

    <Fact>
    Public Sub GasketGapIsInterpolatedAlongTheCurveAndBetweenOffsets()
        ' Find_VALatX: at x = 1 curve 0 (0,0)-(4,40) gives 10, curve 10 (0,0)-(2,10)-(4,20) gives 5;
        ' Find_VALinBetweenX at offset 4 of 0..10: 10 + 4 x (5 - 10) / 10 = 8.
        Dim L As New List(Of MOD_TunnelGasket.TunnelGasketGapDiagram)
        For Each c In {New Double() {0, 0, 0, 4, 40}, New Double() {10, 0, 0, 2, 10, 4, 20}}
            Dim D As New MOD_TunnelGasket.TunnelGasketGapDiagram With {.OffsetMM = c(0)}
            For k = 1 To c.Length - 1 Step 2
                D.PT.Add(New ModMain.Dpoint With {.X = c(k), .Y = c(k + 1)})
            Next
            L.Add(D)
        Next
        Assert.Equal(8.0, MOD_TunnelGasket.TunnelGasketGapDiagram.FindYvalueAtX(L, 1, 4), 9)
        Assert.Equal(-1.0, MOD_TunnelGasket.TunnelGasketGapDiagram.FindYvalueAtX(L, 5, 4), 9)
    End Sub

    <Fact>
    Public Sub HdpeStrengthIsInterpolatedBetweenTemperatures()
        ' 20 deg: Fb 10, E 800; 40 deg: Fb 6, E 400. At 30 deg: Fb = 10 + 10 x (6 - 10) / 20 = 8,
        ' E = 800 + 10 x (400 - 800) / 20 = 600.
        Dim M As New MOD_HDPE_MATERIALS.HDPE_Material(False)
        M.PT.Add(New MOD_HDPE_MATERIALS.HDPE_MaterialPoint With {.Temperature = 20, .Fb = 10, .E = 800})
        M.PT.Add(New MOD_HDPE_MATERIALS.HDPE_MaterialPoint With {.Temperature = 40, .Fb = 6, .E = 400})
        Dim P = M.ReturnMaterialPointAtTemperature(30)
        Assert.Equal(8.0, P.Fb, 9)
        Assert.Equal(600.0, P.E, 9)
    End Sub

    <Fact>
    Public Sub SlabAreaLoadGoesToTheElementsWhoseCentroidIsInside()
        ' Perimeter (0,0)-(10,0)-(0,10) at z = 0. Element A (0,0)-(4,0)-(0,3): centroid (4/3, 1)
        ' inside, area 4 x 3 / 2 = 6, so each corner takes qz x area / 3 = -9 x 6 / 3 = -18.
        ' Element B (10,10)-(14,10)-(10,13): centroid (11.3, 11) outside, no load.
        Dim perim As New List(Of FEnode3D) From {New FEnode3D(0, 0, 0, 0, 6), New FEnode3D(0, 10, 0, 0, 6), New FEnode3D(0, 0, 10, 0, 6)}
        Dim q0 = New Double() {0}, qz = New Double() {-9}, act = New Boolean() {True}, refine As Double = 1
        Dim Sl As New FEslabAreaload3D(perim, q0, q0, qz, q0, q0, q0, act, refine)
        Dim A As New FElinearTriangle3D(New FEnode3D(1, 0, 0, 0, 6), New FEnode3D(2, 4, 0, 0, 6), New FEnode3D(3, 0, 3, 0, 6))
        Dim B As New FElinearTriangle3D(New FEnode3D(4, 10, 10, 0, 6), New FEnode3D(5, 14, 10, 0, 6), New FEnode3D(6, 10, 13, 0, 6))
        A.Active = {True} : B.Active = {True}
        Sl.FindSlabElements(New List(Of FElinearTriangle3D) From {A, B})

        Dim ms As New IO.MemoryStream, sw As New IO.StreamWriter(ms)
        Sl.record(sw, 0, False)
        sw.Flush()
        Dim lines = Text.Encoding.UTF8.GetString(ms.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal({"pointload 1 0 0 -18 0 0 0", "pointload 2 0 0 -18 0 0 0", "pointload 3 0 0 -18 0 0 0"}, lines)
    End Sub
End Class
