Imports DEEPEX2014
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_FloodLoads
Imports DEEPEX2014.MOD_Wales3D

''' <summary>
''' Support levels, copied wale levels, the flood settings' debris loads and an edge-on building
''' wall.
''' </summary>
Public Class SupportLevelAndFloodLoadTests

    <Fact>
    Public Sub ASingleSupportLevelIsListed()
        Dim P3 As New Project3D_Deep With {.GeneralInfo = New MODprojectInfo.ProjectInformation}
        P3.WaleSegments.Add(New WaleSegment(True, P3) With {.Z = 5.0})
        Dim levels() As Double = Nothing
        Project3D_Deep.RESET_3D_LEVELS(levels, P3.Struts3D, P3.Anchors3D, P3.Slabs3D, P3.WaleSegments)
        Assert.Equal({5.0}, levels)
        ' the last support removed: no stale level is kept
        P3.WaleSegments.Clear()
        Project3D_Deep.RESET_3D_LEVELS(levels, P3.Struts3D, P3.Anchors3D, P3.Slabs3D, P3.WaleSegments)
        Assert.Null(levels)
    End Sub

    <Fact>
    Public Sub CopiedWalesLinkToEachOthersCopies()
        ' wales 0 and 1 at EL 5 are joined end to start; wale 2 at EL 3 comes after them
        Dim P3 As New Project3D_Deep With {.GeneralInfo = New MODprojectInfo.ProjectInformation}
        P3.WaleSegments.Add(New WaleSegment(True, P3) With {.Z = 5.0, .StartWalerIndex = -1, .EndWalerIndex = 1})
        P3.WaleSegments.Add(New WaleSegment(True, P3) With {.Z = 5.0, .StartWalerIndex = 0, .EndWalerIndex = -1})
        P3.WaleSegments.Add(New WaleSegment(True, P3) With {.Z = 3.0, .StartWalerIndex = -1, .EndWalerIndex = -1})
        Project3D_Utilities.SupportLevel.AddSupportLevel(P3.WaleSegments, P3.Struts3D, 5.0, 8.0, P3)
        Dim W = P3.WaleSegments
        Assert.Equal(5, W.Count)
        Assert.Equal(8.0, W(3).Z)
        Assert.Equal(4, W(3).EndWalerIndex)
        Assert.Equal(3, W(4).StartWalerIndex)
        Assert.Equal(W(3).Tag, W(4).StartWalerTag)
    End Sub

    <Fact>
    Public Sub DebrisImpactLoadStandsAtTheWaterInEveryStage()
        Dim DS = FEM2DAnalysisTests.NewProject("Flood")
        DS.AddStage(Project3D, "")
        DS.Nstages = DS.GetNumberOfStages()
        Dim FL As New FloodAnalysisSettings With {.DebrisImpactMode = FloodAnalysisSettings.DebrisMode_SimpleVessel, .HoverGWTtoApply = 0.5}
        Dim xml As New MyXML_Result
        ' the water stands at -2 in stage 0 and at -4 in stage 1, below the wall top at 0
        For stg = 0 To 1
            DS.Staging(0).S(stg).Water.UseCustomSurface = False
            DS.Staging(0).S(stg).Water.Z = -2.0 * (stg + 1)
            DS.Staging(0).S(stg).WallTopActive = 0.0
            FloodLoadCalculatorASCE7.AdjustVesselImpactLoad(FL, 2.0, 0, DS, stg, -1, xml)
        Next
        Dim LL = DS.LineLoads.Single(Function(l) l.Type = 15)
        Assert.Equal(-1.5, LL.Z(0))
        Assert.Equal(-3.5, LL.Z(1))
        Assert.True(LL.IsActive(1))
    End Sub
    ''' <summary>The left-side flow pressure of stage 0, 3 above the ground with the water 6 above it, for a damming mode and Ccx.</summary>
    Private Shared Function FlowPressure(DS As DesignSection, mode As Integer, ccx As Double) As Double
        Dim St = DS.Staging(0).S(0)
        St.FloodSettings = New FloodAnalysisSettings With {.CalculationMode = FloodAnalysisSettings.CALC_MODE_UserVelocity, .Vuser = 5.0,
            .WallSideMode = FloodAnalysisSettings.WallSide_Left, .DebrisDamningClosureMode = mode, .Ccx_User = ccx}
        St.Water.UseCustomSurface = False
        Dim ground = St.GetSurfaceELleft
        St.Water.Z = ground + 6.0
        Dim W As New WallResults
        W.RES.EL = {ground + 3.0}
        ReDim W.uFlowL(0, 1), W.uFlowR(0, 1), W.uWaveL(0, 1), W.uWaveR(0, 1)
        Dim code As New MOD_SoilCodes.General_SoilCode(0)
        FloodLoadCalculatorASCE7.CalculateFloodPressuresOnWallSide(DS, 0, 0, W, code.S(0), Project3D.WallSections, False, 1.0, False, True, New MyXML_Result)
        Return W.uFlowL(0, 0)
    End Function

    <Fact>
    Public Sub DebrisDammingFollowsTheChosenModeAndUserFactor()
        Dim DS = FEM2DAnalysisTests.NewProject("Damming")
        ' 2 ft clear between piles 8 ft apart: the ASCE 7-22 closure ratio is 0.7
        Dim WS = Project3D.WallSections(DS.Staging(0).MyWall.MyWallIndex)
        WS.S = 8.0
        WS.Swater = 6.0
        Dim none = FlowPressure(DS, FloodAnalysisSettings.DebrisDamning_None, 0.7)
        Dim asce = FlowPressure(DS, FloodAnalysisSettings.DebrisDamning_ASCE7_22, 0.7)
        Dim user = FlowPressure(DS, FloodAnalysisSettings.DebrisDamning_User, 0.35)
        Assert.True(none > 0 AndAlso asce > none, none & " " & asce)
        Assert.Equal((asce - none) / 2, user - none, 9)
    End Sub

    <Fact>
    Public Sub EdgeOnBuildingWallIsDrawnCentredAtItsThickness()
        ' both ends at x 0.5 after rotation: a 0.4 thick wall at 100 px per unit spans x 30 to 70
        Dim W As New MOD_Buildings.BuildingWall(0) With {.xb1 = 0.5, .xb2 = 0.5, .T = 0.4, .H = 0.5, .zb = 0.0, .MyColor = Drawing.Color.Red}
        W.IsActive(0) = True
        Dim G As New MODgraphs.GraphSetting With {.Xmin = 0, .Ymax = 1}
        Using bmp As New Drawing.Bitmap(100, 100), gr = Drawing.Graphics.FromImage(bmp)
            gr.Clear(Drawing.Color.White)
            W.Draw_Rotated(0, gr, G, 100.0, 100.0, 0, 0, False, 0.0, 0.0, 0.0)
            Assert.Equal(Drawing.Color.Red.ToArgb, bmp.GetPixel(60, 75).ToArgb)
            Assert.Equal(Drawing.Color.Red.ToArgb, bmp.GetPixel(40, 75).ToArgb)
            Assert.Equal(Drawing.Color.White.ToArgb, bmp.GetPixel(75, 75).ToArgb)
        End Using
    End Sub
End Class
