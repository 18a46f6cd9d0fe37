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
End Class
