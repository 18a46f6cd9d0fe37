Imports DEEPEX2014

''' <summary>
''' Extruded structures (buildings imported as meshes): their levels, their side of a design
''' section's wall, their cut by a section line and the ranking of their damage costs.
''' </summary>
Public Class ExtrudedStructureTests

    <Fact>
    Public Sub MovingTheElevationsMovesTheBaseWithTheTop()
        Dim E As New MOD_ExtrudedStructure.ExtrudedStructure With {.BaseEL = 10, .TopEL = 30}
        E.MoveElevations(2.0)
        Assert.Equal(32.0, E.TopEL, 9)
        Assert.Equal(12.0, E.BaseEL, 9)
    End Sub

    <Fact>
    Public Sub AStructureOrWallFootingBeyondTheWallOfAnAngledSectionIsOnItsRightSide()
        ' The section runs at 90 degrees from Y through the wall at (0, 0): the plan point (0, 10)
        ' lies 10 along the section, right of the wall.
        Dim DS As New MOD_DesignSectionClass.DesignSection With {.AngleFromY = 90}
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).MyWall.X = 0 : DS.Staging(0).MyWall.Y = 0
        Dim E As New MOD_ExtrudedStructure.ExtrudedStructure
        E.AveLocation.X = 0 : E.AveLocation.Y = 10
        Assert.Equal(1, E.GetWallSide(DS.Staging(0).MyWall, DS))
        Dim W As New MOD_ExtrudedStructure.ExtrudedWall
        W.Foot.x = 0 : W.Foot.y = 10
        Assert.Equal(1, W.GetWallSide(DS.Staging(0).MyWall, DS))
    End Sub

    <Fact>
    Public Sub AStructureOffTheTopographyKeepsItsElevations()
        Dim E As New MOD_ExtrudedStructure.ExtrudedStructure With {.BaseEL = 12, .TopEL = 40}
        Dim W As New MOD_ExtrudedStructure.ExtrudedWall
        W.Foot.z = {12.0}
        E.Walls.Add(W)
        E.MoveBuildingForTopoAtGround(New ValriLix.Dtm.sDtm)
        Assert.Equal(12.0, E.BaseEL, 9)
        Assert.Equal(40.0, E.TopEL, 9)
    End Sub

    <Fact>
    Public Sub CostRankingListsTheStructuresFromTheDearestUpToTheAskedNumber()
        Dim L As New List(Of MOD_ExtrudedStructure.ExtrudedStructure)
        For Each c In {1.0, 2.0, 3.0}
            Dim E As New MOD_ExtrudedStructure.ExtrudedStructure
            E.WallDamageSummary.TotalCostAverageMax = c
            L.Add(E)
        Next
        Assert.Equal({2, 1, 0}, MOD_ExtrudedStructure.ExtrudedStructure.ReturnListOfMaxCost(L))
        Assert.Equal({2, 1}, MOD_ExtrudedStructure.ExtrudedStructure.ReturnListOfMaxCost(L, 2))
    End Sub

    <Fact>
    Public Sub SuggestedBasementOfAMetricStructureIsInMetres()
        ' 30 m high: above 90 ft (27.4 m), up to 150 ft (45.7 m), so 24 ft = 7.3152 m.
        Dim E As New MOD_ExtrudedStructure.ExtrudedStructure With {.BaseEL = 0, .TopEL = 30}
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        Assert.Equal(7.3152, E.SuggestedBasementHeight(MyI), 9)
    End Sub

    <Fact>
    Public Sub ASectionLineThroughATriangleGivesBothItsCrossings()
        ' The line y = 2 crosses the triangle (0, 0), (10, 0), (0, 10) at x = 0 and x = 8.
        Dim vp As New List(Of MOD_NodeClass.NODE)
        For Each p In {(0.0, 0.0), (10.0, 0.0), (0.0, 10.0)}
            vp.Add(New MOD_NodeClass.NODE(False) With {.X = p.Item1, .Y = p.Item2})
        Next
        Dim T As New MOD_ExtrudedStructure.MeshTriangle With {.N1 = 0, .N2 = 1, .N3 = 2}
        Dim NC As New MOD_NodeClass.NODE(False) With {.X = -5, .Y = 2}
        Dim LN = T.IntersectionNodesForSection(NC, 0.0, vp)
        Assert.Equal(2, LN.Count)
        Assert.Equal(0.0, LN(0).X, 6)
        Assert.Equal(8.0, LN(1).X, 6)
    End Sub
End Class
