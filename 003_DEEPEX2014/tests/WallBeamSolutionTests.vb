Imports DEEPEX2014

''' <summary>
''' The wall beam solution of a stage (conventional analysis): the cantilever slope and deflection,
''' the moment placed up from a lower node, the fixed-end moments of nodal point loads and the
''' end-moment correction of a span, each run on plain input through the program's own routines.
''' </summary>
Public Class WallBeamSolutionTests

    Private Shared Function Wall(ParamArray EL As Double()) As MOD_WallResults.WallResults
        Dim W As New MOD_WallResults.WallResults
        W.RES.EL = EL
        Return W
    End Function

    <Fact>
    Public Sub CantileverUnderATriangularLoadTurnsAndDeflectsAsTheBeamTables()
        ' one element of 3 m fixed at the bottom, load 0 at the top to 6 at the bottom, EI 1000
        ' (kN, m): shear 9 and moment 9 at the bottom; the top turns qL^3/24EI = 0.00675 (it was
        ' -0.02025, the top load taken as base) and moves qL^4/30EI = 0.0162 (the load term was
        ' never added, leaving 0)
        Dim W = Wall(10.0, 7.0)
        Dim EI(1, 0) As Double
        EI(0, 0) = 1000.0 : EI(1, 0) = 1000.0
        W.EI = EI
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 6)
        Dim Winst As New MOD_WallTemplate.WallInstance
        Dim M1 As Double() = {0.0, 9.0}, Vi As Double() = {0.0, 9.0}, Vj(1) As Double
        Dim wi As Double() = {0.0, 6.0}, wj(1) As Double, QL(1) As Double
        Dim TH(1) As Double, DX(1) As Double, DX0(1) As Double
        MOD_DeepCalculator.Place_CantSlope(0, W, TH, M1, Vi, Vj, wi, wj, QL, MyI, Winst)
        Assert.Equal(0.00675, TH(0), 9)
        MOD_DeepCalculator.Place_CantDeflections(0, W, DX, DX0, TH, M1, Vi, Vj, wi, wj, QL, MyI, Winst)
        Assert.Equal(0.0162, DX(0), 9)
    End Sub

    <Fact>
    Public Sub MomentPlacedUpFromTheLowestNodeMatchesTheOnePlacedDown()
        ' nodes at 10, 8 and 5, a load rising with depth (0, 2, 5) and a top shear of 4 (6 at
        ' node 1, 16.5 above node 2): down from the top -9.333 and -40.833; placed back up from
        ' -40.833 it is -9.333 and 0 again (it took the element above each node and read the
        ' elevation above node 0, an index error, and it took each load's moment about the far
        ' node: -4.833 at node 1)
        Dim W = Wall(10.0, 8.0, 5.0)
        Dim Winst As New MOD_WallTemplate.WallInstance
        Dim Vi As Double() = {0.0, 6.0, 16.5}, Vj As Double() = {4.0, 6.0, 0.0}, QL(2) As Double
        Dim wi As Double() = {0.0, 2.0, 5.0}, wj As Double() = {0.0, 2.0, 0.0}
        Dim Down(2) As Double
        MOD_DeepCalculator.Place_MomentFromNodeToNode(0, W, Down, Vi, Vj, wi, wj, QL, 0, 2, Winst)
        Assert.Equal(-9.3333, Down(1), 4)
        Assert.Equal(-40.8333, Down(2), 4)
        Dim Up As Double() = {0.0, 0.0, Down(2)}
        MOD_DeepCalculator.Place_MomentFromNodeToNode(0, W, Up, Vi, Vj, wi, wj, QL, 2, 0, Winst)
        Assert.Equal(Down(1), Up(1), 9)
        Assert.Equal(0.0, Up(0), 9)
    End Sub

    <Fact>
    Public Sub PointLoadInASpanGivesTheFixedEndMomentsOfBothEnds()
        ' span 10 to 4 (L = 6) with 9 at EL 8 (a = 2, b = 4): Pab^2/L^2 = 8 at the top, returned
        ' as -8, and Pa^2b/L^2 = 4 at the bottom (they were -18 and 6, the lever arm taken as L)
        Dim W = Wall(10.0, 8.0, 6.0, 4.0)
        Dim q(3) As Double
        Dim QL As Double() = {0.0, 9.0, 0.0, 0.0}
        Assert.Equal(-8.0, MOD_DeepCalculator.FX_M1(0, q, q, QL, 0, 3, W, New MOD_WallTemplate.WallInstance), 9)
        Assert.Equal(4.0, MOD_DeepCalculator.FX_M2(0, q, q, QL, 0, 3, W), 9)
    End Sub

    <Fact>
    Public Sub EndMomentCorrectionOfASpanLeavesTheSpanAboveAlone()
        ' span from node 1 (EL 8) to node 3 (EL 4), bottom end moment -6: the ramp gives -3 at
        ' node 2 and -6 at node 3, and node 0 above the span keeps its 5 (it became 8)
        Dim W = Wall(10.0, 8.0, 6.0, 4.0)
        Dim M As Double() = {5.0, 0.0, 0.0, 0.0}
        MOD_DeepCalculator.Recorrect_Fixed_FEM_M(M, W, 1, 3, 0.0, -6.0)
        Assert.Equal({5.0, 0.0, -3.0, -6.0}, M)
    End Sub
End Class
