Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Strut-to-waler connection checks (kip, in, ksi): strut weld lengths and deselection, the weld
''' group properties, the weld design, panel web shear, automatic stiffener design and the welded
''' end plate.
''' </summary>
Public Class SteelConnectionTests

    ' the calculator is Friend to the program: called by reflection, ByRef arguments come back in a()
    Private Shared ReadOnly Calc As Type = GetType(MOD_SteelConnectionData).Assembly.GetType("DEEPEX2014.MOD_SteelConnectionCalculator+SteelConnectionCalculator")

    Private Shared Function Run(name As String, a() As Object, Optional designCode As Integer = 3, Optional weldDesignMode As Integer = 0) As Object
        Dim o As Object = Activator.CreateInstance(Calc)
        Calc.GetField("DesignCode").SetValue(o, designCode)
        Calc.GetField("WeldDesignMode").SetValue(o, weldDesignMode)
        Return Calc.GetMethod(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, a)
    End Function

    ' I-shape strut 12 x 8 (tf 0.5, tw 0.4, T 10.5) on an I-shape waler 12 x 10 (tf 0.5, tw 0.3),
    ' both Fy 50, strut flange perpendicular to the waler web (alignment 1), no base plate
    Friend Shared Function Connection() As SteelConnection
        Dim C As New SteelConnection
        With C
            .Strut.Type = 0 : .Strut.D = 12 : .Strut.bf = 8 : .Strut.tf = 0.5 : .Strut.tw = 0.4 : .Strut.T = 10.5
            .Strut.Fy = 50 : .Strut.E = 29000
            .Beam.Type = 0 : .Beam.D = 12 : .Beam.bf = 10 : .Beam.tf = 0.5 : .Beam.tw = 0.3 : .Beam.T = 10.5
            .Beam.Fy = 50 : .Beam.E = 29000
            .StrutAlignment = 1 : .WeldLengthMode = 1
        End With
        Return C
    End Function

    Private Shared Sub UseWelds(C As SteelConnection, ParamArray welds() As Integer)
        For i = 1 To 12
            C.SetUseWelds(i, welds.Contains(i))
        Next
    End Sub

    <Fact>
    Public Sub FlangeWeldIsTheSkewedFlangeWidthCappedToTheWaler()
        ' flange 8 at BB = 60 deg: 8 / cos 60 = 16 long (not 32, divided by the cosine twice)
        Dim C As SteelConnection = Connection()
        C.Beam.bf = 40 : C.UseStrutAngleBB = True : C.StrutAngleBB = 60
        Dim R As New SteelConnectionResults
        Run("DetermineStrutWeldSizes", {C, R})
        Assert.InRange(R.LweldFlange, 15.999, 16.001)

        ' waler flange 6: the flange weld is capped at the 6 available (not the strut's 8)
        C = Connection()
        C.Beam.bf = 6
        R = New SteelConnectionResults
        Run("DetermineStrutWeldSizes", {C, R})
        Assert.InRange(R.LweldFlange, 5.999, 6.001)
    End Sub

    <Fact>
    Public Sub WeldsPastTheBasePlateAreCappedAndTheRightOnesDeselected()
        ' plate W 10: the flange centreline (5.75) lies beyond 5, so the web weld is capped at
        ' 2 x 5 = 10 (not T = 10.5); with only the kept web welds 4 and 10 in use, no
        ' "All Flange Welds" note
        Dim C As SteelConnection = Connection()
        C.BasePlateExists = True : C.BasePlate.W = 10 : C.BasePlate.B = 40
        UseWelds(C, 4, 10)
        Dim R As New SteelConnectionResults
        Run("DetermineStrutWeldSizes", {C, R})
        Assert.InRange(R.LweldWeb, 9.999, 10.001)
        Assert.DoesNotContain(R.TextWarnings, Function(t) t.Contains("All Flange Welds"))

        ' plate W 11.8: the flange edge (6) passes 5.9 but its centreline (5.75) does not: the
        ' side welds 2, 6, 8, 12 and the outer welds 1, 7 go, with a note; the inner weld 5 stays
        C = Connection()
        C.BasePlateExists = True : C.BasePlate.W = 11.8 : C.BasePlate.B = 40
        UseWelds(C, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12)
        R = New SteelConnectionResults
        Run("DetermineStrutWeldSizes", {C, R})
        Assert.False(C.UseWelds(6))
        Assert.False(C.UseWelds(12))
        Assert.True(C.UseWelds(5))
        Assert.True(C.UseWelds(11))
        Assert.Contains(R.TextWarnings, Function(t) t.Contains("Outer Flange Welds"))
    End Sub

    <Fact>
    Public Sub AutoWeldDesignThatFailsWithPlatesIsReportedNotAdequate()
        ' LRFD automatic weld design under 10000 kip compression: no fillet size, nor the full
        ' penetration weld, nor the added plates carry it
        Dim C As SteelConnection = Connection()
        C.Beam.bf = 40
        UseWelds(C, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12)
        Dim R As New SteelConnectionResults
        Dim L As New MOD_Loads.BeamLoad With {.P = -10000, .Mx = 100}
        Run("WeldCheck", {C, R, L}, designCode:=2, weldDesignMode:=1)
        Assert.False(R.WeldsOK)
        Assert.Contains(R.TextWarnings, Function(t) t.Contains("NOT adequate"))
    End Sub

    <Fact>
    Public Sub WeldGroupPropertiesPlaceInnerWeldsOutsideTheWebAndUseIyForSy()
        ' inner flange welds 3, 5, 9, 11 only: each 3.8 long ((8 - 0.4) / 2), centred at
        ' 0.2 + 1.9 = 2.1 from the strut axis (not 1.7). Iy = 4 x (0.25 x 3.8^3 / 12 + 2.1^2 x
        ' 3.8 x 0.25) = 21.331
        Dim C As SteelConnection = Connection()
        C.Beam.bf = 40
        UseWelds(C, 3, 5, 9, 11)
        Dim R As New SteelConnectionResults
        Run("DetermineWeldProperties", {C, 0.25, R})
        Assert.InRange(R.Iywelds, 21.33 - 0.002, 21.33 + 0.002)

        ' bolted strut of 16 on a 10 waler flange, no base plate (ring sector): Sy = Iy / 5
        ' (not Ix / 5)
        C = Connection()
        C.Strut.Type = 1 : C.Strut.D = 16 : C.tWelds = 0.25
        R = New SteelConnectionResults
        Run("DetermineWeldProperties", {C, 0.25, R})
        Assert.InRange(R.Sywelds, R.Iywelds / 5 - 0.000001, R.Iywelds / 5 + 0.000001)
    End Sub

    <Fact>
    Public Sub PanelShearStiffenerTakesTheShortfallOverTheFactoredResistance()
        ' panel resistance 0.6 x 50 x 12 x 0.3 = 108, factored 97.2; web shear 100: the diagonal
        ' carries (100 - 97.2) / cos theta, tan theta = 11.75 / 12 (not 0, from 100 - 108)
        Dim cosT As Double = Math.Cos(Math.Atan(11.75 / 12))
        Dim C As SteelConnection = Connection()
        Dim L As New MOD_Loads.BeamLoad
        Dim E = DirectCast(Run("LRFDEquationK1_9", {C, 100.0, 0.0, New SteelConnectionResults, L}), StiffenerEquationResult)
        Assert.InRange(E.StiffenerForceReqT, 2.8 / cosT - 0.0001, 2.8 / cosT + 0.0001)
        E = DirectCast(Run("LRFD13_EquationJ10_9", {C, 100.0, 0.0, New SteelConnectionResults, L, 0.9, 1.0}), StiffenerEquationResult)
        Assert.InRange(E.StiffenerForceReqT, 2.8 / cosT - 0.0001, 2.8 / cosT + 0.0001)

        ' panel deformation with moment angles leaves no bearing length: the equation does not
        ' apply and the diagonal takes the whole 100 (not an infinite resistance and no stiffener)
        C.UseMomentAngles = True : C.ConsiderPanelDeformation = True
        E = DirectCast(Run("LRFDEquationK1_9", {C, 100.0, 0.0, New SteelConnectionResults, L}), StiffenerEquationResult)
        Assert.Equal(0.0, E.ResistanceProvided)
        Assert.InRange(E.StiffenerForceReqT, 100 / cosT - 0.0001, 100 / cosT + 0.0001)
        E = DirectCast(Run("LRFD13_EquationJ10_9", {C, 100.0, 0.0, New SteelConnectionResults, L, 0.9, 1.0}), StiffenerEquationResult)
        Assert.Equal(0.0, E.ResistanceProvided)
    End Sub

    Private Shared Function Needs(eq As Integer, force As Double) As StiffenerEquationResult
        Return New StiffenerEquationResult(eq) With {.StiffenersRequired = If(force > 0, SteelConnectionResults.enumTrueFalseOrNA.True, SteelConnectionResults.enumTrueFalseOrNA.False), .StiffenerForceReqC = force}
    End Function

    Private Shared Function DesignStiffenersLRFD(C As SteelConnection, ParamArray eqs() As StiffenerEquationResult) As SteelConnectionResults
        Dim R As New SteelConnectionResults
        R.WeldStrengthStrut.fyWelds = 31.5
        R.STIFFEQ.AddRange(eqs)
        Run("AutoDesignStiffenerLRFD", {C, 0.0, 0.0, R})
        Return R
    End Function

    <Fact>
    Public Sub AutoStiffenersLRFDStartFromARealSize()
        ' with a base plate the strut bears on the whole waler flange: height 10 / 3 - 0.15 =
        ' 3.18 (not -0.15)
        Dim C As SteelConnection = Connection()
        C.BasePlateExists = True
        DesignStiffenersLRFD(C, Needs(1, 1))
        Assert.InRange(C.Stiffener.Height, 3.18 - 0.001, 3.18 + 0.001)

        ' web compression buckling (equation 9) needs the full clear depth 11 (not 2.75);
        ' where it needs nothing, half of it, 5.5
        C = Connection()
        DesignStiffenersLRFD(C, Needs(9, 1))
        Assert.InRange(C.Stiffener.Width, 10.999, 11.001)
        C = Connection()
        DesignStiffenersLRFD(C, Needs(1, 1), Needs(9, 0))
        Assert.InRange(C.Stiffener.Width, 5.499, 5.501)

        ' only panel shear needs stiffening: the diagonal uses the flange outstand 4.85, area
        ' 50 / 45 = 1.11 in two plates, thickness raised to 4.85 / (95 / Sqrt(50)) = 0.361 and
        ' rounded to 0.375 (not infinite from a zero height)
        C = Connection()
        DesignStiffenersLRFD(C, Needs(10, 50))
        Assert.Equal(0.375, C.DiagStiffener.T)
    End Sub

    ' welded end plate, Fy 50, E70 welds, on a waler flange of 12
    Private Shared Function EndPlate(designMode As Integer) As SteelConnection
        Dim C As SteelConnection = Connection()
        C.Beam.bf = 12
        C.BasePlateExists = True
        With C.BasePlate
            .Connection = 1 : .DesignMode = designMode : .Fy = 50
            .W = 14 : .B = 10 : .T = 1 : .WeldSize = 0.25
        End With
        Return C
    End Function

    <Fact>
    Public Sub EndPlateWeldsAreCheckedWithTheCodesFactorsAndTheirArea()
        ' AISC 360 ASD check of a given plate 14 x 10 with 0.25 welds under 100 kip compression:
        ' allowable 0.707 x 70 x 0.4 = 19.80 (not the LRFD 29.69); stress 100 / ((10 + 14) x 2 x
        ' 0.25) = 8.33 (not 100)
        Dim C As SteelConnection = EndPlate(2)
        Dim R As New SteelConnectionResults
        Dim L As New MOD_Loads.BeamLoad With {.P = -100}
        Run("LRFDEndPlateDesign", {C, R, L, True})
        Assert.InRange(R.BasePlateRes.WeldsStressMax, 19.796 - 0.001, 19.796 + 0.001)
        Assert.InRange(R.BasePlateRes.WeldStress, 8.333 - 0.001, 8.333 + 0.001)

        ' plate 14 x 10 (lines of 14 and of 10 within the flange), welds 0.25: Sxx = (2 x 0.25 x
        ' 14^3 / 12 + 2 x (10 x 0.25^3 / 12 + 7^2 x 10 x 0.25)) / 7 = 51.34 (not 65.34 with W
        ' for B); 10 kip-ft gives 120 / 51.34 = 2.338 in the ASD check
        Assert.InRange(CDbl(Run("SxxWeldsEndPlate", {14.0, 10.0, 12.0, 0.25})), 51.337 - 0.001, 51.337 + 0.001)
        R = New SteelConnectionResults
        Run("CheckEndPlateWeldASD", {C, 10.0, 0.0, 0.0, 0.0, 0.0, 14.0, 10.0, 1.0, 0.25, R})
        Assert.InRange(R.BasePlateRes.WeldStress, 2.3375 - 0.001, 2.3375 + 0.001)
    End Sub

    <Fact>
    Public Sub AutoDesignedEndPlateKeepsThePassingWeldOfTheEnlargedPlate()
        ' ASD auto design of a 6 x 6 plate, enlarged to 14 x 10 for the strut (12 + 2, 8 + 2):
        ' 100 kip over (10 + 14) x 2 x 3/16 gives 11.1 < 14.85, so 3/16 passes first and is kept
        ' (not 13/16 from the 6 x 6 plate, nor the 0.25 given before)
        Dim C As SteelConnection = EndPlate(1)
        C.BasePlate.W = 6 : C.BasePlate.B = 6
        Dim R As New SteelConnectionResults
        Run("AutoDesignWeldedEndPlateASD", {C, 0.0, 0.0, 0.0, 0.0, -100.0, 6.0, 6.0, R})
        Assert.Equal(14.0, C.BasePlate.W)
        Assert.Equal(0.1875, C.BasePlate.WeldSize)
    End Sub

End Class
