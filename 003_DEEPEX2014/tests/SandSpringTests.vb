Imports DEEPEX2014

''' <summary>
''' The retained side's soil springs as the program's calculation sets them: a sand keeps its
''' friction in a stage with the default undrained analysis (which applies to clays only).
''' </summary>
Public Class SandSpringTests

    <Fact>
    Public Sub DrainedSandOnTheRetainedSideTakesKaTimesTheVerticalStress()
        ' File > New's project (feet, kips): one sand layer F (phi 30, c 0, 120 pcf), wall 50 ft
        ' from EL 0; a second stage digs the right side to EL -10, the water is held below the
        ' wall; the conventional analysis.
        Dim setup As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        MOD_DeepCommandCenter.DeepCommandCenter.AddStageDS(DS, P3)
        For Each st In DS.Staging(0).S
            st.Water.Z = -100 : st.Water.Zexc = -100
        Next
        Dim S1 = DS.Staging(0).S(1)
        For k = 0 To S1.SurfaceR.GetUpperBound(0)
            S1.SurfaceR(k).Y = -10
        Next
        DS.UseConventional = True
        Dim sand = P3.Soils(P3.Borings(DS.BoringIndex).MyLayers(1).LayerIndx)
        Assert.Equal(0, sand.SoilType)
        Assert.Equal(1, S1.UndrainedAnalysis)

        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            DeepCalculator.CalculateALLnew(P3, Nothing, DS, Nothing, Nothing, 0, Nothing, 0, Nothing, False, False)
        Finally
            closer.Dispose()
        End Try

        ' At EL -3 on the left: sigma'v = 0.120 x 3 = 0.36 ksf; the sand keeps phi 30 (0.5236 rad),
        ' Ka = 1/3, so the active pressure is 0.12 ksf (taken as undrained it was 0.36, Ka = 1).
        Dim W = DS.Staging(0).Wres
        Dim i = Array.FindIndex(W.RES.EL, Function(z) Math.Abs(z + 3) < 0.0001)
        Assert.InRange(W.SvL(i, 1), 0.3599, 0.3601)
        Assert.InRange(W.SpLI(i).Fr(1), 0.5235, 0.5237)
        Assert.InRange(W.SpLI(i).Sa(1), 0.1199, 0.1201)
    End Sub
End Class
