Imports DEEPEX2014

''' <summary>
''' Segmental tunnel lining: matching a segment against the panel list, unit changes of panels,
''' TBM profiles and segmental blocks, and the speed ramps of the rail travel profile.
''' </summary>
Public Class SegmentalLiningTests

    Public Sub New()
        SetNewUnitConversions(UnitConvert)
    End Sub

    <Fact>
    Public Sub IdenticalPanelWithUnequalLongTapersIsFound()
        ' Long tapers 1 and 2 match the same panel forward, so the panel at index 0 is found.
        Dim S As New MOD_SegmentalLining.SegmentalLining With {.T = 30, .width = 150, .TAPER_DEFINITION = 1,
            .taperLongStart = 1, .taperLongEnd = 2, .taperAngleLeft = 0.5, .taperAngleRight = 0.7}
        Dim L As New List(Of MOD_SegmentalLining.SegmentalLining) From {S.Clone}
        Dim IsReverse As Boolean
        Assert.Equal(0, MOD_SegmentalLining.SegmentalLining.FindMatchingSectionForTapers(S, L, IsReverse))
        Assert.False(IsReverse)
    End Sub

    <Fact>
    Public Sub PanelWidthFollowsTheUnitChange()
        ' SI to English: a width of 150 cm gives 150 / 2.54 = 59.055 in.
        Dim S As New MOD_SegmentalLining.SegmentalLining With {.width = 150}
        S.ModifyUnits(DetermineUnitConvertor(2, 1), True)
        Assert.Equal(59.055, S.width, 9)
    End Sub

    <Fact>
    Public Sub TypicalEpbNominalTorqueInEnglishUnits()
        ' The preset 5424 kNm becomes 5424 / 1.356 = 4000 kip-ft, as the breakthrough torque does.
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Dim TBM As New MOD_SegmentalLining.TBMprofile
        TBM.SetTypicalEPB(MyI)
        Assert.Equal(4000.0, TBM.NominalTorque, 6)
    End Sub

    <Fact>
    Public Sub BlockOutlinePointsFollowTheUnitChange()
        ' SI to English: the corner (2, 3) m becomes (6.562, 9.843) ft.
        Dim B As New MOD_SegmentalBlock.SegmentalBlock
        B.pt.Add(New ModMain.Dpoint With {.X = 2, .Y = 3})
        B.ModifyUnits(DetermineUnitConvertor(2, 1), True)
        Assert.Equal(6.562, B.pt(0).X, 9)
        Assert.Equal(9.843, B.pt(0).Y, 9)
    End Sub

    <Fact>
    Public Sub TrainBrakesBeforeASlowerSegment()
        ' Braking from 20 to 5 at no more than 1 needs (20^2 - 5^2) / 2 = 187.5, so the sample
        ' 1 before the slow segment starts must already be below 20.
        Dim rp As New MOD_RailwaySpeedProfile.RailwaySpeedProfile
        Dim L As New List(Of MOD_RoutingCalculator.RailTravelSegment) From {
            New MOD_RoutingCalculator.RailTravelSegment With {.x1 = 0, .x2 = 100, .vMax = 20},
            New MOD_RoutingCalculator.RailTravelSegment With {.x1 = 100, .x2 = 200, .vMax = 5}}
        Dim OUT = MOD_RoutingCalculator.RoutingCalculator.SetInitialTravelIntervalsAtX(L, 1.0, rp)
        Dim atEnd = OUT.Find(Function(o) o.x = 100)
        Assert.InRange(atEnd.vMax, 5.0, 19.99)
    End Sub
End Class
