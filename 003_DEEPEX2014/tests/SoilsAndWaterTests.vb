Imports DEEPEX2014

''' <summary>
''' Soil routines of MODsoils (Coulomb Ka after the Chinese code, rock estimates, soils read from a
''' geo file) and water routines of MODwater (stored water data, pressure at a point).
''' </summary>
Public Class SoilsAndWaterTests

    <Fact>
    Public Sub ChineseCoulombKaWithoutSurchargeOrCohesionEqualsCoulomb()
        ' phi 30, wall back at 80 deg, surface 10 deg, wall friction 20 deg: with Kq = 1 and
        ' eta = 0 the code formula reduces to Coulomb's Ka = 0.43758
        Dim F = 30 * Math.PI / 180, B = 80 * Math.PI / 180, A = 10 * Math.PI / 180, D = 20 * Math.PI / 180
        Dim Ka As Double = Math.Sin(B + F) ^ 2 / (Math.Sin(B) ^ 2 * Math.Sin(B - D) *
            (1 + Math.Sqrt(Math.Sin(F + D) * Math.Sin(F - A) / (Math.Sin(B - D) * Math.Sin(B + A)))) ^ 2)
        Dim K As Double = MODsoils.Coulomb_Ka_Chinese(30, 80, 10, 20, False, False, New MOD_XmlResults.MyXML_Result)
        Assert.Equal(Ka, K, 9)
    End Sub

    <Fact>
    Public Sub RockWithoutItsOwnGroupKeepsItsNameAndTheScaledStrength()
        ' Dolerite (9) falls to the default group: medium strength gives sci = 15 MPa = 15 x
        ' 20.885 ksf in US units, like every other group, and the rock keeps its name
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Dim R = MODsoils.Soil.EstimateRockParameters(9, 2, MyI)
        Assert.Equal(15 * 20.885, R.sci, 9)
        Assert.Equal("Dolerite", R.Description)
    End Sub

    <Fact>
    Public Sub RockOfAGroupKeepsTheGroupsStrengthModelByDefault()
        ' limestone takes Hoek-Brown and marble Eberhardt 2015 from their groups (both were set to
        ' 0, no model, by the default argument)
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Assert.Equal(1, CInt(MODsoils.Soil.EstimateRockParameters(0, 2, MyI).RockStrengthModel))
        Assert.Equal(3, CInt(MODsoils.Soil.EstimateRockParameters(1, 2, MyI).RockStrengthModel))
    End Sub

    <Fact>
    Public Sub SoilsReadFromAGeoFileAreNotDoubled()
        ' the saved count node (last index 1) comes before the two soil nodes
        Dim X As New Xml.XmlDocument
        X.LoadXml("<Soils><nSoils>1</nSoils><Soil><Name>Sand</Name></Soil><Soil><Name>Clay</Name></Soil></Soils>")
        Dim S As New List(Of MODsoils.Soil)
        MODsoils.Soil.ReadXMLarrayFromGeo(X.DocumentElement.ChildNodes, S)
        Assert.Equal({"Sand", "Clay"}, S.Select(Function(o) o.Name).ToArray())
    End Sub

    <Fact>
    Public Sub WaterDataWithMoreStagesThanTheProjectLoads()
        ' three stages saved, two in the project: the third is read past and dropped, and the
        ' options after the stages are still read
        Dim Saved As New List(Of MOD_StageClass.Stage)
        For i = 0 To 2
            Saved.Add(New MOD_StageClass.Stage)
            Saved(i).Water.Z = -i : Saved(i).Water.Zexc = -10 - i
        Next
        Dim W As New MODwater.GroundWater With {.g = 62.4, .AllowFlowThroughWall = True}
        Dim e As String = MODwater.WaterToString(W, "~", 20.14, Saved)

        Dim S As New List(Of MOD_StageClass.Stage) From {New MOD_StageClass.Stage, New MOD_StageClass.Stage}
        Dim W2 As New MODwater.GroundWater
        MODwater.StringToWater(e, 0, W2, "~", 20.14, S)
        Assert.Equal(-11.0, S(1).Water.Zexc)
        Assert.True(W2.AllowFlowThroughWall)
    End Sub

    <Fact>
    Public Sub PointRightOfTheSecondWallUsesItsOwnWidthForTheExcavationLevel()
        ' wall 0 at X 0 is 5 wide, wall 1 at X 20 is 1 wide; X 22 lies right of wall 1, so it
        ' takes the excavation level -10: (-10 - -15) x 62.4 / 1000
        Dim keep = MOD_3D_Project.Project3D
        Try
            MOD_3D_Project.Project3D = New MOD_3D_Project.Project3D_Deep
            MOD_3D_Project.Project3D.WallSections = {New MOD_Walls.Wall With {.W = 5}, New MOD_Walls.Wall With {.W = 1}}
            Dim DS As New MOD_DesignSectionClass.DesignSection With {.UseRightWall = True}
            DS.ProjectInfo = New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
            For w = 0 To 1
                DS.Staging.Add(New MOD_StageHolders.StageHolder)
                DS.Staging(w).MyWall.MyWallIndex = w
                DS.Staging(w).S.Add(New MOD_StageClass.Stage)
                DS.Staging(w).S(0).Water.Mode = MODwater.WaterModes.NetMode
                DS.Staging(w).S(0).Water.Z = 0 : DS.Staging(w).S(0).Water.Zexc = -10
            Next
            DS.Staging(0).Water.g = 62.4
            DS.Staging(0).MyWall.X = 0
            DS.Staging(1).MyWall.X = 20
            DS.Staging(0).S(0).SurfaceR = {New Dpoint With {.X = 5, .Y = 0}, New Dpoint With {.X = 20, .Y = 0}}
            DS.Staging(1).S(0).SurfaceR = {New Dpoint With {.X = 21, .Y = 0}, New Dpoint With {.X = 50, .Y = 0}}
            Dim U As Double = MODwater.Water_UatXYZ(0, DS, 22, -15, 0, DS.ProjectInfo)
            Assert.Equal(5 * 62.4 / 1000, U, 9)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

End Class
