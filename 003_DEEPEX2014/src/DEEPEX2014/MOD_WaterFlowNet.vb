Imports DEEPEX2014.MODwater

Namespace DEEPEX2014
Module MOD_WaterFlowNet
    ''' <summary>
    ''' General solution for flow net details
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FlowNetCalculator

        Private Shared ReadOnly TF As New TransientFlowSettings()
        ''' <summary>
        ''' Per-column credit for the stick-slip water table. It is Shared, so it outlives a single
        ''' loop call and carries over to later stages unless the column count changes.
        ''' </summary>
        Private Shared zCredit() As Double = Nothing
        ''' <summary>
        ''' Count of consecutive accepted steps without any water table movement. It is Shared by
        ''' UpdateTimeStepPolicy, UpdateTimeStepPolicyPhase2 and the three loops. No loop resets it
        ''' when it starts.
        ''' </summary>
        Private Shared consecutiveNoWTMove As Integer = 0

        ''' <summary>
        ''' Provides multi-wall groundwater mesh generator and boundary initialization for flow net calculations.
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="MyST"></param>
        ''' <param name="Pw"></param>
        ''' <param name="GRF"></param>
        ''' <param name="Ny_A"></param>
        ''' <param name="nxW"></param>
        ''' <param name="nyW"></param>
        ''' <param name="MySoils"></param>
        ''' <param name="tempUserCode"></param>
        ''' <param name="MyB"></param>
        ''' <param name="DS"></param>
        ''' <param name="UseCustomLineMode"></param>
        ''' <param name="P3"></param>
        ''' <remarks></remarks>
        Public Shared Sub Set_GroundWaterGrid_MultWalls(MyN As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef GRF As MODgraphs.GraphSetting, ByRef Ny_A() As Integer, ByRef nxW() As Integer, ByRef nyW() As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByVal MyB As MOD_BoringClass.Boring, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional UserGridDensityX As Double = -1, Optional UserGridDensityY As Double = -1)
            ' Builds the seepage mesh for stage MyN. Columns run from the left boundary to the
            ' right limit, with two columns at each wall (left and right face). Row 0 is the
            ' highest ground or wall top, and the toe rows are placed at each wall's active
            ' bottom.
            Dim i, nx, j, ny As Integer
            'For Calculation of Flow
            Dim GRID_D_X = 5.0
            Dim GRID_D_Y = 5.0
            'top elevations 
            Dim Yw As Double
            Dim Yw_L, Yw_R, X1, X2, Yo, DX_R As Double
            Dim Ya, Yb, Ys, Y1, Y2 As Double
            Dim wall_DXL() As Double
            Dim nxTOTAL As Integer
            Dim ystep As Double
            Dim nytemp As Integer

            ' Worked spacing: wall X 20 with SurfaceL X 0 gives 4.0. Unit system 2 or higher caps
            ' it at 1.5. Wall 0 length 12 limits it to 1.2, and wall 1 length 15 limits it to
            ' 0.75. Staging(1) is read even with no second wall, so it must exist.
            GRID_D_Y = Math.Min(GRID_D_Y, Math.Round((DS.Staging(0).MyWall.X - MyST.SurfaceL(0).X) / 5, 1))
            If P3.GeneralInfo.UnitSystem >= 2 Then
                GRID_D_Y = Math.Min(GRID_D_Y, 1.5)
            End If
            GRID_D_Y = Math.Min(GRID_D_Y, DS.Staging(0).MyWall.L / 10)
            GRID_D_Y = Math.Min(GRID_D_Y, DS.Staging(1).MyWall.L / 20)
            GRID_D_X = GRID_D_Y

            ' The distance to the left boundary is taken as an absolute value, so a wall left of
            ' SurfaceL(0) still yields a positive spacing.
            X1 = Math.Round((DS.Staging(0).MyWall.X - MyST.SurfaceL(0).X) / 5, 2)
            If X1 < 0 Then X1 = Math.Abs(X1)
            GRID_D_X = Math.Min(GRID_D_X, Math.Abs(X1))
            ' The X spacing is also limited to a fifth of the clear gap between walls 0 and 1. For
            ' example, X 30 − 20 − W 0.8 = 9.2 gives 1.84.
            If DS.GetNumberOfWalls() > 0 Then GRID_D_X = Math.Min(GRID_D_X, (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X - DS.Staging(0).MyWall.W) / 5)
            ' The Y spacing is never coarser than the X spacing.
            GRID_D_Y = Math.Min(GRID_D_Y, GRID_D_X)

            ' The user density can only refine the grid. A coarser user value loses to the
            ' computed one.
            If UserGridDensityX > 0 Then
                ' Apply the user-defined grid density with priority
                GRID_D_X = Math.Min(GRID_D_X, UserGridDensityX)
            End If
            If UserGridDensityY > 0 Then
                ' Apply the user-defined grid density with priority
                GRID_D_Y = Math.Min(GRID_D_Y, UserGridDensityY)
            End If

            '' DEFINE THE GROUND WATER GRID
            '--------------------------------------------------------------------------------------
            Dim walls As Integer
            walls = DS.GetNumberOfWalls
            ReDim wall_DXL(walls)

            '----------------------------------------------------------------
            '' DEFINE THE GROUND WATER MESH
            Yw = DS.Staging(0).MyWall.Top
            ' Yw, the elevation of row 0, is the highest of wall 0's top, every active wall top,
            ' wall 0's left surface and every wall's right surface.
            nytemp = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
            Yw = Math.Max(DS.Staging(0).S(MyN).WallTopActive, Yw)
            For j = 0 To nytemp
                Yw = Math.Max(DS.Staging(0).S(MyN).SurfaceL(j).Y, Yw)
            Next
            For i = 0 To walls
                nytemp = DS.Staging(i).S(MyN).SurfaceR.GetUpperBound(0)
                For j = 0 To nytemp
                    Yw = Math.Max(DS.Staging(i).S(MyN).SurfaceR(j).Y, Yw)
                Next
                Yw = Math.Max(DS.Staging(i).S(MyN).WallTopActive, Yw)
            Next

            GRF.Xmax = DS.Staging(walls).S(MyN).GetRightXLimit
            GRF.Xmin = DS.Staging(0).S(MyN).SurfaceL(0).X

            Dim wallDx(walls) As Double

            'Calculate the right number of x (nxW(0))
            nxW(0) = Int((DS.Staging(0).MyWall.X - GRF.Xmin) / GRID_D_X)
            ' Column counts are first per region. The loop below turns them into cumulative
            ' indices. For example, 16 and 12 become 16 and 29: column 16 is wall 0's left face,
            ' 17 its right face, and 29 wall 1's left face.
            wallDx(0) = (DS.Staging(0).MyWall.X - GRF.Xmin) / (nxW(0))
            'Calculate the right number of x, from last wall untill Xmax (right border)
            nxTOTAL = Int((GRF.Xmax - DS.Staging(walls).MyWall.X - DS.GetWallSection(walls, P3).GetSectionWidth) / GRID_D_X)
            If walls > 0 Then
                'Calculate the right number of x (for each wall)
                For i = 1 To walls
                    nxW(i) = Int((DS.Staging(i).MyWall.X - DS.Staging(i - 1).MyWall.X - DS.GetWallSection(i - 1, P3).GetSectionWidth) / GRID_D_X)
                    wallDx(i) = (DS.Staging(i).MyWall.X - DS.Staging(i - 1).MyWall.X - DS.GetWallSection(i - 1, P3).GetSectionWidth) / (nxW(i))
                Next
                DX_R = (GRF.Xmax - DS.Staging(1).MyWall.X - DS.Staging(1).MyWall.W) / (nxTOTAL)
            End If

            ' Each region contributes its count plus one column, and nxTOTAL adds the columns
            ' right of the last wall.
            For i = 0 To walls
                nx = nx + nxW(i) + 1
            Next
            'Plus the last X
            nx = nx + nxTOTAL

            'Increase cumulative the x index
            For i = 1 To walls
                nxW(i) = nxW(i - 1) + nxW(i) + 1
            Next

            Dim YelW(walls), ystepi(walls) As Double
            'Calculate the right number of y (nyW(i))
            For i = 0 To walls
                YelW(i) = DS.Staging(i).S(MyN).WallBottomActive
                If DS.Staging(i).S(MyN).AnyWallIsActive = False Then YelW(i) = DS.Staging(i).MyWall.Top - DS.Staging(i).MyWall.L
                ' Rows above each toe come from the height divided by the spacing plus 1. For
                ' example, height 15 with spacing 1.2 gives Int(6.8) = 6 rows of 2.5.
                nyW(i) = Int((Yw - YelW(i)) / (GRID_D_Y + 1))
                wall_DXL(i) = (Yw - YelW(i)) / (nyW(i))
            Next

            'Available space betweeen the lower point and the GWT border (under the plane of the wall above it)
            nytemp = Int(YelW(0) - GRF.Ymin) / (GRID_D_Y + 1)
            ny = CInt(nyW(0) + 1 + nytemp)

            For i = 0 To walls
                ystepi(i) = (YelW(i) - GRF.Ymin) / (ny)
            Next

            'Redim the size of the matrix
            Try
                ReDim Pw(nx, ny)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            ReDim Preserve Ny_A(nx)

            ' -- Set the mesh ------------------------------
            'Set the first node (0,0) of the matrix on the top of the left water boundary point
            Pw(0, 0).X = GRF.Xmin
            Pw(0, 0).Y = Yw

            ' The left region spreads columns evenly from Xmin to wall 0's X. Rows 0 to nyW(0) run
            ' down to the toe, and the remaining rows run on to GRF.Ymin.
            For i = 0 To nxW(0)
                X1 = Pw(0, 0).X + (DS.Staging(0).MyWall.X - GRF.Xmin) * i / nxW(0)
                ystep = Yw - YelW(0)
                For j = 0 To nyW(0)
                    Pw(i, j).X = X1
                    Pw(i, j).Y = Yw - (ystep * j / nyW(0))
                Next
                ystep = YelW(0) - GRF.Ymin
                Yo = YelW(0)
                For j = nyW(0) + 1 To ny
                    Pw(i, j).X = X1
                    Pw(i, j).Y = Yo - ystep * (j - nyW(0)) / (ny - nyW(0))
                Next
            Next
            'For other walls/Cofferdams
            For i = 0 To walls - 1
                ' Between walls, the first column sits on wall i's right face and the last on wall
                ' i+1's X. Row elevations follow wall i's toe, so a row index gives different
                ' elevations in different column groups.
                Yw_L = DS.Staging(i + 1).MyWall.X - DS.Staging(i).MyWall.X - DS.GetWallSection(i, P3).GetSectionWidth
                Yw_R = DS.Staging(i).MyWall.X + DS.GetWallSection(i, P3).GetSectionWidth
                For ii = nxW(i) + 1 To nxW(i + 1)
                    X1 = Yw_R + Yw_L * (ii - nxW(i) - 1) / (nxW(i + 1) - nxW(i) - 1)
                    ystep = Yw - YelW(i)
                    For j = 0 To nyW(i)
                        Pw(ii, j).X = X1
                        Pw(ii, j).Y = Yw - (ystep * j / nyW(i))
                    Next
                    ystep = YelW(i) - GRF.Ymin
                    Yo = YelW(i)
                    For j = nyW(i) + 1 To ny
                        Pw(ii, j).X = X1
                        Pw(ii, j).Y = Yo - ystep * (j - nyW(i)) / (ny - nyW(i))
                    Next
                Next
            Next
            'For the right boundary
            X2 = DS.Staging(walls).S(MyN).GetRightXLimit
            i = walls
            Yw_L = X2 - DS.Staging(i).MyWall.X - DS.GetWallSection(i, P3).GetSectionWidth
            Yw_R = DS.Staging(i).MyWall.X + DS.GetWallSection(i, P3).GetSectionWidth
            ' Right of the last wall, columns spread from its right face to the right X limit.
            For ii = nxW(i) + 1 To nx
                X1 = Yw_R + Yw_L * (ii - nxW(i) - 1) / (nx - nxW(i) - 1)
                ystep = Yw - YelW(i)
                For j = 0 To nyW(i)
                    Pw(ii, j).X = X1
                    Pw(ii, j).Y = Yw - (ystep * j / nyW(i))
                Next
                ystep = YelW(i) - GRF.Ymin
                Yo = YelW(i)
                For j = nyW(i) + 1 To ny
                    Pw(ii, j).X = X1
                    Pw(ii, j).Y = Yo - ystep * (j - nyW(i)) / (ny - nyW(i))
                Next
            Next
            '---
            MODwater.WaterFlow_InsertBoundaryPointsAtLayers(MyB, Pw, DS.ProjectInfo)
            MODwater.WaterFlow_InsertBoundaryPointsAtMidLayer(MyB, Pw, DS.ProjectInfo)
            ''--------------------------------------------------------------------------------------

            ''---Striggle check
            ny = Pw.GetUpperBound(1)
            For i = 0 To nx
                For j = 0 To ny - 1
                    Ya = Pw(i, j).Y
                    Yb = Pw(i, j + 1).Y
                    Ys = Y_SurfaceGeneral(MyN, Pw(i, j).X, DS, P3)
                    ' In each column, the first pair of rows straddling the ground surface has its
                    ' nearer node snapped onto the surface. For example, 10.0 and 9.0 around a
                    ' surface at 9.3 move the lower node to 9.3. A tie moves the lower node.
                    If Ya >= Ys And Ys >= Yb Then
                        Y1 = Ya - Ys
                        Y2 = Ys - Yb
                        If Y1 < Y2 Then
                            Pw(i, j).Y = Ys
                        Else
                            Pw(i, j + 1).Y = Ys
                        End If
                        Exit For
                    End If
                Next
            Next
            '----Define points for Ny_A()
            SubSetNyAmultWalls(MyN, Pw, DS, Ny_A, YelW, walls, nxW, nyW, P3)
            '---now define soiltype and FullflowNodes
            For i = 0 To nx
                ' Soil type and conductivity are assigned only at or below the surface. Nodes
                ' above it keep their defaults.
                For j = 0 To ny
                    Ys = Y_SurfaceGeneral(MyN, Pw(i, j).X, DS, P3)
                    If Pw(i, j).Y <= Ys Then
                        With Pw(i, j)
                            Dim mySoil As MODsoils.Soil = ModMain.SoilAt_XYZ(MyN, .X, .Y, DS, MyB, MySoils, tempUserCode, True, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                            Pw(i, j).SoilType = mySoil.SoilType
                            Pw(i, j).kx = mySoil.Kx
                            Pw(i, j).ky = mySoil.Kz
                            Pw(i, j).nPoisson = mySoil.v
                        End With
                    End If
                Next
            Next
            For i = 0 To nx
                For j = 0 To ny
                    ' Rows from the water table node down are active, and the rows above are dry.
                    If j >= Ny_A(i) Then
                        Pw(i, j).IsActive = True
                        Pw(i, j).IsAboveGWT = False
                    Else
                        Pw(i, j).IsActive = False
                        Pw(i, j).IsAboveGWT = True
                    End If
                Next
            Next

            ' If inserted points moved the wall column, nxW(i) is re-found by exact X match on row
            ' 0. It is left unchanged if no column matches.
            For i = 0 To walls
                'Check if nxW(i) is different from proper one (it happens when few Xshort has to be created)
                If Pw(nxW(i), 0).X <> DS.Staging(i).MyWall.X Then
                    For j = 0 To Pw.GetUpperBound(0)
                        If Pw(j, 0).X = DS.Staging(i).MyWall.X Then
                            nxW(i) = j
                            Exit For
                        End If
                    Next
                End If
            Next

        End Sub

        ''' <summary>
        ''' For each column, finds the first pair of rows around the water level (limited to the
        ''' surface). The nearer node is snapped onto that level and fixed at head Wo, and Ny_A
        ''' records its row. Columns with no such pair keep their previous Ny_A.
        ''' </summary>
        Public Shared Sub SubSetNyAmultWalls(ByRef MyN As Integer, ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Ny_A() As Integer, ByRef botWallLeft() As Double, ByRef nWalls As Integer, ByRef nxw() As Integer, ByRef nyw() As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim Wl, yw1, yw2 As Double
            Dim Ys, Wo, Y1, Y2 As Double
            Dim nxt, nyt, i, j As Integer
            nxt = Pw.GetUpperBound(0)
            nyt = Pw.GetUpperBound(1)
            For i = 0 To nxt
                For j = 0 To nyt - 1
                    yw1 = Pw(i, j).Y
                    yw2 = Pw(i, j + 1).Y
                    Wl = MODwater.Water_EL(MyN, Pw(i, j).X, DS, Nothing, Nothing)
                    Wo = Wl
                    Ys = Y_SurfaceGeneral(MyN, Pw(i, j).X, DS, P3)
                    ' Wl is limited to the surface, while the head stored stays Wo. Ponded water
                    ' above the surface therefore gives a node at the surface with H above Y.
                    Wl = Math.Min(Wl, Ys)
                    '
                    If yw1 >= Wl And Wl >= yw2 Then
                        Y1 = yw1 - Wl
                        Y2 = Wl - yw2
                        If j > 0 Then
                            ' When the upper node already sits on the surface and water lies below
                            ' it, the lower node is moved down to the water level rather than
                            ' disturbing the surface node.
                            If yw1 = Ys And Wo < yw1 Then
                                Pw(i, j + 1).Y = Wo
                                Pw(i, j + 1).DefinedHead = True
                                Pw(i, j + 1).H = Wo
                                Ny_A(i) = j + 1
                            Else
                                If Y1 < Y2 Then
                                    Pw(i, j).Y = Wl
                                    Pw(i, j).DefinedHead = True
                                    Pw(i, j).H = Wo
                                    Ny_A(i) = j
                                Else
                                    Pw(i, j + 1).Y = Wl
                                    Pw(i, j + 1).DefinedHead = True
                                    Pw(i, j + 1).H = Wo
                                    Ny_A(i) = j + 1
                                End If
                            End If
                        Else
                            If yw1 = Ys And Wo < yw1 Then
                                Pw(i, j + 1).Y = Wo
                                Pw(i, j + 1).DefinedHead = True
                                Pw(i, j + 1).H = Wo
                                Ny_A(i) = j + 1
                            ElseIf Math.Round(Y2, 3) = 0 Then
                                Pw(i, j + 1).Y = Wo
                                Pw(i, j + 1).DefinedHead = True
                                Pw(i, j + 1).H = Wo
                                Ny_A(i) = j + 1
                            Else
                                Pw(i, j).Y = Ys
                                Pw(i, j).DefinedHead = True
                                Pw(i, j).H = Wo
                                Ny_A(i) = j
                            End If
                        End If
                        Exit For
                    End If
                Next
            Next
            ' ADJUST NyA for walls
            For iw = 0 To nWalls
                ' nyw(iw) becomes the row at the wall column whose elevation matches the wall
                ' bottom to 3 decimals. It is left unchanged if none matches.
                For j = 0 To nyt
                    If Math.Round(Pw(nxw(iw), j).Y, 3) = Math.Round(botWallLeft(iw), 3) Then
                        nyw(iw) = j
                        Exit For
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Sets the full flow boundary conditions for the multiple walls at staging areas.
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="Pw"></param>
        ''' <param name="Ny_A"></param>
        ''' <param name="nxW"></param>
        ''' <param name="nyW"></param>
        ''' <param name="DS"></param>
        ''' <remarks></remarks>
        Public Shared Sub Set_FullFlowNodes_MultWALLS(MyN As Integer, ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef Ny_A() As Integer, ByRef nxW() As Integer, ByRef nyW() As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
            ' Gives interior nodes a starting head from Water_EL at their X. Row 0, the bottom row
            ' and the boundary columns are left for Set_DefaultFlowBoundaries.
            Dim i, j, nx, ny, nOfWalls As Integer
            Dim WL, WR, dWl As Double
            Dim Xp, Xo As Integer
            nx = Pw.GetUpperBound(0)
            ny = Pw.GetUpperBound(1)

            nOfWalls = DS.GetNumberOfWalls

            Xp = 1
            For iw = 0 To nOfWalls
                Xo = nxW(iw) - 1

                If DS.Staging(iw).S(MyN).AnyWallIsActive Then
                    For i = Xp To Xo
                        ' Rows start at the water table row but never above row 1.
                        For j = Math.Max(Ny_A(i), 1) To ny - 1
                            Pw(i, j).H = MODwater.Water_EL(MyN, Pw(i, j).X, DS, Nothing, Nothing)
                            Pw(i, j).Ho = Pw(i, j).H
                            MODwater.Set_StandardGWTboundary(Pw, i, j)
                        Next
                    Next

                    DS.Staging(iw).S(MyN).GetLeftRightWaterElev(WL, WR, DS.Staging(iw).MyWall.X)
                    ' Below an active wall's toe, heads at the two face columns run linearly from
                    ' WL to WR across the wall thickness. For example, WL 8, WR 3 and width 0.6
                    ' give a slope of −8.33 per unit, so H is 8 and 3.
                    dWl = (WR - WL) / (Pw(nxW(iw) + 1, nyW(iw)).X - Pw(nxW(iw), nyW(iw)).X)
                    For i = nxW(iw) To nxW(iw) + 1
                        For j = nyW(iw) + 1 To ny - 1
                            Pw(i, j).H = WL + dWl * (Pw(i, j).X - Pw(nxW(iw), nyW(iw)).X)
                            Pw(i, j).Ho = Pw(i, j).H
                            MODwater.Set_StandardGWTboundary(Pw, i, j)
                        Next
                    Next
                Else
                    ' With an inactive wall the face columns are treated as ordinary soil columns
                    ' and get Water_EL heads.
                    For i = Xp To Xo + 2
                        For j = Math.Max(Ny_A(i), 1) To ny - 1
                            Pw(i, j).H = MODwater.Water_EL(MyN, Pw(i, j).X, DS, Nothing, Nothing)
                            Pw(i, j).Ho = Pw(i, j).H
                            MODwater.Set_StandardGWTboundary(Pw, i, j)
                        Next
                    Next
                End If
                Xp = nxW(iw) + 1
            Next
            i = nOfWalls
            Xo = nxW(i) + 2
            ' The range after the last wall starts two columns past its left face, just right of
            ' its right face, and stops one column short of the right boundary.
            For i = Xo To Pw.GetUpperBound(0) - 1
                For j = Math.Max(Ny_A(i), 1) To ny - 1
                    Pw(i, j).H = MODwater.Water_EL(MyN, Pw(i, j).X, DS, Nothing, Nothing)
                    Pw(i, j).Ho = Pw(i, j).H
                    MODwater.Set_StandardGWTboundary(Pw, i, j)
                Next
            Next

        End Sub


        ''' <summary>
        ''' Sets closed wall faces, fixed-head left and right edges and a closed bottom. Wall faces
        ''' are set first, so a wall on a boundary column would be overwritten by the edge settings
        ''' below.
        ''' </summary>
        Public Shared Sub Set_DefaultFlowBoundaries_MultWALLS(MyN As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef nxW() As Integer, ByRef nyW() As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
            Dim i As Integer
            Dim ny As Integer
            Dim nx As Integer

            ny = Pw.GetUpperBound(1)
            nx = Pw.GetUpperBound(0)
            Dim WL, WR, Wo, WallX As Double
            WallX = DS.Staging(0).MyWall.X
            Dim walls As Integer
            walls = DS.GetNumberOfWalls
            Dim j, iLeft, iRight As Integer
            For iw = 0 To walls
                DS.Staging(iw).S(MyN).GetLeftRightWaterElev(WL, WR, DS.Staging(iw).MyWall.X)
                If DS.Staging(iw).S(MyN).AnyWallIsActive Then
                    iLeft = nxW(iw)
                    iRight = iLeft + 1
                    ' Face nodes from row 1 to just above the toe are closed to flow, with
                    ' starting heads WL on the left and WR on the right.
                    For j = 1 To nyW(iw) - 1
                        Pw(iLeft, j).ClosedFlow = True
                        Pw(iLeft, j).DefinedHead = False
                        Pw(iLeft, j).H = WL
                        Pw(iLeft, j).Ho = WL
                        MODwater.Set_StandardGWTboundary(Pw, iLeft, j, MODwater.GWTbcType.Perforated_Wall)

                        Pw(iRight, j).ClosedFlow = True
                        Pw(iRight, j).DefinedHead = False
                        Pw(iRight, j).H = WR
                        Pw(iRight, j).Ho = WR
                        MODwater.Set_StandardGWTboundary(Pw, iRight, j, MODwater.GWTbcType.Right_Waterpoint_BC)

                    Next
                    ' When nyW(iw) ≥ 1, j equals nyW(iw) after the loop, so the boundary call
                    ' below targets the toe node set here.
                    Pw(iLeft, nyW(iw)).ClosedFlow = True
                    Pw(iLeft, nyW(iw)).DefinedHead = False
                    Pw(iLeft, nyW(iw)).H = WL
                    Pw(iLeft, nyW(iw)).Ho = WL
                    MODwater.Set_StandardGWTboundary(Pw, iLeft, j, MODwater.GWTbcType.Middle_Perforated_Wall_Bottom)

                    j = nyW(iw)
                    Pw(iRight, j).ClosedFlow = True
                    Pw(iRight, j).DefinedHead = False
                    Pw(iRight, j).H = WR
                    Pw(iRight, j).Ho = WR
                    MODwater.Set_StandardGWTboundary(Pw, iRight, j, MODwater.GWTbcType.Middle_Right_BC)

                End If
            Next

            'fix the left boundary (left boundary)
            Wo = MODwater.Water_EL(MyN, Pw(0, 0).X, DS, Nothing, Nothing)
            ' Every row of column 0 is fixed at the head Water_EL gives at Xmin, including rows
            ' above the water table.
            For j = 0 To ny
                Pw(0, j).DefinedHead = True
                Pw(0, j).ClosedFlow = False
                Pw(0, j).Ho = Wo
                Pw(0, j).H = Wo
            Next
            'fix the right boundary (right boundary)
            WR = MODwater.Water_EL(MyN, Pw(nx, 0).X, DS, Nothing, Nothing)

            ' The right column is fixed from row 1 down. Row 0 of that column is not changed here.
            For j = 1 To ny - 1
                Pw(nx, j).ClosedFlow = False
                Pw(nx, j).DefinedHead = True

                Pw(nx, j).Ho = WR
                Pw(nx, j).H = WR
                MODwater.Set_StandardGWTboundary(Pw, nx, j, GWTbcType.Perforated_Wall)
            Next
            Pw(nx, ny).ClosedFlow = False
            Pw(nx, ny).DefinedHead = True
            Pw(nx, ny).Ho = WR
            Pw(nx, ny).H = WR

            MODwater.Set_StandardGWTboundary(Pw, nx, ny, GWTbcType.Outside_BC)

            'Do the same for the bottom of Pw
            For i = 1 To nx - 1
                ' Interior bottom nodes are closed, with head taken from Water_EL at their X. The
                ' corner nodes stay fixed head from the edge loops.
                Pw(i, ny).ClosedFlow = True
                Pw(i, ny).DefinedHead = False
                Pw(i, ny).Ho = MODwater.Water_EL(MyN, Pw(i, ny).X, DS, Nothing, Nothing)
                Pw(i, ny).H = Pw(i, ny).Ho
                MODwater.Set_StandardGWTboundary(Pw, i, ny, GWTbcType.Bottom)
            Next


        End Sub


        ''' <summary>
        ''' Sets the water pressures on the faces of multiple walls from the flow net.
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="Pw"></param>
        ''' <param name="MyU"></param>
        ''' <param name="MyI"></param>
        ''' <param name="DS"></param>
        ''' <remarks></remarks>
        Public Shared Sub U_Wall_FlowNet_MultWalls(MyN As Integer, ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim i, j, jjw As Integer
            Dim ja, jb As Integer
            Dim yChange As Integer
            Dim Xr, XL As Integer
            Dim Ya, Yb, YL, YR As Double
            Dim WaL, WaR, VERnoN As Double
            Dim ystep, YT As Double

            '----- set pressures in porewater blocks
            Dim closestJNodeForWall As Integer
            Dim ClosestJTW_THERE As Integer

            Dim YwLEFT, WL_tw, WR_tw As Double
            Dim CONVERSION As Double
            ' MyU 0 and 1 both give 1000. MyU ≥ 2 uses 1/ConvG.
            yChange = MyU
            CONVERSION = 1000
            If yChange = 1 Then
                CONVERSION = 1 / 0.001
            ElseIf yChange >= 2 Then
                CONVERSION = 1 / MyI.ConvG
            End If

            ja = Pw.GetUpperBound(0)
            jb = Pw.GetUpperBound(1)
            For walls As Integer = 0 To DS.GetNumberOfWalls
                With DS.Staging(walls).S(MyN)
                    'I adjusted DX to the proper one
                    Dim DX As Double = DS.GetWallSection(walls, P3).GetSectionWidth
                    ' XL and Xr are declared outside the wall loop. They are reset for each active
                    ' wall, and the ±0.25 searches run only when no exact match was found.
                    If .AnyWallIsActive Then
                        XL = 0
                        Xr = 0
                        closestJNodeForWall = 0
                        YL = .WallTopActive
                        YR = .WallBottomActive
                        VERnoN = YL - YR
                        Dim WallR As Double = DS.Staging(walls).MyWall.X
                        DS.Staging(walls).S(MyN).GetLeftRightWaterElev(WaL, WaR, WallR)
                        For i = 0 To ja
                            If Math.Round(Pw(i, 0).X, 4) = Math.Round(WallR, 4) Then
                                XL = i
                            End If
                            If Math.Round(Pw(i, 0).X, 4) = Math.Round(WallR + DX, 4) Then
                                Xr = i
                                Exit For
                            End If
                        Next
                        If XL = 0 Then
                            For i = 0 To ja
                                If Pw(i, 0).X >= WallR - 0.25 And Pw(i, 0).X <= WallR + 0.25 Then
                                    XL = i
                                    Exit For
                                End If
                            Next
                        End If
                        If Xr = 0 Then
                            For i = 0 To ja
                                If Pw(i, 0).X >= WallR + DX - 0.25 And Pw(i, 0).X <= WallR + DX + 0.25 Then
                                    Xr = i
                                    Exit For
                                End If
                            Next
                        End If

' First an exact match of the toe elevation to 2 decimals is tried. If it fails, the ±0.25 search
' sets a row and the GoTo retries the exact match once. Since the row is then non-zero, the
' fallback does not repeat.
check_yL:               For j = 0 To jb
                            If Math.Round(Pw(XL, j).Y, 2) = Math.Round(YR, 2) Then
                                closestJNodeForWall = j
                                Exit For
                            End If
                        Next
                        If closestJNodeForWall = 0 Then
                            For j = 0 To jb
                                If Pw(XL, j).Y >= YR - 0.25 And Pw(XL, j).Y <= YR + 0.25 Then
                                    closestJNodeForWall = j
                                    GoTo check_yL
                                End If
                            Next
                        End If

                        For j = 0 To closestJNodeForWall - 1
                            If Pw(XL, j).IsActive And Pw(XL, j + 1).IsActive Then
                                Ya = Pw(XL, j).Y
                                Yb = Pw(XL, j + 1).Y
                                ' Pressure is interpolated linearly in elevation between two
                                ' active nodes, assigning each result point that lies between Ya
                                ' and Yb.
                                ystep = (Pw(XL, j + 1).u - Pw(XL, j).u) / (Yb - Ya)
                                YT = Pw(XL, j).u
                                ' ClosestJTW_THERE lets the scan resume near the last result point
                                ' instead of from the top. It is set to 0 only before the
                                ' right-face pass, so a later wall's left pass resumes where the
                                ' previous wall's right pass stopped.
                                For jjw = ClosestJTW_THERE To DS.Staging(walls).Wres.Nd
                                    If DS.Staging(walls).Wres.RES.EL(jjw) <= Ya And DS.Staging(walls).Wres.RES.EL(jjw) >= Yb Then
                                        DS.Staging(walls).Wres.WpresL(jjw, MyN) = YT + ystep * (DS.Staging(walls).Wres.RES.EL(jjw) - Ya)
                                    End If
                                    If DS.Staging(walls).Wres.RES.EL(jjw) < Yb Then
                                        ClosestJTW_THERE = Math.Max(0, jjw - 1)
                                        Exit For
                                    End If
                                Next
                                If j + 1 = closestJNodeForWall Then
                                    ' The last result point takes the toe node's pressure
                                    ' directly.
                                    DS.Staging(walls).Wres.WpresL(DS.Staging(walls).Wres.Nd, MyN) = Pw(XL, j + 1).u
                                End If
                            Else
                                ' Segments with a dry node give zero pressure.
                                For jjw = ClosestJTW_THERE To DS.Staging(walls).Wres.Nd
                                    If DS.Staging(walls).Wres.RES.EL(jjw) <= Ya And DS.Staging(walls).Wres.RES.EL(jjw) >= Yb Then
                                        DS.Staging(walls).Wres.WpresL(jjw, MyN) = 0
                                    End If
                                    If DS.Staging(walls).Wres.RES.EL(jjw) < Yb Then
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                        YwLEFT = .SurfaceL(.SurfaceL.GetUpperBound(0)).Y
                        ' Water ponded above the left ground gives hydrostatic pressure
                        ' ConvG·g·(WL − EL), never negative. For example, ConvG 1, g 9.81, WL 10
                        ' and EL 7 give 29.43.
                        If WaL > YwLEFT Then
                            WL_tw = WaL
                            For jjw = 0 To DS.Staging(walls).Wres.Nd
                                If DS.Staging(walls).Wres.RES.EL(jjw) < YwLEFT Then
                                    Exit For
                                End If
                                DS.Staging(walls).Wres.WpresL(jjw, MyN) = Math.Max(MyI.ConvG * DS.Staging(0).Water.g * (WL_tw - DS.Staging(walls).Wres.RES.EL(jjw)), 0)
                            Next
                        End If
                    End If

                    ' The right-face pass sits outside the active-wall check and reuses the toe
                    ' row found on the left face column.
                    ClosestJTW_THERE = 0
                    For j = 0 To closestJNodeForWall - 1

                        Ya = Pw(Xr, j).Y
                        Yb = Pw(Xr, j + 1).Y

                        If Pw(Xr, j).IsActive And Pw(Xr, j + 1).IsActive Then
                            ystep = (Pw(Xr, j + 1).u - Pw(Xr, j).u) / (Yb - Ya)
                            YT = Pw(Xr, j).u
                            For jjw = ClosestJTW_THERE To DS.Staging(walls).Wres.Nd
                                If DS.Staging(walls).Wres.RES.EL(jjw) <= Ya And DS.Staging(walls).Wres.RES.EL(jjw) >= Yb Then
                                    DS.Staging(walls).Wres.WpresR(jjw, MyN) = YT + ystep * (DS.Staging(walls).Wres.RES.EL(jjw) - Ya)
                                End If
                                If DS.Staging(walls).Wres.RES.EL(jjw) < Yb Then Exit For
                            Next
                            If j + 1 = closestJNodeForWall Then
                                DS.Staging(walls).Wres.WpresR(DS.Staging(walls).Wres.Nd, MyN) = Pw(Xr, j + 1).u
                            End If
                        Else
                            For jjw = ClosestJTW_THERE To DS.Staging(walls).Wres.Nd
                                If DS.Staging(walls).Wres.RES.EL(jjw) <= Ya And DS.Staging(walls).Wres.RES.EL(jjw) >= Yb Then
                                    DS.Staging(walls).Wres.WpresR(jjw, MyN) = 0
                                End If
                                If DS.Staging(walls).Wres.RES.EL(jjw) < Yb And ClosestJTW_THERE = 0 Then
                                    ClosestJTW_THERE = Math.Max(0, jjw - 1)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    If WaR > .SurfaceR(0).Y Then
                        WR_tw = WaR
                        For jjw = 0 To DS.Staging(walls).Wres.Nd
                            If DS.Staging(walls).Wres.RES.EL(jjw) < .SurfaceR(0).Y Then
                                Exit For
                            End If
                            ' Right-side ponded pressure is g·(WR − EL) divided by CONVERSION,
                            ' never negative.
                            DS.Staging(walls).Wres.WpresR(jjw, MyN) = Math.Max(DS.Staging(0).Water.g * (WR_tw - DS.Staging(walls).Wres.RES.EL(jjw)) / CONVERSION, 0)
                        Next
                    End If
                    '------------

                    If .Water.UseLining Then
                        Dim LAYERL As Double = .SurfaceL(.SurfaceL.GetUpperBound(0)).Y
                        Dim LAYERR As Double = .SurfaceR(0).Y
                        Dim xright As Double = DS.Staging(walls).Wres.RES.X
                        Dim XLeft As Double = .SurfaceR(walls).X

                        ' With lining, pressures above the plugged layer's level are zeroed on
                        ' that side.
                        If .WaterIsPluggedLeft Then
                            For jjw = 0 To DS.Staging(walls).Wres.Nd
                                'Set pressures to zero above the plugged layer
                                If DS.Staging(walls).Wres.RES.EL(jjw) > LAYERL Then
                                    DS.Staging(walls).Wres.WpresL(jjw, MyN) = 0
                                End If
                            Next
                        End If
                        If .WaterIsPluggedRight Then
                            For jjw = 0 To DS.Staging(walls).Wres.Nd
                                'Set pressures to zero above the plugged layer
                                If DS.Staging(walls).Wres.RES.EL(jjw) > LAYERR Then
                                    DS.Staging(walls).Wres.WpresR(jjw, MyN) = 0
                                End If
                            Next
                        End If
                    End If
                End With
            Next

        End Sub


        ''' <summary>
        ''' Calculates the water flows for the multiple walls with referencing.
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="PW"></param>
        ''' <param name="Ny_A"></param>
        ''' <param name="nxW"></param>
        ''' <param name="DS"></param>
        ''' <remarks></remarks>
        Public Shared Sub CalculateWaterFlowsMultWalls(ByRef MyN As Integer, ByRef PW(,) As MODwater.GroundWaterPoint, ByRef Ny_A() As Integer, ByRef nxW() As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
            ' Flow is summed per region: left of wall 0, between each pair of walls, and right of
            ' the last wall. Each region's result is multiplied by 3600.
            Dim i, nx As Integer

            Dim Q As Double

            Dim PjLeft() As Double
            Dim PjRight() As Double

            Dim walls As Integer
            walls = DS.GetNumberOfWalls

            ReDim PjLeft(walls), PjRight(walls)


            nx = PW.GetUpperBound(0)

            PjLeft(0) = MODwater.FlowQuantity(PW, 0, nxW(0), Ny_A)
            PjLeft(0) *= 3600

            For i = 0 To walls - 1
                PjRight(i) = MODwater.FlowQuantity(PW, nxW(i) + 1, nxW(i + 1), Ny_A)
                PjRight(i) *= 3600
            Next
            'Wall
            PjRight(walls) = MODwater.FlowQuantity(PW, nxW(walls) + 1, nx, Ny_A)
            PjRight(walls) *= 3600
            ' Each wall's left flow is the previous wall's right flow, so a region between two
            ' walls counts towards both.
            For i = 1 To walls
                PjLeft(i) = PjRight(i - 1)
            Next

            For i = 0 To walls
                ' Negative region flows are dropped before summing. For example, a left flow of
                ' 2.0 and a right flow of −0.5 give Q = 2.0.
                Q = Math.Max(PjLeft(i), 0) + Math.Max(PjRight(i), 0)
                DS.Staging(i).S(MyN).QwaterFlow = Q
            Next


        End Sub


        ''' <summary>
        ''' Calculates ground water and soil stresses and factors of safety.
        ''' </summary>
        ''' <param name="GP"></param>
        ''' <param name="MyN"></param>
        ''' <param name="MyB"></param>
        ''' <param name="MyU"></param>
        ''' <param name="MySoils"></param>
        ''' <param name="DS"></param>
        ''' <param name="tempUserCode"></param>
        ''' <param name="P3"></param>
        ''' <param name="StageTransient"></param>
        ''' <remarks></remarks>
        Public Shared Sub Calculate_GWT_SoilStresses_MultWALLS(ByRef GP(,) As MODwater.GroundWaterPoint, ByVal MyN As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef StageTransient As MOD_StageClass.Stage)
            Dim nx As Integer
            Dim ny As Integer
            nx = GP.GetUpperBound(0)
            ny = GP.GetUpperBound(1)
            Dim i, j As Integer
            Dim Xp, YP, YelW As Double
            For i = 0 To nx
                For j = 0 To ny
                    Xp = GP(i, j).X
                    YP = GP(i, j).Y
                    ' The water level is taken at each node's X, including StageTransient.
                    YelW = MODwater.Water_EL(MyN, GP(i, j).X, DS, Nothing, StageTransient)
                    With GP(i, j)
                        .SVT = SVE(P3.Slabs, MyN, Xp, YP, YelW, 0, MyB, True, MyU, MySoils, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)
                    End With
                    ' Effective stress is total stress minus pore pressure. For example, SVT 180
                    ' and u 60 give SVE 120 and FS 3.
                    GP(i, j).SVE = GP(i, j).SVT - GP(i, j).u
                    ' With u ≤ 0, FS keeps whatever value it had before.
                    If GP(i, j).u > 0 Then
                        GP(i, j).FS = GP(i, j).SVT / GP(i, j).u
                    End If

                Next
            Next
        End Sub


        ''' <summary>
        ''' Calculates the velocity field for the grid of points, including anisotropic soil properties.
        ''' </summary>
        ''' <param name="Pw">The node matrix.</param>
        ''' <remarks>
        ''' Upgraded for anisotropy:
        ''' - Uses ky (vertical conductivity) for the vertical velocity.
        ''' - If ky ≤ 0, defaults to kx.
        ''' </remarks>
        Public Shared Sub CalculateVelocityField(ByRef Pw(,) As MODwater.GroundWaterPoint)
            ' ------------------------------------------------------
            ' 0) Ensure ky is initialized (won’t override a real custom value)
            ' ------------------------------------------------------
            EnsureKyIsInitialized(Pw, Double.NaN, 0)

            ' Darcy velocities from head gradients. Central differences are used when both
            ' neighbours are active and open; otherwise a one-sided difference is used, forward
            ' first, then backward.
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)

            ' ------------------------------------------------------
            ' 1) Reset all velocities to zero, and backfill ky where invalid
            ' ------------------------------------------------------
            For i As Integer = 0 To nx
                For j As Integer = 0 To ny
                    Pw(i, j).Vx = 0
                    Pw(i, j).Vy = 0
                    If Pw(i, j).ky <= 0 Then
                        Pw(i, j).ky = Pw(i, j).kx
                    End If
                Next
            Next

            ' ------------------------------------------------------
            ' 2) Compute gradients & velocities only where we're active
            '    and where neither this node nor its neighbor is closed
            ' ------------------------------------------------------
            For i As Integer = 0 To nx
                For j As Integer = 0 To ny

                    If Not Pw(i, j).IsActive Then Continue For

                    Dim dHdx As Double = 0
                    Dim dHdy As Double = 0

                    '— Horizontal head gradient —
                    If (i > 0) AndAlso (i < nx) _
                   AndAlso Pw(i - 1, j).IsActive AndAlso Pw(i + 1, j).IsActive _
                   AndAlso Not Pw(i - 1, j).ClosedFlow AndAlso Not Pw(i + 1, j).ClosedFlow Then

                        ' dx spans two cells, so H is compared between i−1 and i+1. The 1e-20 test
                        ' keeps coincident nodes from dividing by zero.
                        Dim dx As Double = Pw(i + 1, j).X - Pw(i - 1, j).X
                        If Math.Abs(dx) > 1.0E-20 Then
                            dHdx = (Pw(i + 1, j).H - Pw(i - 1, j).H) / dx
                        Else
                            dHdx = 0
                        End If

                    Else
                        ' one-sided right
                        If (i < nx) _
                       AndAlso Pw(i + 1, j).IsActive _
                       AndAlso Not Pw(i + 1, j).ClosedFlow Then

                            Dim dxRight As Double = Pw(i + 1, j).X - Pw(i, j).X
                            If Math.Abs(dxRight) > 1.0E-20 Then
                                dHdx = (Pw(i + 1, j).H - Pw(i, j).H) / dxRight
                            End If
                        End If
                        ' one-sided left if right-side didn’t work
                        If dHdx = 0 AndAlso i > 0 _
                       AndAlso Pw(i - 1, j).IsActive _
                       AndAlso Not Pw(i - 1, j).ClosedFlow Then

                            ' The backward difference is also tried when the forward gradient was
                            ' exactly zero.
                            Dim dxLeft As Double = Pw(i, j).X - Pw(i - 1, j).X
                            If Math.Abs(dxLeft) > 1.0E-20 Then
                                dHdx = (Pw(i, j).H - Pw(i - 1, j).H) / dxLeft
                            End If
                        End If
                    End If

                    ' — Vertical head gradient —
                    If (j > 0) AndAlso (j < ny) _
                   AndAlso Pw(i, j - 1).IsActive AndAlso Pw(i, j + 1).IsActive _
                   AndAlso Not Pw(i, j - 1).ClosedFlow AndAlso Not Pw(i, j + 1).ClosedFlow Then

                        ' Because Y falls as j rises, dy is negative. dHdy is therefore the
                        ' gradient with respect to elevation, and a positive vy points upward.
                        Dim dy As Double = Pw(i, j + 1).Y - Pw(i, j - 1).Y
                        If Math.Abs(dy) > 1.0E-20 Then
                            dHdy = (Pw(i, j + 1).H - Pw(i, j - 1).H) / dy
                        Else
                            dHdy = 0
                        End If

                    Else
                        ' one‐sided downward
                        If (j < ny) _
                       AndAlso Pw(i, j + 1).IsActive _
                       AndAlso Not Pw(i, j + 1).ClosedFlow Then

                            Dim dyDown As Double = Pw(i, j + 1).Y - Pw(i, j).Y
                            If Math.Abs(dyDown) > 1.0E-20 Then
                                dHdy = (Pw(i, j + 1).H - Pw(i, j).H) / dyDown
                            End If
                        End If
                        ' one‐sided upward if downward didn’t work
                        If dHdy = 0 AndAlso j > 0 _
                       AndAlso Pw(i, j - 1).IsActive _
                       AndAlso Not Pw(i, j - 1).ClosedFlow Then

                            Dim dyUp As Double = Pw(i, j).Y - Pw(i, j - 1).Y
                            If Math.Abs(dyUp) > 1.0E-20 Then
                                dHdy = (Pw(i, j).H - Pw(i, j - 1).H) / dyUp
                            End If
                        End If
                    End If

                    ' — Darcy velocity —
                    Dim vx As Double = -Pw(i, j).kx * dHdx
                    ' Horizontal velocity uses kx and vertical uses ky, which was filled from kx
                    ' where it was not positive.
                    Dim vy As Double = -Pw(i, j).ky * dHdy

                    ' —— Now null out either component if the face between i and the neighbor is closed ——

                    ' X–direction faces
                    If (i > 0 AndAlso Pw(i - 1, j).ClosedFlow) _
                  OrElse (i < nx AndAlso Pw(i + 1, j).ClosedFlow) Then
                        ' A closed neighbour on either side zeroes that component, even when the
                        ' gradient came from the open side.
                        vx = 0
                    End If

                    ' Y–direction faces
                    If (j > 0 AndAlso Pw(i, j - 1).ClosedFlow) _
                  OrElse (j < ny AndAlso Pw(i, j + 1).ClosedFlow) Then
                        vy = 0
                    End If

                    ' finally, if THIS node itself is closed, kill both:
                    If Pw(i, j).ClosedFlow Then
                        vx = 0 : vy = 0
                    End If

                    Pw(i, j).Vx = vx
                    Pw(i, j).Vy = vy

                Next
            Next

        End Sub

        ''' <summary>
        ''' Ensures that every node in the GroundWaterPoint grid Pw
        ''' has a valid vertical conductivity ky, defaulting to kx when
        ''' it’s NaN or nonexistent.  Optionally clamps to a minimum.
        ''' </summary>
        ''' <param name="Pw">The grid of GroundWaterPoint objects</param>
        ''' <param name="defaultIfMissing">
        ''' Value to assign if ky is NaN or ≤ 0.  If omitted (NaN),
        ''' it uses pw.kx as the default.
        ''' </param>
        ''' <param name="minKy">
        ''' Optional floor on ky; after default-substitution, if ky &lt; minKy,
        ''' ky = minKy.  Pass ≤ 0 to disable clamping.
        ''' </param>
        Public Shared Sub EnsureKyIsInitialized(ByRef Pw(,) As MODwater.GroundWaterPoint,
                                   Optional ByVal defaultIfMissing As Double = Double.NaN,
                                   Optional ByVal minKy As Double = 0)

            ' ky that is NaN or ≤ 0 takes defaultIfMissing, or the node's kx when that is NaN. A
            ' ky that is still NaN after the fallback passes the floor test unchanged.
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim i As Integer
            Dim j As Integer

            For i = 0 To nx
                For j = 0 To ny
                    Dim kyTest As Double = Pw(i, j).ky

                    ' 1) If ky is “missing” (NaN or ≤ 0), overwrite it:
                    If Double.IsNaN(kyTest) OrElse kyTest <= 0 Then
                        If Not Double.IsNaN(defaultIfMissing) Then
                            ' Use the global default if provided
                            kyTest = defaultIfMissing
                        Else
                            ' Otherwise fall back to the node’s own kx
                            kyTest = Pw(i, j).kx
                        End If
                    End If

                    ' 2) Optionally clamp to a floor:
                    If kyTest < minKy Then
                        kyTest = minKy
                    End If

                    ' Finally, store it back on the point:
                    Pw(i, j).ky = kyTest
                Next
            Next
        End Sub

        ''' <summary>
        ''' One point per column at the water table node, at the higher of its elevation and head,
        ''' so ponded water shows above the ground. Every Ny_A(i) must be a valid row.
        ''' </summary>
        Public Shared Function SetTransientWaterSurface(ByRef pw(,) As MODwater.GroundWaterPoint, ByRef Ny_A() As Integer) As ModBorings.SurfaceLine
            Dim XYpoints As New List(Of ModMain.Dpoint)
            Dim SLw As ModBorings.SurfaceLine

            Dim Np As Integer
            Dim i As Integer
            Dim Ys As Double

            For i = 0 To pw.GetUpperBound(0)
                Ys = Math.Max(pw(i, Ny_A(i)).Y, pw(i, Ny_A(i)).H)
                XYpoints.Add(New ModMain.Dpoint With {.X = pw(i, Ny_A(i)).X, .Y = Ys})
            Next

            SLw = New ModBorings.SurfaceLine
            Np = XYpoints.Count - 1
            ReDim SLw.PT(Np)
            For i = 0 To Np
                SLw.PT(i) = New ModMain.Dpoint With {.X = XYpoints(i).X, .Y = XYpoints(i).Y}
            Next
            Return SLw
        End Function

        ''' <summary>
        ''' Sets the initial conditions for a (possible) transient condition. User setting can change these conditions afterwards
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="Pw"></param>
        ''' <param name="nxW"></param>
        ''' <param name="nyW"></param>
        ''' <param name="Ny_A"></param>
        ''' <param name="DS"></param>
        ''' <remarks></remarks>
        Public Shared Sub SetMovableIntitialGridPoints(ByRef MyN As Integer, ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef nxW() As Integer, ByRef nyW() As Integer, ByRef Ny_A() As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
            ' Marks water table nodes that may drop during a transient run. A custom surface marks
            ' none.
            Dim Wo, Wb, Wc As Double
            Dim nxC, nWalls, ny As Integer
            Dim i As Integer
            Dim ws As MODwater.GroundWaterStageData
            nWalls = DS.GetNumberOfWalls
            ws = DS.Staging(0).S(MyN).Water
            ' ny here holds the last column index, not the last row.
            ny = Pw.GetUpperBound(0)
            If nWalls = 0 Then
                If ws.UseCustomSurface Then
                Else
                    ' With one wall, equal water levels on both sides leave every node fixed. A
                    ' higher Z frees columns 1 to nxW(0) on the retained side. Otherwise the free
                    ' columns run from the right face to the second-last column.
                    If ws.Z = ws.Zexc Then
                        Exit Sub
                    ElseIf ws.Z > ws.Zexc Then
                        For i = 1 To nxW(0)
                            ' A negative Ny_A marks a column with no water table node; it is
                            ' skipped.
                            If Ny_A(i) >= 0 Then
                                Pw(i, Ny_A(i)).FreeToMove = True
                            End If
                        Next
                    Else
                        For i = nxW(0) + 1 To ny - 1
                            If Ny_A(i) >= 0 Then
                                Pw(i, Ny_A(i)).FreeToMove = True
                            End If
                        Next
                    End If
                End If
            Else
                Wo = Pw(0, Ny_A(0)).Ho
                nxC = (nxW(nWalls) + nxW(nWalls - 1)) / 2
                Wb = Pw(ny, Ny_A(ny)).Ho
                Wc = Pw(nxC, Ny_A(nxC)).Ho
                If ws.UseCustomSurface Then

                Else
                    ' When the centre head is below both outer heads, the outer ranges on both
                    ' sides are freed.
                    If Wc < Wb And Wc < Wo Then
                        For i = 1 To nxW(0)
                            If Ny_A(i) >= 0 Then
                                Pw(i, Ny_A(i)).FreeToMove = True
                            End If
                        Next
                        For i = nxW(nWalls) + 1 To ny - 1
                            If Ny_A(i) >= 0 Then
                                Pw(i, Ny_A(i)).FreeToMove = True
                            End If
                        Next
                    ElseIf Wb < Wc And Wc < Wo Then
                        For i = 1 To nxW(nWalls - 1)
                            If Ny_A(i) >= 0 Then
                                Pw(i, Ny_A(i)).FreeToMove = True
                            End If
                        Next
                    ElseIf Wo < Wc And Wc < Wb Then
                        For i = ny - 1 To nxW(1) + 1 Step -1
                            If Ny_A(i) >= 0 Then
                                Pw(i, Ny_A(i)).FreeToMove = True
                            End If
                        Next
                    Else
                    End If
                End If


            End If

        End Sub

        ''' <summary>
        ''' This resets every node's transient fields first, then takes storage and porosity from
        ''' the soil for active nodes only. Inactive nodes keep the values that
        ''' InitializeTransientFields gives them.
        ''' </summary>
        Private Shared Sub InitializeTransientFields(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyN As Integer, ByRef gw As Double)
            '----------------------------------------
            ' Initialize all transient-specific parameters for each node,
            ' plus specific storage and porosity from the soil at the node.
            ' This must be done before the very first implicit solve in this stage.
            '----------------------------------------
            Dim nxP As Integer = Pw.GetUpperBound(0)
            Dim nyP As Integer = Pw.GetUpperBound(1)
            ' A fresh, reset soil code is used, so the caller's user code does not affect the soil
            ' lookup here.
            Dim tempUserCode As New MOD_SoilCodes.General_SoilCode
            MOD_SoilCodes.Reset_SoilCode(tempUserCode)
            For i As Integer = 0 To nxP
                For j As Integer = 0 To nyP
                    Pw(i, j).InitializeTransientFields(True)
                    If Pw(i, j).IsActive Then
                        Dim mySoil As MODsoils.Soil = DS.SoilAt_XYZ_DS(MyN, Pw(i, j).X, Pw(i, j).Y, MySoils, tempUserCode, False, False, False, P3.Slabs, P3.Borings, P3)
                        If mySoil IsNot Nothing Then
                            Pw(i, j).SpecificStorage = GetSpecificStorageFromSoil(mySoil, gw)
                            Pw(i, j).Porosity = GetPorosityFromSoil(mySoil)
                        End If
                    End If
                Next
            Next

        End Sub

        ''' <summary>
        ''' Sets heads from the stage's pore pressure as H = u/g + Y. For example, u 49.05 with g
        ''' 9.81 adds 5.0 to the node elevation. Only active nodes without a fixed head are changed.
        ''' </summary>
        Private Shared Sub InitializeWaterHeadsFromPreviousStage(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef MySoils As List(Of MODsoils.Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef TransientMode As Integer)
            '----------------------------------------
            ' Initialize every node’s water head (and pressure) from end of previous stage
            '----------------------------------------
            Dim g, Yel As Double
            g = DS.Water(0).g
            ' In unit system 1, g is scaled by 0.001 before the division.
            If DS.ProjectInfo.UnitSystem = 1 Then
                g = g * 0.001
            End If
            Yel = DS.MyWall(0).Y
            Select Case TransientMode
                Case 1 ' Natural Seep
                    ' Any exception ends the loop silently. Nodes not yet reached keep their
                    ' previous heads.
                    Try
                        For i As Integer = 0 To Pw.GetUpperBound(0)
                            For j As Integer = 0 To Pw.GetUpperBound(1)
                                If Pw(i, j).IsActive And Pw(i, j).DefinedHead = False Then
                                    Pw(i, j).u = MODwater.Water_UatXYZ(MyN, DS, Pw(i, j).X, Pw(i, j).Y, Yel, DS.ProjectInfo)
                                    Pw(i, j).H = Pw(i, j).u / g + Pw(i, j).Y
                                    Pw(i, j).Ho = Pw(i, j).H
                                End If
                            Next
                        Next
                    Catch ex As Exception
                    End Try
                Case 2 ' Water Charged (lining permanently enabled) i.e. a reservoir
                    Try
                        For i As Integer = 0 To Pw.GetUpperBound(0)
                            For j As Integer = 0 To Pw.GetUpperBound(1)
                                If Pw(i, j).IsActive And Pw(i, j).DefinedHead = False Then
                                    ' Mode 2 resets only soil type 1 nodes. Other soils keep the
                                    ' heads they already had.
                                    If Pw(i, j).SoilType = 1 Then
                                        Pw(i, j).u = MODwater.Water_UatXYZ(MyN, DS, Pw(i, j).X, Pw(i, j).Y, Yel, DS.ProjectInfo)
                                        Pw(i, j).H = Pw(i, j).u / g + Pw(i, j).Y
                                        Pw(i, j).Ho = Pw(i, j).H
                                    End If
                                End If
                            Next
                        Next
                    Catch ex As Exception
                    End Try
            End Select
        End Sub

        ''' <summary>
        ''' Only the last column, the right boundary, is examined. Active nodes there whose
        ''' elevation is above the column's water table node and whose pressure head exceeds pTol
        ''' become fixed heads equal to their elevation. For example, Y 3.0 and H 3.2 give H 3.0.
        ''' </summary>
        Private Shared Sub PromoteSeepageFace_PostSolve_NyA(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef Ny_A() As Integer, Optional pTol As Double = 0.0001)
            ' PURPOSE (done once after the nonlinear solve and BEFORE the boundary-condition update):
            '   If a node of the right boundary column lies above the water table node and has positive
            '   pressure head, it is promoted to DefinedHead with the head equal to its elevation.

            Dim nxt As Integer = Pw.GetUpperBound(0)
            Dim nyt As Integer = Pw.GetUpperBound(1)
            Dim i As Integer = nxt
            If i < 0 OrElse Ny_A Is Nothing OrElse Ny_A.Length <= i Then Exit Sub
            If Ny_A(i) < 0 OrElse Ny_A(i) > nyt Then Exit Sub

            ' Rows are numbered from the top, so nodes above the water table node have smaller j
            ' and higher Y.
            Dim ysurf As Double = Pw(i, Ny_A(i)).Y ' surface EL at right toe

            For j As Integer = 0 To nyt
                If Pw(i, j).IsActive Then
                    If Pw(i, j).Y > ysurf Then
                        ' check pressure head for this node only
                        Dim v As Double = Pw(i, j).H - Pw(i, j).Y
                        If v > pTol Then
                            Pw(i, j).DefinedHead = True ' promote to Dirichlet
                            Pw(i, j).H = Pw(i, j).Y ' on the surface head
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' This keeps the existing credit values when the column count changes. The first min(old,
        ''' new) entries are copied and new entries start at 0.
        ''' </summary>
        Private Shared Sub EnsurePersistentZCredit(ByRef Pw(,) As MODwater.GroundWaterPoint)
            Dim i As Integer = Pw.GetUpperBound(0)

            If zCredit Is Nothing Then
                ReDim zCredit(i)
            ElseIf zCredit.Length <> i + 1 Then
                Dim old = zCredit
                ReDim zCredit(i)
                Dim n = Math.Min(old.Length, zCredit.Length)
                For m = 0 To n - 1 : zCredit(m) = old(m) : Next
                For m = n To i : zCredit(m) = 0 : Next
            End If
        End Sub

        ''' <summary>
        ''' Stick–slip update for the water table:
        ''' Moves the water table node down one row only when the accumulated vertical flow credit
        ''' reaches 3/4 of the local grid spacing.
        ''' </summary>
        ''' <param name="Pw"></param>
        ''' <param name="Ny_A"></param>
        ''' <param name="dt"></param>
        ''' <param name="allowUpward"></param>
        ''' <returns>The number of columns whose water table node moved.</returns>
        Private Shared Function UpdateWaterTableStickSlip(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef Ny_A() As Integer, ByVal dt As Double, Optional allowUpward As Boolean = False) As Integer
            ' Stick-slip water table step. Only downward drainage through the interface below the
            ' water table node builds a per-column credit in zCredit. For example, Zmean 0.5, ky
            ' 1e-5 above and 1e-6 below gives a harmonic Kinterface of 1.82e-6. A head drop of 0.1
            ' gives dHdz 0.2 and Qvert 3.64e-7. With porosity 0.35 and residual 0.05, Ss is 0.30,
            ' so dt 5 s adds about 6.1e-6 of credit. The node flips once the credit reaches 0.375,
            ' after roughly 62,000 such steps.
            Dim nxt As Integer = Pw.GetUpperBound(0)
            Dim nyt As Integer = Pw.GetUpperBound(1)
            If zCredit Is Nothing OrElse zCredit.Length <> nxt + 1 Then EnsurePersistentZCredit(Pw)

            Dim moves As Integer = 0
            Dim i As Integer
            For i = 0 To nxt
                If Ny_A Is Nothing OrElse i >= Ny_A.Length Then Exit For
                Dim j As Integer = Ny_A(i)
                ' The water table node needs a row beneath it, so columns whose water table node
                ' is the bottom row, or whose index is negative, never move.
                If j < 0 OrElse j >= nyt Then Continue For
                ' Must be a row boundary: current row j and below row j+1 both active
                If Not Pw(i, j).IsActive OrElse Not Pw(i, j + 1).IsActive Then Continue For
                ' move must be enabled for this column
                If Not Pw(i, j).FreeToMove Then Continue For
                Dim Zmean As Double
                Dim Kinterface As Double
                Dim Qvert As Double

                Dim Ss As Double
                Dim dHdz As Double

                'Zmean
                Zmean = Math.Abs(Pw(i, j + 1).Y - Pw(i, j).Y)
                ' Coincident rows, for example after a snap to a layer or surface, would give a
                ' zero spacing. The value 1.0 keeps dHdz and the threshold finite in that case.
                If Zmean <= 0 Then Zmean = 1.0#

                'Kinterface
                Dim Ka As Double = Math.Max(Pw(i, j).ky, 0.000000000001)
                Dim Kb As Double = Math.Max(Pw(i, j + 1).ky, 0.000000000001)
                ' The harmonic mean is dominated by the smaller conductivity, so a
                ' low-permeability layer under the water table node throttles the credit rate. The
                ' 1e-12 floors keep the division defined when ky is 0.
                Kinterface = 2.0# * Ka * Kb / (Ka + Kb)

                'dHdz
                dHdz = (Pw(i, j).H - Pw(i, j + 1).H) / Zmean

                'Qvert
                Qvert = Kinterface * dHdz
                ' Upward flow is clipped to zero. In this routine the credit only grows through
                ' drainage and only shrinks through a flip. Elsewhere it is restored on rollback
                ' and halved on an over-large water table jump.
                If Qvert < 0 Then Qvert = 0.0# 'drainage only

                'Ss
                Dim ptR As Double = Math.Max(Pw(i, j).Porosity, 0.0#)
                Dim wrR As Double = Math.Max(Pw(i, j).WaterContentResidual, 0.0#)
                ' The 0.05 floor on drainable porosity caps how fast credit can build. Even a node
                ' with porosity 0 behaves as if 5% of its volume drains.
                Ss = Math.Max(ptR - wrR, 0.05)

                zCredit(i) += Qvert * dt / Math.Max(Ss, 1.0E-09)

                ' The cap of 2 × Zmean stops one long step from banking an unlimited drop. Because
                ' only one flip happens per call, up to 1.25 × Zmean can remain after a flip.
                Dim cap As Double = 2.0# * Zmean
                If zCredit(i) > cap Then zCredit(i) = cap

                ' The flip threshold is 0.75 of the row spacing. At most one row moves per column
                ' per call, and any credit above the threshold is kept for the next call.
                If zCredit(i) >= 0.75 * Zmean Then
                    ' WT node flips
                    ' everything above WT surface becomes void until water reaches it
                    Pw(i, j).DefinedHead = False : Pw(i, j).FreeToMove = False
                    Pw(i, j).IsActive = False
                    Pw(i, j).IsAboveGWT = True
                    ' The node beneath becomes the new water table node. It is pinned to head
                    ' equal to its own elevation and stays free to move, so the next call
                    ' continues from this column.
                    Ny_A(i) = j + 1
                    ' the node beneath becomes the new water table node
                    Pw(i, j + 1).DefinedHead = True : Pw(i, j + 1).FreeToMove = True
                    Pw(i, j + 1).H = Pw(i, j + 1).Y
                    Pw(i, j + 1).IsActive = True

                    ' hold remainder
                    zCredit(i) -= 0.75 * Zmean
                    If zCredit(i) < 0 Then zCredit(i) = 0
                    moves += 1
                End If
            Next
            Return moves
        End Function

        '===============RUN AFTER: UpdateWaterTableStickSlip(...)============
        Private Shared Sub PostStepWTNodeHygiene(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef Ny_A() As Integer, ByRef Previous_NyA() As Integer)
            ' Re-pins water table nodes in columns whose starting water table node was not free to
            ' move. The current water table node gets head equal to its elevation and is flagged
            ' FreeToMove.
            Dim nxt As Integer = Pw.GetUpperBound(0)
            Dim nyt As Integer = Pw.GetUpperBound(1)
            If Ny_A Is Nothing Then Exit Sub
            For i As Integer = 0 To nxt
                If i >= Ny_A.Length Then Exit For
                ' Previous_NyA holds the starting rows, not the rows before this step. Once a
                ' column's water table node is flagged here while still on its starting row, later
                ' calls skip that column. Previous_NyA must be at least as long as Ny_A.
                If Pw(i, Previous_NyA(i)).FreeToMove Then Continue For
                Dim j As Integer = Ny_A(i)
                If j < 0 OrElse j > nyt Then Continue For
                If Not Pw(i, j).IsActive Then Continue For
                Pw(i, j).DefinedHead = True
                Pw(i, j).FreeToMove = True
                Pw(i, j).H = Pw(i, j).Y
            Next
        End Sub

        ''' <summary>
        ''' Transient time stepping with a learning maximum time step that switches to a second phase
        ''' (clay-active regime) for systems with a high permeability contrast and a long duration.
        ''' </summary>
        Private Shared Sub PerformTransientTimeSteppingLoop_MultiPhase(ByRef MyST As MOD_StageClass.Stage, ByRef Ny_A As Integer(), ByRef nxW As Integer(), ByRef nyW As Integer(), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef MyU As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' Multi-phase loop. Each iteration saves state, tries one step, and either rolls back
            ' or commits. After commits it adjusts the maximum step every 1000 attempts and stops
            ' after enough consecutive steady steps or when the duration ends.
            Dim currentTime As Double = 0.0
            Dim totalDurationSeconds As Double = MyST.Water.TransientDuration * 86400.0
            Dim permeabilityRatio As Double = AnalyzePermeabilityRatioBelowWaterTable(MyST.Pwp, Ny_A)
            ' Multi-phase stepping needs both a ratio above 500 and a duration above 1,296,000 s
            ' (15 days).
            Dim useMultiPhase As Boolean = permeabilityRatio > 500 AndAlso totalDurationSeconds > 1296000.0
            Dim currentPhase As Integer = 1
            Dim expectedTransitionTime As Double = totalDurationSeconds * 0.15
            Dim phaseTransitionDetected As Boolean = False
            Dim phase1OptimalMaxDt As Double = Double.NaN
            Dim forcedTransitionTime As Double = -1
            Dim currentTimeStepSeconds As Double = 0.1
            Dim minTimeStepSeconds As Double = 0.025
            ' In multi-phase runs the starting maximum step is ratio/1000, for example 2 s at
            ' ratio 2000. Otherwise it is 5 s.
            Dim maxTimeStepSeconds As Double = If(useMultiPhase, permeabilityRatio / 1000.0, 5.0)
            Dim initialMaxTimeStep As Double = maxTimeStepSeconds
            Dim maxIterations As Integer = 100000

            If useMultiPhase Then
                Debug.WriteLine("Multi-Phase Learning ENABLED:")
                Debug.WriteLine($"  Permeability ratio: {permeabilityRatio:F0}")
                Debug.WriteLine($"  Total duration: {totalDurationSeconds / 86400.0:F1} days")
                Debug.WriteLine($"  Expected transition around: {expectedTransitionTime / 86400.0:F1} days")
                ' Above ratio 1000 the transition time is capped at 1e6 s (about 11.6 days) and
                ' forced. The iteration limit rises to 10,000,000.
                If permeabilityRatio > 1000 Then
                    expectedTransitionTime = Math.Min(expectedTransitionTime, 1000000.0)
                    forcedTransitionTime = expectedTransitionTime
                    maxIterations = maxIterations * 100
                End If
            End If

            Dim iteration As Integer = 0
            Dim messageInterval As Integer = 1000
            Dim successCount As Integer = 0
            Dim rollbackCount As Integer = 0
            Dim commitListDt As New List(Of Double)
            Dim commitListDtAttempted As New List(Of Double)
            Dim learningCycleCount As Integer = 0
            Dim timeStepDrops As New List(Of Double)
            Dim smallStepCount As Integer = 0
            Dim smallStepThreshold As Double = maxTimeStepSeconds * 0.1
            Dim rollbacksSinceAdjust As Integer = 0
            Dim commitCountAtMaxLimit As Integer = 0
            Dim steadyStateRequiredSteps As Integer = 5
            Dim steadyStateCount As Integer = 0
            Dim steadyStateTolerance As Double = MyST.Water.ConvergenceTolerance

            ' expectedTransitionTime is passed here as the minimum check time, so it is raised to
            ' at least the ratio's fraction of the duration. forcedTransitionTime keeps the value
            ' set above. For example, ratio 2000 over 30 days gives a forced time of 388,800 s,
            ' while expectedTransitionTime rises to 777,600 s.
            AdjustSteadyStateDetectionForPermeabilityRatio(permeabilityRatio, steadyStateRequiredSteps, steadyStateTolerance, expectedTransitionTime, totalDurationSeconds)
            ' For ratios above 1000, the run needs at least as many consecutive quiet steps as the
            ' ratio. For example, ratio 2000 turns 25 required steps into 2000.
            If permeabilityRatio > 1000 Then steadyStateRequiredSteps = CInt(Math.Max(steadyStateRequiredSteps, permeabilityRatio))

            Dim Ny_Unchanged(Ny_A.GetUpperBound(0)) As Integer
            Dim Ny_Initial() As Integer = CType(Ny_A.Clone(), Integer())
            Dim convergedRelaxation As Double = 0.05
            EnsureCredit(MyST.Pwp.GetUpperBound(0) + 1)
            Dim startTime As DateTime = DateTime.Now
            Dim consecutiveFailures As Integer = 0

            Do While currentTime < totalDurationSeconds AndAlso iteration < maxIterations
                iteration += 1

                ' --- Phase transition detection ---
                If useMultiPhase AndAlso Not phaseTransitionDetected AndAlso currentTime > expectedTransitionTime Then
                    Dim transitionFound As Boolean = DetectPhaseTransition(commitListDt, commitListDtAttempted, currentTime, expectedTransitionTime, maxTimeStepSeconds)
                    If transitionFound Then
                        phaseTransitionDetected = True
                        phase1OptimalMaxDt = maxTimeStepSeconds
                        ExecutePhaseTransition(maxTimeStepSeconds, commitListDt, commitListDtAttempted, learningCycleCount, currentPhase, currentTime)
                        currentPhase = 2
                    End If
                End If
                ' For ratios above 1000 the forced time is never later than
                ' expectedTransitionTime. Phase 2 is therefore entered through this block, and the
                ' detection block above, which clears the step history and caps the maximum step
                ' at 10 s, does not run.
                If forcedTransitionTime > 0 Then
                    If currentTime > forcedTransitionTime Then
                        currentPhase = 2
                        expectedTransitionTime = forcedTransitionTime
                        phaseTransitionDetected = True
                    End If
                End If

                ' --- Save the state before the step ---
                Dim zCredit_Saved() As Double = CType(zCredit.Clone(), Double())
                Array.Copy(Ny_A, Ny_Unchanged, Ny_A.Length)
                ' The last step is shortened so the simulated time ends exactly at the transient
                ' duration.
                If currentTime + currentTimeStepSeconds > totalDurationSeconds Then
                    currentTimeStepSeconds = totalDurationSeconds - currentTime
                End If
                Dim dt_Unchanged As Double = currentTimeStepSeconds

                ' H_prev must be taken before the solve. Rollback restores heads from it, and
                ' CalculateMaxHeadChange measures the step against it.
                StoreCurrentStateAsPrevious(MyST.Pwp)
                ' The boost adds to SpecificStorage every step, including steps that are later
                ' rolled back.
                ApplyFrontStorageBoost(MyST.Pwp, Ny_A)

                ' Passing convergedRelaxation ByRef lets each step start from the relaxation that
                ' let the previous step converge, instead of 0.05.
                Dim converged As Boolean = SolveTransientTimeStepInitialCodeAdaptiveRelaxation(MyST.Pwp, currentTimeStepSeconds, MyST.Water, Ny_A, nxW, nyW, MyN, DS, P3, convergedRelaxation)
                ' On solver failure dt is divided by 1.5 with a floor of 0.025 s, for example 5 →
                ' 3.33 → 2.22. The quiet-step counter restarts, and heads, credit and Ny_A return
                ' to their saved values.
                If Not converged Then
                    ' Matrix solution failed; reduce dt and retry
                    currentTimeStepSeconds = Math.Max(minTimeStepSeconds, currentTimeStepSeconds / 1.5)
                    consecutiveNoWTMove = 0
                    consecutiveFailures += 1
                    rollbackCount += 1
                    rollbacksSinceAdjust += 1
                    commitListDtAttempted.Add(dt_Unchanged)
                    If useMultiPhase AndAlso Not phaseTransitionDetected Then TrackTimeStepDrop(timeStepDrops, dt_Unchanged, currentTimeStepSeconds)

                    zCredit = zCredit_Saved
                    RestoreHeadsFromPrev(MyST.Pwp)
                    Array.Copy(Ny_Unchanged, Ny_A, Ny_A.Length)
                    PostStepWTNodeHygiene(MyST.Pwp, Ny_A, Ny_Initial)
                Else
                    Dim stepAccepted As Boolean
                    If useMultiPhase AndAlso permeabilityRatio > 1000 Then
                        stepAccepted = UpdateTimeStepPolicyForHighPermeabilityContrast(MyST.Pwp, Ny_Unchanged, Ny_A, currentTimeStepSeconds, minTimeStepSeconds, maxTimeStepSeconds, permeabilityRatio, currentPhase)
                    Else
                        stepAccepted = UpdateTimeStepPolicy(Ny_Unchanged, Ny_A, currentTimeStepSeconds, minTimeStepSeconds, maxTimeStepSeconds)
                    End If

                    If Not stepAccepted Then
                        ' Roll back
                        rollbackCount += 1
                        rollbacksSinceAdjust += 1
                        commitListDtAttempted.Add(dt_Unchanged)
                        If useMultiPhase AndAlso Not phaseTransitionDetected Then TrackTimeStepDrop(timeStepDrops, dt_Unchanged, currentTimeStepSeconds)

                        zCredit = zCredit_Saved
                        RestoreHeadsFromPrev(MyST.Pwp)
                        Array.Copy(Ny_Unchanged, Ny_A, Ny_A.Length)
                        PostStepWTNodeHygiene(MyST.Pwp, Ny_A, Ny_Initial)
                        consecutiveFailures += 1
                    Else
                        ' After an accepted step the order is fixed. The seepage face is promoted
                        ' first, then the credit array is sized, then the water table moves, then
                        ' the nodes are pinned again. UpdateWaterTableStickSlip reads DefinedHead
                        ' and FreeToMove as the earlier calls leave them.
                        PromoteSeepageFace_PostSolve_NyA(MyST.Pwp, Ny_A, 0.0001)
                        EnsurePersistentZCredit(MyST.Pwp)
                        ' moves counts the columns that flipped in this step. The steady-state
                        ' test below requires it to be 0.
                        Dim moves As Integer = UpdateWaterTableStickSlip(MyST.Pwp, Ny_A, currentTimeStepSeconds, False)
                        PostStepWTNodeHygiene(MyST.Pwp, Ny_A, Ny_Initial)

                        successCount += 1
                        commitListDt.Add(currentTimeStepSeconds)
                        commitListDtAttempted.Add(dt_Unchanged)

                        ' A step counts as being at the limit when it is within 0.01 s of the
                        ' current maximum. The learning rules use this share.
                        If Math.Abs(currentTimeStepSeconds - maxTimeStepSeconds) < 0.01 Then commitCountAtMaxLimit += 1

                        If useMultiPhase AndAlso Not phaseTransitionDetected Then
                            If currentTimeStepSeconds < smallStepThreshold Then
                                smallStepCount += 1
                            Else
                                smallStepCount = 0
                            End If
                        End If

                        currentTime += currentTimeStepSeconds
                        ' dt grows by 5% after every accepted step. This comes on top of any
                        ' increase already applied by the time step policy.
                        currentTimeStepSeconds *= 1.05

                        ' --- Learning cycle ---
                        If (successCount + rollbackCount) > 0 AndAlso (successCount + rollbackCount) Mod messageInterval = 0 Then
                            ' The learning cycle is checked only after an accepted step. When the
                            ' attempt count reaches a multiple of 1000 on a rollback, the cycle
                            ' waits for the next multiple.
                            learningCycleCount += 1
                            Dim optimalMaxDt As Double
                            If useMultiPhase AndAlso currentPhase = 2 Then
                                optimalMaxDt = LearnOptimalMaxTimeStepPhase2(maxTimeStepSeconds, commitListDt, commitListDtAttempted, successCount, rollbackCount, commitCountAtMaxLimit, learningCycleCount, phase1OptimalMaxDt)
                                If Double.IsNaN(phase1OptimalMaxDt) Then phase1OptimalMaxDt = 10
                            Else
                                optimalMaxDt = LearnOptimalMaxTimeStep(maxTimeStepSeconds, commitListDt, commitListDtAttempted, successCount, rollbackCount, commitCountAtMaxLimit, learningCycleCount, initialMaxTimeStep)
                                If Double.IsNaN(phase1OptimalMaxDt) Then phase1OptimalMaxDt = 10
                            End If

                            If Math.Abs(optimalMaxDt - maxTimeStepSeconds) > 0.01 Then
                                Debug.WriteLine($"Phase {currentPhase} Learning Cycle {learningCycleCount}: Adjusting maxTimeStep from {maxTimeStepSeconds:F2}s to {optimalMaxDt:F2}s")
                                Debug.WriteLine($"  Current time: {currentTime / 86400.0:F2} days, Success Rate: {100.0 * successCount / (successCount + rollbackCount):F1}%")
                            End If
                            maxTimeStepSeconds = optimalMaxDt

                            If Not useMultiPhase OrElse currentPhase = 1 Then
                                ' rollbacksSinceAdjust counts only rollbacks since the last cycle,
                                ' but it is divided by all attempts so far, so this rate falls as
                                ' the run gets longer.
                                Dim recentRollbackRate As Double = CDbl(rollbacksSinceAdjust) / CDbl(Math.Max(1, successCount + rollbackCount))
                                If successCount > 800 AndAlso recentRollbackRate < 0.02 AndAlso learningCycleCount >= 3 Then
                                    ' Re-exploring doubles the maximum in phase 1, capped at 3600
                                    ' s. The 1.2 factor applies only when phase 2 reaches this
                                    ' branch, which the condition above rules out in multi-phase
                                    ' runs.
                                    Dim exploreFactor As Double = If(currentPhase = 2, 1.2, 2.0)
                                    maxTimeStepSeconds = Math.Min(maxTimeStepSeconds * exploreFactor, 3600)
                                    Debug.WriteLine($"Phase {currentPhase} stable phase: Re-exploring up to {maxTimeStepSeconds:F1}s")
                                End If
                            End If

                            commitCountAtMaxLimit = 0
                            rollbacksSinceAdjust = 0

                            ' Both histories are trimmed to their last 500 entries so the averages
                            ' follow recent behaviour.
                            If commitListDt.Count > 500 Then
                                commitListDt.RemoveRange(0, commitListDt.Count - 500)
                                commitListDtAttempted.RemoveRange(0, commitListDtAttempted.Count - 500)
                            End If
                        End If

                        ' --- Steady state check ---
                        Dim steadyCheckTime As Double = If(useMultiPhase, totalDurationSeconds * 0.3, totalDurationSeconds * 0.1)
                        ' The steady-state test starts after 50 iterations and after 30% of the
                        ' duration in multi-phase runs, or 10% otherwise. Both are counted in
                        ' iterations and simulated time.
                        If iteration >= 50 AndAlso currentTime >= steadyCheckTime Then
                            Dim maxHeadChange As Double = CalculateMaxHeadChange(MyST.Pwp)
                            ' A step counts as steady only if no active head changed by the
                            ' tolerance or more and no column flipped. One non-steady step resets
                            ' the count.
                            If maxHeadChange < steadyStateTolerance AndAlso moves = 0 Then
                                steadyStateCount += 1
                            Else
                                steadyStateCount = 0
                            End If
                            If steadyStateCount >= steadyStateRequiredSteps Then
                                Debug.WriteLine($"Steady state reached at {currentTime / 86400.0:F2} days in Phase {currentPhase}")
                                Exit Do
                            End If
                        End If

                        consecutiveFailures = 0
                    End If
                End If
            Loop

            Dim endTime As DateTime = DateTime.Now
            Dim computationSeconds As Double = endTime.Subtract(startTime).TotalSeconds

            If useMultiPhase Then
                Debug.WriteLine("Multi-Phase Learning Summary:")
                Debug.WriteLine($"  Final Phase: {currentPhase}")
                Debug.WriteLine($"  Phase Transition: {If(phaseTransitionDetected, "Detected", "Not Detected")}")
                If phaseTransitionDetected AndAlso Not Double.IsNaN(phase1OptimalMaxDt) Then
                    Debug.WriteLine($"  Phase 1 Optimal: {phase1OptimalMaxDt:F2}s")
                    Debug.WriteLine($"  Phase 2 Optimal: {maxTimeStepSeconds:F2}s")
                End If
            End If
            Dim finalSuccessRate As Double = 100.0 * successCount / Math.Max(1, successCount + rollbackCount)
            Debug.WriteLine($"Final Results: Success Rate {finalSuccessRate:F1}%, Computation Time: {computationSeconds:F1}s")

            ' Make the recorded transient surface consistent with the final WT set
            If zCredit IsNot Nothing Then
                ' The end columns 0 and nx are skipped. Each free water table node is lowered by
                ' its leftover credit so the recorded surface shows partial drainage. For example,
                ' credit 0.2 at Y 5.0 gives Y = H = 4.8.
                For i As Integer = 1 To MyST.Pwp.GetUpperBound(0) - 1
                    Dim j As Integer = Ny_A(i)
                    If MyST.Pwp(i, j).DefinedHead And MyST.Pwp(i, j).FreeToMove Then
                        MyST.Pwp(i, j).Y -= zCredit(i)
                        MyST.Pwp(i, j).H = MyST.Pwp(i, j).Y
                    End If
                Next
                ' The surface takes one point per column. It is written only when zCredit exists.
                MyST.Water.TransientSurface = SetTransientWaterSurface(MyST.Pwp, Ny_A)
                MyST.Water.TransientSurfaceIsCalculated = True
            End If
        End Sub

        ''' <summary>
        ''' A transition is reported when the mean of the 100 steps before the last 100 is more than
        ''' 3 × the mean of the last 100, for example 4.5 s against 1.2 s (ratio 3.75). At least 200
        ''' committed steps are needed.
        ''' </summary>
        Private Shared Function DetectPhaseTransition(ByRef timeStepHistory As List(Of Double), ByRef attemptedHistory As List(Of Double), ByVal currentTime As Double, ByVal expectedTransitionTime As Double, ByVal currentMaxTimeStep As Double) As Boolean
            If currentTime < expectedTransitionTime Then Return False
            If timeStepHistory.Count < 200 Then Return False

            Dim recentSteps As List(Of Double) = timeStepHistory.Skip(Math.Max(0, timeStepHistory.Count - 100)).Take(100).ToList()
            Dim earlierSteps As List(Of Double) = timeStepHistory.Skip(Math.Max(0, timeStepHistory.Count - 200)).Take(100).ToList()
            If earlierSteps.Count < 50 Then Return False

            Dim recentAvg As Double = recentSteps.Average()
            Dim earlierAvg As Double = earlierSteps.Average()
            Dim reductionRatio As Double = earlierAvg / Math.Max(recentAvg, 0.001)

            If reductionRatio > 3 Then
                Debug.WriteLine($"Phase transition detected at {currentTime / 86400.0:F2} days:")
                Debug.WriteLine($"  Average time step dropped from {earlierAvg:F2}s to {recentAvg:F2}s")
                Debug.WriteLine($"  Reduction ratio: {reductionRatio:F1}x")
                Return True
            Else
                Return False
            End If
        End Function

        Private Shared Sub ExecutePhaseTransition(ByRef maxTimeStepSeconds As Double, ByRef timeStepHistory As List(Of Double), ByRef attemptedHistory As List(Of Double), ByRef learningCycleCount As Integer, ByRef currentPhase As Integer, ByVal currentTime As Double)
            Debug.WriteLine("=== PHASE TRANSITION EXECUTED ===")
            Debug.WriteLine($"  Time: {currentTime / 86400.0:F2} days")
            Debug.WriteLine("  Entering Phase 2: Clay-Active Regime")
            Debug.WriteLine("  Resetting learning system...")
            timeStepHistory.Clear()
            attemptedHistory.Clear()
            learningCycleCount = 0
            ' Phase 2 starts with a maximum step of at most 10 s and an empty history, so its
            ' first learning cycle judges only phase-2 steps.
            maxTimeStepSeconds = Math.Min(maxTimeStepSeconds, 10)
            Debug.WriteLine($"  Phase 2 starting max time step: {maxTimeStepSeconds:F2}s")
            Debug.WriteLine("==================================")
        End Sub

        ''' <summary>
        ''' Phase-2 rule. The maximum rises by ×1.2 or ×1.1 for high success with frequent limit
        ''' hits, and falls by ×0.5 or ×0.7 for low success. It stays at least 0.5 s and at most 30
        ''' s, and no more than half the phase-1 maximum.
        ''' </summary>
        Private Shared Function LearnOptimalMaxTimeStepPhase2(ByVal currentMaxTimeStep As Double, ByRef timeStepHistory As List(Of Double), ByRef attemptedHistory As List(Of Double), ByVal successfulSteps As Integer, ByVal failedSteps As Integer, ByVal stepsAtMaxLimit As Integer, ByVal learningCycle As Integer, ByVal phase1MaxTimeStep As Double) As Double
            Dim totalSteps As Integer = successfulSteps + failedSteps
            If totalSteps = 0 Then Return currentMaxTimeStep

            Dim successRate As Double = CDbl(successfulSteps) / CDbl(totalSteps)
            Dim limitHitPercent As Double = CDbl(stepsAtMaxLimit) / CDbl(Math.Max(1, successfulSteps)) * 100.0
            Dim newMaxTimeStep As Double = currentMaxTimeStep

            If successRate >= 0.95 AndAlso limitHitPercent > 70 Then
                newMaxTimeStep = currentMaxTimeStep * 1.2
            ElseIf successRate >= 0.9 AndAlso limitHitPercent > 50 Then
                newMaxTimeStep = currentMaxTimeStep * 1.1
            ElseIf successRate < 0.7 Then
                newMaxTimeStep = currentMaxTimeStep * 0.5
            ElseIf successRate < 0.85 Then
                newMaxTimeStep = currentMaxTimeStep * 0.7
            End If

            newMaxTimeStep = Math.Max(0.5, newMaxTimeStep)
            ' More than 900 steps at the limit doubles the maximum and returns early, skipping the
            ' 30 s cap and the phase-1 cap.
            If stepsAtMaxLimit > 900 Then
                newMaxTimeStep *= 2
                Return newMaxTimeStep
            End If

            ' When phase 2 began without the detector, phase1MaxTimeStep is NaN on the first
            ' cycle. The loop sets it to 10 afterwards, so later cycles are held to 5 s or less
            ' unless the 900-step rule fires. For example, 4 s with 92% success and 55% at the
            ' limit gives 4.4 s.
            newMaxTimeStep = Math.Min(30, newMaxTimeStep)
            If Not Double.IsNaN(phase1MaxTimeStep) Then
                newMaxTimeStep = Math.Min(newMaxTimeStep, phase1MaxTimeStep * 0.5)
            End If
            Return newMaxTimeStep
        End Function

        ''' <summary>
        ''' Only drops where the attempted step was more than twice the step that followed are
        ''' recorded. The list keeps the 50 most recent ratios.
        ''' </summary>
        Private Shared Sub TrackTimeStepDrop(ByRef recentDrops As List(Of Double), ByVal attemptedStep As Double, ByVal actualStep As Double)
            If attemptedStep > actualStep * 2 Then
                recentDrops.Add(attemptedStep / actualStep)
                If recentDrops.Count > 50 Then recentDrops.RemoveAt(0)
            End If
        End Sub

        ''' <summary>
        ''' Performs the transient time stepping loop until steady-state conditions are reached or the transient duration is completed.
        ''' The maximum time step is re-learned every fixed number of commits.
        ''' </summary>
        Private Shared Sub PerformTransientTimeSteppingLoop_FixedTimeStep(ByRef MyST As MOD_StageClass.Stage, ByRef Ny_A As Integer(), ByRef nxW As Integer(), ByRef nyW As Integer(), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef MyU As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            '----------------1) Time-stepping loop until steady-state or finishing duration
            Dim currentTime As Double = 0.0
            ' Single-phase loop with the same save, step and rollback pattern. It learns the
            ' maximum step every 1000 attempts and stops after 20 consecutive solver failures.
            Dim totalDurationSeconds As Double = MyST.Water.TransientDuration * 86400.0
            Dim currentTimeStepSeconds As Double = 0.1
            Dim minTimeStepSeconds As Double = 0.025
            Dim maxTimeStepSeconds As Double = 5.0
            Dim initialMaxTimeStep As Double = maxTimeStepSeconds

            Dim maxNonLinearIterations As Integer = 100000
            Dim loopCount As Integer = 0
            Dim messageInterval As Integer = 1000

            Dim nonLinearIterations As Integer = 0 ' successful commits
            Dim commitRollbacks As Integer = 0 ' rollback count
            Dim commitListDt As New List(Of Double)
            Dim commitListDtAttempted As New List(Of Double)

            Dim CommitsSinceAdjust As Integer = 0
            Dim learningCycleCount As Integer = 0
            Dim recentRollbacks As Integer = 0
            Dim commitCountAtMaxLimit As Integer = 0

            Dim steadyStateRequiredSteps As Integer = 10
            Dim steadyStateCount As Integer = 0
            Dim steadyStateTolerance As Double = MyST.Water.ConvergenceTolerance

            Dim Ny_Unchanged(Ny_A.GetUpperBound(0)) As Integer
            Dim Ny_Initial() As Integer = CType(Ny_A.Clone(), Integer())
            ' The credit is zeroed only if the column count changed since the last use.
            EnsureCredit(MyST.Pwp.GetUpperBound(0) + 1)

            ' This predicts minimum time before checking convergence
            Dim minTimeForSteadyCheck As Double = EstimateMinSteadyTimeSeconds(MyST.Pwp)

            Dim consecutiveFailures As Integer = 0
            Dim maxConsecutiveFailures As Integer = 20

            Dim permeabilityRatio As Double = AnalyzePermeabilityRatioBelowWaterTable(MyST.Pwp, Ny_A)
            AdjustSteadyStateDetectionForPermeabilityRatio(permeabilityRatio, steadyStateRequiredSteps, steadyStateTolerance, minTimeForSteadyCheck, totalDurationSeconds)
            ' The required number of quiet steps is at least the permeability ratio. For example,
            ' a ratio of 1 keeps 10 steps, while 300 becomes max(30, 300) = 300.
            steadyStateRequiredSteps = CInt(Math.Max(steadyStateRequiredSteps, permeabilityRatio))

            Dim startTime As DateTime = DateTime.Now
            Do While currentTime < totalDurationSeconds AndAlso loopCount < maxNonLinearIterations
                loopCount += 1
                ' --- A. Save the state of everything before we attempt to take a step. ---
                Dim zCredit_Saved() As Double = CType(zCredit.Clone(), Double())
                Array.Copy(Ny_A, Ny_Unchanged, Ny_A.Length)
                If currentTime + currentTimeStepSeconds > totalDurationSeconds Then
                    currentTimeStepSeconds = totalDurationSeconds - currentTime
                End If

                Dim dt_Unchanged As Double = currentTimeStepSeconds

                ' Copy existing current H to H_prev
                StoreCurrentStateAsPrevious(MyST.Pwp)

                ' SIMPLIFIED FRONT STORAGE BOOST
                ApplyFrontStorageBoost(MyST.Pwp, Ny_A)

                ' --- B. Attempt to solve the system for one timestep. ---
                Dim converged As Boolean = SolveTransientTimeStepInitialCodeAdaptiveRelaxation(MyST.Pwp, currentTimeStepSeconds, MyST.Water, Ny_A, nxW, nyW, MyN, DS, P3)
                If Not converged Then
                    ' --- Matrix Solution failed; reduce dt and retry. ---
                    currentTimeStepSeconds = Math.Max(minTimeStepSeconds, currentTimeStepSeconds / 1.5)
                    consecutiveNoWTMove = 0
                    consecutiveFailures += 1
                    commitRollbacks += 1
                    recentRollbacks += 1
                    commitListDtAttempted.Add(dt_Unchanged)

                    ' Restore previous state
                    zCredit = zCredit_Saved
                    RestoreHeadsFromPrev(MyST.Pwp)
                    Array.Copy(Ny_Unchanged, Ny_A, Ny_A.Length)
                    PostStepWTNodeHygiene(MyST.Pwp, Ny_A, Ny_Initial)
                    ' After more than 20 failures in a row the routine leaves early. That skips
                    ' the final surface update, so TransientSurfaceIsCalculated is not set by this
                    ' call.
                    If consecutiveFailures > maxConsecutiveFailures Then Exit Sub
                Else
                    consecutiveFailures = 0
                    ' A converged step resets the failure count even if the policy then rolls it
                    ' back.
                    Dim stepAccepted As Boolean = UpdateTimeStepPolicy(Ny_Unchanged, Ny_A, currentTimeStepSeconds, minTimeStepSeconds, maxTimeStepSeconds)
                    If Not stepAccepted Then
                        ' --- ROLLBACK: the water table moved too much ---
                        commitRollbacks += 1
                        recentRollbacks += 1
                        commitListDtAttempted.Add(dt_Unchanged)

                        zCredit = zCredit_Saved
                        RestoreHeadsFromPrev(MyST.Pwp)
                        Array.Copy(Ny_Unchanged, Ny_A, Ny_A.Length)
                        PostStepWTNodeHygiene(MyST.Pwp, Ny_A, Ny_Initial)
                    Else
                        ' --- Promotes the seepage face AFTER the nonlinear solve ------
                        PromoteSeepageFace_PostSolve_NyA(MyST.Pwp, Ny_A, 0.0001)

                        ' Ensure crediting persists
                        EnsurePersistentZCredit(MyST.Pwp)

                        ' --- WT stick–slip update ---
                        Dim moves As Integer = UpdateWaterTableStickSlip(MyST.Pwp, Ny_A, currentTimeStepSeconds, False)
                        PostStepWTNodeHygiene(MyST.Pwp, Ny_A, Ny_Initial)

                        nonLinearIterations += 1
                        commitListDt.Add(currentTimeStepSeconds)
                        commitListDtAttempted.Add(dt_Unchanged)

                        If Math.Abs(currentTimeStepSeconds - maxTimeStepSeconds) < 0.01 Then commitCountAtMaxLimit += 1

                        currentTime += currentTimeStepSeconds

                        ' Try a larger time step next time.
                        currentTimeStepSeconds *= 1.05

                        ' --- Learning cycle ---
                        If (nonLinearIterations + commitRollbacks) > 0 AndAlso (nonLinearIterations + commitRollbacks) Mod messageInterval = 0 Then
                            learningCycleCount += 1

                            Dim optimalMaxDt As Double = LearnOptimalMaxTimeStep(maxTimeStepSeconds, commitListDt, commitListDtAttempted, nonLinearIterations, commitRollbacks, commitCountAtMaxLimit, learningCycleCount, initialMaxTimeStep)
                            If Math.Abs(optimalMaxDt - maxTimeStepSeconds) > 0.01 Then
                                Debug.WriteLine($"Learning Cycle {learningCycleCount}: Adjusting maxTimeStep from {maxTimeStepSeconds:F2}s to {optimalMaxDt:F2}s")
                                Debug.WriteLine($"  Success Rate: {100.0 * nonLinearIterations / (nonLinearIterations + commitRollbacks):F1}%, Steps at Max: {commitCountAtMaxLimit}, Rollbacks: {recentRollbacks}")
                            End If

                            maxTimeStepSeconds = optimalMaxDt

                            Dim recentRollbackRate As Double = CDbl(recentRollbacks) / CDbl(Math.Max(1, nonLinearIterations + commitRollbacks))

                            ' Re-exploring doubles the maximum up to 3600 s. It needs over 800
                            ' commits, a rollback rate below 2% and at least three cycles.
                            If nonLinearIterations > 800 AndAlso recentRollbackRate < 0.02 AndAlso learningCycleCount >= 3 Then
                                Dim exploreFactor As Double = 2.0
                                maxTimeStepSeconds = Math.Min(maxTimeStepSeconds * exploreFactor, 3600)
                                Debug.WriteLine($"Stable phase detected: Re-exploring higher time steps up to {maxTimeStepSeconds:F1}s")

                                ' Reset counters to allow fresh assessment of the more aggressive time step
                                commitCountAtMaxLimit = 0
                                recentRollbacks = 0
                            End If

                            ' CommitsSinceAdjust records the attempt count at this cycle; the
                            ' counters below restart for the next one.
                            CommitsSinceAdjust = nonLinearIterations + commitRollbacks
                            commitCountAtMaxLimit = 0
                            recentRollbacks = 0

                            If commitListDt.Count > 500 Then
                                commitListDt.RemoveRange(0, commitListDt.Count - 500)
                                commitListDtAttempted.RemoveRange(0, commitListDtAttempted.Count - 500)
                            End If
                        End If

                        ' --- Steady state check ---
                        If loopCount >= 50 AndAlso currentTime >= EstimateMinSteadyTimeSeconds(MyST.Pwp) Then
                            ' The start time for this test is recomputed from the grid on every
                            ' accepted step, not taken from the adjusted minTimeForSteadyCheck.
                            Dim maxHeadChange As Double = CalculateMaxHeadChange(MyST.Pwp)
                            If maxHeadChange < steadyStateTolerance AndAlso moves = 0 Then
                                steadyStateCount += 1
                            Else
                                steadyStateCount = 0
                            End If

                            If steadyStateCount >= steadyStateRequiredSteps Then
                                Exit Do
                            End If
                        End If
                    End If
                End If
            Loop

            Dim endTime As DateTime = DateTime.Now
            Dim computationSeconds As Double = endTime.Subtract(startTime).TotalSeconds

            If learningCycleCount > 0 Then
                Dim overallSuccessRate As Double = 100.0 * nonLinearIterations / Math.Max(1, nonLinearIterations + commitRollbacks)
                Debug.WriteLine("Final Learning Summary:")
                Debug.WriteLine($"  Learning Cycles: {learningCycleCount}")
                Debug.WriteLine($"  Final Max Time Step: {maxTimeStepSeconds:F2}s (started at {initialMaxTimeStep:F2}s)")
                Debug.WriteLine($"  Overall Success Rate: {overallSuccessRate:F1}%")
                Debug.WriteLine($"  Total Computation Time: {computationSeconds:F1}s")
            End If

            '' ---- Make the recorded transient surface consistent with the final WT set
            If zCredit IsNot Nothing Then
                For i As Integer = 1 To MyST.Pwp.GetUpperBound(0) - 1
                    Dim j As Integer = Ny_A(i)
                    If MyST.Pwp(i, j).DefinedHead And MyST.Pwp(i, j).FreeToMove Then
                        MyST.Pwp(i, j).Y -= zCredit(i)
                        MyST.Pwp(i, j).H = MyST.Pwp(i, j).Y
                    End If
                Next
                MyST.Water.TransientSurface = SetTransientWaterSurface(MyST.Pwp, Ny_A)
                MyST.Water.TransientSurfaceIsCalculated = True
            End If

        End Sub

        ''' <summary>
        ''' Learns and adjusts maxTimeStepSeconds based on success/rollback patterns over learning cycles
        ''' 
        ''' LEARNING STRATEGY:
        '''   - First cycle: increases by 1.3x when at least 90% succeed and the limit is often hit,
        '''     decreases by 0.6x (below 70%) or 0.8x (below 85%)
        '''   - Later cycles: increases by 1.5x or 1.2x, decreases by 0.5x (below 60%) or 0.8x (below 80%)
        '''   - The result is kept between 0.5 s and 60 s, and up to cycle 3 at most 3x the initial value
        ''' </summary>
        Private Shared Function LearnOptimalMaxTimeStep(ByVal currentMaxTimeStep As Double, ByRef timeStepHistory As List(Of Double), ByRef attemptedHistory As List(Of Double), ByVal successfulSteps As Integer, ByVal failedSteps As Integer, ByVal stepsAtMaxLimit As Integer, ByVal learningCycle As Integer, ByVal initialMaxTimeStep As Double) As Double

            ' Worked case: cycle 2 with 96% success and 65% of commits at the limit gives ×1.5, so
            ' 5 s becomes 7.5 s. From cycle 3 on (and through cycle 3 itself) the result stays at
            ' or below 3 × the initial maximum (15 s for a 5 s start). From cycle 4 only the
            ' 0.5–60 s bounds apply.
            Dim totalSteps As Integer = successfulSteps + failedSteps
            If totalSteps = 0 Then Return currentMaxTimeStep

            Dim successRate As Double = CDbl(successfulSteps) / CDbl(totalSteps)

            ' Calculate average successful time step
            Dim avgSuccessfulDt As Double = 0.0
            If timeStepHistory.Count > 0 Then
                avgSuccessfulDt = timeStepHistory.Average()
            End If

            ' Calculate what percentage of steps hit the maxTimeStep limit
            Dim limitHitPercent As Double = CDbl(stepsAtMaxLimit) / CDbl(Math.Max(1, successfulSteps)) * 100.0

            Dim newMaxTimeStep As Double = currentMaxTimeStep

            ' The first cycle uses its own thresholds (90%/50%, 70%, 85%). Later cycles use
            ' 95%/60%, 90%/40%, 60% and 80%.
            If learningCycle = 1 Then
                ' ========== LEARNING PHASE: Aggressive Exploration (Cycle 1) ==========
                If successRate >= 0.9 AndAlso limitHitPercent > 50 Then
                    newMaxTimeStep = currentMaxTimeStep * 1.3
                ElseIf successRate < 0.7 Then
                    newMaxTimeStep = currentMaxTimeStep * 0.6
                ElseIf successRate < 0.85 Then
                    newMaxTimeStep = currentMaxTimeStep * 0.8
                End If
            Else
                ' ======== STABLE PHASE: Conservative Adjustment ==========
                If successRate >= 0.95 AndAlso limitHitPercent > 60 Then
                    newMaxTimeStep = currentMaxTimeStep * 1.5
                ElseIf successRate >= 0.9 AndAlso limitHitPercent > 40 Then
                    newMaxTimeStep = currentMaxTimeStep * 1.2
                ElseIf successRate < 0.6 Then
                    newMaxTimeStep = currentMaxTimeStep * 0.5
                ElseIf successRate < 0.8 Then
                    newMaxTimeStep = currentMaxTimeStep * 0.8
                End If
            End If

            ' ========== BOUNDED LEARNING =========
            newMaxTimeStep = Math.Max(0.5, newMaxTimeStep)
            newMaxTimeStep = Math.Min(60, newMaxTimeStep)
            ' Early cycles stay within three times the initial maximum
            If learningCycle <= 3 Then
                ' The cap of three times the initial maximum holds through cycle 3 inclusive.
                newMaxTimeStep = Math.Min(newMaxTimeStep, initialMaxTimeStep * 3)
            End If

            Return newMaxTimeStep
        End Function

        ''' <summary>
        ''' Transient time stepping loop without learning of the maximum time step, using the Euler implicit solver.
        ''' </summary>
        Private Shared Sub PerformTransientTimeSteppingLoop_FixedTimeStep_NoLearning(ByRef MyST As MOD_StageClass.Stage, ByRef Ny_A As Integer(), ByRef nxW As Integer(), ByRef nyW As Integer(), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef MyU As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' Same step-and-rollback scheme without learning. The maximum step stays at 5 s,
            ' steady state needs 5 quiet steps, and 20 consecutive failures end the call.
            Dim currentTime As Double = 0.0
            Dim totalDurationSeconds As Double = MyST.Water.TransientDuration * 86400.0
            Dim currentTimeStepSeconds As Double = 0.1
            Dim minTimeStepSeconds As Double = 0.025
            Dim maxTimeStepSeconds As Double = 5.0

            Dim maxNonLinearIterations As Integer = 100000
            Dim loopCount As Integer = 0

            Dim steadyStateCount As Integer = 0
            Dim steadyStateTolerance As Double = MyST.Water.ConvergenceTolerance

            Dim Ny_Unchanged(Ny_A.GetUpperBound(0)) As Integer
            Dim Ny_Initial() As Integer = CType(Ny_A.Clone(), Integer())
            EnsureCredit(MyST.Pwp.GetUpperBound(0) + 1)

            Dim consecutiveFailures As Integer = 0
            Dim maxConsecutiveFailures As Integer = 20

            ' ========== MAIN TIME STEPPING LOOP ==========
            Do While currentTime < totalDurationSeconds AndAlso loopCount < maxNonLinearIterations
                loopCount += 1
                ' --- A. Save state ---
                Dim zCredit_Saved() As Double = CType(zCredit.Clone(), Double())
                Array.Copy(Ny_A, Ny_Unchanged, Ny_A.Length)
                If currentTime + currentTimeStepSeconds > totalDurationSeconds Then
                    currentTimeStepSeconds = totalDurationSeconds - currentTime
                End If

                StoreCurrentStateAsPrevious(MyST.Pwp)
                ApplyFrontStorageBoost(MyST.Pwp, Ny_A)
                Dim converged As Boolean = SolveTransientTimeStepInitialCode_EulerImplicit(MyST.Pwp, currentTimeStepSeconds, MyST.Water, Ny_A, nxW, nyW, MyN, DS, P3)

                ' ========== HANDLE SOLVER NON-CONVERGENCE ==========
                If Not converged Then
                    'Solve not converged. Reducing current timeStep.
                    currentTimeStepSeconds = Math.Max(minTimeStepSeconds, currentTimeStepSeconds / 1.5)
                    consecutiveNoWTMove = 0
                    consecutiveFailures += 1

                    zCredit = zCredit_Saved
                    RestoreHeadsFromPrev(MyST.Pwp)
                    Array.Copy(Ny_Unchanged, Ny_A, Ny_A.Length)
                    PostStepWTNodeHygiene(MyST.Pwp, Ny_A, Ny_Initial)
                    If consecutiveFailures > maxConsecutiveFailures Then Exit Sub
                Else
                    consecutiveFailures = 0

                    Dim stepAccepted As Boolean = UpdateTimeStepPolicy(Ny_Unchanged, Ny_A, currentTimeStepSeconds, minTimeStepSeconds, maxTimeStepSeconds)
                    If Not stepAccepted Then
                        ' ========== REJECTION DUE TO EXCESSIVE WATER TABLE CHANGES ==========
                        zCredit = zCredit_Saved
                        RestoreHeadsFromPrev(MyST.Pwp)
                        Array.Copy(Ny_Unchanged, Ny_A, Ny_A.Length)
                        PostStepWTNodeHygiene(MyST.Pwp, Ny_A, Ny_Initial)
                    Else
                        ' 1. First, promote seepage face
                        PromoteSeepageFace_PostSolve_NyA(MyST.Pwp, Ny_A, 0.0001)
                        ' 2. Update water table movements
                        EnsurePersistentZCredit(MyST.Pwp)
                        Dim moves As Integer = UpdateWaterTableStickSlip(MyST.Pwp, Ny_A, currentTimeStepSeconds, False)
                        PostStepWTNodeHygiene(MyST.Pwp, Ny_A, Ny_Initial)

                        currentTime += currentTimeStepSeconds
                        currentTimeStepSeconds *= 1.05

                        ' ========== CHECK STEADY STATE ==========
                        If loopCount >= 50 AndAlso currentTime >= EstimateMinSteadyTimeSeconds(MyST.Pwp) Then
                            Dim maxHeadChange As Double = CalculateMaxHeadChange(MyST.Pwp)
                            If maxHeadChange < steadyStateTolerance AndAlso moves = 0 Then
                                steadyStateCount += 1
                            Else
                                steadyStateCount = 0
                            End If
                            If steadyStateCount >= 5 Then
                                Exit Do
                            End If
                        End If
                    End If
                End If
            Loop

            ' ========== FINAL SURFACE CONSISTENCY CHECK ==========
            If zCredit IsNot Nothing Then
                ' This routine only lowers Y by the leftover credit. It does not set H or write
                ' TransientSurface.
                For i As Integer = 1 To MyST.Pwp.GetUpperBound(0) - 1
                    Dim j As Integer = Ny_A(i)
                    If MyST.Pwp(i, j).DefinedHead And MyST.Pwp(i, j).FreeToMove Then
                        MyST.Pwp(i, j).Y -= zCredit(i)
                    End If
                Next
            End If

        End Sub

        Private Shared Function UpdateTimeStepPolicyForHighPermeabilityContrast(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef prevNy_A() As Integer, ByRef currNy_A() As Integer, ByRef timeStep As Double, ByVal minTimeStep As Double, ByVal maxTimeStep As Double, ByVal permeabilityRatio As Double, ByVal currentPhase As Integer) As Boolean
            If currentPhase = 1 Then
                Return UpdateTimeStepPolicy(prevNy_A, currNy_A, timeStep, minTimeStep, maxTimeStep)
            Else
                Return UpdateTimeStepPolicyPhase2(Pw, prevNy_A, currNy_A, timeStep, minTimeStep, maxTimeStep, permeabilityRatio)
            End If
        End Function

        ''' <summary>
        ''' Phase-2 acceptance. A step is rejected if any column moved more than 2 rows (×0.6), or
        ''' if the gradient (×0.7), low-k flow (×0.8) or mass balance (×0.7) check fails. Each cut
        ''' has the floor minTimeStep.
        ''' </summary>
        Private Shared Function UpdateTimeStepPolicyPhase2(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef prevNy_A() As Integer, ByRef currNy_A() As Integer, ByRef timeStep As Double, ByVal minTimeStep As Double, ByVal maxTimeStep As Double, ByVal permeabilityRatio As Double) As Boolean
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim maxJump As Integer = 0
            Dim anyMovement As Boolean = False

            ' Only indices present in both arrays and within the column range are compared.
            Dim limit As Integer = Math.Min(nx, prevNy_A.Length - 1)
            For i As Integer = 0 To limit
                If i < currNy_A.Length Then
                    Dim jump As Integer = Math.Abs(currNy_A(i) - prevNy_A(i))
                    maxJump = Math.Max(maxJump, jump)
                    If jump > 0 Then anyMovement = True
                End If
            Next

            If maxJump > 2 Then
                timeStep = Math.Max(minTimeStep, timeStep * 0.6)
                Debug.WriteLine($"Phase 2: Step rejected due to excessive WT jump ({maxJump} rows)")
                Return False
            End If

            Dim pressureStable As Boolean = CheckPressureGradientStability(Pw)
            If Not pressureStable Then
                timeStep = Math.Max(minTimeStep, timeStep * 0.7)
                Debug.WriteLine("Phase 2: Step rejected due to unstable pressure gradients")
                Return False
            End If

            Dim lowKFlowOk As Boolean = CheckLowPermeabilityZoneFlow(Pw, permeabilityRatio)
            If Not lowKFlowOk Then
                timeStep = Math.Max(minTimeStep, timeStep * 0.8)
                Debug.WriteLine("Phase 2: Step rejected due to excessive low-k zone gradients")
                Return False
            End If

            Dim massBalanceOk As Boolean = CheckMassBalanceForHighContrast(Pw)
            If Not massBalanceOk Then
                timeStep = Math.Max(minTimeStep, timeStep * 0.7)
                Debug.WriteLine("Phase 2: Step rejected due to mass balance violation")
                Return False
            End If

            ' Accepted steps grow dt by 2% when the water table moved. With no movement, dt grows
            ' by 5% once 10 quiet steps have accumulated, always limited by maxTimeStep.
            If anyMovement Then
                timeStep = Math.Min(maxTimeStep, timeStep * 1.02)
                consecutiveNoWTMove = 0
            Else
                consecutiveNoWTMove += 1
                If consecutiveNoWTMove >= 10 Then
                    timeStep = Math.Min(maxTimeStep, timeStep * 1.05)
                End If
            End If

            Debug.WriteLine($"Phase 2: Step accepted (WT jump: {maxJump}, movement: {anyMovement})")
            Return True
        End Function

        ''' <summary>
        ''' Samples every third column and every second row, away from the edges. A gradient above 2
        ''' in either direction counts. The check fails when counts reach 10% of the sample. For
        ''' example, nx 31 and ny 21 give 100 samples, and 12 counts (12%) fail.
        ''' </summary>
        Private Shared Function CheckPressureGradientStability(ByRef Pw(,) As MODwater.GroundWaterPoint) As Boolean
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim maxGradient As Double = 0
            Dim excessiveCount As Integer = 0

            For i As Integer = 1 To nx - 1 Step 3
                For j As Integer = 1 To ny - 1 Step 2
                    If Not Pw(i, j).IsActive Then Continue For

                    If Pw(i - 1, j).IsActive AndAlso Pw(i + 1, j).IsActive Then
                        Dim dx As Double = Pw(i + 1, j).X - Pw(i - 1, j).X
                        If dx > 0 Then
                            Dim gradX As Double = Math.Abs(Pw(i + 1, j).H - Pw(i - 1, j).H) / dx
                            maxGradient = Math.Max(maxGradient, gradX)
                            If gradX > 2 Then excessiveCount += 1
                        End If
                    End If

                    If Pw(i, j - 1).IsActive AndAlso Pw(i, j + 1).IsActive Then
                        Dim dy As Double = Math.Abs(Pw(i, j + 1).Y - Pw(i, j - 1).Y)
                        If dy > 0 Then
                            Dim gradY As Double = Math.Abs(Pw(i, j + 1).H - Pw(i, j - 1).H) / dy
                            maxGradient = Math.Max(maxGradient, gradY)
                            If gradY > 2 Then excessiveCount += 1
                        End If
                    End If
                Next
            Next

            ' sampledNodes matches the loop's sample count. Each node can add two counts, one per
            ' direction, so the fraction can exceed 1.
            Dim sampledNodes As Integer = (nx - 1) \ 3 * ((ny - 1) \ 2)
            Dim excessiveFraction As Double = CDbl(excessiveCount) / CDbl(Math.Max(sampledNodes, 1))
            Dim stable As Boolean = excessiveFraction < 0.1
            If Not stable Then
                Debug.WriteLine($"  Pressure gradient check: Max gradient {maxGradient:F3}, {excessiveFraction:P1} excessive")
            End If
            Return stable
        End Function

        ''' <summary>
        ''' Low-k nodes are those with ky at most 10 × the smallest active ky. A node counts as
        ''' excessive when its speed exceeds 10 × its own ky. The check fails at 5% of low-k nodes.
        ''' </summary>
        Private Shared Function CheckLowPermeabilityZoneFlow(ByRef Pw(,) As MODwater.GroundWaterPoint, ByVal permeabilityRatio As Double) As Boolean
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim minKy As Double = Double.MaxValue
            Dim maxKy As Double = 0

            For i As Integer = 0 To nx
                For j As Integer = 0 To ny
                    If Pw(i, j).IsActive AndAlso Pw(i, j).ky > 0 Then
                        minKy = Math.Min(minKy, Pw(i, j).ky)
                        maxKy = Math.Max(maxKy, Pw(i, j).ky)
                    End If
                Next
            Next

            ' With no active positive ky there is nothing to judge, so the step passes.
            If minKy = Double.MaxValue OrElse maxKy = 0 Then Return True

            Dim lowKThreshold As Double = minKy * 10
            Dim excessiveFlowCount As Integer = 0
            Dim lowKNodeCount As Integer = 0

            For i As Integer = 1 To nx - 1
                For j As Integer = 1 To ny - 1
                    If Not Pw(i, j).IsActive Then Continue For
                    If Pw(i, j).ky > lowKThreshold Then Continue For

                    lowKNodeCount += 1
                    ' Vx and Vy are read as stored on the nodes; this check does not recompute
                    ' them.
                    Dim vxAbs As Double = Math.Abs(Pw(i, j).Vx)
                    Dim vyAbs As Double = Math.Abs(Pw(i, j).Vy)
                    Dim velocity As Double = Math.Sqrt(vxAbs * vxAbs + vyAbs * vyAbs)
                    Dim velocityLimit As Double = Pw(i, j).ky * 10
                    If velocity > velocityLimit Then excessiveFlowCount += 1
                Next
            Next

            Dim result As Boolean = True
            If lowKNodeCount > 0 Then
                Dim excessiveFraction As Double = CDbl(excessiveFlowCount) / CDbl(lowKNodeCount)
                result = excessiveFraction < 0.05
                If Not result Then
                    Debug.WriteLine($"  Low-k zone flow check: {excessiveFraction:P1} of low-k nodes have excessive flow")
                End If
            End If
            Return result
        End Function

        ''' <summary>
        ''' Samples every fifth column and every third row from index 2. Only nodes whose left and
        ''' right ky differ by at least ×10 count. Inflow and outflow are head differences times ky,
        ''' without spacing. For example, inflow 1.0 and outflow 0.2 give an imbalance of 0.67,
        ''' which counts as a violation. The check fails at 20% of counted nodes.
        ''' </summary>
        Private Shared Function CheckMassBalanceForHighContrast(ByRef Pw(,) As MODwater.GroundWaterPoint) As Boolean
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim violationCount As Integer = 0
            Dim interfaceNodeCount As Integer = 0

            For i As Integer = 2 To nx - 2 Step 5
                For j As Integer = 2 To ny - 2 Step 3
                    If Not Pw(i, j).IsActive Then Continue For

                    Dim kCenter As Double = Pw(i, j).ky
                    Dim kLeft As Double = If(Pw(i - 1, j).IsActive, Pw(i - 1, j).ky, kCenter)
                    Dim kRight As Double = If(Pw(i + 1, j).IsActive, Pw(i + 1, j).ky, kCenter)
                    ' An inactive neighbour is replaced by the centre ky, so a node next to a dry
                    ' cell is judged only on the other side's contrast.
                    Dim contrast As Double = Math.Max(kLeft, kRight) / Math.Max(Math.Min(kLeft, kRight), 0.000001)
                    If contrast < 10 Then Continue For

                    interfaceNodeCount += 1
                    Dim inflow As Double = 0
                    Dim outflow As Double = 0

                    If Pw(i - 1, j).IsActive Then
                        Dim qLeft As Double = (Pw(i - 1, j).H - Pw(i, j).H) * kLeft
                        If qLeft > 0 Then
                            inflow += qLeft
                        Else
                            outflow -= qLeft
                        End If
                    End If
                    If Pw(i + 1, j).IsActive Then
                        Dim qRight As Double = (Pw(i, j).H - Pw(i + 1, j).H) * kRight
                        If qRight > 0 Then
                            outflow += qRight
                        Else
                            inflow -= qRight
                        End If
                    End If

                    Dim imbalance As Double = Math.Abs(inflow - outflow) / Math.Max(inflow + outflow, 0.000001)
                    If imbalance > 0.5 Then violationCount += 1
                Next
            Next

            Dim result As Boolean = True
            If interfaceNodeCount > 0 Then
                Dim violationFraction As Double = CDbl(violationCount) / CDbl(interfaceNodeCount)
                result = violationFraction < 0.2
                If Not result Then
                    Debug.WriteLine($"  Mass balance check: {violationFraction:P1} of interface nodes have balance violations")
                End If
            End If
            Return result
        End Function

        ''' <summary>
        ''' Ratio of the largest to the smallest vertical conductivity among active nodes from each
        ''' column's water table node downward. Values are floored at 1e-12. It returns 1 when no
        ''' valid node exists. For example, 1e-4 over 1e-8 gives 10,000, which is classified as
        ''' high, not extreme.
        ''' </summary>
        Private Shared Function AnalyzePermeabilityRatioBelowWaterTable(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef Ny_A() As Integer) As Double
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim kMin As Double = Double.MaxValue
            Dim kMax As Double = 0
            Dim validCount As Integer = 0
            Dim kFloor As Double = 0.000000000001
            Dim ratio As Double

            For i As Integer = 0 To nx
                If i >= Ny_A.Length Then Continue For
                Dim jTop As Integer = Ny_A(i)
                ' Columns whose water table index is outside the row range are skipped rather than
                ' clamped.
                If jTop < 0 OrElse jTop > ny Then Continue For

                For j As Integer = jTop To ny
                    If Not Pw(i, j).IsActive Then Continue For
                    Dim k As Double = Pw(i, j).ky
                    If k <= 0 OrElse Double.IsNaN(k) OrElse Double.IsInfinity(k) Then Continue For
                    k = Math.Max(k, kFloor)
                    kMin = Math.Min(kMin, k)
                    kMax = Math.Max(kMax, k)
                    validCount += 1
                Next
            Next

            If validCount = 0 Then
                Debug.WriteLine("Warning: No valid permeability values found below water table")
                Return 1
            End If

            If kMin <= kFloor Then
                Debug.WriteLine($"Warning: Minimum permeability very small (k_min = {kMin:E3})")
                kMin = kFloor
            End If

            ratio = kMax / kMin
            Debug.WriteLine("Permeability Analysis Below Water Table:")
            Debug.WriteLine($"  Valid nodes analyzed: {validCount}")
            Debug.WriteLine($"  k_max (vertical): {kMax:E3}")
            Debug.WriteLine($"  k_min (vertical): {kMin:E3}")
            Debug.WriteLine($"  Permeability ratio: {ratio:F1}")

            If ratio > 10000 Then
                Debug.WriteLine("  System classification: Extreme multi-time-scale (ratio > 10,000)")
            ElseIf ratio > 1000 Then
                Debug.WriteLine("  System classification: High multi-time-scale (ratio > 1,000)")
            ElseIf ratio > 100 Then
                Debug.WriteLine("  System classification: Moderate multi-time-scale (ratio > 100)")
            ElseIf ratio > 10 Then
                Debug.WriteLine("  System classification: Low multi-time-scale (ratio > 10)")
            Else
                Debug.WriteLine("  System classification: Homogeneous system (ratio ≤ 10)")
            End If
            Return ratio
        End Function

        ''' <summary>
        ''' The thresholds are taken from the highest band reached. For example, ratio 2000
        ''' multiplies the required steps by 5 (5 → 25), the tolerance by 0.2 (1e-4 → 2e-5), and
        ''' raises the minimum time to 30% of targetTime. The minimum time is never lowered.
        ''' </summary>
        Private Shared Sub AdjustSteadyStateDetectionForPermeabilityRatio(ByVal permeabilityRatio As Double, ByRef steadyStateRequiredSteps As Integer, ByRef steadyStateTolerance As Double, ByRef minTimeForSteadyCheck As Double, ByVal targetTime As Double)
            Dim originalSteps As Integer = steadyStateRequiredSteps
            Dim originalTolerance As Double = steadyStateTolerance
            Dim originalMinTime As Double = minTimeForSteadyCheck
            Dim stepsMultiplier As Double = 1
            Dim toleranceMultiplier As Double = 1
            Dim timeFraction As Double = 1

            If permeabilityRatio > 10000 Then
                stepsMultiplier = 10
                toleranceMultiplier = 0.1
                timeFraction = 0.5
            ElseIf permeabilityRatio > 1000 Then
                stepsMultiplier = 5
                toleranceMultiplier = 0.2
                timeFraction = 0.3
            ElseIf permeabilityRatio > 100 Then
                stepsMultiplier = 3
                toleranceMultiplier = 0.5
                timeFraction = 0.2
            ElseIf permeabilityRatio > 10 Then
                stepsMultiplier = 2
                toleranceMultiplier = 0.7
                timeFraction = 0.1
            End If

            ' CInt rounds half to even, and the multipliers are whole numbers, so the result is an
            ' exact multiple of the original steps.
            steadyStateRequiredSteps = CInt(originalSteps * stepsMultiplier)
            steadyStateTolerance = originalTolerance * toleranceMultiplier
            minTimeForSteadyCheck = Math.Max(originalMinTime, targetTime * timeFraction)

            If stepsMultiplier > 1 OrElse toleranceMultiplier < 1 OrElse timeFraction > 0.1 Then
                Debug.WriteLine($"Steady-State Detection Adjusted for Permeability Ratio ({permeabilityRatio:F1}):")
                Debug.WriteLine($"  Required consistent steps: {originalSteps} → {steadyStateRequiredSteps}")
                Debug.WriteLine($"  Convergence tolerance: {originalTolerance:E3} → {steadyStateTolerance:E3}")
                Debug.WriteLine($"  Minimum time before check: {originalMinTime:F0}s → {minTimeForSteadyCheck:F0}s")
                Debug.WriteLine($"  Estimated minimum simulation time: {minTimeForSteadyCheck / 3600.0:F1} hours")
            Else
                Debug.WriteLine($"Steady-State Detection: No adjustment needed for permeability ratio {permeabilityRatio:F1}")
            End If
        End Sub

        ''' <summary>
        ''' Only head-related fields are reset. IsActive, DefinedHead, FreeToMove and Ny_A keep
        ''' their current values here; the caller restores Ny_A separately.
        ''' </summary>
        Private Shared Sub RestoreHeadsFromPrev(ByRef Pw(,) As MODwater.GroundWaterPoint)
            If Pw Is Nothing Then Exit Sub
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim i, j As Integer
            For i = 0 To nx
                For j = 0 To ny
                    Pw(i, j).H = Pw(i, j).H_prev
                    Pw(i, j).H_new = Pw(i, j).H_prev
                    Pw(i, j).dHdt = 0
                    Pw(i, j).Residual = 0
                    Pw(i, j).IterationCount = 0
                    Pw(i, j).ConvergedThisStep = False
                Next
            Next
        End Sub

        ''' <summary>
        ''' Spacing to the row below, or to the row above on the bottom row. A single-row grid
        ''' returns 1.
        ''' </summary>
        Private Shared Function LocalDz(ByRef Pw(,) As MODwater.GroundWaterPoint, ByVal i As Integer, ByVal j As Integer) As Double
            Dim ny As Integer = Pw.GetUpperBound(1)
            If j < ny Then
                Return Math.Abs(Pw(i, j + 1).Y - Pw(i, j).Y)
            ElseIf j > 0 Then
                Return Math.Abs(Pw(i, j).Y - Pw(i, j - 1).Y)
            Else
                Return 1
            End If
        End Function

        ''' <summary>
        ''' Extra storage at the water table node in each column, sy / dz. For example, porosity
        ''' 0.35, residual 0.05 and dz 0.5 add 0.6. A node with no porosity data still adds SyMin /
        ''' dz, which is 0.04 at dz 0.5. The sum is added to the node's current SpecificStorage
        ''' rather than replacing it.
        ''' </summary>
        Private Shared Sub ApplyFrontStorageBoost(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef Ny_A() As Integer)
            Dim nx As Integer = Pw.GetUpperBound(0)
            For i As Integer = 0 To nx
                Dim j As Integer = Ny_A(i)
                If j >= 0 AndAlso j <= Pw.GetUpperBound(1) Then
                    Dim dz As Double = Math.Max(LocalDz(Pw, i, j), 0.000001)
                    Dim porosity As Double = Math.Max(Pw(i, j).Porosity, 0)
                    Dim residual As Double = Math.Max(Pw(i, j).WaterContentResidual, 0)
                    Dim sy As Double = Math.Max(porosity - residual, TF.SyMin)
                    Pw(i, j).SpecificStorage = Pw(i, j).SpecificStorage + sy / dz
                End If
            Next
        End Sub

        ''' <summary>
        ''' Time step policy. A step is rejected if any column's water table row moved by more than
        ''' maxRowsPerStep, which is 1. Otherwise dt grows only after a run of quiet steps.
        ''' </summary>
        Private Shared Function UpdateTimeStepPolicy(ByRef prevNy_A() As Integer, ByRef currNy_A() As Integer, ByRef dt As Double, ByVal minDt As Double, ByVal maxDt As Double) As Boolean
            Dim n As Integer = currNy_A.Length
            Dim maxJump As Integer = 0
            Dim moved As Boolean = False
            For i As Integer = 0 To n - 1
                ' This reads prevNy_A at every index of currNy_A, so prevNy_A must be at least as
                ' long.
                If prevNy_A(i) <> currNy_A(i) Then
                    moved = True
                    maxJump = Math.Max(maxJump, Math.Abs(currNy_A(i) - prevNy_A(i)))
                End If
            Next

            ' On rejection dt is halved with the floor minDt, and every column's credit is halved.
            ' Because the caller restores the credit from its snapshot afterwards, that halving
            ' does not survive the rollback.
            If maxJump > TF.maxRowsPerStep Then
                dt = Math.Max(minDt, dt * TF.dtDecreaseFactor)
                If zCredit IsNot Nothing Then
                    For k As Integer = 0 To zCredit.Length - 1
                        zCredit(k) *= 0.5
                    Next
                End If
                consecutiveNoWTMove = 0
                Return False
            Else
                If moved Then
                    consecutiveNoWTMove = 0
                Else
                    consecutiveNoWTMove += 1
                    ' After 3 consecutive quiet accepted steps dt is multiplied by 1.2 up to
                    ' maxDt, for example 4 → 4.8, or 4.5 → 5.0 with maxDt 5.
                    If consecutiveNoWTMove >= TF.noWTMoveStepsNeededForIncrease Then
                        dt = Math.Min(maxDt, dt * TF.dtIncreaseFactor)
                    End If
                End If
                Return True
            End If
        End Function

        ''' <summary>
        ''' Largest head change of any active node since H_prev. After an accepted step this
        ''' includes changes made by the stick-slip flip.
        ''' </summary>
        Private Shared Function CalculateMaxHeadChange(ByRef Pw(,) As MODwater.GroundWaterPoint) As Double
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim maxChange As Double = 0
            For i As Integer = 0 To nx
                For j As Integer = 0 To ny
                    If Pw(i, j).IsActive Then
                        Dim change As Double = Math.Abs(Pw(i, j).H - Pw(i, j).H_prev)
                        If change > maxChange Then maxChange = change
                    End If
                Next
            Next
            Return maxChange
        End Function

        ''' <summary>
        ''' Lower bound on the time before steady state is tested, about 5 × dz²·storage/k. For
        ''' example, dz 0.5, Ss 1e-4, sy 0.25 and k 1e-5 give storage 0.5 and tau 12,500 s. 5·tau is
        ''' 62,500 s, which is capped at 21,600 s (6 h) because k ≥ 1e-6.
        ''' </summary>
        Private Shared Function EstimateMinSteadyTimeSeconds(ByRef Pw(,) As MODwater.GroundWaterPoint) As Double
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim kyFloor As Double = 0.00000001
            Dim kDefault As Double = 0.0000001
            Dim ssDefault As Double = 0.00000001
            Dim dzFloor As Double = 0.000001
            Dim kySum As Double = 0
            Dim kyCount As Integer = 0
            Dim ssSum As Double = 0
            Dim ssCount As Integer = 0
            Dim sySum As Double = 0
            Dim syCount As Integer = 0
            Dim dzSum As Double = 0
            Dim dzCount As Integer = 0
            Dim kMean, ssMean, syMean, dzMean, storage, tau, result As Double

            For i As Integer = 0 To nx
                For j As Integer = 0 To ny
                    If Not Pw(i, j).IsActive Then Continue For

                    Dim ky As Double = Pw(i, j).ky
                    If ky >= kyFloor Then
                        kySum += ky
                        kyCount += 1
                    End If

                    Dim ss As Double = Pw(i, j).SpecificStorage
                    If ss > 0 Then
                        ssSum += ss
                        ssCount += 1
                    End If

                    Dim porosity As Double = Math.Max(Pw(i, j).Porosity, 0)
                    Dim residual As Double = Math.Max(Pw(i, j).WaterContentResidual, 0)
                    Dim sy As Double = Math.Max(porosity - residual, 0)
                    sySum += sy
                    syCount += 1

                    Dim dz As Double
                    If j < ny Then
                        dz = Math.Abs(Pw(i, j + 1).Y - Pw(i, j).Y)
                    ElseIf j > 0 Then
                        dz = Math.Abs(Pw(i, j).Y - Pw(i, j - 1).Y)
                    Else
                        dz = 1
                    End If
                    If dz > 0 Then
                        dzSum += dz
                        dzCount += 1
                    End If
                Next
            Next

            ' Means below the defaults are raised to them, so an all-dry or zero-k grid still
            ' yields a finite estimate.
            kMean = If(kyCount > 0, kySum / kyCount, kDefault)
            kMean = Math.Max(kMean, kDefault)
            ssMean = If(ssCount > 0, ssSum / ssCount, ssDefault)
            ssMean = Math.Max(ssMean, ssDefault)
            syMean = If(syCount > 0, sySum / syCount, 0)
            dzMean = If(dzCount > 0, dzSum / dzCount, 1)
            dzMean = Math.Max(dzMean, dzFloor)

            ' Storage is the larger of mean Ss and sy/dz, but never more than 1/dz. Because
            ' SpecificStorage rises with each front storage boost, this estimate can grow during a
            ' run.
            storage = Math.Max(ssMean, syMean / dzMean)
            storage = Math.Min(storage, 1 / dzMean)
            tau = dzMean * dzMean * (storage / kMean)
            result = Math.Max(60, 5 * tau)

            ' The result is at least 60 s. It is capped at 6 h for k ≥ 1e-6, 12 h for k ≥ 1e-7,
            ' and 3 days otherwise.
            If kMean >= 0.000001 Then
                result = Math.Min(result, 21600)
            ElseIf kMean >= 0.0000001 Then
                result = Math.Min(result, 43200)
            Else
                result = Math.Min(result, 259200)
            End If
            Return result
        End Function

        ''' <summary>
        ''' IsActive_prev is saved alongside H_prev. Only H_prev is read back by
        ''' RestoreHeadsFromPrev and CalculateMaxHeadChange.
        ''' </summary>
        Private Shared Sub StoreCurrentStateAsPrevious(ByRef Pw(,) As MODwater.GroundWaterPoint)
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            For i As Integer = 0 To nx
                For j As Integer = 0 To ny
                    Pw(i, j).H_prev = Pw(i, j).H
                    Pw(i, j).IsActive_prev = Pw(i, j).IsActive
                Next
            Next
        End Sub

        ''' <summary>
        ''' Relaxation restarts at 0.05 on every call and adapts within the call. Two sweeps that
        ''' grow by more than 10% cut it by ×0.6, floor 0.01. Three stagnation hits cut it by ×0.8
        ''' while above 0.02. Eight good reductions after iteration 5 raise it by ×1.05 while below
        ''' 0.15, up to 0.2.
        ''' </summary>
        Private Shared Function SolveTransientTimeStepInitialCode_EulerImplicit(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef dt As Double, ByRef waterData As MODwater.GroundWaterStageData, ByRef Ny_A() As Integer, ByRef nxW() As Integer, ByRef nyW() As Integer, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
            Dim maxIterations As Integer = waterData.MaxIterationsPerTimeStep
            Dim tolerance As Double = waterData.ConvergenceTolerance
            Dim converged As Boolean = False
            Dim relaxation As Double = 0.05
            Dim previousMaxChange As Double = Double.MaxValue
            Dim goodTrendCount As Integer = 0
            Dim divergenceCount As Integer = 0
            Dim stagnationCount As Integer = 0
            Dim changeHistory As New List(Of Double)
            Dim historyLength As Integer = 5
            Dim initialRelaxation As Double = relaxation

            For iteration As Integer = 1 To maxIterations
                Dim maxChange As Double = PerformTransientIteration_InitialCode(Pw, dt, Ny_A, waterData, MyN, DS, P3, relaxation)
                changeHistory.Add(maxChange)
                If changeHistory.Count > historyLength Then changeHistory.RemoveAt(0)

                If maxChange < tolerance Then
                    converged = True
                    goodTrendCount += 1
                    Debug.WriteLine($"Converged in {iteration} iterations, maxChange = {maxChange:E3}, final relaxation = {relaxation:F3}")
                    Exit For
                End If

                Dim relaxationChanged As Boolean = False
                ' A sweep counts towards divergence when its change exceeds 1.1 × the previous
                ' one, for example 1.0e-3 then 1.2e-3.
                If maxChange > previousMaxChange * 1.1 Then
                    divergenceCount += 1
                    stagnationCount = 0
                    If divergenceCount >= 2 Then
                        Dim oldRelaxation As Double = relaxation
                        relaxation = Math.Max(0.01, relaxation * 0.6)
                        relaxationChanged = True
                        divergenceCount = 0
                        Debug.WriteLine($"Iteration {iteration}: Divergence detected (maxChange {previousMaxChange:E3} → {maxChange:E3})")
                        Debug.WriteLine($"  Reducing relaxation: {oldRelaxation:F3} → {relaxation:F3}")
                    End If
                ElseIf changeHistory.Count >= 3 AndAlso IsConvergenceStagnating(changeHistory) Then
                    stagnationCount += 1
                    divergenceCount = 0
                    If stagnationCount >= 3 AndAlso relaxation > 0.02 Then
                        Dim oldRelaxation As Double = relaxation
                        relaxation = Math.Max(0.01, relaxation * 0.8)
                        relaxationChanged = True
                        stagnationCount = 0
                        Debug.WriteLine($"Iteration {iteration}: Stagnation detected")
                        Debug.WriteLine($"  Reducing relaxation: {oldRelaxation:F3} → {relaxation:F3}")
                    End If
                ElseIf maxChange < previousMaxChange * 0.8 AndAlso iteration > 5 Then
                    goodTrendCount += 1
                    divergenceCount = 0
                    stagnationCount = 0
                    If goodTrendCount >= 8 AndAlso relaxation < 0.15 Then
                        Dim oldRelaxation As Double = relaxation
                        relaxation = Math.Min(0.2, relaxation * 1.05)
                        relaxationChanged = True
                        goodTrendCount = 0
                        Debug.WriteLine($"Iteration {iteration}: Good convergence trend")
                        Debug.WriteLine($"  Increasing relaxation: {oldRelaxation:F3} → {relaxation:F3}")
                    End If
                Else
                    divergenceCount = Math.Max(0, divergenceCount - 1)
                    stagnationCount = Math.Max(0, stagnationCount - 1)
                End If

                ' After 70% of the allowed iterations, a change still above 10 × tolerance halves
                ' the relaxation. With 200 iterations this starts at iteration 141.
                If iteration > maxIterations * 0.7 AndAlso maxChange > tolerance * 10 Then
                    If relaxation > 0.02 Then
                        Dim oldRelaxation As Double = relaxation
                        relaxation = Math.Max(0.01, relaxation * 0.5)
                        relaxationChanged = True
                        Debug.WriteLine($"Iteration {iteration}: Emergency relaxation reduction")
                        Debug.WriteLine($"  Reducing relaxation: {oldRelaxation:F3} → {relaxation:F3}")
                    End If
                End If

                previousMaxChange = maxChange

                If relaxationChanged OrElse iteration Mod 20 = 0 OrElse iteration = maxIterations Then
                    Debug.WriteLine($"Iteration {iteration}: maxChange = {maxChange:E3}, relaxation = {relaxation:F3}")
                End If
            Next

            If Not converged Then
                Debug.WriteLine($"Failed to converge after {maxIterations} iterations")
                Debug.WriteLine($"  Final maxChange = {changeHistory.LastOrDefault():E3}, tolerance = {tolerance:E3}")
                Debug.WriteLine($"  Relaxation journey: {initialRelaxation:F3} → {relaxation:F3}")
            End If
            Return converged
        End Function

        ''' <summary>
        ''' The average relative improvement over the last three changes is tested against 20%. For
        ''' example, 1.0, 0.9, 0.85 give 0.10 and 0.056, averaging 0.078, which counts as
        ''' stagnating. A rising change counts as 0 improvement.
        ''' </summary>
        Private Shared Function IsConvergenceStagnating(ByRef changeHistory As List(Of Double)) As Boolean
            If changeHistory.Count < 3 Then Return False
            Dim latest As Double = changeHistory(changeHistory.Count - 1)
            Dim previous As Double = changeHistory(changeHistory.Count - 2)
            Dim older As Double = changeHistory(changeHistory.Count - 3)
            Dim improvement1 As Double = Math.Max(0, (older - previous) / Math.Max(older, 0.000000000001))
            Dim improvement2 As Double = Math.Max(0, (previous - latest) / Math.Max(previous, 0.000000000001))
            Dim averageImprovement As Double = (improvement1 + improvement2) / 2
            Dim stagnating As Boolean = averageImprovement < 0.2
            Return stagnating
        End Function

        ''' <summary>
        ''' A Gauss-Seidel style sweep. H is updated in place, so nodes later in the sweep see heads
        ''' already updated in this sweep. H_prev does not enter the update, so the sweeps drive
        ''' each node towards a balance of flow and source. This routine does not reapply water
        ''' table conditions.
        ''' </summary>
        Private Shared Function PerformTransientIteration_InitialCode(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef dt As Double, ByRef Ny_A() As Integer, ByRef waterData As MODwater.GroundWaterStageData, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByVal relaxationFactor As Double) As Double
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim maxChange As Double = 0
            Dim useHarmonicMean As Boolean = True

            For i As Integer = 1 To nx - 1
                For j As Integer = 1 To ny - 1
                    If Not Pw(i, j).IsActive OrElse Pw(i, j).DefinedHead Then Continue For

                    ' Spacings are floored at 0.1 and Ss at 1e-8 so coincident nodes or zero
                    ' storage do not divide by zero.
                    Dim dxLeft As Double = Math.Max(Pw(i, j).X - Pw(i - 1, j).X, 0.1)
                    Dim dxRight As Double = Math.Max(Pw(i + 1, j).X - Pw(i, j).X, 0.1)
                    Dim dxAvg As Double = (dxLeft + dxRight) * 0.5
                    Dim dyTop As Double = Math.Max(Pw(i, j - 1).Y - Pw(i, j).Y, 0.1)
                    Dim dyBottom As Double = Math.Max(Pw(i, j).Y - Pw(i, j + 1).Y, 0.1)
                    Dim dyAvg As Double = (dyTop + dyBottom) * 0.5

                    Dim kx As Double = Math.Max(Pw(i, j).kx, 0.000000000001)
                    Dim ky As Double = Math.Max(Pw(i, j).ky, 0.000000000001)
                    Dim ss As Double = Math.Max(Pw(i, j).SpecificStorage, 0.00000001)

                    Dim flowX As Double = 0
                    Dim flowY As Double = 0
                    Dim totalFlow, storageTerm, source, dH, maxDH, newH, change As Double

                    If i > 0 AndAlso Pw(i - 1, j).IsActive AndAlso Not Pw(i - 1, j).ClosedFlow Then
                        Dim kLeft As Double
                        If useHarmonicMean Then
                            kLeft = HarmonicMeanConductivity(kx, Pw(i - 1, j).kx)
                        Else
                            kLeft = (kx + Pw(i - 1, j).kx) * 0.5
                        End If
                        flowX += kLeft * (Pw(i - 1, j).H - Pw(i, j).H) / (dxLeft * dxAvg)
                    End If
                    If i < nx AndAlso Pw(i + 1, j).IsActive AndAlso Not Pw(i + 1, j).ClosedFlow Then
                        Dim kRight As Double
                        If useHarmonicMean Then
                            kRight = HarmonicMeanConductivity(kx, Pw(i + 1, j).kx)
                        Else
                            kRight = (kx + Pw(i + 1, j).kx) * 0.5
                        End If
                        flowX += kRight * (Pw(i + 1, j).H - Pw(i, j).H) / (dxRight * dxAvg)
                    End If
                    If j > 0 AndAlso Pw(i, j - 1).IsActive AndAlso Not Pw(i, j - 1).ClosedFlow Then
                        Dim kTop As Double
                        If useHarmonicMean Then
                            kTop = HarmonicMeanConductivity(ky, Pw(i, j - 1).ky)
                        Else
                            kTop = (ky + Pw(i, j - 1).ky) * 0.5
                        End If
                        flowY += kTop * (Pw(i, j - 1).H - Pw(i, j).H) / (dyTop * dyAvg)
                    End If
                    If j < ny AndAlso Pw(i, j + 1).IsActive AndAlso Not Pw(i, j + 1).ClosedFlow Then
                        Dim kBottom As Double
                        If useHarmonicMean Then
                            kBottom = HarmonicMeanConductivity(ky, Pw(i, j + 1).ky)
                        Else
                            kBottom = (ky + Pw(i, j + 1).ky) * 0.5
                        End If
                        flowY += kBottom * (Pw(i, j + 1).H - Pw(i, j).H) / (dyBottom * dyAvg)
                    End If

                    totalFlow = flowX + flowY
                    storageTerm = ss * (Pw(i, j).H - Pw(i, j).H_prev) / dt
                    source = Pw(i, j).SourceSink + Pw(i, j).Infiltration
                    ' The increment is dt/Ss × net inflow, scaled by relaxation. For example, dt
                    ' 5, Ss 1e-4, net inflow 1e-5 and relaxation 0.05 give dH 0.025.
                    dH = dt / ss * (totalFlow + source)
                    dH *= relaxationFactor
                    maxDH = 5
                    ' Each increment is limited to ±5 so a node with tiny storage cannot jump in
                    ' one sweep.
                    dH = Math.Max(-maxDH, Math.Min(maxDH, dH))
                    newH = Pw(i, j).H + dH
                    change = Math.Abs(newH - Pw(i, j).H)
                    maxChange = Math.Max(maxChange, change)
                    Pw(i, j).H = newH
                Next
            Next
            Return maxChange
        End Function

        ''' <summary>
        ''' A non-positive conductivity on either side gives 0, which closes that face. For example,
        ''' 1e-4 and 1e-6 give 1.98e-6.
        ''' </summary>
        Private Shared Function HarmonicMeanConductivity(ByVal k1 As Double, ByVal k2 As Double) As Double
            If k1 <= 0 OrElse k2 <= 0 Then Return 0
            Return 2 * k1 * k2 / (k1 + k2)
        End Function

        ''' <summary>
        ''' Relaxation starts at 0.05, or at the value that converged last time with a floor of
        ''' 1e-4. It is halved whenever a sweep changes heads more than the previous one.
        ''' </summary>
        Private Shared Function SolveTransientTimeStepInitialCodeAdaptiveRelaxation(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef dt As Double, ByRef waterData As MODwater.GroundWaterStageData, ByRef Ny_A() As Integer, ByRef nxW() As Integer, ByRef nyW() As Integer, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByRef ConvergedRelaxation As Double = -1) As Boolean
            Dim maxIterations As Integer = waterData.MaxIterationsPerTimeStep
            Dim tolerance As Double = waterData.ConvergenceTolerance
            Dim converged As Boolean = False
            Dim relaxation As Double = 0.05
            If ConvergedRelaxation > 0 Then relaxation = Math.Max(0.0001, ConvergedRelaxation)
            Dim previousMaxChange As Double

            For iteration As Integer = 1 To maxIterations
                Dim maxChange As Double = 0
                maxChange = PerformTransientIteration_InitialCode_OLD(Pw, dt, Ny_A, waterData, MyN, DS, P3, relaxation)
                If maxChange < tolerance Then
                    converged = True
                    Exit For
                End If
                ' The first sweep has no previous value to compare, so the test only applies from
                ' iteration 2. Halving has no lower bound inside this call.
                If maxChange > previousMaxChange And iteration > 1 Then relaxation *= 0.5
                previousMaxChange = maxChange
            Next

            ' The relaxation is handed back only on success. A failed step leaves the caller's
            ' value unchanged.
            If converged Then ConvergedRelaxation = relaxation
            Return converged
        End Function

        ''' <summary>
        ''' Ss = gw × (mv + n × 4.4e-10), limited to [1e-6, 0.01]. For example, gw 9.81, mv 1e-4 and
        ''' n 0.4 give about 9.8e-4.
        ''' </summary>
        Private Shared Function GetSpecificStorageFromSoil(ByRef soil As MODsoils.Soil, ByRef gw As Double) As Double
            Dim porosity As Double = GetPorosityFromSoil(soil)
            Dim mv As Double = CalculateVolumeCompressibility(soil)
            Dim waterCompressibility As Double = 0.00000000044
            Dim ss As Double = gw * (mv + porosity * waterCompressibility)
            ss = Math.Max(0.000001, Math.Min(ss, 0.01))
            Return ss
        End Function

        ''' <summary>
        ''' Porosity n = e/(1 + e) from eVoid, then e0, for example e 0.6 gives 0.375. Without
        ''' either, soil type 1 gives 0.4, type 2 gives 0.35, and others give 0.3.
        ''' </summary>
        Private Shared Function GetPorosityFromSoil(ByRef soil As MODsoils.Soil) As Double
            If soil.eVoid > 0 Then
                Return soil.eVoid / (1 + soil.eVoid)
            ElseIf soil.e0 > 0 Then
                Return soil.e0 / (1 + soil.e0)
            Else
                Select Case soil.SoilType
                    Case 1
                        Return 0.4
                    Case 2
                        Return 0.35
                    Case 0
                        Return 0.3
                End Select
                Return 0.3
            End If
        End Function

        ''' <summary>
        ''' mv is taken from Eoed first, then from E and v, then from Cc and e0, then from the
        ''' soil-type table.
        ''' </summary>
        Private Shared Function CalculateVolumeCompressibility(ByRef soil As MODsoils.Soil) As Double
            If soil.Eoed > 0 Then Return 1 / soil.Eoed

            If soil.E > 0 And soil.v >= 0 Then
                ' The elastic form is used only for 0 ≤ v < 0.5. For example, E 20,000 and v 0.3
                ' give 0.52/14,000 = 3.7e-5. v = 0.5 would zero the numerator, so it falls through
                ' to the next rule.
                If soil.v < 0.5 Then
                    Dim numerator As Double = (1 + soil.v) * (1 - 2 * soil.v)
                    Dim denominator As Double = soil.E * (1 - soil.v)
                    Return numerator / denominator
                End If
            End If

            If soil.Cc > 0 And soil.e0 > 0 Then
                Dim referenceStress As Double = soil.Pref
                Dim ln10 As Double = 2.3026
                ' For example, Cc 0.3, e0 1.0 and Pref 100 give 0.3/(100 × 2 × 2.3026) = 6.5e-4. A
                ' Pref of 0 makes this infinite, which GetSpecificStorageFromSoil then limits to
                ' 0.01.
                Return soil.Cc / (referenceStress * (1 + soil.e0) * ln10)
            Else
                Return EstimateCompressibilityFromSoilType(soil)
            End If
        End Function

        Private Shared Function EstimateCompressibilityFromSoilType(ByRef soil As MODsoils.Soil) As Double
            Select Case soil.SoilType
                Case 1
                    ' For type 1 a positive OCR decides first (1e-5 above 2, else 5e-5). PI is
                    ' used only when OCR is not set.
                    If soil.OCR > 0 Then
                        If soil.OCR > 2 Then Return 0.00001
                        Return 0.00005
                    End If
                    If soil.PIindex > 0 Then
                        If soil.PIindex > 50 Then Return 0.0002
                        If soil.PIindex > 20 Then Return 0.0001
                        Return 0.00005
                    End If
                    Return 0.0001
                Case 2
                    If soil.DR > 0 Then
                        If soil.DR > 80 Then Return 0.00002
                        If soil.DR > 50 Then Return 0.00004
                        Return 0.00008
                    End If
                    Return 0.00005
                Case 0
                    If soil.DR > 0 Then
                        If soil.DR > 80 Then Return 0.000005
                        If soil.DR > 50 Then Return 0.00001
                        Return 0.00002
                    End If
                    If soil.N60 > 0 Then
                        If soil.N60 > 30 Then Return 0.000005
                        If soil.N60 > 10 Then Return 0.00001
                        Return 0.00002
                    End If
                    Return 0.00001
                Case 5
                    Return 0.000001
                Case Else
                    Return 0.00005
            End Select
        End Function

        ''' <summary>
        ''' A Jacobi-style sweep. Flows are evaluated from the current H for every node, then
        ''' applied from H_prev. The converged state therefore satisfies H = H_prev +
        ''' r·dt/Ss·(flow(H) + source), which is an implicit Euler step of length r·dt. With r 0.05
        ''' and dt 5 s that is 0.25 s.
        ''' </summary>
        Private Shared Function PerformTransientIteration_InitialCode_OLD(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef dt As Double, ByRef Ny_A() As Integer, ByRef waterData As MODwater.GroundWaterStageData, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByRef RelaxationFactor As Double = 0.05) As Double
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim maxChange As Double = 0
            Dim Hnew(nx, ny) As Double
            Dim i, j As Integer

            For i = 0 To nx
                For j = 0 To ny
                    Hnew(i, j) = Pw(i, j).H
                Next
            Next

            Dim dxLeft, dxRight, dxAvg, dyBottom, dyTop, dyAvg, kx, ky, flowX, flowY As Double
            Dim totalFlow, storageTerm, source, dH, change, kAvg As Double
            For i = 1 To nx - 1
                For j = 1 To ny - 1
                    If Not Pw(i, j).IsActive Then Continue For
                    If Pw(i, j).DefinedHead Then Continue For

                    dxLeft = Pw(i, j).X - Pw(i - 1, j).X
                    dxRight = Pw(i + 1, j).X - Pw(i, j).X
                    dxAvg = (dxLeft + dxRight) / 2
                    dyBottom = Pw(i, j).Y - Pw(i, j + 1).Y
                    dyTop = Pw(i, j - 1).Y - Pw(i, j).Y
                    dyAvg = (dyBottom + dyTop) / 2
                    kx = Pw(i, j).kx
                    ky = Pw(i, j).ky
                    flowX = 0
                    flowY = 0

                    If i > 0 AndAlso Pw(i - 1, j).IsActive AndAlso Not Pw(i - 1, j).ClosedFlow Then
                        kAvg = (kx + Pw(i - 1, j).kx) / 2
                        flowX += kAvg * (Pw(i - 1, j).H - Pw(i, j).H) / (dxLeft * dxAvg)
                    End If
                    If i < nx AndAlso Pw(i + 1, j).IsActive AndAlso Not Pw(i + 1, j).ClosedFlow Then
                        kAvg = (kx + Pw(i + 1, j).kx) / 2
                        flowX += kAvg * (Pw(i + 1, j).H - Pw(i, j).H) / (dxRight * dxAvg)
                    End If
                    If j > 0 AndAlso Pw(i, j - 1).IsActive AndAlso Not Pw(i, j - 1).ClosedFlow Then
                        kAvg = (ky + Pw(i, j - 1).ky) / 2
                        flowY += kAvg * (Pw(i, j - 1).H - Pw(i, j).H) / (dyTop * dyAvg)
                    End If
                    If j < ny AndAlso Pw(i, j + 1).IsActive AndAlso Not Pw(i, j + 1).ClosedFlow Then
                        kAvg = (ky + Pw(i, j + 1).ky) / 2
                        flowY += kAvg * (Pw(i, j + 1).H - Pw(i, j).H) / (dyBottom * dyAvg)
                    End If

                    totalFlow = flowX + flowY
                    storageTerm = Pw(i, j).SpecificStorage * (Pw(i, j).H - Pw(i, j).H_prev) / dt
                    source = Pw(i, j).SourceSink + Pw(i, j).Infiltration
                    dH = dt / Pw(i, j).SpecificStorage * (totalFlow + source)
                    dH *= RelaxationFactor
                    ' The new head is built from H_prev, not the current H. maxChange is the
                    ' difference between two successive sweeps, not the change over the time step.
                    Hnew(i, j) = Pw(i, j).H_prev + dH
                    change = Math.Abs(Hnew(i, j) - Pw(i, j).H)
                    maxChange = Math.Max(maxChange, change)
                Next
            Next

            For i = 0 To nx
                For j = 0 To ny
                    If Pw(i, j).IsActive AndAlso Not Pw(i, j).DefinedHead Then
                        Pw(i, j).H = Hnew(i, j)
                    End If
                Next
            Next

            ' Water table and bottom conditions are reapplied after every sweep, so DefinedHead
            ' and IsActive of water table nodes can change between sweeps.
            UpdateWaterTableBoundaryConditions(Pw, Ny_A, waterData, MyN, DS, P3)
            Return maxChange
        End Function

        ''' <summary>
        ''' Each column's water table node gets the left, right or automatic (type 0) condition. The
        ''' bottom row of every column then gets the bottom condition.
        ''' </summary>
        Private Shared Sub UpdateWaterTableBoundaryConditions(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef Ny_A() As Integer, ByRef waterData As MODwater.GroundWaterStageData, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim nx As Integer = Pw.GetUpperBound(0)
            Dim ny As Integer = Pw.GetUpperBound(1)
            Dim i, j As Integer
            For i = 0 To nx
                j = Ny_A(i)
                If j >= 0 AndAlso j <= ny Then
                    If i = 0 Then
                        ApplyWaterTableBoundaryCondition(Pw, i, j, waterData.FlowBoundaryLeft, waterData, MyN, DS, P3)
                    ElseIf i = nx Then
                        ApplyWaterTableBoundaryCondition(Pw, i, j, waterData.FlowBoundaryRight, waterData, MyN, DS, P3)
                    Else
                        ApplyWaterTableBoundaryCondition(Pw, i, j, 0, waterData, MyN, DS, P3)
                    End If
                End If
            Next

            For k As Integer = 0 To nx
                ApplyBottomBoundaryCondition(Pw, k, ny, waterData.FlowBoundaryBottom)
            Next
        End Sub

        Private Shared Sub ApplyWaterTableBoundaryCondition(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef i As Integer, ByRef j As Integer, ByRef boundaryType As Integer, ByRef waterData As MODwater.GroundWaterStageData, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Select Case boundaryType
                Case 0
                    HandleAutoWaterTableBoundary(Pw, i, j, MyN, DS, P3)
                Case 1
                    HandleClosedWaterTableBoundary(Pw, i, j)
                Case 2
                    HandleOpenWaterTableBoundary(Pw, i, j, waterData, i)
                Case Else
                    HandleAutoWaterTableBoundary(Pw, i, j, MyN, DS, P3)
            End Select
        End Sub

        ''' <summary>
        ''' A water table node whose head reaches its elevation is pinned to it. Otherwise the
        ''' column is reactivated or deactivated down to the first lower node with H ≥ Y. Ny_A is
        ''' not changed here.
        ''' </summary>
        Private Shared Sub HandleAutoWaterTableBoundary(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef i As Integer, ByRef j As Integer, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            If Pw(i, j).H >= Pw(i, j).Y Then
                Pw(i, j).H = Pw(i, j).Y
                Pw(i, j).DefinedHead = True
            Else
                Dim ny As Integer = Pw.GetUpperBound(1)
                Dim newIndex As Integer = FindNewWaterTablePosition(Pw, i, j, ny)
                ' When no lower node qualifies, FindNewWaterTablePosition returns ny, so every
                ' node above the bottom row is switched off.
                UpdateSingleColumnWaterTable(Pw, i, j, newIndex, ny)
                If newIndex >= 0 AndAlso newIndex <= ny Then
                    Pw(i, newIndex).H = Pw(i, newIndex).Y
                    Pw(i, newIndex).DefinedHead = True
                End If
            End If
        End Sub

        ''' <summary>
        ''' xLocation 0 means the left edge and uses Z. Any other column uses Zexc.
        ''' </summary>
        Private Shared Sub HandleOpenWaterTableBoundary(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef i As Integer, ByRef j As Integer, ByRef waterData As MODwater.GroundWaterStageData, ByRef xLocation As Integer)
            Dim waterLevel As Double
            If xLocation = 0 Then
                waterLevel = waterData.Z
            Else
                waterLevel = waterData.Zexc
            End If
            Pw(i, j).H = waterLevel
            Pw(i, j).DefinedHead = True
            Pw(i, j).ClosedFlow = False
        End Sub

        Private Shared Sub HandleClosedWaterTableBoundary(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef i As Integer, ByRef j As Integer)
            Pw(i, j).H = Pw(i, j).Y
            Pw(i, j).DefinedHead = True
            Pw(i, j).ClosedFlow = True
        End Sub

        Private Shared Sub ApplyBottomBoundaryCondition(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef i As Integer, ByRef j As Integer, ByRef boundaryType As Integer)
            Select Case boundaryType
                Case 0
                    Pw(i, j).ClosedFlow = True
                    Pw(i, j).DefinedHead = False
                Case 1
                    Pw(i, j).ClosedFlow = True
                    Pw(i, j).DefinedHead = False
                ' Type 2 marks bottom nodes as fixed head but leaves their current H unchanged.
                ' Types 0, 1 and any other value all give a closed bottom.
                Case 2
                    Pw(i, j).ClosedFlow = False
                    Pw(i, j).DefinedHead = True
                Case Else
                    Pw(i, j).ClosedFlow = True
                    Pw(i, j).DefinedHead = False
            End Select
        End Sub

        ''' <summary>
        ''' Nodes above the new water table row become dry, with u 0 and H equal to elevation.
        ''' Inactive nodes at or below it are switched on with H equal to the new water table
        ''' elevation. Nodes already active keep their heads.
        ''' </summary>
        Private Shared Sub UpdateSingleColumnWaterTable(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef i As Integer, ByRef oldWaterTableIndex As Integer, ByRef newWaterTableIndex As Integer, ByRef ny As Integer)
            Dim j As Integer
            For j = 0 To newWaterTableIndex - 1
                Pw(i, j).IsActive = False
                Pw(i, j).IsAboveGWT = True
                Pw(i, j).DefinedHead = False
                Pw(i, j).H = Pw(i, j).Y
                Pw(i, j).u = 0
            Next

            For k As Integer = newWaterTableIndex To ny
                If Not Pw(i, k).IsActive Then
                    Pw(i, k).IsActive = True
                    Pw(i, k).IsAboveGWT = False
                    Pw(i, k).DefinedHead = False
                    If k = newWaterTableIndex Then
                        Pw(i, k).H = Pw(i, k).Y
                    Else
                        Dim waterTableElevation As Double = Pw(i, newWaterTableIndex).Y
                        Pw(i, k).H = waterTableElevation
                    End If
                End If
            Next
        End Sub

        Private Shared Function InterpolateHeadAtX(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef i As Integer, ByRef j As Integer, ByRef targetX As Double) As Double
            Dim nx As Integer = Pw.GetUpperBound(0)
            If i > 0 AndAlso Pw(i - 1, j).IsActive Then
                Dim x1 As Double = Pw(i - 1, j).X
                Dim h1 As Double = Pw(i - 1, j).H
                Dim x2 As Double = Pw(i, j).X
                Dim h2 As Double = Pw(i, j).H
                If targetX >= Math.Min(x1, x2) AndAlso targetX <= Math.Max(x1, x2) Then
                    If Math.Abs(x2 - x1) > 0.001 Then
                        Dim t As Double = (targetX - x1) / (x2 - x1)
                        Dim interpolated As Double = h1 + t * (h2 - h1)
                        Debug.WriteLine($"Interpolated head at x={targetX:F1}, j={j}: {interpolated:F3} (between x={x1:F1} and x={x2:F1})")
                        Return interpolated
                    End If
                End If
            End If

            If i < nx AndAlso Pw(i + 1, j).IsActive Then
                Dim x1 As Double = Pw(i, j).X
                Dim h1 As Double = Pw(i, j).H
                Dim x2 As Double = Pw(i + 1, j).X
                Dim h2 As Double = Pw(i + 1, j).H
                If targetX >= Math.Min(x1, x2) AndAlso targetX <= Math.Max(x1, x2) Then
                    If Math.Abs(x2 - x1) > 0.001 Then
                        Dim t As Double = (targetX - x1) / (x2 - x1)
                        Dim interpolated As Double = h1 + t * (h2 - h1)
                        Debug.WriteLine($"Interpolated head at x={targetX:F1}, j={j}: {interpolated:F3} (between x={x1:F1} and x={x2:F1})")
                        Return interpolated
                    End If
                End If
            End If

            Debug.WriteLine($"Using fallback head at x={targetX:F1}, j={j}: {Pw(i, j).H:F3} (no suitable interpolation)")
            Return Pw(i, j).H
        End Function

        Private Shared Function InterpolateElevationAtX(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef i As Integer, ByRef j As Integer, ByRef targetX As Double) As Double
            Dim nx As Integer = Pw.GetUpperBound(0)
            If i > 0 AndAlso Pw(i - 1, j).IsActive Then
                Dim x1 As Double = Pw(i - 1, j).X
                Dim y1 As Double = Pw(i - 1, j).Y
                Dim x2 As Double = Pw(i, j).X
                Dim y2 As Double = Pw(i, j).Y
                If targetX >= Math.Min(x1, x2) AndAlso targetX <= Math.Max(x1, x2) Then
                    If Math.Abs(x2 - x1) > 0.001 Then
                        Dim t As Double = (targetX - x1) / (x2 - x1)
                        Return y1 + t * (y2 - y1)
                    End If
                End If
            End If

            If i < nx AndAlso Pw(i + 1, j).IsActive Then
                Dim x1 As Double = Pw(i, j).X
                Dim y1 As Double = Pw(i, j).Y
                Dim x2 As Double = Pw(i + 1, j).X
                Dim y2 As Double = Pw(i + 1, j).Y
                If targetX >= Math.Min(x1, x2) AndAlso targetX <= Math.Max(x1, x2) Then
                    If Math.Abs(x2 - x1) > 0.001 Then
                        Dim t As Double = (targetX - x1) / (x2 - x1)
                        Return y1 + t * (y2 - y1)
                    End If
                End If
            End If

            Return Pw(i, j).Y
        End Function

        ''' <summary>
        ''' The search starts one row below the current water table node, so the current node itself
        ''' is never returned.
        ''' </summary>
        Private Shared Function FindNewWaterTablePosition(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef i As Integer, ByRef currentIndex As Integer, ByRef ny As Integer) As Integer
            For j As Integer = currentIndex + 1 To ny
                If Pw(i, j).IsActive AndAlso Pw(i, j).H >= Pw(i, j).Y Then
                    Return j
                End If
            Next
            Return ny
        End Function

        Private Shared Function PerformTransientIterationImplicit(ByRef Pw(,) As MODwater.GroundWaterPoint, ByRef dt As Double, ByRef Ny_A() As Integer) As Double
            Return 0
        End Function

        ''' <summary>
        ''' This reallocates and zeroes the credit only when the length differs from nx. With the
        ''' same column count, the credit from the previous run is kept as it stands.
        ''' </summary>
        Private Shared Sub EnsureCredit(ByVal nx As Integer)
            If zCredit Is Nothing OrElse zCredit.Length <> nx Then
                ReDim zCredit(nx - 1)
                For i As Integer = 0 To nx - 1
                    zCredit(i) = 0
                Next
            End If
        End Sub

        ''' <summary>
        ''' Steady flow net for several walls: builds the multi-wall grid, solves the heads, then
        ''' writes pressures, wall pressures and flows. Any exception leaves FlowNetIsCalculated False.
        ''' </summary>
        Public Shared Sub Solve_FiniteDifferenceFlowMultipleWalls(ByVal MyN As Integer, ByVal Niter As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef GRF As MODgraphs.GraphSetting, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, MyB As MOD_BoringClass.Boring, ByRef UseCustomLineMode As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim Ny_A() As Integer = Nothing
            Dim nxW() As Integer = Nothing
            Dim nyW() As Integer = Nothing
            Try
                SetUp_FlowNetMultipleWalls(MyN, MyST, GRF, Ny_A, nxW, nyW, MySoils, tempUserCode, DS, MyB, UseCustomLineMode, P3)
                If MyST.Water.Mode = MODwater.WaterModes.FiniteElement_PLAXIS Then
                    MODwater.Perform_FiniteDifferenceFlowIterationsFEM(DS, MyN, MyST.Pwp)
                Else
                    MODwater.Perform_FiniteDifferenceFlowIterations(MyST.Pwp, Niter, Ny_A)
                End If
                Place_FlowNetResultsMultipleWalls(MyN, MyST, Ny_A, nxW, MyU, DS, P3)
            Catch ex As Exception
                MyST.FlowNetIsCalculated = False
            End Try
        End Sub

        ''' <summary>
        ''' Transient flow net for several walls. The grid and boundaries are those of the steady
        ''' solver; the water table nodes that may drop are freed, the storage fields are set from
        ''' the soils, the start heads come from a steady solve (TransientInitializeMode 0) or from
        ''' the stage water pressures, and then the time stepping loop runs.
        ''' </summary>
        Public Shared Sub Solve_FiniteDifferenceFlowMultipleWallsTransientFlow(ByVal MyN As Integer, ByVal Niter As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef GRF As MODgraphs.GraphSetting, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, MyB As MOD_BoringClass.Boring, ByRef UseCustomLineMode As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim Ny_A() As Integer = Nothing
            Dim nxW() As Integer = Nothing
            Dim nyW() As Integer = Nothing
            Dim gw As Double
            Try
                SetUp_FlowNetMultipleWalls(MyN, MyST, GRF, Ny_A, nxW, nyW, MySoils, tempUserCode, DS, MyB, UseCustomLineMode, P3)
                SetMovableIntitialGridPoints(MyN, MyST.Pwp, nxW, nyW, Ny_A, DS)
                gw = DS.Water(0).g
                If DS.ProjectInfo.UnitSystem = 1 Then gw = gw * 0.001
                InitializeTransientFields(MyST.Pwp, MySoils, MyB, DS, P3, MyN, gw)
                EnsureKyIsInitialized(MyST.Pwp)
                If MyST.Water.TransientInitializeMode = 0 Then
                    MODwater.Perform_FiniteDifferenceFlowIterations(MyST.Pwp, Niter, Ny_A)
                Else
                    InitializeWaterHeadsFromPreviousStage(MyST.Pwp, MySoils, DS, MyN, 1)
                End If
                If MyST.Water.UseAdaptiveTimeStep Then
                    PerformTransientTimeSteppingLoop_MultiPhase(MyST, Ny_A, nxW, nyW, DS, MyN, MyU, P3)
                Else
                    PerformTransientTimeSteppingLoop_FixedTimeStep_NoLearning(MyST, Ny_A, nxW, nyW, DS, MyN, MyU, P3)
                End If
                Place_FlowNetResultsMultipleWalls(MyN, MyST, Ny_A, nxW, MyU, DS, P3)
            Catch ex As Exception
                MyST.FlowNetIsCalculated = False
            End Try
        End Sub

        ''' <summary>
        ''' Grid, flow nodes and default boundaries of the multi-wall flow net; the first, last and
        ''' centre water table nodes get a fixed head, as in the single-wall solver.
        ''' </summary>
        Private Shared Sub SetUp_FlowNetMultipleWalls(ByVal MyN As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef GRF As MODgraphs.GraphSetting, ByRef Ny_A() As Integer, ByRef nxW() As Integer, ByRef nyW() As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, MyB As MOD_BoringClass.Boring, ByRef UseCustomLineMode As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim jc As Integer
            Set_GroundWaterGrid_MultWalls(MyN, MyST, MyST.Pwp, GRF, Ny_A, nxW, nyW, MySoils, tempUserCode, MyB, DS, UseCustomLineMode, P3)
            Set_FullFlowNodes_MultWALLS(MyN, MyST.Pwp, Ny_A, nxW, nyW, DS)
            Set_DefaultFlowBoundaries_MultWALLS(MyN, MyST, MyST.Pwp, nxW, nyW, DS)
            jc = MyST.Pwp.GetUpperBound(0)
            MyST.Pwp(0, Ny_A(0)).DefinedHead = True
            MyST.Pwp(jc, Ny_A(jc)).DefinedHead = True
        End Sub

        ''' <summary>
        ''' Pressures, wall pressures, flows and velocities of a solved multi-wall flow net.
        ''' </summary>
        Private Shared Sub Place_FlowNetResultsMultipleWalls(ByVal MyN As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef Ny_A() As Integer, ByRef nxW() As Integer, ByRef MyU As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            MyST.FlowNetIsCalculated = True
            MODwater.PlaceU_FiniteDifferenceFlow(MyST.Pwp, MyU, DS.ProjectInfo, DS.Staging(0).Water)
            U_Wall_FlowNet_MultWalls(MyN, MyST.Pwp, MyU, DS.ProjectInfo, DS, P3)
            CalculateWaterFlowsMultWalls(MyN, MyST.Pwp, Ny_A, nxW, DS)
            CalculateVelocityField(MyST.Pwp)
        End Sub

        ''' <summary>
        ''' Only SyMin, maxRowsPerStep, dtIncreaseFactor, dtDecreaseFactor and
        ''' noWTMoveStepsNeededForIncrease are read by the code in this class.
        ''' </summary>
        Private Class TransientFlowSettings
            Public hStickFrac As Double = 0.1
            Public hMoveFrac As Double = 0.6
            Public alpha As Double = 0.6
            ''' <summary>
            ''' The smallest drainable porosity used by the front storage boost.
            ''' </summary>
            Public SyMin As Double = 0.02
            ''' <summary>
            ''' A column moving by more than this many rows in one step causes a rollback.
            ''' </summary>
            Public maxRowsPerStep As Integer = 1
            Public dtIncreaseFactor As Double = 1.2
            Public dtDecreaseFactor As Double = 0.5
            Public noWTMoveStepsNeededForIncrease As Integer = 3
            Public useMotionAccumulator As Boolean = True
            Public resetCreditWhenSticks As Boolean = True
            Public creditCapFrac As Double = 0.5
        End Class

    End Class

End Module
End Namespace
