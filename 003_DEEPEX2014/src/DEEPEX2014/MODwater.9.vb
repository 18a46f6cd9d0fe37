' Works on the seepage grid Pw(column, row), whose columns run left to right in X and whose rows
' run downward from row 0, the highest Y. Each point carries a pressure u and a head H. The insert
' routines reshape the grid: columns are added or moved to match surface and custom water-surface
' X positions, and rows are added around and between soil layer elevations. Columns go in through
' Insert_Column_InGWParray and rows through Insert_GWProw, and both replace the caller's array.
' U_FlowNetXYZ reads the pressure at any point by linear interpolation, with hydrostatic pressure
' outside the grid. U_Wall_FlowNet copies values along the two wall-face columns into the wall's
' left and right pressure tables for one stage.
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODsettings
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModThermo

Namespace DEEPEX2014
Partial Module MODwater
    ''' <summary>
    ''' Returns the pore pressure at (Xi, Yi). Inside the grid's X span it finds the column pair
    ''' around Xi, interpolates row Y and u across X, then interpolates u in Y. Left or right of the
    ''' grid it uses the end column alone. Above the grid the value is hydrostatic below water level
    ''' ZW. Below the grid it is the bottom row's head H minus Yi. Both are scaled by GW.g /
    ''' YourGamma.
    ''' </summary>
    Function U_FlowNetXYZ(ByVal MyN As Integer, ByRef Pw(,) As GroundWaterPoint, ByRef MyW As MOD_WallTemplate.WallInstance, _
                          ByRef GWT As GroundWaterStageData, ByRef Xi As Double, ByRef Yi As Double, _
                         ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef GW As GroundWater) As Double

        Dim m, n As Integer
        Dim MyLp, MyLpF, MyRF, Myrp, MyRowP, MyRowPF As Double
        Dim VA As Double
        Dim ZW As Double
        ' Divisor for GW.g: 1000 for MyU = 1, 1 / ConvG for MyU of 2 or more, and left at 1000 for
        ' any other MyU.
        Dim YourGamma As Double = 1000
        Dim MyU1 As Integer = MyU
        Select Case MyU1

            Case = 1 'metric kN    Pa  kPa

                    YourGamma = 1000

            Case Is >= 2 'imperial kip   lsf  ksf
                YourGamma = 1 / MyI.ConvG

        End Select

        ' Water level is GWT.Z at or left of the wall X and GWT.Zexc to its right; a custom
        ' surface replaces both with its height at Xi.
        If Xi <= MyW.X Then
            ZW = GWT.Z
        Else
            ZW = GWT.Zexc
        End If
        If GWT.UseCustomSurface Then ZW = GWT.CustomSurface.Y_Surface(Xi)

        ' The bounds are strict, so an Xi exactly on the first or last column is handled by the
        ' end-column branches below.
        If Xi > Pw(0, 0).X And Xi < Pw(Pw.GetUpperBound(0), 0).X Then
            For m = 0 To Pw.GetUpperBound(0) - 1
                If Xi >= Pw(m, 0).X And Xi <= Pw(m + 1, 0).X Then
                    ' VA is the top row's Y interpolated at Xi; the lower bound uses column m's
                    ' bottom-row Y as it stands.
                    VA = Find_VALinBetweenX(Xi, Pw(m, 0).X, Pw(m, 0).Y, Pw(m + 1, 0).X, Pw(m + 1, 0).Y)

                    If Yi <= VA And Yi >= Pw(m, Pw.GetUpperBound(1)).Y Then
                        For n = 0 To Pw.GetUpperBound(1) - 1
                            ' MyLpF and Myrp are the Y of rows n and n+1 at Xi, and MyRowPF and
                            ' MyRowP are their u values at Xi, so the final step interpolates u
                            ' linearly in Yi between them.
                            MyLpF = Find_VALinBetweenX(Xi, Pw(m, n).X, Pw(m, n).Y, Pw(m + 1, n).X, Pw(m + 1, n).Y)
                            Myrp = Find_VALinBetweenX(Xi, Pw(m, n + 1).X, Pw(m, n + 1).Y, Pw(m + 1, n + 1).X, Pw(m + 1, n + 1).Y)
                            If Yi <= MyLpF And Yi >= Myrp Then
                                MyRowPF = Find_VALinBetweenX(Xi, Pw(m, n).X, Pw(m, n).u, Pw(m + 1, n).X, Pw(m + 1, n).u)
                                MyRowP = Find_VALinBetweenX(Xi, Pw(m, n + 1).X, Pw(m, n + 1).u, Pw(m + 1, n + 1).X, Pw(m + 1, n + 1).u)
                                ' A point above the water level returns the current MyLp instead
                                ' of interpolating.
                                If Yi > ZW Then Return MyLp
                                Try
                                    MyLp = Find_VALinBetweenX(Yi, MyLpF, MyRowPF, Myrp, MyRowP)
                                Catch ex As Exception
                                    MyLp = 0
                                End Try
                                Return MyLp
                            End If
                        Next
                    ElseIf Yi > VA Then
                        ' Above the grid top the pressure is hydrostatic from ZW; for example ZW =
                        ' 10, Yi = 4, GW.g = 9810 and YourGamma = 1000 give (10 - 4) * 9810 / 1000
                        ' = 58.86. At or above ZW, MyLp is not set here.
                        If Yi < ZW Then
                            MyLp = (ZW - Yi) * GW.g / YourGamma
                        End If

                    ElseIf Yi < Pw(m, Pw.GetUpperBound(1)).Y Then
                        ' Below the grid bottom, the bottom row's head H is interpolated at Xi,
                        ' the pressure becomes (H - Yi) * GW.g / YourGamma, and the scan stops.
                        MyRowPF = Find_VALinBetweenX(Xi, Pw(m, Pw.GetUpperBound(1)).X, Pw(m, Pw.GetUpperBound(1)).H, Pw(m + 1, Pw.GetUpperBound(1)).X, Pw(m + 1, Pw.GetUpperBound(1)).H)
                        MyLp = (MyRowPF - Yi) * GW.g / YourGamma
                        Exit For
                    End If
                End If
            Next
        ElseIf Xi <= Pw(0, 0).X Then
            ' Left of the grid only column 0 is used, interpolating u in Y between the two rows
            ' around Yi; a pair with an inactive point gives 0.
            If Yi <= Pw(0, 0).Y And Yi >= Pw(0, Pw.GetUpperBound(1)).Y Then
                For n = 0 To Pw.GetUpperBound(1) - 1
                    If Yi <= Pw(0, n).Y And Yi > Pw(0, n + 1).Y Then
                        If Pw(0, n).IsActive And Pw(0, n + 1).IsActive Then
                            MyLp = Find_VALinBetweenX(Yi, Pw(0, n).Y, Pw(0, n).u, Pw(0, n + 1).Y, Pw(0, n + 1).u)
                        Else
                            MyLp = 0
                        End If
                        Exit For
                    End If
                Next
            ElseIf Yi > Pw(0, 0).Y Then
                ' Above column 0 the pressure is hydrostatic from ZW, or 0 at or above it.
                If Yi < ZW Then
                    MyLp = (ZW - Yi) * GW.g / YourGamma
                Else
                    MyLp = 0
                End If
            ElseIf Yi < Pw(0, Pw.GetUpperBound(1)).Y Then
                ' Below column 0 the pressure comes from the bottom point's head H.
                MyLp = Pw(0, Pw.GetUpperBound(1)).H
                MyLp = (MyLp - Yi) * GW.g / YourGamma
            Else

            End If
        ElseIf Xi >= Pw(Pw.GetUpperBound(0), 0).X Then
            ' Right of the grid the last column is used the same way column 0 is used on the left.
            If Yi <= Pw(Pw.GetUpperBound(0), 0).Y And Yi >= Pw(Pw.GetUpperBound(0), Pw.GetUpperBound(1)).Y Then
                For n = 0 To Pw.GetUpperBound(1) - 1
                    If Yi <= Pw(Pw.GetUpperBound(0), n).Y And Yi > Pw(Pw.GetUpperBound(0), n + 1).Y Then
                        If Pw(Pw.GetUpperBound(0), n).IsActive And Pw(Pw.GetUpperBound(0), n + 1).IsActive Then
                            MyLp = Find_VALinBetweenX(Yi, Pw(Pw.GetUpperBound(0), n).Y, Pw(Pw.GetUpperBound(0), n).u, Pw(Pw.GetUpperBound(0), n + 1).Y, Pw(Pw.GetUpperBound(0), n + 1).u)

                        Else
                            MyLp = 0
                        End If
                        Exit For
                    End If
                Next
            ElseIf Yi > Pw(Pw.GetUpperBound(0), 0).Y Then
                If Yi < ZW Then
                    MyLp = (ZW - Yi) * GW.g / YourGamma
                Else
                    MyLp = 0
                End If
            ElseIf Yi < Pw(Pw.GetUpperBound(0), Pw.GetUpperBound(1)).Y Then
                MyLp = Pw(Pw.GetUpperBound(0), Pw.GetUpperBound(1)).H
                MyLp = (MyLp - Yi) * GW.g / YourGamma

            End If
        End If

        ' Any case that sets nothing leaves MyLp at its initial 0.
        U_FlowNetXYZ = MyLp

    End Function


    ''' <summary>
    ''' Fills stage MyN's wall pressures WpresL and WpresR at each wall node elevation RES.EL. It
    ''' finds the grid columns at the wall's two faces and the row at the wall's active bottom, then
    ''' interpolates u down each face column. Nodes above the ground surface are then overwritten
    ''' with hydrostatic pressure. With a lining, a plugged side is zeroed above its water level.
    ''' </summary>
    Sub U_Wall_FlowNet(ByVal MyN As Integer, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef MyW As MOD_WallResults.WallResults, _
                       ByRef MyU As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef MyWInst As MOD_WallTemplate.WallInstance, ByRef GW As GroundWater, _
                       ByRef P3 As MOD_3D_Project.Project3D_Deep)


        Dim i, m, n, k, x1, x2, shiftN As Integer
        Dim Z1, Z2 As Double
        Dim y1, y2, m1, vv As Double
        Dim YourGamma As Double = 1000
        Dim WSL, ZSL, VAF, ZSR, XL, XR As Double
        Dim YourWallThick As Double
        Dim yw1, yw2 As Double

        ' WSL is the left water level and ZSL the right one; with a custom surface they are read
        ' at the wall X and at the first right-surface point.
        WSL = GWT.Z 'third
        ZSL = GWT.Zexc
        XL = MyWInst.X
        XR = DS.Staging(Windex).S(MyN).SurfaceR(0).X
        If GWT.UseCustomSurface Then 'third
            WSL = GWT.CustomSurface.Y_Surface(MyWInst.X)
            ZSL = GWT.CustomSurface.Y_Surface(XR)
        End If
        YourWallThick = P3.WallSections(MyWInst.MyWallIndex).GetSectionWidth
        yw1 = DS.Staging(Windex).S(MyN).WallTopActive '3
        yw2 = DS.Staging(Windex).S(MyN).WallBottomActive
        ' VAF is the active wall length; when the stage gives none, the wall's own top and length
        ' are used instead.
        VAF = yw1 - yw2 '3
        If VAF = 0 Then
            yw1 = MyWInst.Top
            VAF = MyWInst.L
            yw2 = MyWInst.Top - VAF
        End If
        ' Same unit divisor as in U_FlowNetXYZ.
        Select Case MyU

            Case = 1 'metric kN    Pa  kPa

                YourGamma = 1000

            Case Is >= 2 'imperial lbs   lsf  ksf
                YourGamma = 1 / DS.ProjectInfo.ConvG

        End Select

        m1 = Pw.GetUpperBound(0)
        k = Pw.GetUpperBound(1)
        For i = 0 To m1
            ' x1 is the column at the left face and x2 the one at the right face (wall X plus
            ' section width), matched at 4 decimals; the last match wins.
            If Round(Pw(i, 0).X, 4) = Round(MyWInst.X, 4) Then x1 = i
            If Round(Pw(i, 0).X, 4) = Round(MyWInst.X + YourWallThick, 4) Then x2 = i
        Next
        ' Index 0 stands for not found, so a face on column 0 also goes through this search, which
        ' takes the first column within 0.25.
        If x1 = 0 Then
SearchX1:
            For i = 0 To m1
                If Pw(i, 0).X >= MyWInst.X - 0.25 And Pw(i, 0).X <= MyWInst.X + 0.25 Then
                    x1 = i
                    Exit For
                End If
            Next
        End If
        If x2 = 0 Then
SearchX2:
            For i = 0 To m1
                If Pw(i, 0).X >= MyWInst.X + YourWallThick - 0.25 And Pw(i, 0).X <= MyWInst.X + YourWallThick + 0.25 Then
                    x2 = i
                    Exit For
                End If
            Next
        End If


        ' n is the row at the active wall bottom yw1 - VAF, matched at 2 decimals on column x1;
        ' only rows 0 to n are read below.
        For k1 As Integer = 0 To k
            If Round(Pw(x1, k1).Y, 2) = Round(yw1 - VAF, 2) Then
                n = k1
            End If
        Next

        If n = 0 Then
            For k1 As Integer = 0 To k
                If Pw(x1, k1).Y >= yw1 - VAF - 0.25 And Pw(x1, k1).Y <= yw1 - VAF + 0.25 Then
                    ' The first row within 0.25 is kept. The exact search above matched no row
                    ' past row 0, so running it again could not change n.
                    n = k1
                    Exit For
                End If
            Next
        End If

        ' For each row pair down to row n, u is interpolated linearly in elevation. For example,
        ' rows at Y 5 and 3 with u 10 and 30 give slope (30 - 10) / (3 - 5) = -10, so a node at EL
        ' 4 gets 10 - 10 * (4 - 5) = 20.
        For m = 0 To n - 1

            y1 = Pw(x1, m).Y
            y2 = Pw(x1, m + 1).Y
            If Pw(x1, m).IsActive And Pw(x1, m + 1).IsActive Then
                ' m1 now holds the slope, no longer the column upper bound.
                m1 = (Pw(x1, m + 1).u - Pw(x1, m).u) / (y2 - y1)
                vv = Pw(x1, m).u
                ' The node scan starts at shiftN and stops at the first node below the pair, which
                ' relies on EL running downward; shiftN lets the next pair restart one node back.
                For i = shiftN To MyW.GetNd

                    If MyW.RES.EL(i) <= y1 And MyW.RES.EL(i) >= y2 Then
                        MyW.WpresL(i, MyN) = vv + m1 * (MyW.RES.EL(i) - y1)
                    End If
                    If MyW.RES.EL(i) < y2 Then
                        shiftN = Math.Max(0, i - 1)
                        Exit For
                    End If
                Next i
                ' After the last pair, the bottom node takes row n's u.
                If m + 1 = n Then MyW.WpresL(MyW.GetNd, MyN) = Pw(x1, m + 1).u
            Else
                ' A pair with an inactive point gives 0 pressure on the nodes between them.
                For i = shiftN To MyW.GetNd
                    If MyW.RES.EL(i) <= y1 And MyW.RES.EL(i) >= y2 Then
                        MyW.WpresL(i, MyN) = 0
                    End If
                    If MyW.RES.EL(i) < y2 Then
                        Exit For
                    End If
                Next i
            End If
        Next m

        ' Z2 is the Y of stage 0's last left-surface point; nodes above it get hydrostatic
        ' pressure from WSL, clamped at 0, replacing the flow-net values.
        Z2 = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y
        If WSL > Z2 Then
            Z1 = WSL
            For i = 0 To MyW.Nd
                If MyW.RES.EL(i) < Z2 Then Exit For
                MyW.WpresL(i, MyN) = Math.Max(GW.g * (Z1 - MyW.RES.EL(i)) / YourGamma, 0)
            Next i
        End If

SearchZ2:

        ' The right face repeats the pass on column x2, with the node scan restarting at 0.
        shiftN = 0
        For m = 0 To n - 1

            y1 = Pw(x2, m).Y
            y2 = Pw(x2, m + 1).Y
            If Pw(x2, m).IsActive And Pw(x2, m + 1).IsActive Then
                m1 = (Pw(x2, m + 1).u - Pw(x2, m).u) / (y2 - y1)
                vv = Pw(x2, m).u
                For i = shiftN To MyW.Nd
                    If MyW.RES.EL(i) <= y1 And MyW.RES.EL(i) >= y2 Then
                        MyW.WpresR(i, MyN) = vv + m1 * (MyW.RES.EL(i) - y1)
                    End If
                    If MyW.RES.EL(i) < y2 Then Exit For

                Next i

                If m + 1 = n Then
                    MyW.WpresR(MyW.Nd, MyN) = Pw(x2, m + 1).u
                End If
            Else
                For i = shiftN To MyW.Nd
                    If MyW.RES.EL(i) <= y1 And MyW.RES.EL(i) >= y2 Then
                        MyW.WpresR(i, MyN) = 0
                    End If
                    If MyW.RES.EL(i) < y2 Then
                        shiftN = Math.Max(0, i - 1)
                        Exit For
                    End If
                Next i
            End If
        Next m


        ' Nodes above the first right-surface point of stage 0 get hydrostatic pressure from ZSL,
        ' clamped at 0.
        If ZSL > DS.Staging(0).S(MyN).SurfaceR(0).Y Then
            Z1 = ZSL
            For i = 0 To MyW.Nd
                If MyW.RES.EL(i) < DS.Staging(0).S(MyN).SurfaceR(0).Y Then Exit For
                MyW.WpresR(i, MyN) = Math.Max(GW.g * (Z1 - MyW.RES.EL(i)) / YourGamma, 0)
            Next i


        End If

        ' With a lining, a plugged side has its pressures zeroed above that side's water level;
        ' only wall indexes 0 and 1 are handled.
        If GWT.UseLining Then
            Select Case Windex
                Case 0
                    If DS.Staging(0).S(MyN).WaterIsPluggedLeft Then
                        For i = 0 To MyW.Nd
                            If MyW.RES.EL(i) > WSL Then
                                MyW.WpresL(i, MyN) = 0
                            End If
                        Next i
                    End If
                    If DS.Staging(0).S(MyN).WaterIsPluggedRight Then
                        For i = 0 To MyW.Nd
                            If MyW.RES.EL(i) > ZSL Then
                                MyW.WpresR(i, MyN) = 0
                            End If
                        Next i
                    End If
                Case 1
                    If DS.Staging(1).S(MyN).WaterIsPluggedLeft Then
                        For i = 0 To MyW.Nd
                            If MyW.RES.EL(i) > WSL Then
                                MyW.WpresL(i, MyN) = 0
                            End If
                        Next i
                    End If
                    If DS.Staging(1).S(MyN).WaterIsPluggedRight Then
                        For i = 0 To MyW.Nd
                            If MyW.RES.EL(i) > ZSL Then
                                MyW.WpresR(i, MyN) = 0
                            End If
                        Next i
                    End If
                Case Else
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Adds a grid column at each custom-surface X, rounded to 3 decimals, that falls strictly
    ''' between two existing columns. Points inside a wall's span, from the wall X to the matching
    ''' right-surface point, are skipped. A point already matching a column is left alone.
    ''' </summary>
    Sub InsertPointsForCustomWaterSurface(ByRef PW(,) As GroundWaterPoint, ByRef GS As ModBorings.SurfaceLine, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                          ByRef MyN As Integer)
        Dim m1, mk, m As Integer
        Dim XX As Double
        mk = GS.PT.GetUpperBound(0)
        For m = 0 To mk
            ' Read again for each point because each insertion widens the grid.
            m1 = PW.GetUpperBound(0)
            XX = Round(GS.PT(m).X, 3)
            If XX >= DS.Staging(0).MyWall.X And XX <= DS.Staging(0).S(MyN).SurfaceR(0).X Then
                Continue For
            End If
            If DS.UseRightWall Then
                If XX >= DS.Staging(1).MyWall.X And XX <= DS.Staging(1).S(MyN).SurfaceR(1).X Then
                    Continue For
                End If
            End If
            ' Only the gaps up to the one ending at column m1 - 1 are searched.
            For mm As Integer = 0 To m1 - 2
                If Round(PW(mm, 0).X, 3) = XX Then
                    Exit For
                End If
                If PW(mm, 0).X < XX And XX < PW(mm + 1, 0).X Then
                    Insert_Column_InGWParray(PW, mm + 1, XX)
                    Exit For
                End If
            Next
        Next
    End Sub
 

    ''' <summary>
    ''' Aligns grid columns with the interior points of surface D, skipping its first and last
    ''' points. A point closer than YourPad (1, or 0.5 for MyU above 1) to a column moves that whole
    ''' column to the point's X. Otherwise a new column is inserted. For example, with columns at 10
    ''' and 14 and a pad of 1, a point at 10.6 moves column 10, 13.5 moves column 14, and 12 inserts
    ''' a column.
    ''' </summary>
    Sub InsertPointsForStageSurface(ByRef PW(,) As GroundWaterPoint, ByRef D() As Dpoint, ByRef MyU As Integer, _
                                    Optional ByRef NxWall As Integer = -1)
        Dim i, n, k1 As Integer
        Dim YourPad As Double = 1
        If MyU > 1 Then YourPad = 0.5
        ' Without a wall column, only the adjust-or-insert pass runs and the routine ends; any
        ' exception ends the pass and keeps the changes made so far.
        If NxWall < 0 Then
            Try
                For i = 1 To D.GetUpperBound(0) - 1
                    For n = 1 To PW.GetUpperBound(0) - 1
                        ' A column already at this X, compared at 2 decimals, ends the search for
                        ' the point.
                        If Round(PW(n, 0).X, 2) = Round(D(i).X, 2) Then Exit For
                        If D(i).X > PW(n - 1, 0).X And D(i).X < PW(n, 0).X Then
                            If D(i).X < PW(n - 1, 0).X + YourPad Then
                                If n >= 1 Then
                                    k1 = n - 1
                                    For k As Integer = 0 To PW.GetUpperBound(1)
                                        PW(k1, k).X = D(i).X
                                    Next
                                End If
                            ElseIf D(i).X > PW(n, 0).X - YourPad Then
                                k1 = n
                                For k As Integer = 0 To PW.GetUpperBound(1)
                                    PW(k1, k).X = D(i).X
                                Next
                            Else
                                Insert_Column_InGWParray(PW, n, D(i).X)
                            End If
                            Exit For
                        End If
                    Next
                Next
            Catch ex As Exception

            End Try
            Exit Sub
        End If

        ' With a wall column NxWall, that column is never moved: a point near it inserts a new
        ' column instead. NxWall is raised when an insertion lands at or before it, so the
        ' caller's index still points at the wall.
        Try
            For i = 1 To D.GetUpperBound(0) - 1
                For n = 1 To PW.GetUpperBound(0) - 1
                    If Round(PW(n, 0).X, 2) = Round(D(i).X, 2) Then Exit For
                    If D(i).X > PW(n - 1, 0).X And D(i).X < PW(n, 0).X Then
                        If D(i).X < PW(n - 1, 0).X + YourPad Then
                            If n >= 1 Then
                                k1 = n - 1
                                If k1 = NxWall Then
                                    Insert_Column_InGWParray(PW, n, D(i).X)
                                    Exit For
                                End If
                                For k As Integer = 0 To PW.GetUpperBound(1)
                                    PW(k1, k).X = D(i).X
                                Next
                            End If
                        ElseIf D(i).X > PW(n, 0).X - YourPad Then
                            k1 = n
                            If Not k1 = NxWall Then
                                For k As Integer = 0 To PW.GetUpperBound(1)
                                    PW(k1, k).X = D(i).X
                                Next
                            Else
                                Insert_Column_InGWParray(PW, n, D(i).X)
                                NxWall = NxWall + 1
                            End If
                        Else
                            Insert_Column_InGWParray(PW, n, D(i).X)
                            If n <= NxWall Then
                                NxWall = NxWall + 1
                            End If
                        End If
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Adds grid rows 0.05 above and 0.05 below each layer elevation from the third layer on. Rows
    ''' are added only when the layer lies strictly between column 0's top and bottom rows and the
    ''' new row stays inside too.
    ''' </summary>
    Sub WaterFlow_InsertBoundaryPointsAtLayers(ByRef B As MOD_BoringClass.Boring, ByRef PW(,) As GroundWaterPoint, ByRef MyI As MODprojectInfo.ProjectInformation)

        Dim k, bottomY, sameX, topY, TOPX As Double
        Dim i, j, MyUB As Integer
        MyUB = PW.GetUpperBound(1)
        Dim MyTS As Double = 0.05

        ' TOPX and sameX are the top and bottom row Y of column 0.
        TOPX = PW(0, 0).Y
        sameX = PW(0, MyUB).Y
        For j = 2 To B.MyLayers.Count - 1

            If B.MyLayers(j).EL < TOPX Then
                If B.MyLayers(j).EL > sameX Then
                    topY = B.MyLayers(j).EL + MyTS
                    If topY < TOPX Then
                        If topY > sameX Then
                            Insert_GWProw(PW, topY)
                        End If
                    End If

                    bottomY = B.MyLayers(j).EL - MyTS
                    If bottomY < TOPX Then
                        If bottomY > sameX Then
                            Insert_GWProw(PW, bottomY)

                        End If


                    End If
                End If
            End If

        Next


    End Sub
    ''' <summary>
    ''' Adds one grid row midway between each pair of consecutive layer elevations from layer 1 on.
    ''' The midpoint is rounded by Math.Round to a whole value with halves going to even, so EL 10
    ''' and 5 give 7.5, stored as 8.
    ''' </summary>
    Sub WaterFlow_InsertBoundaryPointsAtMidLayer(ByRef B As MOD_BoringClass.Boring, ByRef PW(,) As GroundWaterPoint, ByRef MyI As MODprojectInfo.ProjectInformation)

        Dim k, bottomY, sameX, MidY, TOPX As Double
        Dim i, j, MyUB As Integer
        MyUB = PW.GetUpperBound(1)
        Dim MyTS As Double = 0.05
        If B.MyLayers.Count = 1 Then Exit Sub

        TOPX = PW(0, 0).Y
        sameX = PW(0, MyUB).Y
        For j = 1 To B.MyLayers.Count - 2
            MidY = Math.Round(0.5 * (B.MyLayers(j).EL + B.MyLayers(j + 1).EL))

            If MidY < TOPX Then
                If MidY > sameX Then

                    Insert_GWProw(PW, MidY)

                End If
            End If

        Next


    End Sub

    ''' <summary>
    ''' Inserts a row at yIns between the two column-0 rows that strictly bracket it; a yIns equal
    ''' to an existing row Y, or outside the grid, changes nothing.
    ''' </summary>
    Sub Insert_GWProw(ByRef Pw(,) As GroundWaterPoint, ByRef yIns As Double)
        Dim i, j, rowp As Integer
        Dim VA(,) As GroundWaterPoint
        Dim m, k As Integer
        rowp = -1
        k = Pw.GetUpperBound(1)

        For j = 0 To k - 1
            If Pw(0, j).Y > yIns And Pw(0, j + 1).Y < yIns Then
                rowp = j + 1
                Exit For
            End If
        Next
        If rowp < 1 Then Exit Sub
        m = Pw.GetUpperBound(0)
        k = Pw.GetUpperBound(1)


        ' VA is one row taller: rows above rowp keep their index, and rows from rowp down shift by
        ' one.
        ReDim VA(m, k + 1)

        For j = 0 To rowp - 1
            For i = 0 To m
                VA(i, j) = Pw(i, j)
            Next
        Next
        For j = rowp + 1 To k + 1
            For i = 0 To m
                VA(i, j) = Pw(i, j - 1)
            Next
        Next

        ' Only Y and X of the new row are set, with X taken from each column's top point; its
        ' other fields are not filled here.
        j = rowp
        For i = 0 To m
            VA(i, j).Y = yIns
            VA(i, j).X = VA(i, 0).X
        Next

        ReDim Pw(m, k + 1)
        ' The enlarged array replaces the caller's grid.
        Pw = VA
    End Sub

End Module
End Namespace
