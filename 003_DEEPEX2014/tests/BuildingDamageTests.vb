Imports DEEPEX2014

''' <summary>
''' Building damage of a building beside a cut, as the damage calculation takes it from a calculated
''' design section: the settlement trough behind the wall reaches the building's wall points by their
''' distance from the excavation, and the deflection ratio and category come from those settlements.
''' </summary>
Public Class BuildingDamageTests

    <Fact>
    Public Sub ABuildingBesideTheCutTakesTheTroughsSettlementsAndTheirDeflectionRatio()
        ' The new project of the program's start (US units), a second stage cut 6 ft on the right of
        ' the wall at x = 0, calculated by limit equilibrium with the settlement estimate.
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        DeepCommandCenter.Apply_AnalysisMode(DS, 900)
        DeepCommandCenter.AddStageDS(DS, P3)
        DeepCommandCenter.ExcavateRight(DS, 6.0, 1, P3)
        DS.Staging(0).S(1).BaseWallIsActive = True
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        MOD_DeepCalculator.DeepCalculator.CalculateALLnew(P3, Nothing, DS, Nothing, Nothing, 0, Nothing, 0, Nothing, False, False, False)
        closer.Dispose()
        Dim trough = DS.Staging(0).S(1).SETTL_dv
        Assert.All(trough, Sub(v) Assert.False(Double.IsNaN(v)))

        ' A two-storey building on the retained side, 2 to 12 ft from the wall, its exterior walls
        ' continuous, assessed from the design section.
        Dim B As New MOD_Buildings.Building
        With B
            .X0 = -2 : .Y0 = 0 : .Xwidth = 10 : .Ywidth = 6 : .nXcol = 3 : .nYcol = 2
            .nFloors = 2 : .nBasement = 0 : .H = 6 : .GradeEL = 0
            .FootBx = 1 : .FootBy = 1 : .FootT = 1
            .FloorT = 0.2 : .FloorTBase = 0.3 : .DL = 2 : .LL = 3
            .ColSec.A = 0.16 : .ColSec.bx = 0.4 : .ColSec.by = 0.4 : .ColDENS = 24
            .BeamSec.A = 0.15 : .BeamSec.bx = 0.3 : .BeamSec.by = 0.5 : .BeamDENS = 24
            .HasBeams = True : .HasExteriorWalls = True : .ExteriorWallBottom_Continuous = True
        End With
        B.Create_RectBuilding(True, False, True, False, 0, DS.ProjectInfo)
        B.DamageAnalysisMode = 1 : B.DSindex = 0
        P3.Buildings.Clear()
        P3.Buildings.Add(B)
        Dim C As New MOD_BuildingDamageCalculator.BuildingDamageCalculator
        C.CalculateAllBuildings(P3.Buildings, P3.DesignSections, Nothing, P3.WallPerimeters, P3, Nothing)

        ' The continuous wall along the section, at stage 1: its points run from 12 ft to 2 ft from
        ' the wall and settle more the nearer they are.
        Dim Q = B.WallDamageResults(0).RES(1)
        Dim n = Q.MyDZ.GetUpperBound(0)
        Assert.Equal(12.0, Q.XfromWall(0), 9)
        Assert.Equal(2.0, Q.XfromWall(n), 9)
        Assert.All(Q.MyDZ, Sub(v) Assert.False(Double.IsNaN(v)))
        Assert.True(Q.MyDZ(n) > Q.MyDZ(0) AndAlso Q.MyDZ(0) > 0)

        ' The deflection ratio by hand: the largest settlement below the chord between the wall's
        ' ends, over the chord's length.
        Dim L = Q.MyX(n), slope = (Q.MyDZ(n) - Q.MyDZ(0)) / L, dev = 0.0
        For j = 0 To n
            dev = Math.Max(dev, (Q.MyDZ(j) - (Q.MyDZ(0) + slope * Q.MyX(j))) * Math.Cos(Math.Atan(slope)))
        Next
        Assert.Equal(dev / (L / Math.Cos(Math.Atan(slope))), Q.SettleDamage.Beta, 9)
        Assert.InRange(Q.SettleDamage.DamageIndexMax, 0, 5)
    End Sub

    <Fact>
    Public Sub TheSummarysHoggingChartIsBurlandsNotASecondBoscardinCordingChart()
        ' A building whose load-bearing wall hogs (beta -0.002, strain 0.001), both indices assessed:
        ' the report's summary draws Boscardin-Cording's chart and then Burland's hogging chart.
        Dim start As New FormHandlersTests()
        Dim B As New MOD_Buildings.Building With {.Name = "B1", .DamageAnalysisMode = BuildingDamageAnalysisMode_enum.Damage_From3D}
        Dim W As New MOD_BuildingDamage.BuildingWallSettlementResults With {.LoadBearingType = 1}
        W.RES.Add(New MOD_BuildingDamage.BuildingWallStageSettlement)
        W.RES(0).SettleDamage.Beta = -0.002 : W.RES(0).SettleDamage.eH = 0.001
        B.WallDamageResults.Add(W)
        With B.WallDamageSummary : .DamageIndexMax = 1 : .DamageIndex_BoscardinCording = 1 : .DamageIndex_Hogging = 1 : End With
        Dim R = Reports.SubReport.buildingDamageSummary(New List(Of MOD_Buildings.Building) From {B}, "")
        Dim C = R.Bands(0).Controls.OfType(Of DevExpress.XtraReports.UI.XRPictureBox).Select(Function(x) CType(x.Image, Drawing.Bitmap)).ToList
        Assert.Equal(2, C.Count)
        ' Burland's limit lines are not Boscardin-Cording's, so the two pictures differ
        Assert.True(Enumerable.Range(0, 680 * 440).Any(Function(k) C(0).GetPixel(k Mod 680, k \ 680) <> C(1).GetPixel(k Mod 680, k \ 680)))
    End Sub

    <Fact>
    Public Sub ALimitTickedAndTypedInTheAlertSetFlagsAReadingPastIt()
        ' The program's standard alert set (20 mm settlement), opened as the alert sets' Edit opens
        ' it; the third category's horizontal limit is ticked and typed as the grid takes a click
        ' and keys, kept on OK and asked for the level of a reading 7.2 mm aside, 1 mm down.
        Dim start As New FormHandlersTests()
        Dim S As New MOD_BuildingClassification.BuildingDamageActionLevelLimitSet(True)
        S.SetAttikoMetroStandardSets(20.0, 1 / 700.0)
        FormHandlersTests.OpenDialog("FRM_BuildingDamageActionLimitProfile",
            Sub(f)
                Dim D As DataGridView = FormHandlersTests.M(f, "DGV_BASICS")
                ' an active limit is shown ticked
                Assert.Equal(CObj(True), D(5, 0).FormattedValue)
                ' the click on the box: the grid hands it to the cell's OnContentClick
                D.CurrentCell = D(11, 2)
                GetType(DataGridViewCell).GetMethod("OnContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(D.CurrentCell, {New DataGridViewCellEventArgs(11, 2)})
                D.EndEdit()
                For Each cv In {(12, "5"), (13, "1000")}
                    D.CurrentCell = D(cv.Item1, 2)
                    D.BeginEdit(True)
                    D.EditingControl.Text = cv.Item2
                    D.EndEdit()
                Next
                CType(FormHandlersTests.M(f, "BTNOk"), Button).PerformClick()
            End Sub, S)
        Assert.True(S.LIMITS(2).HorizontalLimits.IsActive)
        Assert.Equal(5.0, S.LIMITS(2).HorizontalLimits.ValMin)
        Assert.Equal(3, S.ReturnAlertMaxLevelTopo(7.2, 0.0, -1.0))
        Assert.Equal(1, S.ReturnAlertMaxLevelTopo(3.0, 0.0, -1.0))
    End Sub

    <Fact>
    Public Sub TheProgressBarShowsTheShareOfStructuresCalculated()
        ' 1 of 4 structures calculated: the bar stands at 25 % (it stayed at 0)
        FRM_CalcProgress.InitialItems = 4
        FRM_CalcProgress.CurrentItems = 0
        Dim F As New FRM_CalcProgress
        Try
            FRM_CalcProgress.CurrentItems = 1
            F.UpdateFrm()
            Assert.Equal(25, CType(F.Controls.Find("ProgressBar1", True)(0), ProgressBar).Value)
        Finally
            F.Close()
        End Try
    End Sub
End Class
