' Builds the grid of ground-water points for a wall section at one stage, for either a vertical
' wall or one tilted by its BetaWall angle. Each builder lays out a grid split at the wall. The
' left block ends at the wall X, and the right block starts past the wall width plus the pile
' offset. Rows run from the highest surface level down to the wall bottom and on to the graph
' minimum. Helpers then insert points at layer boundaries and surfaces, snap nodes onto the ground
' surface and the water table, and record the water row of each column in Ny_A. They also assign
' soil permeability and Poisson ratio below ground and mark nodes from the water row down as
' active. SetWaterNyA is run again after extra rows are inserted, because Ny_A holds row indexes.
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MODwater

    ''' <summary>
    ''' Builds the grid for a vertical wall and returns it in Pw, along with the water row per
    ''' column in Ny_A, the wall-bottom row in nyW, and the front-face and back-face columns in nxW1
    ''' and nxW2. The spacing target starts at dy = min(5, Hw/20), then is capped by one fifth of
    ''' the distance from the first left surface point to the wall and by any user densities. The
    ''' real spacing is wider, because node counts divide by the target plus DPLx.
    ''' </summary>
    Public Sub Set_GroundWaterGrid(ByVal MyN As Integer,
                                   ByRef MyW As WallInstance,
                                   ByRef MyST As Stage,
                                   ByRef Pw(,) As DEEPEX2014.GroundWaterPoint,
                                   ByRef GWT As DEEPEX2014.GroundWaterStageData,
                                   ByRef GRF As GraphSetting,
                                   ByRef Ny_A As Integer(),
                                   ByRef nxW1 As Integer,
                                   ByRef nxW2 As Integer,
                                   ByRef nyW As Integer,
                                   ByRef MySoils As List(Of Soil),
                                   ByRef tempUserCode As General_SoilCode,
                                   ByRef DS As DesignSection,
                                   ByRef Windex As Integer,
                                   ByVal MyB As Boring,
                                   ByRef UseCustomLineMode As Boolean,
                                   ByRef Wsec As Wall,
                                   ByRef P3 As Project3D_Deep,
                                   Optional UserGridDensityX As Double = -1,
                                   Optional UserGridDensityY As Double = -1)

        Dim xo As Double = Wsec.GetPileOffsetBasedOnWallType
        Dim CellW As Double


        Dim dx As Double = 5
        Dim dy As Double = 5
        Dim Top_wall As Double
        Dim Bottom_wall As Double

        Dim Hw As Double
        ' Windex selects staging 0 or 1. Any other value leaves both levels at zero, so Hw is zero
        ' and the fallback below applies.
        If Windex = 0 Then
            Top_wall = DS.Staging(0).S(MyN).WallTopActive
            Bottom_wall = DS.Staging(0).S(MyN).WallBottomActive
        ElseIf Windex = 1 Then
            Top_wall = DS.Staging(1).S(MyN).WallTopActive
            Bottom_wall = DS.Staging(1).S(MyN).WallBottomActive
        End If
        Hw = Top_wall - Bottom_wall
        ' When there is no active height, the wall's full length below its top is used, so
        ' Bottom_wall = Top - L and Hw = L.
        If Hw = 0 Then
            Top_wall = DS.Staging(0).MyWall.Top
            Bottom_wall = Top_wall - DS.Staging(0).MyWall.L
            Hw = DS.Staging(0).MyWall.L
        End If
        ' Example: Hw = 10 gives dy = 0.5, while Hw = 200 keeps dy at 5. A zero height would give
        ' zero spacing, so 1 is used instead.
        dy = Math.Min(dy, Hw / 20)
        If dy = 0 Then dy = 1
        dx = dy
        ' Example: a wall at X 0 with the left surface starting at -50 gives CellW = 10, which
        ' leaves dx = 0.5 unchanged.
        CellW = Math.Round((MyW.X - MyST.SurfaceL(0).X) / 5, 2)
        dx = Math.Min(dx, CellW)
        dy = Math.Min(dy, dx)

        ' User densities can only lower the spacing. Values of zero or less, including the -1
        ' default, are ignored.
        If UserGridDensityX > 0 Then dx = Math.Min(dx, UserGridDensityX)
        If UserGridDensityY > 0 Then dy = Math.Min(dy, UserGridDensityY)


        Dim i As Integer
        Dim j As Integer
        Dim sdx As Double
        Dim sdy As Double
        Dim x As Double
        Dim y As Double
        Dim ty As Double
        Dim DyL As Double
        Dim ErrMsg As String
        Dim MaxLevel As Double
        Dim ny0 As Integer
        Dim nx2 As Integer
        Dim nx As Integer
        Dim ny As Integer
        Dim DPLx As Double = 1
        Dim DPLy As Double = 1
        ' Extra spacing is added to dx and dy when counting cells: 1 for unit systems up to 1, and
        ' 0.25 above that. DPLy always equals DPLx, so using DPLx for the lower-block count gives
        ' the same result.
        If DS.ProjectInfo.UnitSystem > 1 Then DPLx = 0.25
        DPLy = DPLx

        'Set MaxLevel
        i = MyST.SurfaceL.GetUpperBound(0)
        ' MaxLevel becomes the top row of the grid: the highest of the wall top and every left and
        ' right surface point.
        MaxLevel = Top_wall
        For j = 0 To i
            MaxLevel = Math.Max(MyST.SurfaceL(j).Y, MaxLevel)
        Next
        i = MyST.SurfaceR.GetUpperBound(0)

        For j = 0 To i
            MaxLevel = Math.Max(MyST.SurfaceR(j).Y, MaxLevel)
        Next


        ' Cell counts are floored, then each span is split evenly. Example: wall X 0, Xmin -50, dx
        ' 0.5 and DPLx 1 give ny0 = Int(50/1.5) = 33, so column 33 lands on the wall. Rows 0..nyW
        ' cover MaxLevel down to the wall bottom, and the remaining rows reach Ymin, so ny = nyW +
        ' 1 + lower count.
        ny0 = Int((MyW.X - GRF.Xmin) / (dx + DPLx))
        sdx = (MyW.X - GRF.Xmin) / ny0
        nx2 = Int((GRF.Xmax - MyW.X - (MyW.W + xo)) / (dx + DPLx))
        sdy = (GRF.Xmax - MyW.X - (MyW.W + xo)) / nx2
        nx = ny0 + 1 + nx2
        nyW = Int((MaxLevel - (Top_wall - Hw)) / (dy + DPLy))
        DyL = (MaxLevel - (Top_wall - Hw)) / nyW
        ny = Int((Top_wall - Hw - GRF.Ymin) / (dy + DPLx))
        ty = (Top_wall - Hw - GRF.Ymin) / ny
        ny = nyW + 1 + ny


        Try
            ' If the allocation throws, the exception text is shown in a message box and execution
            ' continues.
            ReDim Pw(nx, ny)

        Catch ex As Exception
            ErrMsg = ex.ToString
            MsgBox(ErrMsg)
        End Try

        ' Ny_A gets one entry per column. Preserve keeps earlier values, and new entries start at
        ' 0.
        ReDim Preserve Ny_A(nx)

        Pw(0, 0).X = GRF.Xmin
        Pw(0, 0).Y = MaxLevel
        ' In the left block, column i sits at Xmin + (wall X − Xmin)·i/ny0. Rows 0..nyW step
        ' linearly from MaxLevel to the wall bottom, and rows nyW+1..ny step from there to Ymin,
        ' so both blocks share the same row levels.
        For i = 0 To ny0
            x = Pw(0, 0).X + (MyW.X - GRF.Xmin) * i / ny0
            y = MaxLevel - Top_wall + Hw
            For j = 0 To nyW
                Pw(i, j).X = x
                Pw(i, j).Y = MaxLevel - y * j / nyW
            Next

            y = Top_wall - Hw - GRF.Ymin
            ty = Top_wall - Hw
            For j = nyW + 1 To ny
                Pw(i, j).X = x
                Pw(i, j).Y = ty - y * (j - nyW) / (ny - nyW)
            Next
        Next
        ' The wall column is set exactly to the wall X, so the equality tests at the end of the
        ' method can still match it after rounding in the interpolation.
        For j = 0 To ny
            Pw(ny0, j).X = MyW.X
        Next

        ' The right block starts at the wall's back face, X + W + xo, at column ny0 + 1 and
        ' reaches Xmax at column nx. No column lies inside the wall.
        For i = ny0 + 1 To nx
            x = MyW.X + (MyW.W + xo) +
                (GRF.Xmax - MyW.X - (MyW.W + xo)) * (i - ny0 - 1) / (nx - ny0 - 1)
            y = MaxLevel - Top_wall + Hw
            For j = 0 To nyW
                Pw(i, j).X = x
                Pw(i, j).Y = MaxLevel - y * j / nyW
            Next

            y = Top_wall - Hw - GRF.Ymin
            ty = Top_wall - Hw
            For j = nyW + 1 To ny
                Pw(i, j).X = x
                Pw(i, j).Y = ty - y * (j - nyW) / (ny - nyW)
            Next
        Next

        ' These helpers may add rows or columns to Pw, so the bounds are read again afterwards.
        WaterFlow_InsertBoundaryPointsAtLayers(MyB, Pw, DS.ProjectInfo)
        WaterFlow_InsertBoundaryPointsAtMidLayer(MyB, Pw, DS.ProjectInfo)
        ny = Pw.GetUpperBound(1)


        ' The left surface is passed column ny0 and the right surface column ny0 + 1, the columns
        ' on either face of the wall.
        InsertPointsForStageSurface(Pw, MyST.SurfaceL, P3.GeneralInfo.UnitSystem, ny0)
        InsertPointsForStageSurface(Pw, MyST.SurfaceR, P3.GeneralInfo.UnitSystem, ny0 + 1)

        If MyST.Water.UseCustomSurface Then
            'Custom water surface might not be flat. Insert points on water surface to prevent overlapping vertical lines
            InsertPointsForCustomWaterSurface(Pw, MyST.Water.CustomSurface, DS, MyN)
        End If

        ny = Pw.GetUpperBound(1)
        nx = Pw.GetUpperBound(0)
        ' Fix water points lying beneath free surface

        Dim yUp As Double = 0
        Dim yDw As Double
        ' In each column, the first pair of adjacent nodes that straddles the ground surface at
        ' the node's X is found, and the nearer node is moved onto the surface. Only that first
        ' crossing changes. Example: nodes at 10 and 9 with the surface at 9.3 move the lower node
        ' to 9.3. A tie also moves the lower node.
        For i = 0 To nx
            For j = 0 To ny - 1
                yUp = Pw(i, j).Y
                yDw = Pw(i, j + 1).Y
                y = Y_Surface(MyN, Pw(i, j).X, MyST, MyW, P3, False)

                If yUp >= y And y >= yDw Then
                    Dim dis_up As Double = yUp - y
                    Dim dis_dw As Double = y - yDw
                    If dis_up < dis_dw Then
                        Pw(i, j).Y = y
                    Else
                        Pw(i, j + 1).Y = y
                    End If
                    Exit For
                End If
            Next
        Next
        'find the row number of water at the wall,
        For j = 0 To ny
            ' The wall-bottom row is the row in the wall column whose Y equals Bottom_wall to
            ' three decimals. If no row matches after the insertions, nyW keeps the count computed
            ' above.
            If Math.Round(Pw(ny0, j).Y, 3) = Math.Round(Bottom_wall, 3) Then
                nyW = j
                Exit For
            End If
        Next
        ' Insertions may have added columns, so Ny_A is resized to the current column count before
        ' the water rows are recorded.
        ReDim Preserve Ny_A(nx)

        SetWaterNyA(MyN, Pw, MyW, MyST, P3, Ny_A)

        ' With a user vertical density and no custom water surface, extra rows are added one
        ' density step below each wall's water Z. One more is added below the Zexc level of the
        ' wall at index GetNumberOfWalls().
        If UserGridDensityY > 0 Then
            If Not MyST.Water.UseCustomSurface Then


                Dim Elevv As New List(Of Double) 'values will be added...
                For i = 0 To DS.GetNumberOfWalls()
                    Elevv.Add(DS.Staging(i).S(MyN).Water.Z - UserGridDensityY)
                Next
                Elevv.Add(DS.Staging(DS.GetNumberOfWalls()).S(MyN).Water.Zexc - UserGridDensityY)

                ' Levels are rounded to five decimals before the three-decimal comparisons below.
                For i = 0 To Elevv.Count - 1
                    Elevv(i) = Math.Round(Elevv(i), 5)
                Next

                'delete values with same levels !!!...
                For i = Elevv.Count - 1 To 1 Step -1
                    For j = i - 1 To 0 Step -1
                        If Math.Round(Elevv(i), 3) = Math.Round(Elevv(j), 3) Then
                            Elevv.RemoveAt(i)
                            Exit For
                        Else
                            If Elevv.Count <= 1 Then Exit For
                        End If
                    Next
                Next
                'delete values(elevations) that exist as points already... !!!
                For i = Elevv.Count - 1 To 0 Step -1
                    For j = 0 To Pw.GetUpperBound(1)
                        If Math.Round(Elevv(i), 3) = Math.Round(Pw(0, j).Y, 3) Then
                            Elevv.RemoveAt(i)
                            Exit For
                        Else
                            If Elevv.Count <= 0 Then Exit For
                        End If
                    Next
                Next

                Dim newY As Double
                For Each newY In Elevv
                    Insert_GWProw(Pw, newY)
                Next

                ny = Pw.GetUpperBound(1)

                ' New rows shift the row indexes, so the water rows and heads are recorded again.
                If Elevv.Count > 0 Then
                    SetWaterNyA(MyN, Pw, MyW, MyST, P3, Ny_A)
                End If
            End If
        End If 'UserGridDensityY > 0


        ' If the bottom two nodes of a column share a Y, the upper one moves halfway toward the
        ' node above it. Example: Y values -28, -30, -30 become -28, -29, -30. This step needs at
        ' least three rows.
        For i = 0 To nx
            'Add same point at bottom for triangulation bug
            If Pw(i, ny).Y = Pw(i, ny - 1).Y Then
                Pw(i, ny - 1).Y = 0.5 * (Pw(i, ny).Y + Pw(i, ny - 2).Y)
            End If
        Next

        ' Only nodes at or below the ground surface get soil properties, and ky takes the soil's
        ' Kz. Nodes above the surface keep their defaults.
        If Not DS.UseCustomLineMode Then
            For i = 0 To nx
                For j = 0 To ny
                    y = Y_Surface(MyN, Pw(i, j).X, MyST, MyW, P3, False)
                    If Pw(i, j).Y <= y Then
                        Dim ThisSoil As Soil = SoilAt_XYZ(MyN, Pw(i, j).X, Pw(i, j).Y, MyST, MyB, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        Pw(i, j).SoilType = ThisSoil.SoilType
                        Pw(i, j).kx = ThisSoil.Kx
                        Pw(i, j).ky = ThisSoil.Kz
                        Pw(i, j).nPoisson = ThisSoil.v
                    End If
                Next
            Next
        Else
            'is in custom line mode
            Dim newBoring As New Boring(False, False)
            ' The work is done on a copy, so MyB is not passed to the lookups. For each column,
            ' the copy is rebuilt from the first layer-line set at the X of the column's top node
            ' before soils are looked up.
            MyB.CopyTo(newBoring, False, False)

            For i = 0 To nx
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, Pw(i, 0).X, DS, newBoring, MySoils, P3)
                For j = 0 To ny
                    y = Y_Surface(MyN, Pw(i, j).X, MyST, MyW, P3, False)
                    If Pw(i, j).Y <= y Then
                        Dim ThisSoil As Soil = SoilAt_XYZ(MyN, Pw(i, j).X, Pw(i, j).Y, MyST, newBoring, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        Pw(i, j).SoilType = ThisSoil.SoilType
                        Pw(i, j).kx = ThisSoil.Kx
                        Pw(i, j).ky = ThisSoil.Kz
                        Pw(i, j).nPoisson = ThisSoil.v
                    End If
                Next
            Next
        End If 'If UseCustomLineMode = False


        ' Nodes above the recorded water row are inactive, while the water node and everything
        ' beneath it are active. A column with no water crossing keeps its earlier Ny_A value, and
        ' with a new entry of 0 the whole column is active.
        For i = 0 To nx
            For j = 0 To ny
                If j < Ny_A(i) Then
                    Pw(i, j).IsActive = False
                Else
                    Pw(i, j).IsActive = True
                End If
            Next
        Next
        ' Insertions can shift column indexes. If column ny0 no longer lies at the wall X, the
        ' first column whose top node has exactly that X is used. If none does, ny0 is unchanged.
        If Pw(ny0, 0).X = MyW.X Then
            GoTo ex1
        End If
        For i = 0 To Pw.GetUpperBound(0)
            If Pw(i, 0).X = MyW.X Then
                ny0 = i
                Exit For
            End If
        Next
ex1:
        ' nxW1 is the wall's front-face column, and nxW2 is the next column, the back face.
        nx2 = ny0 + 1
        nxW1 = ny0
        nxW2 = nx2

    End Sub

    ''' <summary>
    ''' For each column, takes the water level from Y_water at the node's X, capped at the ground
    ''' surface, and moves the nearer node of the first straddling pair onto it. That node gets
    ''' DefinedHead, H is set to the uncapped level, and its row is stored in Ny_A(i). Example:
    ''' water 8, surface 6, nodes at 6.5 and 5.5 give a capped level of 6; the distances tie at 0.5,
    ''' so the lower node moves to 6 with H 8. Columns with no crossing keep their Ny_A value.
    ''' </summary>
    Public Sub SetWaterNyA(ByRef MyN As Integer, ByRef Pw(,) As GroundWaterPoint, ByRef MyW As WallInstance, ByRef MyST As Stage, ByRef P3 As Project3D_Deep, ByRef Ny_A() As Integer)
        Dim yUp As Double
        Dim yDw As Double
        Dim y As Double
        Dim dis_up As Double
        Dim dis_dw As Double
        Dim Yw As Double
        Dim j As Integer
        Dim ny As Integer = Pw.GetUpperBound(1)
        Dim nx As Integer = Pw.GetUpperBound(0)
        Dim WaterAtXsimple As Object = 0

        ' Fix water points lying beneath free surface
        yUp = 0
        For i = 0 To nx
            For j = 0 To ny - 1
                yUp = Pw(i, j).Y
                yDw = Pw(i, j + 1).Y
                Yw = Y_water(MyN, MyST.Water, Pw(i, j).X, MyW.X)

                ' This holds the water level before it is capped at the surface, boxed as Object
                ' and read back with CDbl. It becomes the prescribed head.
                WaterAtXsimple = Yw
                y = Y_Surface(MyN, Pw(i, j).X, MyST, MyW, P3, False)
                Yw = Math.Min(Yw, y)
                If yUp >= Yw And Yw >= yDw Then
                    dis_up = yUp - Yw
                    dis_dw = Yw - yDw
                    If dis_up < dis_dw Then
                        Pw(i, j).Y = Yw
                        Pw(i, j).DefinedHead = True
                        Pw(i, j).H = CDbl(WaterAtXsimple)
                        Ny_A(i) = j
                    Else
                        Pw(i, j + 1).Y = Yw
                        Pw(i, j + 1).DefinedHead = True
                        Pw(i, j + 1).H = CDbl(WaterAtXsimple)
                        Ny_A(i) = j + 1
                    End If
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Follows the same steps as Set_GroundWaterGrid for a wall tilted by BetaWall degrees. The
    ''' differences are a fixed extra spacing of 1, no user densities, and no stage-surface or
    ''' mid-layer insertions. Columns beside the wall follow the tilted faces, and the wall columns
    ''' are located by the face X at the top row.
    ''' </summary>
    Public Sub Set_GroundWaterGrid_InclinedWall(ByVal MyN As Integer, ByRef MyW As WallInstance,
                                                ByRef MyST As Stage,
                                                ByRef Pw(,) As DEEPEX2014.GroundWaterPoint,
                                                ByRef GWT As DEEPEX2014.GroundWaterStageData,
                                                ByRef GRF As GraphSetting,
                                                ByRef Ny_A As Integer(),
                                                ByRef nxW1 As Integer,
                                                ByRef nxW2 As Integer,
                                                ByRef nyW As Integer,
                                                ByRef MySoils As List(Of Soil),
                                                ByRef tempUserCode As General_SoilCode,
                                                ByRef DS As DesignSection, ByRef Windex As Integer,
                                                ByVal MyB As Boring,
                                                ByRef UseCustomLineMode As Boolean,
                                                ByRef Wsec As Wall,
                                                ByRef P3 As Project3D_Deep)
        Dim xo As Double = Wsec.GetPileOffsetBasedOnWallType
        Dim CellW As Double


        Dim dx As Double = 5
        Dim dy As Double = 5
        Dim Top_wall As Double
        Dim Bottom_wall As Double

        Dim Hw As Double
        If Windex = 0 Then
            Top_wall = DS.Staging(0).S(MyN).WallTopActive
            Bottom_wall = DS.Staging(0).S(MyN).WallBottomActive
        ElseIf Windex = 1 Then
            Top_wall = DS.Staging(1).S(MyN).WallTopActive
            Bottom_wall = DS.Staging(1).S(MyN).WallBottomActive
        End If
        Hw = Top_wall - Bottom_wall
        If Hw = 0 Then
            Top_wall = DS.Staging(0).MyWall.Top
            Bottom_wall = Top_wall - DS.Staging(0).MyWall.L
            Hw = DS.Staging(0).MyWall.L
        End If
        dy = Math.Min(dy, Hw / 20)
        If dy = 0 Then dy = 1
        dx = dy
        CellW = Math.Round((MyW.X - MyST.SurfaceL(0).X) / 5, 2)
        dx = Math.Min(dx, CellW)
        dy = Math.Min(dy, dx)

        Dim i As Integer
        Dim j As Integer
        Dim sdx As Double
        Dim sdy As Double
        Dim xp As Double
        Dim pointY As Double
        Dim ty As Double
        Dim DyL As Double
        Dim ErrMsg As String
        Dim MaxLevel As Double
        Dim ny0 As Integer
        Dim nx2 As Integer
        Dim nx As Integer
        Dim ny As Integer
        Dim j1 As Integer

        'Find Outer Left Surface & Outer Right Surface
        Dim X_Lout As Double = Math.Round(MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X, 3)
        Dim X_Rout As Double = Math.Round(MyST.SurfaceR(0).X, 3)

        'Set MaxLevel
        i = MyST.SurfaceL.GetUpperBound(0)
        MaxLevel = Top_wall
        For j = 0 To i
            MaxLevel = Math.Max(MyST.SurfaceL(j).Y, MaxLevel)
        Next


        i = MyST.SurfaceR.GetUpperBound(0)
        For j = 0 To i
            MaxLevel = Math.Max(MyST.SurfaceR(j).Y, MaxLevel)
        Next
        Dim y1 As Double
        Dim y2 As Double
        Dim yUp As Double
        Dim yDw As Double
        Dim Yw As Double
        Dim yy As Double
        Dim dis_up As Double
        Dim dis_dw As Double
        Dim y As Double

        ' Cells are counted as in the vertical builder, but with an extra spacing of 1 regardless
        ' of the unit system.
        ny0 = Int((MyW.X - GRF.Xmin) / (dx + 1))
        sdx = (MyW.X - GRF.Xmin) / ny0
        nx2 = Int((GRF.Xmax - MyW.X - (MyW.W + xo)) / (dx + 1))
        sdy = (GRF.Xmax - MyW.X - (MyW.W + xo)) / nx2
        nx = ny0 + 1 + nx2
        nyW = Int((MaxLevel - (Top_wall - Hw)) / (dy + 1))
        DyL = (MaxLevel - (Top_wall - Hw)) / nyW
        ny = Int((Top_wall - Hw - GRF.Ymin) / (dy + 1))
        ty = (Top_wall - Hw - GRF.Ymin) / ny
        ny = nyW + 1 + ny

        ErrMsg = ""
        Try
            ReDim Pw(nx, ny)

        Catch ex As Exception
            ErrMsg = ex.ToString
            MsgBox(ErrMsg)
        End Try
        ReDim Preserve Ny_A(nx)

        Pw(0, 0).X = GRF.Xmin
        Pw(0, 0).Y = MaxLevel
        ' y1 is the slope tan(BetaWall): the horizontal shift of the wall face per unit of depth
        ' below MyW.Top. Example: 10 degrees gives about 0.176, so 5 below the top the face is
        ' 0.88 from MyW.X.
        y1 = Math.Tan(MyW.BetaWall * Math.PI / 180)
        For i = 0 To ny0
            xp = Pw(0, 0).X + (MyW.X - GRF.Xmin) * i / ny0
            pointY = MaxLevel - Top_wall + Hw
            For j = 0 To nyW
                Pw(i, j).Y = MaxLevel - pointY * j / nyW
                ' Each upper node is scaled between Xmin and the face X at its own height. Column
                ' ny0 therefore lies on the tilted face, and the inner columns fan out in
                ' proportion.
                xp = Pw(0, 0).X + (MyW.X + (MyW.Top - Pw(i, j).Y) * y1 - GRF.Xmin) * i / ny0
                Pw(i, j).X = xp
            Next

            pointY = Top_wall - Hw - GRF.Ymin
            ty = Top_wall - Hw
            ' Lower rows reuse the X of row nyW, so the columns are vertical below the wall
            ' bottom.
            For j = nyW + 1 To ny
                Pw(i, j).X = xp

                Pw(i, j).Y = ty - pointY * (j - nyW) / (ny - nyW)
            Next
        Next

        For i = ny0 + 1 To nx
            xp = MyW.X + (MyW.W + xo) +
                (GRF.Xmax - MyW.X - (MyW.W + xo)) * (i - ny0 - 1) / (nx - ny0 - 1)
            pointY = MaxLevel - Top_wall + Hw
            For j = 0 To nyW
                Pw(i, j).Y = MaxLevel - pointY * j / nyW
                ' The right block starts at the tilted back face at each node's height and reaches
                ' Xmax at column nx.
                xp = MyW.X + (MyW.W + xo) + (MyW.Top - Pw(i, j).Y) * y1 + (GRF.Xmax - (MyW.X + (MyW.W + xo) + (MyW.Top - Pw(i, j).Y) * y1)) * (i - ny0 - 1) / (nx - ny0 - 1)
                Pw(i, j).X = xp
            Next
            pointY = Top_wall - Hw - GRF.Ymin
            ty = Top_wall - Hw
            For j = nyW + 1 To ny
                Pw(i, j).X = xp

                Pw(i, j).Y = ty - pointY * (j - nyW) / (ny - nyW)
            Next
        Next


        'insert points at soil layer lines !!!...
        WaterFlow_InsertBoundaryPointsAtLayers(MyB, Pw, DS.ProjectInfo)
        ny = Pw.GetUpperBound(1)

        If MyST.Water.UseCustomSurface Then
            'Custom water surface might not be flat. Insert points on water surface to prevent overlapping vertical lines
            InsertPointsForCustomWaterSurface(Pw, MyST.Water.CustomSurface, DS, MyN)
        End If


        ny = Pw.GetUpperBound(1)
        nx = Pw.GetUpperBound(0)
        ' Fix water points lying beneath free suface

        yUp = 0
        For i = 0 To nx
            For j = 0 To ny - 1
                ' Only nodes with X ≤ X_Lout or X ≥ X_Rout are moved onto the ground surface.
                ' Nodes between those limits keep their levels.
                If Math.Round(Pw(i, j).X, 3) <= X_Lout Or Math.Round(Pw(i, j).X, 3) >= X_Rout Then
                    yUp = Pw(i, j).Y
                    yDw = Pw(i, j + 1).Y

                    'Get Surface Level at X coordinate of point (i,j) regardless the state of water 
                    y = Y_Surface(MyN, Pw(i, j).X, MyST, MyW, P3, False)

                    'find if (i,j) point is above the surface !!!

                    If yUp >= y And y >= yDw Then
                        dis_up = yUp - y
                        dis_dw = y - yDw
                        If dis_up < dis_dw Then
                            Pw(i, j).Y = y
                        Else
                            Pw(i, j + 1).Y = y
                        End If
                        Exit For
                    End If
                End If
            Next
        Next

        'find the row number of water at the wall,
        'wall is inclined
        For j = 0 To ny
            If Math.Round(Pw(ny0, j).Y, 3) = Math.Round(Bottom_wall, 3) Then 'Bottom_wall
                nyW = j
                Exit For
            End If
        Next


        ReDim Preserve Ny_A(nx)
        ' For the inclined wall, the wall X passed to Y_water is the face X at the node's height.
        ' The surface cap is read at an X clamped to at most X_Lout left of the face and at least
        ' X_Rout right of it.
        For i = 0 To nx
            For j = 0 To ny - 1


                yy = MyW.X + (MyW.Top - Pw(i, j).Y) * y1
                yUp = Pw(i, j).Y
                yDw = Pw(i, j + 1).Y

                Yw = Y_water(MyN, MyST.Water, Pw(i, j).X, yy)
                y2 = Yw


                yy = MyW.X + (MyW.Top - Pw(i, j).Y) * y1
                If Pw(i, j).X <= yy Then
                    Yw = Math.Min(Yw, Y_Surface(MyN, Math.Min(Pw(i, j).X, X_Lout), MyST, MyW, P3, False))
                Else
                    Yw = Math.Min(Yw, Y_Surface(MyN, Math.Max(Pw(i, j).X, X_Rout), MyST, MyW, P3, False))
                End If


                If yUp >= Yw And Yw >= yDw Then
                    dis_up = yUp - Yw
                    dis_dw = Yw - yDw
                    If dis_up < dis_dw Then
                        j1 = j
                    Else
                        j1 = j + 1
                    End If
                    Pw(i, j1).Y = Yw
                    Pw(i, j1).DefinedHead = True
                    Pw(i, j1).H = y2
                    Ny_A(i) = j1
                    ' Moving a face node vertically would take it off the sloping face. So for the
                    ' front face (ny0) and back face (ny0 + 1), X is recomputed from the new Y.
                    If i = ny0 Then
                        Pw(i, j1).X = MyW.X + (MyW.Top - Pw(i, j1).Y) * y1
                    End If
                    If i = ny0 + 1 Then
                        Pw(i, j1).X = MyW.X + (MyW.W + xo) + (MyW.Top - Pw(i, j1).Y) * y1
                    End If
                    Exit For
                End If
            Next
        Next

        For i = 0 To nx
            'Add same point at bottom for triangulation bug
            If Pw(i, ny).Y = Pw(i, ny - 1).Y Then
                Pw(i, ny - 1).Y = 0.5 * (Pw(i, ny).Y + Pw(i, ny - 2).Y)
            End If
        Next

        If Not DS.UseCustomLineMode Then
            For i = 0 To nx
                For j = 0 To ny
                    y = Y_Surface(MyN, Pw(i, j).X, MyST, MyW, P3, False)
                    If Pw(i, j).Y <= y Then
                        Dim ThisSoil As Soil = SoilAt_XYZ(MyN, Pw(i, j).X, Pw(i, j).Y, MyST, MyB, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        Pw(i, j).SoilType = ThisSoil.SoilType
                        Pw(i, j).kx = ThisSoil.Kx
                        Pw(i, j).ky = ThisSoil.Kz
                        Pw(i, j).nPoisson = ThisSoil.v
                    End If
                Next
            Next
        Else
            'is in custom line mode
            Dim newBoring As New Boring(False, False)
            MyB.CopyTo(newBoring, False, False)

            For i = 0 To nx
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, Pw(i, 0).X, DS, newBoring, MySoils, P3)
                For j = 0 To ny
                    y = Y_Surface(MyN, Pw(i, j).X, MyST, MyW, P3, False)
                    If Pw(i, j).Y <= y Then
                        Dim ThisSoil As Soil = SoilAt_XYZ(MyN, Pw(i, j).X, Pw(i, j).Y, MyST, newBoring, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        Pw(i, j).SoilType = ThisSoil.SoilType
                        Pw(i, j).kx = ThisSoil.Kx
                        Pw(i, j).ky = ThisSoil.Kz
                        Pw(i, j).nPoisson = ThisSoil.v
                    End If
                Next
            Next
        End If 'If UseCustomLineMode = False


        For i = 0 To nx
            For j = 0 To ny
                If j < Ny_A(i) Then
                    Pw(i, j).IsActive = False
                Else
                    Pw(i, j).IsActive = True
                End If
            Next
        Next


        ' The wall column is searched as in the vertical builder. The match is made to three
        ' decimals against the front-face X at the height of column ny0's top node.
        xp = MyW.X + (MyW.Top - Pw(ny0, 0).Y) * y1
        If Math.Round(Pw(ny0, 0).X, 3) = Math.Round(xp, 3) Then
            GoTo ex1
        End If
        For i = 0 To Pw.GetUpperBound(0)
            If Math.Round(Pw(i, 0).X, 3) = Math.Round(xp, 3) Then
                ny0 = i
                Exit For
            End If
        Next

ex1:

        nx2 = ny0 + 1
        nxW1 = ny0
        nxW2 = nx2
    End Sub

End Module
End Namespace
