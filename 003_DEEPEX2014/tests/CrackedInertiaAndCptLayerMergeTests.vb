Imports DEEPEX2014

''' <summary>
''' The cracked inertia under negative moment and the plastic centroid of a rectangular concrete
''' section, the direction test that joins CadMapper roads, and the merge of a thin CPT layer into
''' the layer above it.
''' </summary>
Public Class CrackedInertiaAndCptLayerMergeTests

    <Fact>
    Public Sub NegativeMomentCrackedInertiaAndPlasticCentroidOfARectangle()
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        ' top bars 1.0 in2 at 2 in cover, bottom bars 0.5 in2 at 4 in cover: the top-cracked
        ' inertia equals the bottom-cracked inertia of the same section turned upside down
        Dim S As New ConcreteSection With {.H = 20, .Bf = 12, .E = 3600}
        S.RStop(0).C = 2 : S.RStop(0).Ast = 1.0
        S.RSbot(0).C = 4 : S.RSbot(0).Ast = 0.5
        Dim F As New ConcreteSection With {.H = 20, .Bf = 12, .E = 3600}
        F.RStop(0).C = 4 : F.RStop(0).Ast = 0.5
        F.RSbot(0).C = 2 : F.RSbot(0).Ast = 1.0
        Assert.Equal(MOD_Concrete.I_RectCrackBot(F, 29000), MOD_Concrete.I_RectCrackTOP(S, 29000), 6)
        ' fc 4 ksi, fy 60 ksi, 2 in2 top only: (120 * 16 + 0.85 * 4 * 240 * 8) / (120 + 816)
        Dim C As New ConcreteSection With {.H = 20, .Bf = 12, .Fc = 4, .Fy = 60}
        C.RStop(0).C = 2 : C.RStop(0).Ast = 2.0
        C.RSbot(0).C = 2 : C.RSbot(0).Ast = 0.0
        Assert.Equal(8448.0 / 936.0, MOD_Concrete.X_PLCentroid_Rect(C), 6)
    End Sub

    <Fact>
    Public Sub ASegmentAndItsReverseAtANegativeAngleAreTheSameLine()
        Dim a1 As Double = -10 * Math.PI / 180, a2 As Double = 170 * Math.PI / 180
        Assert.True(MOD_CadMapperRoads.CadMapperRoads.compareangles(a1, a2, 2))
        Dim b1 As Double = 0.5 * Math.PI / 180, b2 As Double = -0.5 * Math.PI / 180
        Assert.True(MOD_CadMapperRoads.CadMapperRoads.compareangles(b1, b2, 2))
    End Sub

    <Fact>
    Public Sub ThinLayerMergedIntoTheLayerAboveSpansBothInOrder()
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        Dim upper As New MOD_CPTprofiler.CPTprofiler With {.StartDepth = 0, .EndDepth = 2}
        upper.CP.Add(New MOD_CPTprofiler.CPTsoilProf With {.StartDepth = 0, .EndDepth = 1})
        upper.CP.Add(New MOD_CPTprofiler.CPTsoilProf With {.StartDepth = 1, .EndDepth = 2})
        Dim lower As New MOD_CPTprofiler.CPTprofiler With {.StartDepth = 2, .EndDepth = 2.5}
        lower.CP.Add(New MOD_CPTprofiler.CPTsoilProf With {.StartDepth = 2, .EndDepth = 2.5})
        Dim g As Double = 10
        Dim M = New MOD_CPTprofiler.CPTprofiler().MergeCPTprofilers(upper, lower, g, MyI)
        Assert.Equal(0.0, M.StartDepth)
        Assert.Equal(2.5, M.EndDepth)
        Assert.Equal({0.0, 1.0, 2.0}, M.CP.Select(Function(c) c.StartDepth).ToArray())
    End Sub

End Class
