' Builds and solves a groundwater flow net around an RT_Wall, then rates hydraulic-gradient
' stability from the node pressures. Solve_FiniteDifferenceFlow_RT_Wal runs the steps in order.
' Set_GroundWaterGrid_RT_Wal builds the node array MyST.Pwp and the per-column water-table row
' index ny_A, inserting wall corners and refining nodes at the wall as it goes.
' Set_DefaultFlowBoundaries_RT_Wall and Set_FullFlowNodes_RT_Wal then set boundaries and starting
' heads, an iteration scheme solves for heads, and pressures are placed back on the nodes.
' Calculate_GWT_FShyd reads those finished nodes (u, SVT, qZtemp) and writes the lowest factor of
' safety into the design section's stages.
Imports DEEPEX2014.basefunctions
Imports System.Drawing
Imports DEEPEX2014.clsGUIObj
Imports DEEPEX2014.MODgraphs
Imports System.Math
Imports DeepExLinkCsharp

Namespace DEEPEX2014
Partial Module MODwater
    ''' <summary>
    ''' Fills FShyd on every node of GP and stores the minimum over active nodes below the water
    ''' table. Nodes with no pore pressure (u &lt;= 0) get -100 so they never win the minimum.
    ''' </summary>
    Public Sub Calculate_GWT_FShyd(ByRef GP(,) As GroundWaterPoint, MyN As Integer,
                                   ByRef DS As DesignSection,
                                    ByRef MyU As Integer, ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep)
        Dim N As Integer = GP.GetUpperBound(0)
        Dim M As Integer = GP.GetUpperBound(1)
        Dim I, J As Integer
        Dim tempTop As Double
        Dim X, Y As Double
        Dim SCl, Scons, HWL As Double
        Dim I1 As Integer
        Dim U1 As Double

        SCl = 1
        Scons = 1
        ' The stabilising and destabilising partial factors come only from the first soil code
        ' entry; both default to 1 before being read.
        With tempUserCode.S(0)
            SCl = .F_HYDgSTAB
            Scons = .F_HYDgDST
        End With

        '* Calculate FS for hydraulic gradient stability
        HWL = DS.Staging(0).Water.G
        ' HWL is the water unit weight of the first stage scaled by the project conversion factor,
        ' so ponded water depth times HWL gives a pressure in the same units as u and SVT.
        HWL *= DS.ProjectInfo.ConvG
        Dim h As Double
        For I = 0 To N
            For J = 0 To M
                X = GP(I, J).X
                Y = GP(I, J).Y
                Try
                    ' If the surface lookup throws, tempTop keeps the value from the previous node
                    ' (0 before the first success), and the loop carries on.
                    tempTop = Y_SurfaceGeneral(MyN, X, DS, P3)
                Catch ex As Exception
                End Try
                h = Water_EL(MyN, X, DS, I1, DS.Staging(0).S(MyN))
                Try
                    ' U1 is the pressure of free water standing above the ground at this X, for
                    ' example water at 12, surface at 10 and HWL 10 give U1 = 20. With the water
                    ' at or below the surface it is 0.
                    If h > tempTop Then
                        U1 = (h - tempTop) * HWL
                    Else
                        U1 = 0
                    End If
                Catch ex As Exception
                    U1 = 0
                End Try
                If GP(I, J).u > 0 Then
                    GP(I, J).FShyd = 1.0
                    Try
                        If GP(I, J).DefinedHead = False Then
                            If GP(I, J).u - U1 <> 0 Then
                                ' FS = SCl·(SVT − U1 + qZtemp) / (Scons·(u − U1)): stabilising
                                ' effective vertical load over destabilising excess pore pressure,
                                ' both measured net of the ponded water. For example, SVT 100,
                                ' qZtemp 0, U1 0, u 40 and factors 1 give 2.5.
                                GP(I, J).FShyd = (SCl * (GP(I, J).SVT - U1 + GP(I, J).qZtemp)) / (Scons * (GP(I, J).u - U1))
                            Else
                                ' A zero denominator would divide by zero, so the node is given 2
                                ' instead. Nodes with a fixed head also get 2.
                                GP(I, J).FShyd = 2
                            End If
                        Else
                            GP(I, J).FShyd = 2
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    GP(I, J).FShyd = -100
                End If
            Next
        Next
        ' 10000 is a sentinel; if no node qualifies it is left unchanged and the stages are not
        ' updated.
        Dim MinFS As Double = 10000.0
        For I = 0 To N
            For J = 0 To M
                ' Only active nodes below the water table with positive pressure count, so the
                ' -100 nodes never enter the minimum.
                If GP(I, J).IsAboveGWT = False And GP(I, J).IsActive Then
                    If GP(I, J).u > 0 Then
                        MinFS = Min(GP(I, J).FShyd, MinFS)
                    End If
                End If
            Next
        Next
        If MinFS <> 10000.0 Then
            ' The same minimum is copied into entry S(MyN) of every stage from index 0 to
            ' DS.GetNumberOfWalls, and each is flagged as calculated.
            For I = 0 To DS.GetNumberOfWalls
                DS.Staging(I).S(MyN).FShyd = MinFS
                DS.Staging(I).S(MyN).FShydIsCalculated = True
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs the flow-net steps in a fixed order on MyST.Pwp. Any exception shows a message box,
    ''' clears FlowNetIsCalculated and returns early. The incoming Niter is always replaced by 100.
    ''' </summary>
    Public Sub Solve_FiniteDifferenceFlow_RT_Wal(MyN As Integer, Niter As Integer, ByRef R As RT_Wall, ByRef MyW As WallResults, ByRef MyST As Stage,
                                                 ByRef GWT As GroundWaterStageData, ByRef GRF As GraphSetting, ByRef MyU As Integer,
                                                 ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection,
                                                 MyB As Boring, ByRef UseCustomLineMode As Boolean, ByRef MyWinst As WallInstance, PlaceWaterPressuresFlowNet As Boolean, ByRef p3 As Project3D_Deep)
        ' Number of calculation Iterations
        Niter = 100
        Dim I, Nsx1, Nsx2, Nyw As Integer
        Dim ny_A() As Integer
        Try
            Dim XLconsEndL As Double = MyW.RES.x

            ' When wall points 1 and 2 share a Y (a horizontal segment), the left-side water zone
            ' extends to the larger of the wall X and point 2's X. The same rule is repeated in
            ' the grid and full-node steps.
            If R.y(1) = R.y(2) Then
                XLconsEndL = Max(XLconsEndL, R.x(2))
            End If
            ' Resizes and fills MyST.Pwp through the ByRef array parameter, and returns ny_A
            ' (water-table row per column) plus the column and row indices Nsx1, Nsx2 and Nyw used
            ' by the boundary steps.
            Set_GroundWaterGrid_RT_Wal(MyN, R, MyW, MyST, MyST.Pwp, GWT, GRF, ny_A, Nsx1, Nsx2, Nyw, MySoils, tempUserCode, MyB, DS, UseCustomLineMode, MyWinst, p3)

            Set_DefaultFlowBoundaries_RT_Wall(MyN, R, MyW, MyST, MyST.Pwp, GWT, Nsx1, Nsx2, Nyw)
            Set_FullFlowNodes_RT_Wal(MyN, MyW, MyST.Pwp, GWT, ny_A, Nsx1, Nsx2, Nyw, R)

            ' The second refinement runs again after the boundaries and starting heads are set, so
            ' it sees their values.
            Second_Round_Refine_GW_RT_Wal(MyN, R, MyST.Pwp, ny_A, GWT)
            ' Fixes the head at the water-table node of column Nsx2 (the first column right of the
            ' wall) and of the last column, giving the solver two anchored heads.
            MyST.Pwp(Nsx2, ny_A(Nsx2)).DefinedHead = True
            I = MyST.Pwp.GetUpperBound(0)
            MyST.Pwp(I, ny_A(I)).DefinedHead = True
            If R.DrainBackFace = True Then RT_Wall_DrainBackFace(MyN, MyST.Pwp, MyST.Water, XLconsEndL, R)

            ' The FEM water mode uses the finite-element solver on the same array; every other
            ' mode runs Niter finite-difference sweeps guided by ny_A.
            If MyST.Water.Mode = WaterModes.FEM Then
                Perform_FiniteDifferenceFlowIterationsFEM(DS, MyN, MyST.Pwp) ' Finite element
            Else
                Perform_FiniteDifferenceFlowIterations(MyST.Pwp, Niter, ny_A)
            End If

            MyST.FlowNetIsCalculated = True
            ' Pressures are derived from the solved heads before any are transferred to the wall,
            ' so U_Wall_FlowNet_RT reads completed nodes.
            PlaceU_FiniteDifferenceFlow(MyST.Pwp, MyU, DS.ProjectInfo, DS.Staging(0).Water)
            If PlaceWaterPressuresFlowNet = True Then
                U_Wall_FlowNet_RT(MyN, R, MyW, MyST, GWT, MyU, DS.ProjectInfo, DS.Staging(0).Water, MyWinst, p3)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            MyST.FlowNetIsCalculated = False
            Return
        End Try

        MyST.FlowNetIsCalculated = True
    End Sub

    ''' <summary>
    ''' Creates the grid: columns run from GRF.Xmin to the wall front and from the wall back (x +
    ''' Tt) to GRF.Xmax. Rows run from the highest wall or surface point down to the wall toe, then
    ''' on to GRF.Ymin. The water table and surface are snapped onto rows, and wall geometry and
    ''' soil permeabilities are attached.
    ''' </summary>
    Public Sub Set_GroundWaterGrid_RT_Wal(MyN As Integer, ByRef R As RT_Wall, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef GRF As GraphSetting, ByRef Ny_A() As Integer, ByRef nxW1 As Integer, ByRef nxW2 As Integer, ByRef nyW As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, MyB As Boring, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef MyWinst As WallInstance, ByRef P3 As Project3D_Deep)
        Dim I, J, N1, N2, N3 As Integer
        Dim xW, yw, yc, yR As Double
        Dim YN, dy, dy_B As Double
        Dim LeftW, RightW, Top, dx_r, dx_l As Double
        Dim Dtw, Dbw As Double
        Dim Rtop As Integer
        Dim nxL, nx1, nx2 As Integer
        Dim xLconsEndL As Double = MyW.RES.x
        If R.y(1) = R.y(2) Then
            xLconsEndL = Max(xLconsEndL, R.x(2))
        End If
        ' The target spacing is 5 units, or 1.5 for millimetre-based and finer unit systems. It is
        ' capped at one twentieth of the wall length, and the same value is used horizontally and
        ' vertically.
        LeftW = 5
        RightW = 5
        If P3.GeneralInfo.UnitSystem >= UnitSystemEnum.Millimetres Then
            LeftW = 1.5
            RightW = 1.5
        End If
        RightW = Min(RightW, MyW.RES.L / 20)
        LeftW = RightW
        ' Find highest point of wall and surface.
        Top = MyW.RES.Top

        For I = 0 To MyST.SurfaceL.GetUpperBound(0)
            Top = Max(MyST.SurfaceL(I).Y, Top)
        Next
        For I = 0 To MyST.SurfaceR.GetUpperBound(0)
            Top = Max(MyST.SurfaceR(I).Y, Top)
        Next
        ' The division count is Int(distance/(spacing+1)), so Xmin 0, wall x 30 and spacing 5 give
        ' nxL = Int(30/6) = 5 columns at dx_l = 6.
        nxL = Int((MyW.RES.x - GRF.Xmin) / (LeftW + 1))
        dx_l = (MyW.RES.x - GRF.Xmin) / nxL
        nx2 = Int((GRF.Xmax - MyW.RES.x - R.Tt) / (LeftW + 1))
        dx_r = (GRF.Xmax - MyW.RES.x - R.Tt) / nx2
        nx1 = nxL + 1 + nx2
        ' The rows above the toe split the height from Top down to the wall toe (RES.Top − RES.L).
        nyW = Int((Top - (MyW.RES.Top - MyW.RES.L)) / (RightW + 1))
        dy = (Top - (MyW.RES.Top - MyW.RES.L)) / nyW
        ' Int here truncates the depth before dividing, and CInt rounds the quotient to the
        ' nearest integer. A depth of 20 with spacing 5 gives 3.33 → 3; a depth of 22 gives 3.67 →
        ' 4.
        N3 = CInt(Int(MyW.RES.Top - MyW.RES.L - GRF.Ymin) / (RightW + 1))
        dy_B = (MyW.RES.Top - MyW.RES.L - GRF.Ymin) / N3
        ' N3 becomes the last row index: nyW rows above the toe, one toe row, then the rows below
        ' it.
        N3 = nyW + 1 + N3
        Try
            ' Pw has columns 0..nx1 and rows 0..N3. Ny_A keeps its earlier entries and gains one
            ' slot per column.
            ReDim Pw(nx1, N3)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        ReDim Preserve Ny_A(nx1)

        Pw(0, 0).X = GRF.Xmin
        Pw(0, 0).Y = Top
        'Inner vertical lines
        For I = 0 To nxL
            xW = Pw(0, 0).X + (MyW.RES.x - GRF.Xmin) * I / nxL
            yc = Top - MyW.RES.Top + MyW.RES.L
            For J = 0 To nyW
                Pw(I, J).X = xW
                Pw(I, J).Y = Top - yc * J / nyW
            Next
            ' Rows below nyW are spread evenly from the toe level down to GRF.Ymin, so row N3 sits
            ' at Ymin.
            yR = MyW.RES.Top - MyW.RES.L - GRF.Ymin
            YN = MyW.RES.Top - MyW.RES.L
            For J = nyW + 1 To N3
                Pw(I, J).X = xW
                Pw(I, J).Y = YN - yR * (J - nyW) / (N3 - nyW)
            Next
        Next
        'Outer vertical lines for the analysed slope
        For I = nxL + 1 To nx1
            ' The right-hand columns start at the back face x + Tt for I = nxL+1 and reach
            ' GRF.Xmax at I = nx1.
            xW = MyW.RES.x + R.Tt + (GRF.Xmax - MyW.RES.x - R.Tt) * (I - nxL - 1) / (nx1 - nxL - 1)
            yc = Top - MyW.RES.Top + MyW.RES.L
            For J = 0 To nyW
                Pw(I, J).X = xW
                Pw(I, J).Y = Top - yc * J / nyW
            Next
            yR = MyW.RES.Top - MyW.RES.L - GRF.Ymin
            YN = MyW.RES.Top - MyW.RES.L
            For J = nyW + 1 To N3
                Pw(I, J).X = xW
                Pw(I, J).Y = YN - yR * (J - nyW) / (N3 - nyW)
            Next
        Next
        N1 = 1
        N2 = 3
        Dim tmpb As Boolean = Pw(N1, N2).IsActive
        ' Wall corners become grid nodes here, which can add columns and rows. This is why the
        ' bounds and Ny_A are re-read right after.
        Insert_RT_Wall_InFlowNet(MyN, R, MyW, MyST, Pw, GWT, GRF, Ny_A, nxW1, nxW2, nyW)
        tmpb = Pw(N1, N2).IsActive
        nx1 = Pw.GetUpperBound(0)
        N3 = Pw.GetUpperBound(1)
        ReDim Preserve Ny_A(nx1)
        For I = 0 To nx1
            For J = 0 To N3 - 1
                yw = Pw(I, J).Y
                yc = Pw(I, J + 1).Y
                ' The level snapped to is the lower of the water line and the ground surface at
                ' the column's X.
                YN = Y_water(MyN, MyST.Water, Pw(I, J).X, xLconsEndL)
                YN = Min(YN, MOD_DeepCalculator.Y_Surface(MyN, Pw(I, J).X, MyST, MyWinst, R, P3))

                ' The first pair of rows that brackets the level gets its nearer node moved onto
                ' it, with a tie going to the lower node. That node becomes a fixed-head node with
                ' H = level, and Ny_A(I) records its row. Rows 10 and 8 with level 9.5 move the
                ' upper node. A column with no bracketing pair keeps its previous Ny_A entry.
                If yw >= YN And YN >= yc Then
                    Dtw = yw - YN
                    Dbw = YN - yc
                    ' Decide which side is closest
                    If Dtw < Dbw Then
                        Pw(I, J).Y = YN 'Upper side
                        Pw(I, J).DefinedHead = True
                        Pw(I, J).H = YN
                        Ny_A(I) = J
                    Else
                        Pw(I, J + 1).Y = YN 'Lower side
                        Pw(I, J + 1).DefinedHead = True
                        Pw(I, J + 1).H = YN
                        Ny_A(I) = J + 1
                    End If
                    Exit For
                End If
            Next
        Next
        tmpb = Pw(N1, N2).IsActive
        ' The same nearest-node snap is repeated for the ground surface alone, moving the node
        ' without fixing its head. A node already at the water level can be moved a second time if
        ' the surface lies within the same pair of rows.
        For I = 0 To nx1
            For J = 0 To N3 - 1
                yw = Pw(I, J).Y
                yc = Pw(I, J + 1).Y
                YN = MOD_DeepCalculator.Y_Surface(MyN, Pw(I, J).X, MyST, MyWinst, R, P3)
                If yw >= YN And YN >= yc Then
                    Dtw = yw - YN
                    Dbw = YN - yc
                    ' Decide which side is closest
                    If Dtw < Dbw Then
                        Pw(I, J).Y = YN 'Upper side
                    Else
                        Pw(I, J + 1).Y = YN 'Lower side
                    End If
                    Exit For
                End If
            Next
        Next

        tmpb = Pw(N1, N2).IsActive

        ' Adjusts the nodes where grid lines cross the wall outline and updates Ny_A. It runs
        ' before OnWallIndex is set, so the indices reflect the moved coordinates.
        Refine_GW_Grid_forRT_Wal_INCL(MyN, R, Pw, GWT, Ny_A, MyWinst)
        tmpb = Pw(N1, N2).IsActive

        For I = 0 To nx1
            For J = 0 To N3
                Pw(I, J).OnWallIndex = -1
                ' Detect_RT_Wall_POS gives a non-negative index for positions it assigns to the
                ' wall; every other node keeps -1, which the full-flow step uses to skip wall
                ' nodes.
                Rtop = Detect_RT_Wall_POS(R, Pw(I, J).X, Pw(I, J).Y)
                If Rtop >= 0 Then
                    Pw(I, J).OnWallIndex = Rtop
                End If

            Next
        Next

        Second_Round_Refine_GW_RT_Wal(MyN, R, Pw, Ny_A, GWT)
        ' Only nodes at or below the ground surface get a soil type and permeabilities (kx from
        ' Kx, ky from Kz); nodes above keep whatever they held.
        If UseCustomLineMode = False Then
            For I = 0 To nx1
                For J = 0 To N3
                    YN = MOD_DeepCalculator.Y_Surface(MyN, Pw(I, J).X, MyST, MyWinst, R, P3)
                    If Pw(I, J).Y <= YN Then
                        Dim tmpstage As Soil
                        tmpstage = SoilAt_XYZ(MyN, Pw(I, J).X, Pw(I, J).Y, MyST, MyB, MyWinst, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        Pw(I, J).SoilType = tmpstage.SoilType
                        Pw(I, J).kx = tmpstage.Kx
                        Pw(I, J).ky = tmpstage.Kz
                    End If
                Next
            Next
        Else
            ' In custom-line mode a separate boring BTEMP is filled from MyB and then regenerated
            ' once per column from the first layer line at that column's X. The soil lookup at
            ' each node in the column then uses that column-specific boring.
            Dim BTEMP As New Boring(False, False)
            MyB.CopyTo(BTEMP, False, False)
            For I = 0 To nx1
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, Pw(I, 0).X, DS, BTEMP, MySoils, P3)
                For J = 0 To N3
                    YN = MOD_DeepCalculator.Y_Surface(MyN, Pw(I, J).X, MyST, MyWinst, R, P3)
                    If Pw(I, J).Y <= YN Then
                        Dim tmpstage As Soil
                        tmpstage = SoilAt_XYZ(MyN, Pw(I, J).X, Pw(I, J).Y, MyST, BTEMP, MyWinst, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                        Pw(I, J).SoilType = tmpstage.SoilType
                        Pw(I, J).kx = tmpstage.Kx
                        Pw(I, J).ky = tmpstage.Kz
                    End If
                Next
            Next

        End If
        ' The returned wall indices come from the grid before insertions: nxW1 = nxL (the
        ' wall-front column) and nxW2 = nxL+1 (the first column behind the wall). Any shift
        ' applied inside Insert_RT_Wall_InFlowNet is overwritten here.
        nx2 = nxL + 1
        nxW1 = nxL
        nxW2 = nx2
    End Sub

    ''' <summary>
    ''' Puts every outline point of the wall R on a grid node: a point between two columns gets a
    ''' new column at its X, and a point between two rows of its column gets a new row at its Y.
    ''' Points on or outside the grid edges are left alone. nxW1, nxW2 and nyW move with the
    ''' columns and rows inserted before them, and Ny_A is resized to the new column count.
    ''' </summary>
    Public Sub Insert_RT_Wall_InFlowNet(MyN As Integer, ByRef R As RT_Wall, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef GRF As GraphSetting, ByRef Ny_A() As Integer, ByRef nxW1 As Integer, ByRef nxW2 As Integer, ByRef nyW As Integer)
        Dim k, I, J, Ip As Integer
        Dim xk, yk As Double
        ' Points are paired by index up to the shorter of R.x and R.y.
        If R.x Is Nothing OrElse R.y Is Nothing Then Exit Sub
        For k = 0 To Min(R.x.GetUpperBound(0), R.y.GetUpperBound(0))
            xk = R.x(k)
            yk = R.y(k)
            ' Column: the first column at or right of xk.
            Ip = -1
            ' Coordinates are compared after rounding to 6 decimals, so tiny floating differences
            ' count as equal. With columns at X 0, 6 and 12 and xk = 8, Ip = 2, and a new column
            ' at X 8 pushes the old X 12 column to index 3.
            For I = 0 To Pw.GetUpperBound(0)
                If Round(Pw(I, 0).X, 6) >= Round(xk, 6) Then
                    Ip = I
                    Exit For
                End If
            Next
            ' Ip = -1 (xk beyond the last column) and Ip = 0 (at or left of the first column) both
            ' skip the point, because the insert needs a column on each side.
            If Ip <= 0 Then Continue For
            If Round(Pw(Ip, 0).X, 6) <> Round(xk, 6) Then
                Insert_Column_InGWParray(Pw, Ip, xk)
                If Ip <= nxW1 Then nxW1 += 1
                If Ip <= nxW2 Then nxW2 += 1
            End If
            ' Row: the first row at or below yk in that column.
            J = -1
            ' The search runs in column Ip. After an insert, that column holds the new
            ' interpolated Y values.
            For I = 0 To Pw.GetUpperBound(1)
                If Round(Pw(Ip, I).Y, 6) <= Round(yk, 6) Then
                    J = I
                    Exit For
                End If
            Next
            ' J = 0 means the point is at or above the top row, and -1 means it is below the
            ' bottom row. Neither gets a new row.
            If J <= 0 Then Continue For
            If Round(Pw(Ip, J).Y, 6) <> Round(yk, 6) Then
                Insert_Row_InGWParray(Pw, J, Ip, yk)
                If J <= nyW Then nyW += 1
            End If
        Next
        ReDim Preserve Ny_A(Pw.GetUpperBound(0))
    End Sub

    ''' <summary>
    ''' Returns, through Pw, an array one column wider with a new column at index Iins. Iins must be
    ''' between 1 and the old upper bound so that both neighbours exist.
    ''' </summary>
    Public Sub Insert_Column_InGWParray(ByRef Pw(,) As GroundWaterPoint, ByRef Iins As Integer, ByRef Xins As Double)
        Dim I, J As Integer
        Dim M, N As Integer
        N = Pw.GetUpperBound(0)
        M = Pw.GetUpperBound(1)
        Dim Nn As Integer = N + 1
        Dim Mn As Integer = M

        Dim dy As Double
        Dim N2(,) As GroundWaterPoint = New GroundWaterPoint(Nn, Mn) {}
        For I = 0 To Iins - 1
            For J = 0 To M
                N2(I, J) = Pw(I, J)
            Next
        Next
        ' Old columns from Iins onward shift one place right, so the old column Iins becomes the
        ' right-hand neighbour of the new one.
        For I = Iins + 1 To Nn
            For J = 0 To M
                N2(I, J) = Pw(I - 1, J)
            Next
        Next
        I = Iins
        For J = 0 To Mn
            N2(I, J).X = Xins
            ' Each new Y is linearly interpolated in X between the left and right neighbours in
            ' the same row. Left (6, 10) and right (12, 4) with Xins 8 give a slope of -1 and Y =
            ' 8.
            dy = (N2(I + 1, J).Y - N2(I - 1, J).Y) / (N2(I + 1, J).X - N2(I - 1, J).X)
            N2(I, J).Y = N2(I - 1, J).Y + dy * (Xins - Pw(I - 1, J).X)
        Next

        Pw = New GroundWaterPoint(Nn, Mn) {}
        ' Pw now refers to the enlarged array, so callers holding the old bounds must re-read
        ' them.
        Pw = N2
    End Sub

    ''' <summary>
    ''' Returns, through Pw, an array one row taller with a new row at index Jins. In column Iins
    ''' the new node sits exactly at yins, and in every other column it sits at the same fraction of
    ''' the way between its neighbouring rows. Jins must be between 1 and the old upper row bound.
    ''' </summary>
    Public Sub Insert_Row_InGWParray(ByRef Pw(,) As GroundWaterPoint, ByRef Jins As Integer, ByRef Iins As Integer, ByRef yins As Double)
        Dim I, J As Integer
        Dim M, N As Integer
        N = Pw.GetUpperBound(0)
        M = Pw.GetUpperBound(1)
        Dim Nn As Integer = N
        Dim Mn As Integer = M + 1
        Dim F1, dy As Double
        Dim N2(,) As GroundWaterPoint = New GroundWaterPoint(Nn, Mn) {}
        For J = 0 To Jins - 1
            For I = 0 To N
                N2(I, J) = Pw(I, J)
            Next
        Next
        For J = Jins + 1 To Mn
            For I = 0 To N
                N2(I, J) = Pw(I, J - 1)
            Next
        Next
        ' All columns are vertical, so each new node takes the X of row 0 in its column; Y is set
        ' to yins first and then rescaled for every column except Iins.
        J = Jins
        For I = 0 To N
            N2(I, J).Y = yins
            N2(I, J).X = N2(I, 0).X
        Next
        ' F1 is how far yins lies from the row above toward the row below in column Iins. Rows 10
        ' and 6 with yins 9 give F1 = 0.25.
        F1 = (Pw(Iins, Jins - 1).Y - yins) / (N2(Iins, Jins - 1).Y - N2(Iins, Jins + 1).Y)
        For I = 0 To Iins - 1
            ' The same fraction applies in each other column: rows 12 and 4 there give dy = 0.25 ×
            ' 8 = 2, so the new node sits at 10.
            dy = F1 * (N2(I, Jins - 1).Y - N2(I, Jins + 1).Y)
            N2(I, Jins).Y = N2(I, Jins - 1).Y - dy ' New.y
        Next
        For I = Iins + 1 To Nn
            dy = F1 * (N2(I, Jins - 1).Y - N2(I, Jins + 1).Y)
            N2(I, Jins).Y = N2(I, Jins - 1).Y - dy ' New.y
        Next

        Pw = New GroundWaterPoint(Nn, Mn) {}
        Pw = N2
    End Sub

    ''' <summary>
    ''' Moves grid nodes onto the wall outline in four sweeps (rows left to right, rows right to
    ''' left, columns top to bottom, then one inclined-face case) before refining Ny_A.
    ''' Detect_RT_Wall_POS classifies each node, and -1 marks a node it does not place on the wall.
    ''' </summary>
    Public Sub Refine_GW_Grid_forRT_Wal_INCL(MyN As Integer, ByRef R As RT_Wall, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef Ny_A() As Integer, ByRef MyW As WallInstance)
        Dim I, J As Integer
        Dim N As Integer = Pw.GetUpperBound(0)
        Dim M As Integer = Pw.GetUpperBound(1)
        Dim Scr1, Scr2 As Integer
        Dim Inter_Top As Boolean
        Dim teXr, teyr As Double
        Dim u2 As Boolean
        Dim z As Double
        Dim XtA, YTA As Double
        Dim N1 As Integer = 1
        Dim N2 As Integer = 3

        Dim tmpb As Boolean = Pw(N1, N2).IsActive

        For J = 0 To M
            For I = 1 To N

                Scr1 = Detect_RT_Wall_POS(R, Pw(I - 1, J).X, Pw(I - 1, J).Y)
                Scr2 = Detect_RT_Wall_POS(R, Pw(I, J).X, Pw(I, J).Y)
                ' Left to right along each row, the first step from a -1 node to a 0 node is
                ' intersected with the outline along the left node's Y. Only that first crossing
                ' in each row is handled.
                If Scr1 = -1 And Scr2 = 0 Then
                    'RtLine inside the flow region
                    Inter_Top = Inter_ClosedPath_Y(R.x, R.y, teXr, teyr, Pw(I - 1, J).Y)

                    If Inter_Top = True Then
                        ' The node nearer the crossing X teXr is moved onto it, with a tie going
                        ' to the left node.
                        If teXr - Pw(I - 1, J).X <= Pw(I, J).X - teXr Then
                            Pw(I - 1, J).X = teXr
                            Pw(I, J).ClosedFlow = True
                            ' A moved node above GWT.Z is made inactive; one at or below it keeps
                            ' its previous state.
                            If Pw(I - 1, J).Y <= GWT.Z Then
                            Else
                                'Not active 
                                Pw(I - 1, J).IsActive = False
                            End If
                            ' On the top row the moved node becomes a fixed-head node with open
                            ' flow. Below the top row it gets boundary code 7 instead.
                            If J = 0 Then
                                Pw(I - 1, J).DefinedHead = True
                                Pw(I - 1, J).ClosedFlow = False
                            Else
                                Set_StandardGWTboundary_RT_Wall(R, Pw, I - 1, J, 7)
                            End If
                            ' The starting head is the larger of the node's elevation and GWT.Z,
                            ' and both H and Ho are set to it.
                            Pw(I - 1, J).Ho = Max(Pw(I - 1, J).Y, GWT.Z)
                            Pw(I - 1, J).H = Pw(I - 1, J).Ho
                        Else
                            Pw(I, J).X = teXr
                            Pw(I, J).ClosedFlow = True
                            Pw(I, J).IsActive = True
                            If Pw(I, J).Y <= GWT.Z Then
                            Else
                                'Not active 
                                Pw(I, J).IsActive = False
                            End If
                            If J = 0 Then
                                Pw(I, J).DefinedHead = True
                                Pw(I, J).ClosedFlow = False
                            Else
                                Set_StandardGWTboundary_RT_Wall(R, Pw, I, J, 7)
                            End If
                            Pw(I, J).Ho = Max(Pw(I, J).Y, GWT.Z)
                            Pw(I, J).H = Pw(I, J).Ho
                        End If
                        Exit For
                    End If
                End If
            Next
        Next

        tmpb = Pw(N1, N2).IsActive
        For J = 0 To M
            For I = N To 1 Step -1
                Scr1 = Detect_RT_Wall_POS(R, Pw(I - 1, J).X, Pw(I - 1, J).Y)
                Scr2 = Detect_RT_Wall_POS(R, Pw(I, J).X, Pw(I, J).Y)

                ' Right to left, the first step from a 0 node to a -1 node moves the right node's
                ' X to teyr, the second value returned by the row intersection, which this code
                ' treats as an X coordinate.
                If Scr1 = 0 And Scr2 = -1 Then
                    'RtLine inside the flow region
                    Inter_Top = Inter_ClosedPath_Y(R.x, R.y, teXr, teyr, Pw(I, J).Y)

                    If Inter_Top = True Then
                        Pw(I, J).X = teyr
                        Exit For
                    End If
                End If
            Next
        Next

        tmpb = Pw(N1, N2).IsActive
        ' Top to bottom in each column, a -1→0 step moves the lower node onto the outline at the
        ' column's X. A 0→-1 step moves the upper node instead.
        For I = 0 To N
            For J = 1 To M
                Scr1 = Detect_RT_Wall_POS(R, Pw(I, J - 1).X, Pw(I, J - 1).Y)
                Scr2 = Detect_RT_Wall_POS(R, Pw(I, J).X, Pw(I, J).Y)
                If Scr1 = -1 And Scr2 = 0 Then
                    'RtLine inside the flow region
                    Inter_Top = Inter_ClosedPath_X(R.x, R.y, XtA, YTA, Pw(I, J).X)
                    u2 = Inter_ClosedPath_Y(R.x, R.y, teXr, teyr, Pw(I, J).Y)

                    If Inter_Top = True Then
                        ' When segment 1–2 is horizontal and the node lies strictly between its
                        ' end X values, the node is placed on that segment's level R.y(2) rather
                        ' than at the intersection result.
                        If R.y(1) = R.y(2) Then
                            If Pw(I, J).X > R.x(1) And Pw(I, J).X < R.x(2) Then
                                XtA = R.y(2)
                            End If
                        Else

                        End If
                        Pw(I, J).Y = XtA
                    End If
                End If
                If Scr1 = 0 And Scr2 = -1 Then
                    'RtLine inside the flow region
                    Inter_Top = Inter_ClosedPath_X(R.x, R.y, XtA, YTA, Pw(I, J - 1).X)

                    If Inter_Top = True Then
                        Pw(I, J - 1).Y = YTA
                    End If
                End If
            Next
        Next

        tmpb = Pw(N1, N2).IsActive

        ' z is the wall instance X, pushed to R.x(2) when segment 1–2 is horizontal. Only nodes
        ' left of z are considered in this sweep.
        z = MyW.X
        If R.y(1) = R.y(2) Then
            z = Max(z, R.x(2))
        End If
        For J = 0 To M
            For I = 0 To N - 2
                ' The inner loop stops at N−2 because it reads node I+2. Nodes above R.y(1) and
                ' within R.x(0)..R.x(0)+R.B are checked against the row crossing at their own Y.
                If Pw(I, J).Y > R.y(1) And Pw(I, J).X > R.x(0) And Pw(I, J).X < R.x(0) + R.B Then
                    u2 = Inter_ClosedPath_Y(R.x, R.y, teXr, teyr, Pw(I, J).Y)
                    If Pw(I, J).X < teXr And Pw(I + 2, J).X > teXr And Pw(I + 2, J).X < teyr Then
                        If Pw(I + 1, J).Y < R.y(1) And Pw(I, J).X < z Then
                            If u2 Then
                                Pw(I + 1, J).X = teXr
                                Pw(I + 1, J).Y = Pw(I, J).Y
                                Pw(I + 1, J).OnWallIndex = 7
                                Pw(I + 1, J).ClosedFlow = True
                                Pw(I + 1, J).DefinedHead = False
                            End If
                        End If
                    End If
                End If
            Next
        Next

        tmpb = Pw(N1, N2).IsActive

        ' Ny_A is reworked last, after every node move, because it indexes rows by their final
        ' positions.
        Refine_RTwall_NyA(MyN, R, Pw, GWT, Ny_A, MyW)
        tmpb = Pw(N1, N2).IsActive
    End Sub

    ''' <summary>
    ''' Gives every interior node outside the wall a standard boundary and a starting head. Columns
    ''' 0 and N and rows 0 and M are left as set by the earlier steps.
    ''' </summary>
    Public Sub Set_FullFlowNodes_RT_Wal(MyN As Integer, ByRef MyW As WallResults, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef Ny_A() As Integer, nxW1 As Integer, nxW2 As Integer, nyW As Integer, ByRef R As RT_Wall)
        Dim W, J As Integer
        Dim N, M As Integer
        Dim y0, YA_L As Double

        Dim Ygwt As Double
        Dim MyX As Double
        ' Two starting levels are used: GWT.Z for the side up to MyX and GWT.Zexc beyond it.
        y0 = GWT.Z
        YA_L = GWT.Zexc
        MyX = MyW.RES.x
        If R.y(1) = R.y(2) Then
            MyX = Max(MyX, R.x(2))
        End If

        N = Pw.GetUpperBound(0)
        M = Pw.GetUpperBound(1)
        '* Enter initial head values for the entire flow region

        For W = 1 To N - 1
            ' Rows start at the water-table row of the column (never above row 1), so nodes above
            ' the water table keep their existing heads.
            For J = Max(Ny_A(W), 1) To M - 1
                If Pw(W, J).OnWallIndex = -1 Then
                    Set_StandardGWTboundary(Pw, W, J, 0)
                    ' MyX follows the same horizontal-segment rule as the solver, so wall X 30
                    ' with node X 28 gives H = Ho = GWT.Z, and node X 32 gives GWT.Zexc.
                    If Pw(W, J).X <= MyX Then
                        Ygwt = y0
                    Else
                        Ygwt = YA_L
                    End If

                    Pw(W, J).H = Ygwt

                    Pw(W, J).Ho = Pw(W, J).H
                End If
            Next
        Next
    End Sub


End Module
End Namespace
