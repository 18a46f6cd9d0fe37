Imports DEEPEX2014

''' <summary>
''' The stiff-clay and API-sand p-y layers, and the soil record read from older project files.
''' </summary>
Public Class PyCurveAndSoilRecordTests

    <Fact>
    Public Sub StiffClayPuTakesTheSlopeFactorLayerTopAndOverburdenLikeItsCurve()
        ' Cu 50, gamma 18 (dry), 20 on the layer top at -2, J 0.5; at -4 with D 1 and a 10 degree
        ' slope: 1.1077 x min(9 x 50, 50 x (3 + 18 x 2 / 50 + 20 / 50 + 4 x 0.5 / 1)) = 1.1077 x 306.
        Dim clay As New StiffClayReeseNW
        clay.inputStiffClayNW(10, -2, -10, 50, 20, 18, 0.5, 0.005, False)
        Dim pu As Double = clay.Pu(-4.0, 1.0, 10.0)
        Assert.InRange(pu, 338.9, 339.0)
        Dim P() As Object = Nothing, U() As Object = Nothing
        clay.MaterialRecorderDeepFEM(P, U, 1, -4.0, 1.0, 1.0, 10.0)
        Assert.InRange(CDbl(P(88)), pu - 0.01, pu + 0.01)
    End Sub

    <Fact>
    Public Sub ApiSandWithoutKsubTakesTheFittedModulus()
        ' No Ksub given (0): the fitted K of the friction angle, as a negative Ksub selects.
        Dim fitted As New SandAPI
        fitted.inputSandAPI(10, 0, -10, 35, 0, 18, False, -1)
        Dim plain As New SandAPI
        plain.inputSandAPI(10, 0, -10, 35, 0, 18, False)
        Dim y As Double = plain.y50(-2.0, 1.0)
        Assert.False(Double.IsInfinity(y) OrElse Double.IsNaN(y))
        Assert.Equal(CDbl(fitted.y50(-2.0, 1.0)), y)
    End Sub

    Private Shared Function ReadBack(S As MODsoils.Soil, ver As Double) As MODsoils.Soil
        Dim e As String = ""
        MODsoils.SoilToString(e, S, vbTab, ver)
        Dim R As New MODsoils.Soil(False)
        MODsoils.StringToSoil(e, 0, R, vbTab, ver)
        Return R
    End Function

    <Fact>
    Public Sub SoilOfAVersion8FileKeepsItsConeValues()
        ' Files 6.13 to 8.091 hold qC, qS and qNK once, in the 6.13 line.
        Dim S As New MODsoils.Soil(False)
        S.Name = "Sand" : S.FR = 32 : S.gt = 19 : S.E = 20000
        S.qC = 7.5 : S.qS = 60 : S.qNK = 14
        Dim R = ReadBack(S, 8.0)
        Assert.Equal(7.5, R.qC)
        Assert.Equal(60.0, R.qS)
        Assert.Equal(14.0, R.qNK)
    End Sub

    <Fact>
    Public Sub ClayOfAFileOlderThan61TakesItsCohesionAsSu()
        ' Before 6.1 a clay's undrained strength was held in c.
        Dim S As New MODsoils.Soil(False)
        S.Name = "Clay" : S.SoilType = 1 : S.c = 40 : S.gt = 18 : S.E = 10000
        Dim R = ReadBack(S, 6.0)
        Assert.Equal(1, R.SoilType)
        Assert.Equal(40.0, R.Su)
        Assert.Equal(0.0, R.c)
    End Sub
End Class
