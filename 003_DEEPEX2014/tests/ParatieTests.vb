Imports DEEPEX2014

''' <summary>
''' Pieces of the spring-model (.d file) input as the program builds them: the per-stage UPDL
''' lines of a layer and the equivalent Ka of a wall strip.
''' </summary>
Public Class ParatieTests

    <Fact>
    Public Sub UpdlIsWrittenWhenAStageGoesBackToTheFirstStageValues()
        ' One layer; its active Ka is 0.3 in stage 0, 0.4 in stage 1 and 0.3 again in stage 2. Stage
        ' 2 must reset the layer to 0.3, or the solver keeps stage 1's 0.4.
        Dim Soils As New List(Of MODsoils.Soil) From {New MODsoils.Soil, New MODsoils.Soil}
        Soils(1).Kz = 0.00001
        Dim Bor As New MOD_BoringClass.Boring
        Bor.MyLayers(1).LayerIndx = 1
        Dim n = Bor.Nlayers
        Dim IsCL(n) As Boolean
        Dim KAU(n, 2), KPU(n, 2), CU(n, 2), FRU(n, 2) As Double
        Dim KAD(n, 2), KPD(n, 2), CD(n, 2), FRD(n, 2) As Double
        For s = 0 To 2
            KAU(1, s) = 0.3 : KPU(1, s) = 3 : FRU(1, s) = 30
            KAD(1, s) = 0.3 : KPD(1, s) = 3 : FRD(1, s) = 30
        Next
        KAU(1, 1) = 0.4
        Dim stage = 2

        Dim out = MOD_PARATIE.PAR_GEN_UPDL_Command(stage, IsCL, Nothing, Bor, FRU, FRD, Nothing, CU, CD, Nothing, Nothing, Nothing, Nothing,
                                                   Soils, KAD, Nothing, KAU, Nothing, KPD, KPU, "", "LeftWall",
                                                   Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                   Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "L")

        Assert.Equal("UPDL L1 0 30 0.3 3 1 1E-05 1E-05 1" & vbCrLf, out)
    End Sub

    <Fact>
    Public Sub EquivalentKOfAStripWithNoVerticalStressFallsBackToOne()
        ' A strip at the ground surface: force 60 over 3 high, but the average vertical stress is
        ' 0. The coefficient takes the fallback 1, not Infinity.
        Assert.Equal(1.0, MOD_PARATIE.CalcEquivalentK(60.0, 3.0, 0.0, 0.25))
    End Sub

End Class
