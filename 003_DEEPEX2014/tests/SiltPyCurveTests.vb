Imports DEEPEX2014

''' <summary>
''' Lateral pile resistance of a silt layer (p-y model 2): without cohesion it is the Reese sand
''' resistance, and cohesion adds to it.
''' </summary>
Public Class SiltPyCurveTests

    Private Shared Function SiltRult(c As Double) As Double
        Dim silt As New siltReese
        silt.inputSiltReese(10, 0, -5, 30, c, 0, 18, False, 5000)
        Return Math.Abs(silt.Rult(0, -5, 0.6, 0))
    End Function

    <Fact>
    Public Sub SiltWithoutCohesionResistsAsReeseSandAndCohesionAddsToIt()
        Dim sand As New SandReese
        sand.inputSandReese(10, 0, -5, 30, 0, 18, False, 5000)
        Dim sandR As Double = Math.Abs(sand.Rult(0, -5, 0.6, 0))

        Assert.True(sandR > 0)
        Assert.InRange(SiltRult(0) / sandR, 0.99, 1.01)
        Assert.True(SiltRult(20) > SiltRult(0) * 1.1)
    End Sub

    <Fact>
    Public Sub CyclicMatlockClayAboveTransitionDepthKeepsDepthScaledResidual()
        ' Clay cu 20, 18 unit weight, J 0.5, pile D 0.6: transition depth 6 cu D / (gb D + cu J)
        ' = 72 / 20.8 = 3.46. At depth 1 the cyclic residual is 0.72 x 1 / 3.46 of Pult, not the
        ' 0.1 floor.
        Dim clay As New ClayMatlock
        clay.inputClayMatlock(10, 0, -10, 20, 0, 18, 0.5, 0.01, True)
        Dim Pfem() As Object = Nothing, Ufem() As Object = Nothing
        clay.MaterialRecorderDeepFEM(Pfem, Ufem, 1, -1.0, 0.6, 1, 0)
        Dim pult As Double = clay.Pu(-1.0, 0.6, 0)
        Dim Uo As Double = 6 * 20 * 0.6 / (18 * 0.6 + 20 * 0.5)

        Assert.InRange(CDbl(Pfem(15)) / (0.72 / Uo * pult), 0.999, 1.001)
    End Sub
End Class
