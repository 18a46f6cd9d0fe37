Imports DEEPEX2014

''' <summary>
''' Supports added by command (a floor slab and a strut at a wall of File > New's project) and the
''' soil averaged from SPT records for a clay layer.
''' </summary>
Public Class CommandSupportsAndSptSoilTests

    Private Shared Function NewSection() As DesignSection
        Dim start As New FormHandlersTests()
        Return Project3D.DesignSections(0)
    End Function

    <Fact>
    Public Sub FloorSlabAddedByCommandHasItsDefaultLength()
        Dim DS = NewSection()
        Dim n = DS.Supports.Count
        ' a slab 5 below the wall top, without a form: 2/3 of 50 ft (or 18 m) long
        DeepCommandCenter.AddFloorSlab(Project3D, DS, 0, 0, 0, 5.0, True, False)
        Assert.Equal(n + 1, DS.Supports.Count)
        Dim LL = If(DS.ProjectInfo.UnitSystem > 1, 12.0, 33.0)
        Assert.Equal(LL, DS.Supports(n).Lfree, 2)
    End Sub

    <Fact>
    Public Sub StrutAddedByCommandHasItsDefaultLength()
        Dim DS = NewSection()
        Dim n = DS.Supports.Count
        DeepCommandCenter.AddStrut(Project3D, DS, 0, 0, 0, 5.0, True, False)
        Assert.Equal(n + 1, DS.Supports.Count)
        Dim L = If(DS.ProjectInfo.UnitSystem > 1, 18.0, 50.0)
        Assert.Equal(L, DS.Supports(n).Lfree, 2)
    End Sub

    <Fact>
    Public Sub ClayAveragedFromWidelySpreadSptKeepsAZeroFloorOnSu()
        ' four SPT estimates of Su 1, 1, 1 and 60: mean 15.75, deviation 25.5, so the value at
        ' the default 20 % lies below zero
        Dim list As New List(Of MODsoils.Soil)
        For Each su In {1.0, 1.0, 1.0, 60.0}
            list.Add(New MODsoils.Soil(False) With {.Su = su, .E = 100, .FR = 0, .c = 0, .gd = 110, .gt = 110})
        Next
        Dim SL_EQ As New MOD_Soil_Equations.Soil_Equations
        Dim out = DeepCommandCenter.SetAverageSoilFromList(list, SL_EQ, 1, New MODsoils.Soil(False))
        Assert.Equal(0.0, out.Su)
    End Sub

End Class
