Imports DEEPEX2014
Imports DEEPEX2014.MOD_UnitConversions

''' <summary>
''' The circle-ground intersection of a simple circular slip, the Eurocode 3 shear check of a
''' negative shear load, the code selections of a stage read back from a project file, and the unit
''' conversion of a soil point holding a preconsolidation pressure.
''' </summary>
Public Class SlipCircleAndStageCodeTests

    <Fact>
    Public Sub CircleMeetsGroundAtItsRealElevationAndAngle()
        ' ground at EL 0.4 from X -20 to 0, circle centre (-5, 5) radius 10: it meets the ground at
        ' X -5 - Sqrt(100 - 4.6^2) = -13.879, at 180 + 27.38 degrees from the centre (the ends were
        ' rounded to EL 0, giving X -13.660, and the angle came back as True, -1)
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceL = {New Dpoint With {.X = -20, .Y = 0.4}, New Dpoint With {.X = 0, .Y = 0.4}}
        Dim xi, yi, ang As Double
        Assert.True(MOD_SlopeStabl.SurfaceCircleInter(True, ST, -5.0, 5.0, 10.0, xi, yi, ang))
        Assert.Equal(-5 - Math.Sqrt(100 - 4.6 ^ 2), xi, 6)
        Assert.Equal(0.4, yi, 6)
        Assert.Equal(Math.PI + Math.Atan(4.6 / Math.Sqrt(100 - 4.6 ^ 2)), ang, 6)
    End Sub

    <Fact>
    Public Sub EurocodeShearCheckOfANegativeShearLoad()
        ' IPE 300 with a shear of -100 kN: the shear ratio is that of +100 kN (it was negative, and
        ' the check took the other axis, 0)
        Dim C() As MOD_SteelCodes.Steel_Code = Nothing
        MOD_SteelCodes.Set_SteelDesign_Codes(C)
        Dim EC As MOD_SteelCodes.Steel_Code = C.First(Function(x) x IsNot Nothing AndAlso x.Index = 5)
        Dim MyI As MODprojectInfo.ProjectInformation = SteelBeamTests.Metric()
        Dim ratio = Function(V As Double)
                        Dim B As New MOD_SteelBeams.Beam_Check
                        B.Lx = 3 : B.Ly = 3 : B.Lb = 3 : B.Kx = 1 : B.Ky = 1 : B.Cb = 1 : B.CmX = 1 : B.CmY = 1
                        Dim L As New MOD_Loads.BeamLoad
                        L.Vx = V
                        Dim a() As Object = {SteelBeamTests.Ipe300(), B, L, MyI, EC, New MOD_XmlResults.MyXML_Result, "", Nothing}
                        SteelBeamTests.Run("EC7_Analyze", a)
                        Return CType(a(1), MOD_SteelBeams.Beam_Check).StressCheckV
                    End Function
        Dim positive As Double = ratio(100)
        Assert.True(positive > 0)
        Assert.Equal(positive, ratio(-100), 9)
    End Sub

    <Fact>
    Public Sub StageCodeSelectionsComeBackFromTheProjectFile()
        ' File > New's stage with code 1 of two selected, written and read back into a stage reset
        ' to its one default entry: code 1 is selected again (the entries read were dropped)
        Dim DS = FEM2DAnalysisTests.NewProject("SlipCircleAndStageCode")
        Dim S As MOD_StageClass.Stage = DS.Staging(0).S(0)
        S.UseMultipleCodes = True
        S.MultCode.Clear()
        S.MultCode.Add(New MOD_StageClass.MultCodeUse With {.UserCodeIndex = 0, .UseCode = False})
        S.MultCode.Add(New MOD_StageClass.MultCodeUse With {.UserCodeIndex = 1, .UseCode = True})
        Dim e As String = ""
        S.StageToString(e, S, "~", DS, ModMain.MyVersion, True)
        S.MultCode.Clear() : S.MultCode.Add(New MOD_StageClass.MultCodeUse)
        S.StringToStage(e, 0, S, ModMain.MyVersion, "~", DS)
        Assert.Equal(2, S.MultCode.Count)
        Assert.False(S.Mult_Codes(0))
        Assert.True(S.Mult_Codes(1))
    End Sub

    <Fact>
    Public Sub SoilPointWithAPreconsolidationPressureChangesUnits()
        ' a point with Pmax 100 in a US project taken to SI: the pressure takes the stress factor
        ' (the conversion threw an invalid cast)
        SetNewUnitConversions(UnitConvert)
        Dim P As New MOD_SoilStatPoint.SoilStatPoint
        P.InputVals.Add(New MOD_SoilStatPoint.SoilInputVal With {.val = 100, .Type = MOD_SoilStatPoint.SoilStatPoint.Input_Pmax})
        P.ModifyUnits(UnitConvert(1), False)
        Assert.Equal(100 * UnitConvert(1).S, P.InputVals(0).val, 6)
    End Sub
End Class
