Imports DEEPEX2014

''' <summary>
''' The soil command's number reading and name, the stiffness of the soil presets in another unit
''' system, the varied KaCV of a statistical run and the point-load side test of the water grid,
''' each run on plain input through the program's own routines.
''' </summary>
Public Class SoilCommandAndWaterGridTests

    <Fact>
    Public Sub SoilCommandReadsADotDecimalOnACommaCultureAndTakesTheNameWithKnownSoilZero()
        ' "set soil .knownsoil=0 .FR=27.5 .name=Fill" on a de-DE machine: FR 27.5 and name Fill
        ' (FR was 275, the dot read as a group mark, and the name was dropped)
        Dim old = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim S As New MODsoils.Soil With {.Name = "Old"}
            Assert.True(MODsoils.Soil.SetSoilProperties(S, "set soil .knownsoil=0 .FR=27.5 .name=Fill"))
            Assert.Equal(27.5, S.FR)
            Assert.Equal("Fill", S.Name)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = old
        End Try
    End Sub

    <Fact>
    Public Sub PresetInSIUnitsScalesTheOedometricModulusOnce()
        ' preset 2 (firm plastic clay, English base) in SI units: Eoed = E * OCR^0.6 = E * 1.2^0.6
        ' (it was that times the stress factor 47.9 again)
        SetNewUnitConversions(UnitConvert)
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        Dim S As New MODsoils.Soil
        S.SetParametersFromKnownSoil(MyI, 2)
        Assert.True(S.E > 0)
        Assert.Equal(S.E * 1.2 ^ 0.6, S.Eoed, 0)
    End Sub

    <Fact>
    Public Sub StatisticalFrictionAngleScalesKaCVFromKaCV()
        ' FR 30 varied with a zero deviation (drawn as 30), yAngle 5, KaP 0.3 and KaCV 0.25, in
        ' both modes: the varied KaCV stays 0.25 (it was KaP, 0.3)
        For Each pct In {False, True}
            Dim S1 As New MODsoils.Soil With {.FR = 30, .yAngle = 5, .KaP = 0.3, .KaCV = 0.25, .KpP = 3, .KpCV = 3.5,
                .UseInVariation = True, .VAR_FR = True, .STD_Fr = 0, .Use_Percentages = pct}
            Dim S2 As New MODsoils.Soil With {.FR = 30, .yAngle = 5}
            MODsoils.SOIL_Statistical(S1, S2)
            Assert.Equal(0.25, S2.KaCV, 9)
            Assert.Equal(0.3, S2.KaP, 9)
        Next
    End Sub

    <Fact>
    Public Sub PointLoadOnTheRightLoadsTheRightColumnAndPassesAColumnAboveGround()
        ' File > New's section; grid columns 3 left of the wall (two rows below ground), 5 right of
        ' it (two rows below ground) and 6 right of it (two rows above ground); a point load of 100
        ' on the right ground: the right column below ground takes stress, the left one none, and
        ' the column above ground is passed (column 0 decided for all, so nothing was loaded; with
        ' column j and the row past the last one, the column above ground threw)
        Dim DS = FEM2DAnalysisTests.NewProject("SoilCommandAndWaterGrid")
        Dim ST = DS.Staging(0).S(0)
        Dim WI = DS.Staging(0).MyWall
        Dim off As Double = WI.W + Project3D.WallSections(WI.MyWallIndex).GetPileOffsetBasedOnWallType()
        Dim xs As Double() = {WI.X - 3, WI.X + off + 5, WI.X + off + 6}
        Dim GP(2, 1) As MODwater.GroundWaterPoint
        For j = 0 To 2
            Dim ys As Double = MOD_DeepCalculator.Y_Surface(0, xs(j), ST, WI, Project3D)
            For i = 0 To 1
                GP(j, i).X = xs(j)
                GP(j, i).Y = If(j = 2, ys + 2 - i, ys - 1 - i)
            Next
        Next
        Dim U As New MOD_Surcharges.PointLoad(0, "P") With {.X = xs(1), .Y = WI.Y}
        U.IsActive(0) = True : U.Pz(0) = 100
        U.Z(0) = MOD_DeepCalculator.Y_Surface(0, xs(1), ST, WI, Project3D)
        Dim code As New MOD_SoilCodes.General_SoilCode
        code.ResetCases(0)
        code.S(0).F_LP = 1 : code.S(0).F_LV = 1
        MODwater.Calc_SZ3D_DuePointLoadSurcharge(0, WI, GP, U, ST, code, Project3D)
        Assert.True(GP(1, 0).qZ > 0 AndAlso GP(1, 1).qZ > 0)
        Assert.Equal(0.0, GP(0, 0).qZ + GP(0, 1).qZ + GP(2, 0).qZ + GP(2, 1).qZ)
    End Sub

End Class
