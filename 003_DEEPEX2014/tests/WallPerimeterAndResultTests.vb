Imports DEEPEX2014
Imports DEEPEX2014.MOD_WallElements
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_WallTypeClass

''' <summary>
''' Wall results: a copy of a wall beam with its results, the ultimate shear envelope, the lever
''' arm of wave and of total pressures, the J-end seismic stress, the 3D shear envelopes and the
''' critical shear capacity. Wall type catalogue: a soil mix entry mapped back. Wall elements: the
''' shear reinforcement row of the results table. Wall perimeters: segments read back, the
''' closing segment of a range, the names of reset wall items and the stages of a segment that
''' gets a wall element, and a copied perimeter's own segments.
''' </summary>
Public Class WallPerimeterAndResultTests

    ''' <summary>Wall results with nodes at the given elevations and one stage.</summary>
    Private Shared Function Results(ParamArray EL() As Double) As WallResults
        Dim W As New WallResults
        Dim nd As Integer = EL.GetUpperBound(0)
        W.RES.RedimResults(0, nd)
        For i As Integer = 0 To nd : W.RES.EL(i) = EL(i) : Next
        ReDim W.uWaveL(nd, 0), W.uFlowL(nd, 0), W.WpresL(nd, 0)
        ReDim W.EQI(nd, 0), W.EQIw(nd, 0), W.QpresI(nd, 0), W.EQJ(nd, 0), W.EQJw(nd, 0), W.QpresJ(nd, 0)
        Return W
    End Function

    <Fact>
    Public Sub ACopiedWallBeamKeepsTheResultsOfEveryNodeAndStage()
        Dim W As New WallBeamResults
        W.RedimResults(1, 3)
        W.M(3, 1) = 7.0
        Dim W2 As WallBeamResults = Nothing
        W.CopyTo(W2, True, False)
        Assert.Equal(7.0, W2.M(3, 1))
    End Sub

    <Fact>
    Public Sub TheUltimateShearEnvelopeTakesTheStageFactor()
        ' a stage factor of 1.5 scales the shears as it does the moments
        Dim DS As New MOD_DesignSectionClass.DesignSection
        Dim SH As New MOD_StageHolders.StageHolder
        SH.S.Add(New MOD_StageClass.Stage With {.FS_STR_Wall = 1.5})
        DS.Staging.Add(SH)
        Dim W As WallResults = Results(0, -2)
        W.RES.VI(0, 0) = 10 : W.RES.VJ(1, 0) = -20
        Dim V() As Double = Nothing
        W.SetEnvelopeShears(-1, -1, V, False, True, DS)
        Assert.Equal(15.0, V(0), 9)
        Assert.Equal(30.0, V(1), 9)
    End Sub

    <Fact>
    Public Sub AUniformWavePressureActsAtMidHeight()
        Dim W As WallResults = Results(0, -4)
        W.uWaveL(0, 0) = 10 : W.uWaveL(1, 0) = 10
        Assert.Equal(-2.0, W.WaveFloodForceMomentCenter(0), 9)
    End Sub

    <Fact>
    Public Sub AUniformTotalPressureActsAtMidHeight()
        Dim W As WallResults = Results(0, -4)
        W.WpresL(0, 0) = 10 : W.WpresL(1, 0) = 10
        Assert.Equal(-2.0, W.TotalForceMomentCenter(0, False, -1), 9)
    End Sub

    <Fact>
    Public Sub TheJEndStressTakesTheSeismicPressureOfItsOwnNode()
        Dim W As WallResults = Results(0, -2, -4)
        W.EQJ(0, 0) = 5 : W.EQJ(1, 0) = 8
        Assert.Equal(5.0, W.TotalStressAtNode(0, 0, False, False, -1), 9)
    End Sub

    <Fact>
    Public Sub ASoilMixWallMapsBackToTheSoilMixEntry()
        Dim WT As New WallTypeClass
        WT.SetWallType(WT, WallTypeClass.TYPE_SP_SoilMix)
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim W As New MOD_Walls.Wall With {.ChannelOffset = 0, .Diaphragm = {New MOD_ConcreteSections.ConcreteSection(0)}}
        WT.PassSettingsToWall(W, New MODprojectInfo.ProjectInformation)
        Assert.Equal(WallTypeClass.TYPE_SP_SoilMix, WT.DetermineWallTypeClassInteger(W))
    End Sub

    ''' <summary>A wall element whose stages all check shear reinforcement with passing spacing.</summary>
    Private Shared Function ShearElement(stages As Integer) As WallElement
        Dim n As Integer = stages - 1
        Dim E As New WallElement
        ReDim E.IsActive(n), E.WallProperty(n), E.Shear_ReinforcementIsChecked(n), E.Shear_MeetsSpacing(n)
        ReDim E.Shear_MaxSpaceV(n), E.Shear_MinSpaceV(n), E.Shear_MinShearAreaCode(n), E.Shear_ShearAreaProvided(n)
        ReDim E.Shear_MeetsMinArea(n), E.Shear_MinSize(n), E.Shear_MeetsMinSize(n)
        For i As Integer = 0 To n
            E.IsActive(i) = True : E.Shear_ReinforcementIsChecked(i) = True : E.Shear_MeetsSpacing(i) = True
        Next
        Return E
    End Function

    Private Shared Function ShearTable(E As WallElement) As String(,)
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim WSEC() As MOD_Walls.Wall = {New MOD_Walls.Wall With {.Diaphragm = {New MOD_ConcreteSections.ConcreteSection(0)}}}
        Dim S(0, 10) As String
        E.PassShearReinforcementToTable(S, E, 0, WSEC, 0)
        Return S
    End Function

    <Fact>
    Public Sub AnInactiveLastStageKeepsTheShearRowOfTheStageBefore()
        Dim E As WallElement = ShearElement(2)
        E.IsActive(1) = False
        Assert.Equal("Element 0, concrete, stage 0", ShearTable(E)(0, 0))
    End Sub

    <Fact>
    Public Sub AStagePassingTheMinSizeAfterOneFailingShowsItsOwnBarSize()
        ' stage 0 fails the min bar size of 0.01; stage 1 passes a min size of 0.02
        Dim E As WallElement = ShearElement(2)
        E.Shear_MinSize(0) = 0.01 : E.Shear_MinSize(1) = 0.02 : E.Shear_MeetsMinSize(1) = True
        Dim T As String(,) = ShearTable(E)
        Assert.Equal(Math.Round(MOD_Concrete.Rebars(0).D, 5) & "/ " & CStr(0.02), T(0, 10))
    End Sub

    ''' <summary>A 3D wall beam with two nodes and one stage, its envelopes built.</summary>
    Private Shared Function Envelopes(Setup As Action(Of WallBeamResults)) As WallBeamResults
        Dim W As New WallBeamResults With {.Is3D = True}
        W.RedimResults(0, 1)
        Setup(W)
        W.Calculate_Envelopes(0, False, False, New MODprojectInfo.ProjectInformation)
        Return W
    End Function

    <Fact>
    Public Sub TheOutOfPlaneShearEnvelopeTakesTheOutOfPlaneShears()
        Dim W As WallBeamResults = Envelopes(Sub(B) B.VYI(0, 0) = 12.0)
        Assert.Equal(12.0, W.VmaxST_YY(0), 9)
    End Sub

    <Fact>
    Public Sub TheCriticalShearCapacityIsTheOneOfTheGoverningNode()
        ' node 0 carries 50 on a capacity of 100; node 1, visited last, carries no shear on 80
        Dim W As WallBeamResults = Envelopes(Sub(B)
                                                 B.VJ(0, 0) = 50 : B.VultR(0, 0) = 100 : B.VultR(1, 0) = 80
                                             End Sub)
        Assert.Equal(100.0, W.VcapCritR, 9)
    End Sub

    <Fact>
    Public Sub AJEndShearThatIsNotANumberIsClearedAndTheIEndKept()
        Dim W As WallBeamResults = Envelopes(Sub(B)
                                                 B.VI(0, 0) = 5 : B.VJ(0, 0) = Double.NaN
                                             End Sub)
        Assert.Equal({5.0, 0.0}, {W.VI(0, 0), W.VJ(0, 0)})
    End Sub

    <Fact>
    Public Sub ASecondWallSegmentReadBackKeepsItsName()
        ' the first segment's end marker is followed by a line break that the reader must step over
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        Dim V As Double = 17.17, D As String = ","
        Dim e As String = New MOD_WallPerimeters.WallSegment("T1") With {.Name = "A"}.ToString(D, V, P3) &
                          New MOD_WallPerimeters.WallSegment("T2") With {.Name = "B"}.ToString(D, V, P3)
        Dim n As Integer = 0
        Dim R As New MOD_WallPerimeters.WallSegment("")
        R.StringToWallSegment(e, n, D, V, P3)
        R.StringToWallSegment(e, n, D, V, P3)
        Assert.Equal("B", R.Name)
    End Sub

    <Fact>
    Public Sub ACopiedPerimeterHasSegmentsOfItsOwn()
        ' the Wall Perimeters dialog edits copies so that Cancel keeps the project's perimeters; the
        ' copies held the same segments, so an edit in the dialog changed the project's too
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        Dim WP As New MOD_WallPerimeters.WallPerimeter(False, P3)
        WP.SEGS.Add(New MOD_WallPerimeters.WallSegment("T") With {.L1 = 1, .WallSectionIndex = 2})
        Dim WP2 As MOD_WallPerimeters.WallPerimeter = Nothing
        WP.CopyTo(WP2, True, 0, P3)
        WP2.SEGS(0).L1 = 5
        Assert.Equal(1.0, WP.SEGS(0).L1)
        Assert.Equal({"T", "2"}, {WP2.SEGS(0).Tag, CStr(WP2.SEGS(0).WallSectionIndex)})
    End Sub

    <Fact>
    Public Sub AClosedRangeEndingOnItsStartNodeGetsNoClosingSegment()
        ' points 0, 1 and 2 sit on nodes 0, 1 and 0: the range is already closed
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        Dim PER As New MOD_Perimeters3D.Perimeter3D(False)
        For Each N As Integer In {0, 1, 0}
            PER.PTS.Add(New MOD_Perimeters3D.PerimeterPointInfo With {.N1 = N})
        Next
        Dim WP As New MOD_WallPerimeters.WallPerimeter(False, P3)
        WP.SetFromPerimeter(PER, 0, 0, 0, 0, 0, P3, 0, 2, True)
        Assert.Equal(2, WP.SEGS.Count)
    End Sub

    <Fact>
    Public Sub WallItemsResetOnASegmentTakeTheirOwnNumbers()
        Dim keep = MOD_3D_Project.Project3D
        Try
            Dim P3 As New MOD_3D_Project.Project3D_Deep
            P3.WallSections = {New MOD_Walls.Wall}
            MOD_3D_Project.Project3D = P3
            Dim NN As New List(Of MOD_NodeClass.NODE) From {New MOD_NodeClass.NODE(False), New MOD_NodeClass.NODE(False) With {.X = 10}}
            Dim SEG As New MOD_WallPerimeters.WallSegment("T") With {.Name = "W"}
            SEG.EndPT.N1 = 1
            Dim MyI As MODprojectInfo.ProjectInformation
            SEG.ResetItemsFromDSwall(New MOD_Walls.Wall With {.S = 5}, NN, Nothing, MyI, True, True, 0)
            Assert.Equal({"W_0", "W_1", "W_2"}, SEG.Items.ItemList.Select(Function(x) x.Name).ToArray())
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    <Fact>
    Public Sub AddingAWallElementFromAStageLeavesTheSegmentStagesAlone()
        ' the segment is taken out at stage 3; an element added from stage 4 must not bring it back
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.NODES.Add(New MOD_NodeClass.NODE(False))
        Dim SEG As New MOD_WallPerimeters.WallSegment("T")
        SEG.StageManager.DeactivateFromStage(3)
        SEG.AddWallElementToTop(P3, 0, True, 5, 4)
        Assert.False(SEG.IsActive(4))
    End Sub

End Class
