Imports DEEPEX2014

''' <summary>
''' Cross sections on the plan (the items a section picks up along its path and the virtual boring
''' cut from its fence diagram), and the vertical stress of a permanent surface line load with a
''' horizontal component.
''' </summary>
Public Class PlanCrossSectionAndLineLoadTests

    Private Shared Function Section(ParamArray xy() As Double) As MOD_CrossSectionPlan.CrossSectionPlan
        Dim sec As New MOD_CrossSectionPlan.CrossSectionPlan("") With {.SearchWidth = 25}
        sec.Path.PT.Clear()
        For i = 0 To xy.Length - 1 Step 2
            sec.Path.PT.Add(New sNodeCl With {.x = xy(i), .y = xy(i + 1)})
        Next
        Return sec
    End Function

    <Fact>
    Public Sub BoringNearAPathCornerIsPlacedAfterTheWholeFirstSegment()
        ' Path (0,0)-(100,0)-(100,100); the boring at (95,20) is in range of both segments and
        ' nearest the second, 20 along it, so its chainage is 100 + 20.
        Dim sec = Section(0, 0, 100, 0, 100, 100)
        Dim BL As New List(Of MOD_BoringClass.Boring) From {New MOD_BoringClass.Boring(False, False) With {.X = 95, .Y = 20}}
        Dim DS() As MOD_DesignSectionClass.DesignSection = {New MOD_DesignSectionClass.DesignSection With {.BoringIndex = 0, .SPTindex = -1, .CPTindex = -1}}
        sec.GenerateSectionItems(DS, BL, Nothing)
        Dim item = sec.Items.Single(Function(i) i.ItemType = MOD_CrossSectionPlan.CrossSectionItem.ItemType_Boring)
        Assert.Equal(120.0, item.x, 6)
    End Sub

    <Fact>
    Public Sub DesignSectionWithoutBoringIsLeftOffTheSection()
        Dim sec = Section(0, 0, 100, 0)
        Dim BL As New List(Of MOD_BoringClass.Boring) From {New MOD_BoringClass.Boring(False, False), New MOD_BoringClass.Boring(False, False) With {.X = 40, .Y = 5}}
        Dim DS() As MOD_DesignSectionClass.DesignSection = {New MOD_DesignSectionClass.DesignSection With {.BoringIndex = -1, .SPTindex = -1, .CPTindex = -1}}
        sec.GenerateSectionItems(DS, BL, Nothing)
        ' the boring without a design section is still picked up by the second pass
        Assert.Equal(40.0, sec.Items.Single().x, 6)
    End Sub

    <Fact>
    Public Sub VirtualBoringListsLayersFromTheTopDown()
        ' Fence polygons stored lower first: soil 2 from -5 to -10, then soil 1 from 0 to -5.
        Dim sec = Section(0, 0, 10, 0)
        sec.listOfdrawfenceobject.Add(New MOD_CrossSectionPlan.DrawFenceObject With {.SoilIndex = 2, .ItemName = "Clay",
            .Points = {New Drawing.PointF(0, -5), New Drawing.PointF(10, -5), New Drawing.PointF(10, -10), New Drawing.PointF(0, -10)}})
        sec.listOfdrawfenceobject.Add(New MOD_CrossSectionPlan.DrawFenceObject With {.SoilIndex = 1, .ItemName = "Sand",
            .Points = {New Drawing.PointF(0, 0), New Drawing.PointF(0, -5), New Drawing.PointF(10, -5), New Drawing.PointF(10, 0)}})
        Dim b = sec.GenerateBoringAtX(5.0)
        Assert.Equal(3, b.MyLayers.Count)
        Assert.Equal(1, b.MyLayers(1).LayerIndx)
        Assert.Equal(0.0, b.MyLayers(1).EL, 6)
        Assert.Equal(2, b.MyLayers(2).LayerIndx)
        Assert.Equal(-5.0, b.MyLayers(2).EL, 6)
    End Sub

    <Fact>
    Public Sub PermanentSurfaceLineLoadPushingSidewaysAddsItsVerticalStressToThePermanentPart()
        ' Px = 10 at the surface, 1 to the side and 2 above the point: Flamant's vertical stress
        ' is 2 Px x z^2 / (pi r^4) = 80 / (25 pi).
        Dim L As New List(Of MOD_LineLoads.LineLoad) From {New MOD_LineLoads.LineLoad With {
            .IsActive = {True}, .Z = {0.0}, .Px = {10.0}, .Pz = {0.0}, .X = 1, .IsSurface = True,
            .Type = MOD_LoadTypes.LoadType.LoadType_DeadLoad}}
        Dim s As New MOD_SoilCodes.SoilCodeCase With {.F_LP = 1, .F_LV = 1}
        Dim qPerm As Double = 0
        Dim sz = MOD_DeepCalculator.Calculate_SZ_LineLoads_AtPoint(0, L, 0.0, 0.0, -2.0, 0.3, Nothing, Nothing, qPerm, s)
        Assert.Equal(80 / (25 * Math.PI), sz, 6)
        Assert.Equal(80 / (25 * Math.PI), qPerm, 6)
    End Sub

End Class
