Imports DEEPEX2014

''' <summary>
''' Wall surcharges written to the FE model and the water-table line of the 2D FE plot and the sheet
''' piles and concrete wale sections of the exports.
''' </summary>
Public Class FEWallLoadAndExportTests

    ''' <summary>A wall surcharge whose depth range and intensities are given per stage.</summary>
    Private Shared Function WallLoad(ParamArray stages()() As Double) As DistributedLoadWall
        Dim s As New MOD_StripSurcharges.Surcharge
        For Each st In stages
            s.Q.Add(New MOD_StripSurcharges.SurchargeStageParameters With {.IsActive = True, .Z1 = st(0), .Z2 = st(1), .qZ1 = st(2), .qZ2 = st(3)})
        Next
        Return New DistributedLoadWall(s, 0.0) With {.active = True}
    End Function

    Private Shared Function NewWall() As FEwall
        Return New FEwall(0.0, 0.0, 0.0, -6.0, 1.0, 1.0, 1.0, 0, 6, False, 0.0, False, New BaseFooting)
    End Function

    Private Shared Function Written(ld As DistributedLoadWall, walls As List(Of FEwall), stg As Integer) As String()
        Dim lines = FESupportAndWaterLoadTests.Written(Sub(w) ld.activateLoad(1.0, walls, New List(Of FEgravityWall), -1, 0, w, stg))
        ' element id and the vertical intensities at its two ends
        Return lines.Select(Function(l) l.Split(" "c)).Select(Function(t) t(1) & " " & CDbl(t(4)) & " " & CDbl(t(5))).ToArray
    End Function

    <Fact>
    Public Sub AWallLoadOfALaterStageLoadsTheSegmentsOfThatStagesDepths()
        ' wall nodes every metre from 0 to -6; the load lies from -1 to -2 in stage 0 and from -3
        ' to -5 in stage 1: stage 1 loads the two segments between -3 and -5 (it took stage 0's)
        Dim wall = NewWall()
        For k = 0 To 6
            wall.wallNodes.Add(New FENode(k + 1, 0.0, -k, 2))
            If k > 0 Then wall.Elements.Add(New FEbeam(k, k, k + 1, 1.0, 1.0, 1.0))
        Next
        Dim lines = Written(WallLoad({-1.0, -2.0, 10.0, 10.0}, {-3.0, -5.0, 10.0, 30.0}), New List(Of FEwall) From {wall}, 1)
        Assert.Equal({"4 10 20", "5 20 30"}, lines)
    End Sub

    <Fact>
    Public Sub AWallElementsLoadIsInterpolatedAtItsOwnNodes()
        ' a wall element with nodes at -1, -2 and -3 under a load from -1 (10) to -3 (30); the
        ' parent wall's own nodes lie elsewhere (0 and -6), and gave the intensities before
        Dim wall = NewWall()
        wall.HasWallElements = True
        wall.wallNodes.Add(New FENode(1, 0.0, 0.0, 2))
        wall.wallNodes.Add(New FENode(2, 0.0, -6.0, 2))
        Dim el As New FEWallElement(0.0, 0.0, -1.0, -3.0, 1.0, 1.0, 1.0, False, False, False, False)
        For k = 1 To 3
            el.wallNodes.Add(New FENode(10 + k, 0.0, -k, 2))
            If k > 1 Then el.Elements.Add(New FEbeam(20 + k, 9 + k, 10 + k, 1.0, 1.0, 1.0))
        Next
        wall.wallelements.Add(el)
        Dim lines = Written(WallLoad({-1.0, -3.0, 10.0, 30.0}), New List(Of FEwall) From {wall}, 0)
        Assert.Equal({"22 10 20", "23 20 30"}, lines)
    End Sub

    <Fact>
    Public Sub AVerticalZeroPressureLineCrossesOnlyTheEdgesItMeets()
        ' the line x = 1 crosses the edge (0,0)-(2,2) at (1,1); the edge (2,2)-(4,0) lies beside it
        ' and its extension's crossing (1,3) was added too
        Dim p As New FEM_Plotter
        Dim xs As New List(Of Double), ys As New List(Of Double)
        p.LineToLineIntersec(0.0, 0.0, 2.0, 2.0, 1.0, xs, ys)
        p.LineToLineIntersec(2.0, 2.0, 4.0, 0.0, 1.0, xs, ys)
        Assert.Equal({1.0}, xs)
        Assert.Equal({1.0}, ys)
    End Sub

    <Fact>
    Public Sub ASheetPileKeepsItsShapeLetterForTheExports()
        ' the catalogue's shape letter went into an integer and threw, so no sheet-pile wall reached
        ' the BIM or model export
        Dim keep As MOD_3D_Project.Project3D_Deep = MOD_3D_Project.Project3D
        Try
            MOD_3D_Project.Project3D = New MOD_3D_Project.Project3D_Deep With {.GeneralInfo = New MODprojectInfo.ProjectInformation}
            Dim sp As New MOD_SheetPiles.SheetPile With {.Shape = "A", .Designation = "AS 500", .h = 0.1, .b = 0.5}
            Dim T = MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.GetSheetPile(sp, New CalnotoCad.sVertexType(0, 0, 0))
            Assert.Equal("A", CStr(T.Shape))
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    <Fact>
    Public Sub AConcreteWaleSectionIsInTheExportedProjectDatabase()
        ' File > New's project with a concrete (slab type) wale section of H 3: the exported
        ' project's database holds the concrete section its wale section names (it held none)
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim W As New MOD_Wales.WaleSection With {.Type = MOD_Wales.WaleSection.WaleSectionType.Sllab, .Name = "C1"}
        W.SL.H = 3
        P3.WaleSections.Add(W)
        Try
            Dim H = New MOD_DeepLinkProjectGenerator.DeepExToHololensConverter().ExtractProject(P3)
            Dim WS = H.GlobalProjectDB.WaleSectionList.Last()
            Dim C = H.GlobalProjectDB.ConcreteSectionList.Single(Function(x) x.Tag = WS.ConcreteSectionTag)
            Assert.Equal(WS.Components.GetConcretes()(0).H, C.H, 9)
        Finally
            P3.WaleSections.Remove(W)
        End Try
    End Sub
End Class
