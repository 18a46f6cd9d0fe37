Imports DEEPEX2014

''' <summary>
''' The steel cost of a 3D anchor and the pile-group centroid of an abutment with a battered pile,
''' each run on plain input through the program's own routines.
''' </summary>
Public Class AnchorCostAndPileCentroidTests

    <Fact>
    Public Sub AnchorSteelCostIsTheUnitPriceTimesTheSteelWeight()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.Tiebacks(0)
        P3.Tiebacks(0).Afree = 0.001 : P3.Tiebacks(0).Afix = 0.01 : P3.Tiebacks(0).Dfix = 0.15 : P3.Tiebacks(0).Fy = 270
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1, .ConvDX = 1}
        Dim A As New MOD_Anchors3D.Anchor3D With {.Lfree = 10, .Lfix = 5, .angleZ = 0, .TB_Index = 0}
        A.ConnectedAtStartType = MOD_Anchors3D.Anchor3D.ConnectionType_NODE
        A.ConnectedAtEndType = MOD_Anchors3D.Anchor3D.ConnectionType_NODE
        Dim C As New MOD_COST.COST
        C.C_TB.Strand_MAT = {2.0, 2.0, 2.0, 2.0} : C.C_TB.SC = {0.0} : C.C_TB.RC = {0.0}
        Dim STC As New MOD_COST.StageCost
        A.Cost_AddQuantities(P3.Tiebacks(0), MyI, STC, C, New MOD_BoringClass.Boring, True, P3)
        ' steel weight 0.001 x 15 x 0.245 = 0.003675, at 2 per unit: 0.00735, x 1000
        Assert.Equal(7.35, STC.Ctb_MAT_Steel, 6)
    End Sub

    <Fact>
    Public Sub AbutmentPileCentroidWeighsABatteredPileByItsVerticalShare()
        ' a vertical pile at x 0 and a pile at 30 deg at x 2, both with P = 100 y; settlement 0.5
        ' gives axial 50 and 100, vertical 50 and 50, so the centroid lies at x 1
        Dim F As New MOD_RT_WALL.RT_Wall
        Dim PY As New MOD_HelicalPileResults.PYresponse With {.y = {0.0, 2.0}, .P = {0.0, 200.0}}
        ReDim F.MyResults.PileRES(1)
        For i = 0 To 1
            Dim FP As New MOD_Footings.FootingPile
            FP.localX = 2.0 * i
            FP.MyPile.MyPile.Angle = If(i = 0, 90.0, 30.0)
            F.Piles.Add(FP)
            F.MyResults.PileRES(i) = New MOD_HelicalPileResults.HelicalPileResults
            F.MyResults.PileRES(i).PYresponse = {PY}
        Next
        Dim Calc As New MOD_ABUTMENT_PILE_CALCS.AbutmentPileCalculator
        Assert.Equal(1.0, Calc.AbutmentFindPileLocalCentroidXX(F, 0, 0.5), 6)
    End Sub

End Class
