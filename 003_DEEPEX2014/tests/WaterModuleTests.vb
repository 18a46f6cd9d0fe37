Imports DEEPEX2014

''' <summary>
''' Ground water flow net of MODwater: the finite-difference neighbour weights of a boundary node
''' and the wall pressures read from the head grid.
''' </summary>
Public Class WaterModuleTests

    Friend Shared Function Grid(ByVal nx As Integer, ByVal ny As Integer) As MODwater.GroundWaterPoint(,)
        Dim Pw(nx, ny) As MODwater.GroundWaterPoint
        For i = 0 To nx
            For j = 0 To ny
                Pw(i, j).X = i : Pw(i, j).Y = -j : Pw(i, j).kx = 1 : Pw(i, j).ky = 1
            Next
        Next
        Return Pw
    End Function

    <Fact>
    Public Sub ATopRowNodeTakesItsHeadFromBothSidesAndTheNodeBelow()
        ' case 3 (no y-1 side): neighbours x+1, x-1 and y+1 with weights 1/4, 1/4, 2/4 on a unit
        ' grid; heads 4 (right), 0 (left), 2 (below) give 0.25*4 + 0.25*0 + 0.5*2 = 2
        Dim Pw = Grid(2, 1)
        Pw(2, 0).H = 4 : Pw(0, 0).H = 0 : Pw(1, 1).H = 2
        MODwater.Set_StandardGWTboundary(Pw, 1, 0, 3)
        Dim P = Pw(1, 0)
        Dim H As Double = 0
        For k = 0 To P.n
            H += P.Fr(k) * Pw(P.I(k), P.J(k)).H
        Next
        Assert.Equal(2.0, H, 9)
    End Sub

    <Fact>
    Public Sub AWallBottomNearTheTopGridRowDoesNotHangTheWallPressures()
        ' the only grid row lies 0.1 above the active wall bottom: the loose search takes row 0
        ' and the exact search finds nothing; the routine must still return
        Dim Pw = Grid(0, 0)
        Pw(0, 0).Y = -9.9
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage With {.SurfaceL = {New ModMain.Dpoint}, .SurfaceR = {New ModMain.Dpoint}})
        DS.Staging(0).S(0).WallTopActive = 0 : DS.Staging(0).S(0).WallBottomActive = -10
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.WallSections(0) : P3.WallSections(0) = New MOD_Walls.Wall
        Dim GWT As New MODwater.GroundWaterStageData With {.Z = -20, .Zexc = -20}
        Dim WI As New MOD_WallTemplate.WallInstance With {.X = 0}
        Dim GW As New MODwater.GroundWater With {.g = 10}
        Dim MyW As New MOD_WallResults.WallResults
        ' a thread of its own, not a pool task, so a busy pool cannot delay the start; the bound is
        ' wide for a loaded CI machine and costs nothing when the routine returns
        Dim failure As Exception = Nothing
        Dim run As New System.Threading.Thread(Sub()
                                            Try
                                                MODwater.U_Wall_FlowNet(0, Pw, GWT, MyW, 1, DS, 0, WI, GW, P3)
                                            Catch ex As System.Threading.ThreadAbortException
                                            Catch ex As Exception
                                                failure = ex
                                            End Try
                                        End Sub) With {.IsBackground = True}
        run.Start()
        Dim returned = run.Join(60000)
        If Not returned Then run.Abort()
        Assert.True(returned, "U_Wall_FlowNet did not return within 60 s")
        Assert.Null(failure)
    End Sub

    <Fact>
    Public Sub ZeroWallPressuresAreFilledOnlyBetweenTwoNonzeroBounds()
        ' line 0: 10 at -1, 0 at -2, 30 at -3 fills the middle with 20; line 1: 0 at -1 and -2
        ' above 60 at -4 has no bound above, so both keep their zero (not a value taken towards a
        ' made-up (0, 0) point, 15 and 30, nor from line 0's bounds)
        Dim R As New MOD_RT_WALL.RT_Wall
        ReDim R.RL(1)
        R.RL(0).xp = {0.0, 0.0, 0.0} : R.RL(0).yp = {-1.0, -2.0, -3.0}
        R.RL(0).up = New Double(2, 0) {} : R.RL(0).up(0, 0) = 10 : R.RL(0).up(2, 0) = 30
        R.RL(1).xp = {0.0, 0.0, 0.0} : R.RL(1).yp = {-1.0, -2.0, -4.0}
        R.RL(1).up = New Double(2, 0) {} : R.RL(1).up(2, 0) = 60
        Dim GWT As New MODwater.GroundWaterStageData With {.Z = 5, .Zexc = 5}
        Dim xWall As Double = 1
        MODwater.Refine_RT_U_wall(0, R, GWT, xWall)
        Assert.Equal(20.0, R.RL(0).up(1, 0), 9)
        Assert.Equal(0.0, R.RL(1).up(0, 0), 9)
        Assert.Equal(0.0, R.RL(1).up(1, 0), 9)
        Assert.Equal(60.0, R.RL(1).up(2, 0), 9)
    End Sub

End Class
