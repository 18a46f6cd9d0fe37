Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Ground water heads of the flow net, the clone boreholes of a planar stratigraphy and the soil
''' form's unit-weight and Nspt sliders.
''' </summary>
Public Class FlowNetAndSoilFormTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    <Fact>
    Public Sub FarRightHeadsStartAfterAWideInactiveRightWall()
        ' right wall columns 5 to 8, inactive: the ground between the walls (3 to 8) takes the left
        ' excavation level -2, only column 9 the right one, -5
        Dim Pw = WaterModuleTests.Grid(10, 3)
        Dim NyA(10) As Integer
        Dim GWT As New MODwater.GroundWaterStageData With {.Z = 0, .Zexc = -2}
        Dim GWTR As New MODwater.GroundWaterStageData With {.Z = 0, .Zexc = -5}
        MODwater.Set_FullFlowNodes_2WALLS(0, Pw, GWT, GWTR, NyA, 1, 2, 1, 5, 8, 1, False, False)
        Assert.Equal({-2.0, -2.0, -5.0}, {Pw(7, 1).H, Pw(8, 1).H, Pw(9, 1).H})
    End Sub

    <Fact>
    Public Sub ConstantHeadFixesTheRightEdgeDownToTheLastRow()
        ' static surface, left level 0 above right level -1, ConstantHead: the whole right edge
        ' below row 0 holds the fixed head -1, its last node too
        Dim Pw = WaterModuleTests.Grid(3, 3)
        Dim GWT As New MODwater.GroundWaterStageData With {.Z = 0, .Zexc = -1, .ConstantHead = True}
        Dim MyW As New MOD_WallResults.WallResults
        Dim ST As New MOD_StageClass.Stage
        Dim GW As New MODwater.GroundWater
        MODwater.Set_DefaultFlowBoundaries(0, MyW, ST, Pw, GWT, 1, 2, 1, False, GW)
        Assert.True(Pw(3, 3).DefinedHead)
        Assert.False(Pw(3, 3).ClosedFlow)
        Assert.Equal(-1.0, Pw(3, 3).H)
    End Sub

    <Fact>
    Public Sub CloneBoreholesOfThreeStayInsideTheBox()
        ' box 0..100 both ways; boreholes 1 (20, 40) and 2 (90, 50): the nearest side is x = 100
        ' from borehole 2 (2.5 after the quarter), so the clones shift 2.5 in x
        Dim P As New MOD_3D_Project.Project3D_Deep
        P.FEM3D_modelproperties.Xmin = 0 : P.FEM3D_modelproperties.Xmax = 100
        P.FEM3D_modelproperties.Ymin = 0 : P.FEM3D_modelproperties.Ymax = 100
        Dim B As New List(Of MOD_BoringClass.Boring)
        For Each xy In {New Double() {50, 50}, New Double() {20, 40}, New Double() {90, 50}}
            B.Add(New MOD_BoringClass.Boring With {.X = xy(0), .Y = xy(1)})
        Next
        Dim G As New geologicalModel3D(P, B, 1, 0)
        Dim Out As List(Of MOD_BoringClass.Boring) = GetType(geologicalModel3D).GetField("Boreholes", BF).GetValue(G)
        Assert.Equal(5, Out.Count)
        Assert.Equal({22.5, 92.5, 17.5, 87.5}, Out.Skip(1).Select(Function(o) Math.Round(o.X, 9)))
    End Sub

    <Fact>
    Public Sub UnitWeightSliderKeepsTheWeightInKilogramUnits()
        ' unit system 5 (kg/m3): the slider runs in tenths (17335..23454), so 1835 shows as 18350
        ' and a scroll that leaves it there keeps 1835
        Dim setup As New FormHandlersTests
        Dim P = MOD_3D_Project.Project3D
        P.DesignSections(0).MyInfo.UnitSystem = 5
        P.DesignSections(0).ProjectInfo.UnitSystem = 5
        P.Soils(1).gt = 1835
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Dim f As New SoilData(0, 1, False)
        f.Show()
        Try
            Dim trc As TrackBar = FormHandlersTests.M(f, "TRC_Gt")
            Assert.Equal(18350, trc.Value)
            GetType(SoilData).GetMethod("TRC_Gt_Scroll", BF).Invoke(f, {trc, EventArgs.Empty})
            Assert.Equal(1835.0, CDbl(FormHandlersTests.M(f, "MySoils")(1).gt))
        Finally
            f.Close()
            f.Dispose()
            closer.Dispose()
            ' a new project in the start's units again for the tests that follow
            setup = New FormHandlersTests
        End Try
    End Sub

    <Fact>
    Public Sub UnitWeightSliderFollowsATypedWeight()
        ' SI units (slider 170..230 in tenths): gt typed as 20.5 moves the slider to 205; a gd of
        ' 21 above a gt of 19 raises gt and moves it to 210
        Dim setup As New FormHandlersTests
        Dim P = MOD_3D_Project.Project3D
        P.DesignSections(0).MyInfo.UnitSystem = 2
        P.DesignSections(0).ProjectInfo.UnitSystem = 2
        P.Soils(1).gt = 19 : P.Soils(1).gd = 18
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Dim f As New SoilData(0, 1, False)
        f.Show()
        Try
            Dim trc As TrackBar = FormHandlersTests.M(f, "TRC_Gt")
            Dim gt As TextBox = FormHandlersTests.M(f, "TXTgt"), gd As TextBox = FormHandlersTests.M(f, "TXTgd")
            gt.Text = "20.5"
            GetType(SoilData).GetMethod("TXTgt_Validated", BF).Invoke(f, {gt, EventArgs.Empty})
            Assert.Equal(205, trc.Value)
            gt.Text = "19" : gd.Text = "21"
            FormHandlersTests.M(f, "MySoils")(1).gt = 19.0
            GetType(SoilData).GetMethod("TXTgd_Validated", BF).Invoke(f, {gd, EventArgs.Empty})
            Assert.Equal(21.0, CDbl(FormHandlersTests.M(f, "MySoils")(1).gt))
            Assert.Equal(210, trc.Value)
        Finally
            f.Close()
            f.Dispose()
            closer.Dispose()
            setup = New FormHandlersTests
        End Try
    End Sub

    <Fact>
    Public Sub NsptSliderKeepsThePeakAndConstantVolumeAngles()
        ' a sand with peak 38 and constant-volume 32 degrees: moving the Nspt slider with no
        ' estimate ticked leaves both angles where they are (not swapped)
        Dim setup As New FormHandlersTests
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Dim f As New SoilData(0, 1, False)
        f.Show()
        Try
            Dim S = FormHandlersTests.M(f, "MySoils")(1)
            FormHandlersTests.M(f, "CBX_SoilType").SelectedIndex = 0
            For Each c In {"CHK_TRFR", "CHK_TRC", "CHK_TRSU", "CHK_TRE", "CHK_TRG"}
                FormHandlersTests.M(f, c).Checked = False
            Next
            FormHandlersTests.M(f, "TXT_FRpeak").Text = "38"
            FormHandlersTests.M(f, "TXT_FRcv").Text = "32"
            GetType(SoilData).GetMethod("TRC_Nspt_Scroll", BF).Invoke(f, {FormHandlersTests.M(f, "TRC_Nspt"), EventArgs.Empty})
            Assert.Equal({38.0, 32.0}, {CDbl(S.FRpeak), CDbl(S.FRcv)})
        Finally
            f.Close()
            f.Dispose()
            closer.Dispose()
        End Try
    End Sub
End Class
