Imports DEEPEX2014
Imports DEEPEX2014.MOD_HelicalPileResults

''' <summary>
''' Settlement of a pile: the load-settlement curve built from the tip and the shaft springs.
''' </summary>
Public Class PileSettlementTests

    <Fact>
    Public Sub TopShaftSegmentAddsItsFrictionToTheHeadLoad()
        ' A non-helical pile as the plate-mode settlement passes it: the tip (P 0 to 100 over y 0
        ' to 1) and one rigid shaft segment above it (P 0 to 50 over y 0 to 1). At y 0.5 the head
        ' carries 50 from the tip and 25 from the shaft.
        Dim Tip As New PYresponse With {.P = {0.0, 100.0}, .y = {0.0, 1.0}}
        Dim Shaft As New PYresponse With {.P = {0.0, 50.0}, .y = {0.0, 1.0}, .POS = 1.0}
        Dim Plates() As PYresponse = {Tip}
        Dim Shafts() As PYresponse = {Shaft}
        Dim kShaft() As Double = {0.0}
        Dim yInput() As Double = {0.0, 0.5}
        Dim PY As New PYresponse
        Dim PAC As New MOD_PileSettlementAnalysis.PileAnalysisCalculator
        PAC.IterateSettlementsDetailedMethod(PY, Plates, Shafts, kShaft, 0.0, yInput, False, 25)
        Assert.Equal(0.5, PY.y(1), 9)
        Assert.Equal(75.0, PY.P(1), 9)
    End Sub

End Class
