Imports DEEPEX2014
Imports DEEPEX2014.MOD_Wales3D

''' <summary>
''' 3D wale segments: the surface elevation read under a point, section splitting when hydraulic
''' walers share a section index, anchors whose stage flags end before the asked stage, the end
''' load of a bracing line wale with a pile off the wale, and the concrete section's description.
''' </summary>
Public Class Wales3DTests

    <Fact>
    Public Sub SurfaceElevationIsReadFromTheTriangleUnderThePoint()
        ' plane z = 10 + x + 2y: (7, 2) lies at 21; the search result was dropped and the unset
        ' list was read, which threw
        Dim dtm As New ValriLix.Dtm.sDtm
        dtm.importFromTopoPoints(New List(Of ValriLix.Entities.sTopoPoint) From {
            New ValriLix.Entities.sTopoPoint With {.x = 0, .y = 0, .z = 10},
            New ValriLix.Entities.sTopoPoint With {.x = 10, .y = 0, .z = 20},
            New ValriLix.Entities.sTopoPoint With {.x = 0, .y = 10, .z = 30},
            New ValriLix.Entities.sTopoPoint With {.x = 10, .y = 10, .z = 40}})
        dtm.Triangulate()
        dtm.InitializeSearches()
        Dim inside As Boolean
        Assert.Equal(21.0, SurfaceElevationHelper.GetElevationFromDtmAtPoint(7, 2, dtm, inside), 9)
        Assert.True(inside)
        SurfaceElevationHelper.GetElevationFromDtmAtPoint(20, 2, dtm, inside)
        Assert.False(inside)
    End Sub

    <Fact>
    Public Sub HydraulicWalersSharingAnIndexLeaveTheSteelSectionAlone()
        ' two hydraulic walers on hydraulic section 0 and a steel waler on steel section 0: the
        ' pair was taken for a shared steel section, the steel waler was moved onto a clone and
        ' the next pass found no steel waler on section 0 and threw
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ' a new wale section sets up its concrete section from the rebar table the program loads at start
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim W As New List(Of WaleSegment) From {
            New WaleSegment(False, P3) With {.WalerSectionType = 1, .WL_Index = 0},
            New WaleSegment(False, P3) With {.WalerSectionType = 1, .WL_Index = 0},
            New WaleSegment(False, P3) With {.WalerSectionType = 0, .WL_Index = 0}}
        Dim WS As New List(Of MOD_Wales.WaleSection) From {New MOD_Wales.WaleSection With {.Name = "WL0"}}
        W(0).Explode_All(W, WS)
        Assert.Equal(1, WS.Count)
        Assert.Equal({0, 0, 0}, W.Select(Function(s) s.WL_Index).ToArray())
    End Sub

    <Fact>
    Public Sub AnchorWhoseStagesEndEarlierIsReadAtItsLastStage()
        ' stage 3 is asked, the anchor's flags stop at stage 1 (inactive there): it is left out
        ' instead of its flags being read past their end
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        Dim seg As New WaleSegment(False, P3)
        Dim A3 As New List(Of MOD_Anchors3D.Anchor3D) From {New MOD_Anchors3D.Anchor3D With {.IsActive = {True, False}}}
        Dim LS3() As Double = Nothing
        Dim typ3() As Integer = Nothing
        Dim MySD() As Integer = Nothing
        Dim N_SP() As Integer = Nothing
        seg.PositionAnchorArrays(A3, 3, LS3, typ3, MySD, 0, N_SP, 10.0, False, Nothing, Nothing, Nothing, Nothing, True)
        Assert.Null(LS3)
    End Sub

    <Fact>
    Public Sub EndLoadOfABracingLineWaleGoesOnTheLastPileOnTheWale()
        ' a wale 10 long under 2 per length, end loaded from the previous wale (-3), piles at -1
        ' (off the wale) and 5: the one pile on the wale takes all 20; the end load was added at
        ' the second pile's index, past the single load
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        Dim seg As New WaleSegment(False, P3) With {.StartWalerIndex = -1, .EndWalerIndex = -3}
        seg.MyWaler.l = Enumerable.Range(0, 11).Select(Function(i) CDbl(i)).ToArray()
        ReDim seg.MyWaler.RES(0)
        seg.MyWaler.RES(0).wj = Enumerable.Repeat(2.0, 11).ToArray()
        Dim loads As List(Of Double) = seg.PlacePilePointLoadsWithAdjacentWallsForBracingLine(0, New List(Of Double) From {-1, 5},
            New List(Of MOD_WallPerimeters.WallPerimeter), Nothing, Nothing)
        Assert.Equal({20.0}, loads.ToArray())
    End Sub

    <Fact>
    Public Sub ConcreteWaleIsDescribedWidthByHeight()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        Dim seg As New WaleSegment(False, P3)
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim WSEC As New MOD_Wales.WaleSection With {.Type = 1}
        WSEC.SL.Bf = 60
        WSEC.SL.H = 80
        Assert.Equal("60x80", seg.ReturnWaleDescription(WSEC, False, P3))
    End Sub

    <Fact>
    Public Sub AHydraulicWalerTakesItsAxialStiffnessFromItsOwnSection()
        ' a hydraulic waler on hydraulic waler 0 (A 10, E 200) has EA 2000; the hydraulic strut
        ' list, empty here, was read with the waler index
        Dim keep = MOD_3D_Project.Project3D
        Try
            Dim P3 As New MOD_3D_Project.Project3D_Deep
            ReDim P3.Steel(0)
            P3.GeneralInfo.ConvFY = 1
            MOD_3D_Project.Project3D = P3
            Dim H As New MOD_HydraulicWales.HydraulicWale(0, False)
            H.MainSection.A = 10 : H.MainSection.E = 200
            P3.HydraulicWalers.Add(H)
            Dim seg As New WaleSegment(False, P3) With {.WalerSectionType = 1, .WL_Index = 0}
            Assert.Equal(2000.0, seg.Return_EA(P3.GeneralInfo, P3), 9)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    <Fact>
    Public Sub AStandardWaleCrownJoinedAtItsStartPassesItsTrimmedStartBack()
        ' W0 runs along x from (0, 0) to (10, 0), 1 wide; W1 runs from (5, 0) to (5, 10) with a
        ' crown joint to W0 at its start, so its start is mitred to (5, -0.5). Asked to pass the
        ' ends back, the standard wale kept (5, 0)
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.GeneralInfo.ConvDX = 1
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim WS As New MOD_Wales.WaleSection
        WS.BM.D = 1
        P3.WaleSections.Add(WS)
        P3.NODES.Add(New MOD_NodeClass.NODE(False))
        P3.NODES.Add(New MOD_NodeClass.NODE(False) With {.X = 10})
        Dim W0 As New WaleSegment(False, P3) With {.StartWalerIndex = -1, .EndWalerIndex = -1}
        W0.StartPT.N1 = 0 : W0.EndPT.N1 = 1
        P3.WaleSegments.Add(W0)
        Dim W1 As New WaleSegment(False, P3) With {.StartWalerIndex = 0, .EndWalerIndex = -1, .ConnectionTypeToStartWaler = GType.CROWN}
        Dim NN1 As New MOD_NodeClass.NODE(False) With {.X = 5}
        Dim NN2 As New MOD_NodeClass.NODE(False) With {.X = 5, .Y = 10}
        Dim a1, a2 As Double
        W1.SetStartEndAngles(P3.WaleSections, NN1, NN2, P3.GeneralInfo, P3.HydraulicWalers, P3, a1, a2, True)
        Assert.Equal(5.0, NN1.X, 9)
        Assert.Equal(-0.5, NN1.Y, 9)
        Assert.Equal(10.0, NN2.Y, 9)
    End Sub

End Class
