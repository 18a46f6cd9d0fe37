Imports DEEPEX2014

''' <summary>
''' The strut-to-waler connection checks (the ASD stiffener checks run and keep their resistance,
''' the LRFD sidesway web buckling resistance is factored, the ASD weld strength) and the unit
''' conversion of stone columns.
''' </summary>
Public Class StrutWalerConnectionTests

    ' SteelConnectionTests' strut on its waler (T 10.5, Fy 50), waler flange restrained over an
    ' unbraced 20 ft
    Private Shared Function Connection() As SteelConnection
        Dim C As SteelConnection = SteelConnectionTests.Connection()
        C.FlangeRestrained = True : C.Lunbraced = 20
        Return C
    End Function

    <Fact>
    Public Sub AsdSideswayAndPanelShearChecksRunAndKeepTheirResistance()
        Dim Calc As New MOD_SteelConnectionCalculator.SteelConnectionCalculator With {.DesignCode = 0}
        ' (T/tw)/(l/bf) = 35 / 24 = 1.458 is within the 2.3 of a restrained flange: K1-6 gives
        ' 6800 x 0.3^3 / 10.5 x (1 + 0.4 x 1.458^3) = 39.18 (the ratio was 35 x 24, so no check)
        Dim K16 = Calc.ASDEquationK1_6_7(Connection(), 100.0, 0.0, New SteelConnectionResults)
        Dim r As Double = 35.0 / 24.0
        Assert.Equal(6800.0 * 0.027 / 10.5 * (1 + 0.4 * r ^ 3), K16(0).ResistanceProvided, 6)
        ' panel web shear K1-9: 0.4 x 50 x 12 x 0.3 = 72 (the equation's name was cast to an
        ' integer and threw)
        Dim K19 = Calc.ASDEquationK1_9(Connection(), 100.0, 0.0, New SteelConnectionResults, New MOD_Loads.BeamLoad)
        Assert.Equal(72.0, K19.ResistanceProvided, 6)
        Assert.Equal("Panel Web Shear K1-9", K19.EquationName)
    End Sub

    <Fact>
    Public Sub LrfdSideswayWebBucklingResistanceIsFactored()
        ' 0.85 x 960000 x 0.3^3 x 0.5 / 10.5^2 x (1 + 0.4 x (35/24)^3) = 223.9 (263.4 unfactored)
        Dim Calc As New MOD_SteelConnectionCalculator.SteelConnectionCalculator
        Dim K16 = Calc.LRFDEquationK1_6_7(Connection(), 100.0, 0.0, New SteelConnectionResults)
        Dim r As Double = 35.0 / 24.0
        Assert.Equal(0.85 * 960000.0 * 0.027 * 0.5 / 110.25 * (1 + 0.4 * r ^ 3), K16(0).ResistanceProvided, 6)
    End Sub

    <Fact>
    Public Sub AsdWeldStrengthIsThreeTenthsOfFexx()
        ' design code 0 (ASD) like code 3: 0.3 x 70 ksi on a 0.25 in weld 4 in long = 21 k (12.6)
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Dim L As Double = 4.0, t As Double = 0.25, desig As Integer = 0, code As Integer = 0
        Assert.Equal(21.0, MOD_SteelConnectionCalculator.SteelConnectionCalculator.WeldStrengthDesignAxialOrShear(L, t, desig, MyI, code), 6)
    End Sub

    <Fact>
    Public Sub StoneColumnSpacingIsConvertedWithTheLengths()
        ' ft to m: D 3 ft and spacing 10 ft become 0.914 m and 3.048 m (S stayed 10)
        Dim sc As New MOD_StoneColumn.StoneColumn With {.D = 3, .S = 10}
        Dim U As New ModMain.UnitConversion With {.L = 0.3048, .F = 4.448, .rL = 3, .rF = 2}
        sc.ModifyUnits(U, True)
        Assert.Equal(0.914, sc.D, 6)
        Assert.Equal(3.048, sc.S, 6)
    End Sub
End Class
