Imports DEEPEX2014

''' <summary>
''' The diagrams form's safety-factor curve with a stage not calculated and its settlement labels,
''' drawn by the form's own addGraphs on a new project, and the Clough reference curves' excavation
''' height.
''' </summary>
Public Class DiagramsFormTests

    <Fact>
    Public Sub SafetyFactorCurveLeavesOutAStageNotCalculated()
        ' stage 0 not calculated, stage 1 with FS-HYD 1.5: one point (1; 1.5), no false (0; 0)
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DeepCommandCenter.AddStageDS(DS, MOD_3D_Project.Project3D)
        DS.Staging(0).S(0).FShydIsCalculated = False
        DS.UseRightWall = False
        DS.Staging(0).S(1).FShydIsCalculated = True
        DS.Staging(0).S(1).FShyd = 1.5
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Dim b As FRM_Diagrams
        Try
            b = New FRM_Diagrams(0)
            b.addGraphs(b.graph, Reports.lstr(2300), Reports.lstr(2323), 1, 0, 1, 0)
        Finally
            closer.Dispose()
        End Try
        Dim pts = b.graph.GraphControl.GraphPane.CurveList(0).Points
        Assert.Equal(1, pts.Count)
        Assert.Equal(1.0, pts(0).X)
        Assert.Equal(1.5, pts(0).Y)
    End Sub

    <Fact>
    Public Sub SettlementLabelsMarkTheLeastAndGreatestSettlement()
        ' settlements 1, 3, 2 at x 0, 5, 10 (drawn as -1, -3, -2): labels at (5; -3) and (0; -1)
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DeepCommandCenter.AddStageDS(DS, MOD_3D_Project.Project3D)
        DS.UseRightWall = False
        Dim S = DS.Staging(0).S(1)
        S.SETTL_Calculated = True
        S.SETTL_dv = {1.0, 3.0, 2.0}
        S.SETTL_xy = {New Dpoint With {.X = 0}, New Dpoint With {.X = 5}, New Dpoint With {.X = 10}}
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Dim b As FRM_Diagrams
        Try
            b = New FRM_Diagrams(0)
            b.addGraphs(b.graph, Reports.lstr(2300), Reports.lstr(2322), 1, 0, 1, 0)
        Finally
            closer.Dispose()
        End Try
        Dim at = b.graph.GraphControl.GraphPane.GraphObjList.OfType(Of ZedGraph.TextObj) _
            .Select(Function(t) Tuple.Create(t.Location.X, t.Location.Y)).ToList()
        Assert.Equal({Tuple.Create(5.0, -3.0), Tuple.Create(0.0, -1.0)}, at)
    End Sub

    <Fact>
    Public Sub CloughReferenceCurvesScaleByTheExcavationAtTheWall()
        ' the left surface ends at 0 beside the wall, the right one is at -10: H is 10 whether the
        ' far left point is at 2 or at 0, so the FS 1.1 reference curve is the same
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        Dim S = DS.Staging(0).S(0)
        S.Clough_Calculate = True
        S.Clough_IsCalculated = True
        S.EI_Stiff = 100
        S.DX_Clough = 1
        S.DX_CloughP = 0.1
        S.FS_Clouph = 1.5
        S.SurfaceR = {New Dpoint With {.X = 0, .Y = -10}}
        Dim Reference = Function(farLeftY As Double) As Double()
                            S.SurfaceL = {New Dpoint With {.X = -20, .Y = farLeftY}, New Dpoint With {.X = 0, .Y = 0}}
                            Dim b As New FRM_Diagrams(0)
                            Dim args As Object() = {b.graph, DS.Staging(0).S, DS.ProjectInfo, False, Nothing, True, DS.MyInfo}
                            GetType(FRM_Diagrams).GetMethod("addClough", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, args)
                            Dim c = b.graph.GraphControl.GraphPane.CurveList(0)
                            Return Enumerable.Range(0, c.Points.Count).Select(Function(i) c.Points(i).Y).ToArray()
                        End Function
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            Assert.Equal(Reference(0), Reference(2))
        Finally
            closer.Dispose()
        End Try
    End Sub

End Class
