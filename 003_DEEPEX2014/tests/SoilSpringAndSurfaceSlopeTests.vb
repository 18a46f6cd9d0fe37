Imports DEEPEX2014

''' <summary>
''' The wall calculation's soil springs (MOD_DeepCalculator.67 to .73) and the surface slope it
''' reads beyond a base point (MOD_DeepCalculator.6).
''' </summary>
Public Class SoilSpringAndSurfaceSlopeTests

    <Fact>
    Public Sub NodesBelowAThinLayerTakeTheSoilUnderIt()
        ' File > New's project (feet, one sand layer, wall nodes every 0.5 ft) with a 0.1 ft
        ' layer from EL -20.1 to -20.2 and a third soil below it; the conventional analysis. The
        ' node at EL -20.5 lies under both layer tops, so all its springs take the third soil.
        Dim setup As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        MOD_DeepCommandCenter.DeepCommandCenter.AddStageDS(DS, P3)
        DS.UseConventional = True
        Dim B = P3.Borings(DS.BoringIndex)
        B.InsertLayerAtElevation(-20.1)
        B.InsertLayerAtElevation(-20.2)
        For k = 2 To 3
            Dim s2 As New MODsoils.Soil(False)
            P3.Soils(B.MyLayers(1).LayerIndx).CopyTo(s2)
            P3.Soils.Add(s2)
            B.MyLayers(k).LayerIndx = P3.Soils.Count - 1
        Next
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            DeepCalculator.CalculateALLnew(P3, Nothing, DS, Nothing, Nothing, 0, Nothing, 0, Nothing, False, False)
        Finally
            closer.Dispose()
        End Try

        Dim W = DS.Staging(0).Wres
        Dim i = Array.FindIndex(W.RES.EL, Function(z) Math.Abs(z + 20.5) < 0.0001)
        Dim third = B.MyLayers(3).LayerIndx
        For n = 0 To 1
            Assert.Equal(third, W.SpLI(i).SoilIndex(n))
            Assert.Equal(third, W.SpLJ(i).SoilIndex(n))
            Assert.Equal(third, W.SpRI(i).SoilIndex(n))
            Assert.Equal(third, W.SpRJ(i).SoilIndex(n))
        Next
    End Sub

    <Fact>
    Public Sub RightSurfaceSlopeIsFoundBeyondItsSecondVertex()
        ' A right-side surface falling 1 in 2 through (10, 0), (20, -5), (30, -10), (40, -15):
        ' seen from X = 25 it is one straight slope, atan(-0.5) = -0.4636 rad.
        Dim ST As New MOD_StageClass.Stage()
        ST.SurfaceR = New Dpoint(3) {}
        For k = 0 To 3
            ST.SurfaceR(k).X = 10 + 10 * k
            ST.SurfaceR(k).Y = -5 * k
        Next
        Dim alpha As Double
        Assert.True(MOD_DeepCalculator.SingleStageSurfaceAlpha(alpha, ST, False, 25.0))
        Assert.InRange(alpha, -0.4637, -0.4635)
    End Sub
End Class
