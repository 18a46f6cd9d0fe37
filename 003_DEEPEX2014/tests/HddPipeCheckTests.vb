Imports DEEPEX2014

''' <summary>
''' Stress checks of a steel pipe pulled in by horizontal directional drilling.
''' </summary>
Public Class HddPipeCheckTests

    <Fact>
    Public Sub SteelPipeBeyondDiameterToThickness300HasNoBendingAllowable()
        ' Fy 50000 psi, E 29000000 psi (unit system 1). D/t 200: third formula
        ' (0.72 - 0.58 x 50000 x 200 / 29000000) x 50000 = 26000. D/t 400: beyond the limit of 300,
        ' only the failing fallback is left.
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1, .ConvFY = 1}
        Dim C As New MOD_MicroTunnelHYDcalculator.MicroTunnelHydraulicFractureCalculator
        Dim S As New MOD_SteelBeams.SteelBeam With {.D = 20, .tP = 0.1, .Fy = 50000, .E = 29000000}
        Assert.Equal(26000.0, C.ANSI_2000_fb(S, MyI), 6)
        S.D = 40
        Assert.True(C.ANSI_2000_fb(S, MyI) < 0.001)
    End Sub

End Class
