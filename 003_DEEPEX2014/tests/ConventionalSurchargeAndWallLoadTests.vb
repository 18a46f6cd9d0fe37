Imports DEEPEX2014

''' <summary>
''' The conventional analysis of a wall stage: surcharge stresses in the soil, wall loads placed on
''' the wall and the design-approach factor on driving pressures below excavation.
''' </summary>
Public Class ConventionalSurchargeAndWallLoadTests

    <Fact>
    Public Sub UniformStripPieceLongerThanOneActsAtItsMiddle()
        ' A surface piece from x 0 to 2 under 10 horizontal and 10 vertical (resultants 20 at x 1).
        ' Straight under its middle, 1 deep, the horizontal part gives nothing: 2 x 20 / pi = 12.732.
        Dim q As New Dpoint With {.X = 10, .Y = 10}
        Dim P1 As New Dpoint With {.X = 0, .Y = 0}
        Dim P2 As New Dpoint With {.X = 2, .Y = 0}
        Dim P As New Dpoint With {.X = 1, .Y = -1}
        Assert.Equal(40 / Math.PI, MOD_DeepCalculator.DZ_StripLoad(q, q, P1, P2, P, 0.3, True), 6)
    End Sub

    <Fact>
    Public Sub WallLoadOnTheLastNodeDoesNotThrow()
        ' Wall nodes at EL 10, 9, ... 0; a load from EL 0.2 to 0 maps to the last node on both ends.
        Dim W As New MOD_WallResults.WallResults
        W.RedimWallResults(0, 10)
        For Z As Integer = 0 To 10
            W.RES.EL(Z) = 10 - Z
        Next
        MOD_DeepCalculator.PlaceWallLoadOnWallSurcharge(0, W, 5.0, 0.2, 5.0, 0.0, 1.0)
        Assert.Equal(0.0, W.QpresI(10, 0))
        Assert.Equal(0.0, W.QpresJ(10, 0))
    End Sub

    <Fact>
    Public Sub FactorBelowExcavationScalesThePressureJustBelowTheExcavationNode()
        ' Left driving side, excavation at node 4, AB = 0.9 (reported as in the stage's report).
        Dim W As New MOD_WallResults.WallResults
        W.RedimWallResults(0, 10)
        For Z As Integer = 0 To 10
            W.RES.EL(Z) = 10 - Z
            W.SpLI(Z).R(0) = 10
            W.SpLJ(Z).R(0) = 10
            W.SvL(Z, 0) = 10 * Z
        Next
        MOD_DeepCalculator.Conventional_MultiplDrivingPressuresBelowNode(W, 0, -1, 0.9, 4, True, New MOD_XmlResults.MyXML_Result, New MODprojectInfo.ProjectInformation)
        Assert.Equal(10.0, W.SpLJ(3).R(0), 6)
        Assert.Equal(10.0, W.SpLI(4).R(0), 6)
        Assert.Equal(9.0, W.SpLJ(4).R(0), 6)
        Assert.Equal(9.0, W.SpLI(5).R(0), 6)
    End Sub

End Class
