Imports DEEPEX2014

''' <summary>
''' Wedge pressures of a soil with strength anisotropy: the trial planes of a strength band are
''' sampled every degree across the band, the active pressure keeps the largest value and the
''' passive pressure the smallest, over the planes steeper than the ground.
''' </summary>
Public Class SlopeWedgeTests

    Private Shared Function Band(minDeg As Double, maxDeg As Double) As MODsoils.StrengthAnisotropyLayer
        ' Cohesionless band with phi = 30 degrees.
        Return New MODsoils.StrengthAnisotropyLayer(minDeg, maxDeg, 0.0, 0.0, 30.0)
    End Function

    <Fact>
    Public Sub ActiveWedgeSamplesTheWholeNarrowBand()
        ' Band 200-250 deg on side 1 gives planes dipping 20 to 70 deg; with no wall friction
        ' K = sin(theta - phi) / sin^2(theta) grows with the dip, so the 70 deg plane governs:
        ' 100 * sin 40 / sin^2 70 = 72.794.
        Dim o = Band(200.0, 250.0)
        Dim p As Double = MOD_SlopeActivePassive.ActivePassivePressureCalculator.ActiveSoilPressureWedgeDiscreteStrengthProf(
            o, 1, False, 0.0, 0.0, 0, 0.0, 100.0, 0.0, 0.0, 1.0, 1.0, 1.0, New MODprojectInfo.ProjectInformation)
        Assert.Equal(72.794, p, 3)
    End Sub

    <Fact>
    Public Sub PassiveWedgeKeepsTheLeastResistance()
        ' Same band: K = sin(theta + phi) / sin^2(theta) falls as the dip grows, so the least
        ' resistance is on the 70 deg plane: 100 * sin 100 / sin^2 70 = 111.527.
        Dim o = Band(200.0, 250.0)
        Dim p As Double = MOD_SlopeActivePassive.ActivePassivePressureCalculator.PassiveSoilPressureWedgeDiscreteStrengthProf(
            o, 1, False, 0.0, 0.0, 0, 0.0, 100.0, 0.0, 0.0, 1.0, 1.0, 1.0, New MODprojectInfo.ProjectInformation)
        Assert.Equal(111.527, p, 3)
    End Sub

    <Fact>
    Public Sub PassiveWedgeUnderRisingGroundLeavesOutPlanesNoSteeperThanTheGround()
        ' Same band under ground rising at 30 deg: planes dipping 30 deg or less form no wedge.
        ' K = sin(theta + phi) / (sin(theta) sin(theta - beta)) is least on the 70 deg plane:
        ' 100 * sin 100 / (sin 70 sin 40) = 163.041.
        Dim o = Band(200.0, 250.0)
        Dim p As Double = MOD_SlopeActivePassive.ActivePassivePressureCalculator.PassiveSoilPressureWedgeDiscreteStrengthProf(
            o, 1, False, 0.0, 0.0, 0, 30.0 * Math.PI / 180, 100.0, 0.0, 0.0, 1.0, 1.0, 1.0, New MODprojectInfo.ProjectInformation)
        Assert.Equal(163.041, p, 3)
    End Sub
End Class
