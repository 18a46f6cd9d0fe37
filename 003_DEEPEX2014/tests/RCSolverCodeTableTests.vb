Imports DEEPEX2014
Imports DEEPEX2014.MOD_RCsolver_Calculations
Imports DEEPEX2014.MOD_UnitConversions

''' <summary>
''' The RC solver's unit conversions and code tables, each run on plain input through the solver's
''' own functions (EC2 fire strength of class-2 high-strength concrete, EC2/NTC peak strain above
''' 50 MPa, IS 456 two-way shear stress in US units, ACI 318-19 size effect in SI units).
''' </summary>
Public Class RCSolverCodeTableTests

    Public Sub New()
        ' The program's unit tables, as it fills them at start.
        SetNewUnitConversions(UnitConvert)
    End Sub

    <Fact>
    Public Sub FireStrengthOfClassTwoConcreteFallsBetween20And50Degrees()
        ' 1.0 at 20 degC, 0.75 at 50 degC: 35 degC is half way, 0.875 (the 20 and 50 points were
        ' swapped, giving the full strength 1.0)
        Dim S As New RCsolver
        Assert.Equal(0.875, S.EC2_FcTHETA_FckRatio_Class2(35.0), 6)
    End Sub

    <Fact>
    Public Sub PeakStrainOfC60IsAbout0Point0023()
        ' fck 60 MPa: 0.002 + 0.000085 x 10^0.53 = 0.00229 (ten times the coefficient gave 0.0049)
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        Assert.Equal(0.002 + 0.000085 * 10.0 ^ 0.53, RCsolver.NTC2018_ReturnEc2(60.0, MyI), 8)
    End Sub

    <Fact>
    Public Sub TwoWayShearStressInUsUnitsComesBackInKsi()
        ' f'c 4 ksi = 27.59 MPa, ratio 0.5 (beta 1): 0.25 sqrt(27.59) = 1.313 MPa = 0.190 ksi (the
        ' MPa value came back unconverted)
        Dim S As New RCsolver
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Dim fcMPa = 4.0 * UnitConvert(0).fc / UnitConvert(1).fc
        Assert.Equal(0.25 * Math.Sqrt(fcMPa) * UnitConvert(1).fc / UnitConvert(0).fc, CDbl(S.IS456_TcTwoWay(4.0, MyI, 0.5)), 6)
    End Sub

    <Fact>
    Public Sub SizeEffectOfA50cmDepthUsesItsDepthInInches()
        ' d = 50 cm = 19.69 in: sqrt(2 / (1 + 1.969)) = 0.821 (the depth was taken as 127 in,
        ' giving 0.382)
        Dim S As New RCsolver
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        Dim dIn = 50.0 / 2.54
        Assert.Equal(Math.Sqrt(2.0 / (1.0 + dIn / 10.0)), S.ACI_318_19_SizeFactorShear(50.0, MyI, New MOD_XmlResults.MyXML_Result), 6)
    End Sub

End Class
