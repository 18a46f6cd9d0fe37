Imports DEEPEX2014

''' <summary>
''' Structural resistance factors of the pile design codes, as the program sets them up at start.
''' </summary>
Public Class PileStructuralCodeTests

    <Fact>
    Public Sub NycTimberPileKeepsItsResistanceFactor()
        ' The NYC 2014 code lists timber piles with a factor of 0.36.
        Dim P As New List(Of MOD_PileStrFactors.PileResistanceSTR)
        MOD_PileStrFactors.SetUpPILEstrCodes(P, 1)
        Dim timber = P(MOD_PileStrFactors.PileResistanceSTR.ID_NYC_2014).PILESTR.Find(Function(c) c.Describe = "Timber piles")
        Assert.Equal(0.36, timber.alpha_MAT, 9)
    End Sub
End Class
