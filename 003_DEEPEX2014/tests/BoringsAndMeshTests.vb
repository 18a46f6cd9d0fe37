Imports DEEPEX2014

''' <summary>
''' Layer lines built from design sections and borings (ModBorings), the trimming of a line at
''' the ground, the renumbering of soils in the borings, and the Atterberg marks of a borehole log.
''' </summary>
Public Class BoringsAndMeshTests

    Private Shared Function P(ByVal x As Double, ByVal y As Double) As Dpoint
        Return New Dpoint With {.X = x, .Y = y}
    End Function

    <Fact>
    Public Sub StartTrimAtACrossingInsideASegmentMakesTheCrossingTheFirstPoint()
        ' Line (0,0) .. (4,0); the ground crosses segment 2-3 at X 2.5. Trimming the start keeps
        ' the crossing and the points after it: 2.5, 3, 4.
        Dim SL As New ModBorings.SurfaceLine
        SL.GenerateFromDpoints({P(0, 0), P(1, 0), P(2, 0), P(3, 0), P(4, 0)})
        Dim PTint As New List(Of Dpoint) From {P(2.5, 0)}
        Dim Iint As New List(Of Integer) From {2}
        Dim Side As Integer = 2
        Dim DXi(4) As Double, DYi(4) As Double
        SL.AdjustLineForInternalIntersectionPoints(PTint, Iint, Side, DXi, DYi)
        Assert.Equal({2.5, 3.0, 4.0}, SL.PT.Select(Function(q) q.X).ToArray())
    End Sub

    <Fact>
    Public Sub StartTrimAtACrossingOnAVertexDropsThePointsBeforeIt()
        ' One crossing, on vertex 3 of (0,0) .. (4,0): the line keeps 3 and 4.
        Dim SL As New ModBorings.SurfaceLine
        SL.GenerateFromDpoints({P(0, 0), P(1, 0), P(2, 0), P(3, 0), P(4, 0)})
        Dim PTint As New List(Of Dpoint) From {P(3, 0)}
        Dim Iint As New List(Of Integer) From {3}
        Dim Side As Integer = 2
        Dim DXi(4) As Double, DYi(4) As Double
        SL.AdjustLineForInternalIntersectionPoints(PTint, Iint, Side, DXi, DYi)
        Assert.Equal({3.0, 4.0}, SL.PT.Select(Function(q) q.X).ToArray())
    End Sub

    <Fact>
    Public Sub CrossingThroughAVertexKeepsTheSegmentIndicesInStep()
        ' line (0,5) .. (30,5); the ground crosses it at vertex 1 (X 10, found on segments 0 and
        ' 1) and on segment 2 (X 25): two crossings on segments 1 and 2 (Iint kept 0, 1, 2)
        Dim SL As New ModBorings.SurfaceLine
        SL.GenerateFromDpoints({P(0, 5), P(10, 5), P(20, 5), P(30, 5)})
        Dim Iint As New List(Of Integer)
        Dim PTint = SL.InternalPointsIntersect({5.0, 15, 20, 30}, {0.0, 10, 10, 0}, Iint)
        Assert.Equal({10.0, 25.0}, PTint.Select(Function(q) q.X).ToArray())
        Assert.Equal({1, 2}, Iint.ToArray())
    End Sub

    <Fact>
    Public Sub RenumberingSoilsRecomputesKoOfTheDeepestLayer()
        ' Two layers; the deepest is soil 2 (KoNC 0.4, nOCR 0.5) with OCR 4: Ko = 0.4 x 4^0.5 = 0.8.
        Dim keepB As Integer = ModBorings.Nborings, keepS As Integer = MODsoils.Nsoils
        Try
            Dim P3 As New MOD_3D_Project.Project3D_Deep
            P3.Soils.AddRange({New MODsoils.Soil, New MODsoils.Soil, New MODsoils.Soil})
            P3.Soils(1).KoNC = 0.5 : P3.Soils(1).nOCR = 0.5
            P3.Soils(2).KoNC = 0.4 : P3.Soils(2).nOCR = 0.5
            Dim Bor As New MOD_BoringClass.Boring
            Bor.MyLayers(1).EL = 0 : Bor.MyLayers(1).LayerIndx = 1 : Bor.MyLayers(1).OCR = 1
            Bor.MyLayers.Add(New MOD_BoringClass.SoilLayer With {.EL = -5, .LayerIndx = 2, .OCR = 4})
            P3.Borings.Add(New MOD_BoringClass.Boring)
            P3.Borings.Add(Bor)
            ModBorings.Nborings = 1
            MODsoils.Nsoils = 2
            ModBorings.UpdateBoringsforNewSoils(New List(Of Integer) From {0, 1, 2}, P3)
            Assert.Equal(0.5, Bor.MyLayers(1).Ko, 9)
            Assert.Equal(0.8, Bor.MyLayers(2).Ko, 9)
        Finally
            ModBorings.Nborings = keepB
            MODsoils.Nsoils = keepS
        End Try
    End Sub

    <Fact>
    Public Sub LayerLineOfARightWallSectionEndsOnItsOnlyOuterPoint()
        ' Left wall: left ground -50 .. 0, right ground 0 .. 20; right wall: one outer point at
        ' X 30. The layer line from the boring runs through all five X values.
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        Dim S0 As New MOD_StageClass.Stage
        S0.SurfaceL = {P(-50, 0), P(0, 0)}
        S0.SurfaceR = {P(0, -5), P(20, -5)}
        DS.Staging(0).S.Add(S0)
        Dim S1 As New MOD_StageClass.Stage
        S1.SurfaceL = {P(20, -5), P(25, -5)}
        S1.SurfaceR = {P(30, 0)}
        DS.Staging(1).S.Add(S1)
        DS.UseRightWall = True
        Dim Soils As New List(Of MODsoils.Soil) From {New MODsoils.Soil, New MODsoils.Soil}
        Soils(1).Name = "Sand"
        Dim Bor As New MOD_BoringClass.Boring
        Bor.MyLayers(1).EL = -2 : Bor.MyLayers(1).LayerIndx = 1 : Bor.MyLayers(1).OCR = 1
        Dim S As New ModBorings.SurfaceLine
        S.GenerateFromDSAndBorings(Bor, DS, 0, 0.0, True, Soils)
        Assert.Equal({-50.0, 0.0, 0.0, 20.0, 30.0}, DS.LayerLines(0).PT.Select(Function(q) q.X).ToArray())
        Assert.Equal(1, DS.LayerLines(0).GeneralType)
    End Sub

    <Fact>
    Public Sub AtterbergMarkIsPlacedFromTheAxisMinimum()
        ' Axis 20 .. 70 over 100 px (2 px per unit): shrinkage limit 30 sits 20 px into the column;
        ' the bar mark's pick strip starts 1 px left of it.
        Dim keep As MOD_3D_Project.Project3D_Deep = MOD_3D_Project.Project3D
        Try
            MOD_3D_Project.Project3D = New MOD_3D_Project.Project3D_Deep With {.GeneralInfo = New MODprojectInfo.ProjectInformation}
            Dim V As New MOD_BoreholeLog.BoreholeLogView
            Dim T As New MOD_GeotechTest.GeotechTest With {.TestType = 6}
            T.Position.Depth = 5
            T.InputVal.Add(New MOD_SoilStatPoint.SoilInputVal With {.Type = 8, .val = 30})
            Dim C As New MOD_BoreholeLogTemplate.BoreholeColumn With {.Width = 100}
            Dim Tp As New MOD_BoreholeLogTemplate.BoreholeLogTemplate With {.DepthInc = 10, .ColumnStartY = 0, .ColumnEndY = 100}
            Dim Ax As New MOD_BoreholeLogTemplate.BoreholeColumnAxisSetting With {.ValMin = 20, .ValMax = 70}
            Using B As New System.Drawing.Bitmap(200, 200), gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(B)
                V.DrawAtterbergGraphTestOnColumn(gr, T, C, 0, 0, 0, 0.0, 10.0, Tp, Ax, 100)
            End Using
            Assert.Equal(1, V.Items.Count)
            Assert.Equal(19.0F, V.Items(0).MyDetectPath.GRP.GetBounds().X, 3)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub
End Class
