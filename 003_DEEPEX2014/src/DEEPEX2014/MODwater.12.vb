' Computes pore water pressure at a point, turns pressures along a line or vertical strip into a
' resultant force with its elevation, and runs the two-wall finite difference flow net.
' Water_UatXYZ picks the pressure source from the stage's water mode: pore pressure lines when
' enabled, hydrostatic pressure from the level on each side of the wall or a custom water surface,
' the solved flow net grid, or custom values. Water_LineF_and_F_Elevation samples Water_UatXYZ
' along a segment and integrates the samples. Water_between_two_points combines that integration
' with closed-form triangles and trapezoids for ponded water. Solve_FiniteDifferenceFlow_2WALLS
' fills the grid and sets FlowNetIsCalculated, which the FlowNet branches check before they read
' the grid.
Option Explicit On

Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODsoils
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Module MODwater

#Region " Water Pressure Tabular Values and Arrays"


    '_______________________

    Public Function Water_UatXYZ(MyN As Integer, ByRef DS As DesignSection, X As Double, EL As Double, Y As Double, ByRef MyI As ProjectInformation) As Double
        'Finds water pressure at X, EL and Y using interpolation for finite element modeling 
        Dim WW As Double
        Dim Wref As Double
        Dim Wdepth As Double
        Dim Wcur As Double
        Dim Wcur2 As Double
        Dim WL As Double
        Dim WR As Double
        Dim WT As Integer
        Dim un As Integer
        Dim myN2 As Integer
        Dim zk As Double
        Dim Cond1 As Boolean
        Dim Cond2 As Boolean
        Dim DX As Double
        Dim zX1 As Double
        Dim zX2 As Double
        Dim U1 As Double
        Dim U2 As Double
        Dim IsDone As Boolean
        Dim WallIndex As Integer
        Try
            ' Pore pressure lines take priority when the stage-0 water data for this soil enables
            ' them. Any exception here, such as the lines being absent, is swallowed, and the
            ' mode-based calculation below is used instead.
            If DS.Staging(0).S(MyN).Water.UsePorePressureLines Then
                Return DS.PorePressureLines(0).ReturnWaterUAtXZ(MyN, X, EL, DS, DS.PorePressureLines, 0)
            End If
        Catch ex As Exception

        End Try
        ' Wref scales unit weight times depth into the output pressure unit. English divides by
        ' 1000, and any unit code at or above METRIC divides by 1/ConvG. A code below METRIC that
        ' is not ENGLISH keeps the default of 1000.
        Wref = 1000
        WallIndex = 0
        un = DS.ProjectInfo.UnitSystem
        Select Case un
            Case UNITS.ENGLISH
                Wref = 1000
            Case Is >= UNITS.METRIC
                Wref = 1 / MyI.ConvG
        End Select

        ' Walls are scanned from the highest index down to 1, and each match overwrites WallIndex.
        ' The smallest index whose condition holds therefore wins. A point matches when it lies at
        ' or right of that wall's right face (X + W) or at or right of its first right-side
        ' surface point. With no right wall, or no match, stage 0 is used.
        If DS.UseRightWall = True Then
            Dim walls As Integer = DS.GetNumberOfWalls()
            For a = walls To 1 Step -1
                If X >= DS.Staging(a).MyWall.X + DS.Staging(a).MyWall.W Or X >= DS.Staging(a).S(MyN).SurfaceR(0).X Then WallIndex = a
            Next
        End If
        ' The mode is always read from stage 0, but water levels and wall geometry come from the
        ' stage chosen by WallIndex.
        Select Case DS.Staging(0).S(MyN).Water.Mode
            Case WaterModes.NetMode, WaterModes.kCalculator
                ' Points at or right of the chosen wall's right face use the excavation-side level
                ' Zexc, and all others use Z. Points above the level are clamped to zero. Example,
                ' English units: Z = 20, EL = 12, g = 62.4 gives (20 - 12) * 62.4 / 1000 = 0.4992.
                If X >= DS.Staging(WallIndex).MyWall.X + DS.Staging(WallIndex).MyWall.W Then

                    WW = Math.Max(DS.Staging(WallIndex).S(MyN).Water.Zexc - EL, 0) * DS.Staging(0).Water.g / Wref
                Else
                    WW = Math.Max(DS.Staging(WallIndex).S(MyN).Water.Z - EL, 0) * DS.Staging(0).Water.g / Wref
                End If
                Try
                    ' A custom water surface replaces the level-based elevation with Y_Surface(X).
                    ' If that call fails, the exception is swallowed and the level-based pressure
                    ' computed above is kept.
                    If DS.Staging(0).S(MyN).Water.UseCustomSurface Then
                        WW = DS.Staging(0).S(MyN).Water.CustomSurface.Y_Surface(X)
                        WW = Math.Max(WW - EL, 0) * DS.Staging(0).Water.g / Wref
                    End If
                Catch ex As Exception

                End Try
            ' Handled exactly like NetMode and kCalculator in this overload.
            Case WaterModes.RectangularNet
                If X >= DS.Staging(WallIndex).MyWall.X + DS.Staging(WallIndex).MyWall.W Then

                    WW = Math.Max(DS.Staging(WallIndex).S(MyN).Water.Zexc - EL, 0) * DS.Staging(0).Water.g / Wref
                Else
                    WW = Math.Max(DS.Staging(WallIndex).S(MyN).Water.Z - EL, 0) * DS.Staging(0).Water.g / Wref
                End If

                Try
                    If DS.Staging(0).S(MyN).Water.UseCustomSurface Then
                        WW = DS.Staging(0).S(MyN).Water.CustomSurface.Y_Surface(X)
                        WW = Math.Max(WW - EL, 0) * DS.Staging(0).Water.g / Wref
                    End If
                Catch ex As Exception

                End Try

            Case WaterModes.FlowNet


                ' The flow net grid is read only after a solve has flagged it as calculated.
                ' Before that, or if the lookup throws, the pressure is zero.
                If DS.Staging(0).S(MyN).FlowNetIsCalculated Then
                    Try
                        WW = U_FlowNetXYZ(MyN, DS.Staging(0).S(MyN).Pwp, DS.Staging(WallIndex).MyWall, DS.Staging(WallIndex).S(MyN).Water, X, EL, un, MyI, DS.Staging(0).Water)

                    Catch ex As Exception
                        WW = 0
                    End Try
                Else
                    WW = 0
                End If
            Case WaterModes.Custom
                Try

                    ' Custom values come from the wall results of the stage chosen by WallIndex,
                    ' and any failure gives zero.
                    WW = Water_Custom_UatXZ(MyN, DS.Staging(WallIndex).Wres, DS.Staging(0).S(MyN), X, EL)
                Catch ex As Exception
                    WW = 0
                End Try


        End Select

        Return WW
    End Function
    Public Function Water_UatXYZ(MyN As Integer, ByRef GWT As GroundWaterStageData, ByRef MyW As WallInstance, ByRef MyST As Stage, ByRef MySTF As Stage, X As Double, Y As Double, Z As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef Wres As WallResults, ByRef R As RT_Wall) As Double
        Dim U As Double
        Dim WW As Double
        Dim Wref As Double
        Dim Wdepth As Double
        Dim Wcur As Double
        Dim Wcur2 As Double
        Dim WL As Double
        Dim WR As Double
        Dim WT As Integer
        Dim un As Integer
        Dim myN2 As Integer
        Dim zk As Double
        Dim Cond1 As Boolean
        Dim Cond2 As Boolean
        Dim DX As Double
        Dim zX1 As Double
        Dim zX2 As Double
        Dim U1 As Double
        Dim U2 As Double
        Dim IsDone As Boolean
        Dim WL_Int As Integer
        Dim WleftLimit As Double
        ' In this overload Y is the elevation and Z is not used. If pore pressure lines are
        ' enabled but the section has none, the flag is switched off on the stage itself. Later
        ' calls for that stage then skip straight to the mode-based path. Exceptions also jump
        ' there.
        If MyST.Water.UsePorePressureLines Then
            Try
                If DS.PorePressureLines Is Nothing Then
                    MyST.Water.UsePorePressureLines = False
                    GoTo GetOldWater
                End If
                Return DS.PorePressureLines(0).ReturnWaterUAtXZ(MyN, X, Y, DS, DS.PorePressureLines, 0)
            Catch ex As Exception
                GoTo GetOldWater
            End Try


        End If
GetOldWater:
        Wref = 1000
        un = MyU
        Select Case un
            Case UNITS.ENGLISH
                Wref = 1000
            Case Is >= UNITS.METRIC
                Wref = 1 / MyI.ConvG
        End Select
        ' WR marks the side boundary: X >= WR uses the excavation level Zexc, and smaller X uses
        ' Z. It defaults to 0.1 right of the wall's X.
        WR = MyW.X + 0.1

        Select Case MyST.Water.Mode
            Case WaterModes.NetMode
                ' When Find_RT_Xlimits_AtEL succeeds at elevation Y, WR can take the limit it
                ' reports. A point strictly between the reported left limit and WR instead resets
                ' WR to wall X + 0.1, so that point is judged against the default boundary.
                If Find_RT_Xlimits_AtEL(R, Y, WleftLimit, WR) Then
                    If X > WleftLimit And X < WR Then
                        WR = MyW.X + 0.1
                    End If
                End If
                If X >= WR Then
                    ' Same hydrostatic rule as the other overload, with zero above the level. A
                    ' custom surface below replaces the level when enabled, and its failures are
                    ' ignored.
                    WW = Math.Max(MyST.Water.Zexc - Y, 0) * DS.Staging(0).Water.g / Wref
                Else
                    WW = Math.Max(MyST.Water.Z - Y, 0) * DS.Staging(0).Water.g / Wref

                End If

                Try
                    If MyST.Water.UseCustomSurface Then
                        WW = MyST.Water.CustomSurface.Y_Surface(X)
                        WW = Math.Max(WW - Y, 0) * DS.Staging(0).Water.g / Wref
                    End If
                Catch ex As Exception

                End Try

            Case WaterModes.RectangularNet
                If Find_RT_Xlimits_AtEL(R, Y, WleftLimit, WR) Then
                    If X > WleftLimit And X < WR Then
                        WR = MyW.X + 0.1
                    End If
                End If
                If X >= WR Then
                    WW = Math.Max(MyST.Water.Zexc - Y, 0) * DS.Staging(0).Water.g / Wref
                Else
                    WW = Math.Max(MyST.Water.Z - Y, 0) * DS.Staging(0).Water.g / Wref

                End If

                Try
                    If MyST.Water.UseCustomSurface Then
                        WW = MyST.Water.CustomSurface.Y_Surface(X)
                        WW = Math.Max(WW - Y, 0) * DS.Staging(0).Water.g / Wref
                    End If
                Catch ex As Exception

                End Try

            Case WaterModes.FlowNet


                ' The calculated flag is read from MyST, while the grid values come from
                ' MySTF.Pwp. A missing solve or any exception gives zero.
                If MyST.FlowNetIsCalculated Then
                    Try
                        WW = U_FlowNetXYZ(MyN, MySTF.Pwp, MyW, GWT, X, Y, MyU, MyI, DS.Staging(0).Water)

                    Catch ex As Exception
                        WW = 0
                    End Try
                Else
                    WW = 0
                End If
            ' This overload has no calculation for kCalculator, so WW stays at its default of 0.
            Case WaterModes.kCalculator
                'DEEP-XLSX
            Case WaterModes.Custom
                Try
                    ' Custom values are taken for MySTF rather than MyST, and any exception gives
                    ' zero.
                    WW = Water_Custom_UatXZ(MyN, Wres, MySTF, X, Y)
                Catch ex As Exception
                    WW = 0
                End Try
        End Select
        U = WW
EndZ:
        Return U
    End Function
    Public Function Water_between_two_points(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef xs As Double, ByVal yb As Double, ByVal yt As Double, ByRef F_Elev As Double, ByRef P3 As Project3D_Deep) As Double
        Dim Wyb As Double
        Dim Wyt As Double
        Dim Wtmp As Double
        Dim Yw As Double
        Dim gme As Double
        Dim surfA As Double
        Dim surfB As Double
        Dim surfC As Double
        Dim surfD As Double
        Dim F_Elev2 As Double
        Dim F_val2 As Double
        Dim F_Elev1 As Double
        Dim F_val1 As Double = 0 'PORE PRESSURE FORCES
        Dim myIt As Integer = 0
        Dim F_val As Double
        Dim Y As Double
        ' Wyb is the ground surface elevation at xs, Yw the water elevation there, and gme the
        ' water unit weight scaled by ConvG. The function returns the water force on the vertical
        ' strip at xs between yb and yt and writes its elevation to F_Elev.
        Wyb = Y_SurfaceGeneral(MyN, xs, DS, P3)
        Yw = Water_EL(MyN, xs, DS, myIt, DS.Staging(0).S(MyN))

        gme = DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
        ' Inputs are swapped so that yb is always the lower elevation. Because yt and yb are
        ' ByVal, the caller's values are not changed.
        If yt < yb Then
            'this is for undercut conditions so yt should start higher than yb
            Wtmp = yt
            yt = yb
            yb = Wtmp
        End If
        '1________no force
        If yb > Yw Then
            'ALL BELOW WATER NO PRESSURE
        Else
            'ANSWER CONTAINS SOME WATER PRESSURE
            If yt > Yw Then

                'YB STARTS IN THE WATER
                If yb >= Wyb Then
                    'FULL POND FORCE ON THE SURFACE
                    surfC = (Yw - yb) * gme
                    ' Triangular pressure from zero at Yw to its maximum at yb, with the resultant
                    ' at one third of the height. Example: Yw = 10, yb = 4, gme = 10 gives surfC =
                    ' 60, force 60 * 6 / 2 = 180 and F_Elev = 4 + 2 = 6.
                    F_Elev = yb + (Yw - yb) / 3
                    F_val1 = surfC * (Yw - yb) / 2
                Else
                    'WATER PUSHES ON THE SURFACE B TO PONDED ELEVATION
                    If Wyb > Yw Then
                        ' The ground at xs is above the water, so pressures are integrated from yb
                        ' to Yw in 0.1 steps, and F_Elev is set by that routine.
                        F_val = Water_LineF_and_F_Elevation(MyN, xs, yb, Yw, 0.1, DS, DS.ProjectInfo, F_Elev, P3)

                        F_val1 = F_val
                    Else
                        'funky leftside variant
                        surfA = (Yw - Wyb) * gme * (Yw - yb) / 2
                        F_Elev1 = Wyb + (Yw - Wyb) / 3
                        ' Ponded water stands above the ground here. A closed-form triangular part
                        ' surfA acts from Wyb to Yw, and an integrated part surfB acts from yb up
                        ' to the ground. The result elevation is the force-weighted average of the
                        ' two part elevations.
                        surfB = Water_LineF_and_F_Elevation(MyN, xs, yb, Wyb, 0.1, DS, DS.ProjectInfo, F_Elev2, P3)
                        ' The zero-sum guard avoids dividing by zero and reports no force with an
                        ' elevation of 0.
                        If surfA + surfB = 0 Then
                            F_val1 = 0
                            F_Elev = 0
                        Else
                            F_Elev = (F_Elev1 * surfA + F_Elev2 * surfB) / (surfA + surfB)
                            F_val1 = surfA + surfB

                        End If
                    End If

                End If
            Else
                'YB IS BELOW THE WATER
                'FULL POND FORCE ON THE SURFACE
                If yb >= Wyb Then
                    ' The whole strip lies below water and on or above the ground, so pressure is
                    ' a trapezoid. Example: Yw = 10, yt = 8, yb = 4, gme = 10 gives surfA = 20,
                    ' surfB = 60, force (20 + 60) * 2 = 160. F_Elev comes from
                    ' Find_Centroid_TrapezoidVals.
                    surfA = (Yw - yt) * gme
                    surfB = (Yw - yb) * gme
                    F_val1 = (surfA + surfB) * ((yt - yb) / 2) 'total of surface
                    Find_Centroid_TrapezoidVals(xs, yt, xs, surfA, yb, surfB, xs, F_Elev)
                Else
                    'WATER PUSES ON THE SURFACE B TO PONDED ELEVATION
                    If Wyb > Yw Then

                        ' The ground is above the water, so the whole strip from yb to yt uses
                        ' sampled pressures.
                        F_val = Water_LineF_and_F_Elevation(MyN, xs, yb, yt, 0.1, DS, DS.ProjectInfo, F_Elev, P3)

                        F_val1 = F_val
                    Else
                        'funky leftside variant
                        surfA = (Yw - yt) * gme
                        ' A closed-form trapezoid covers the strip from its top down to the
                        ' ground, and sampled integration covers from the ground down to yb. The
                        ' two parts are combined by force-weighted elevation, and a zero total
                        ' gives no force at elevation 0.
                        surfB = (Yw - Wyb) * gme
                        surfC = (surfA + surfB) * ((yt - yb) / 2) 'total of surface
                        Find_Centroid_TrapezoidVals(xs, yt, xs, surfA, yb, surfB, xs, F_Elev1)
                        surfD = Water_LineF_and_F_Elevation(MyN, xs, yb, Wyb, 0.1, DS, DS.ProjectInfo, F_Elev2, P3)
                        If surfC + surfD = 0 Then
                            F_val1 = 0
                            F_Elev = 0
                        Else
                            F_Elev = (F_Elev1 * surfC + F_Elev2 * surfD) / (surfC + surfD)
                            F_val1 = surfC + surfD
                        End If


                    End If
                End If

            End If

        End If
        ' Zero when the whole strip lies above the water elevation, in which case F_Elev is left
        ' unchanged.
        Return F_val1
    End Function
    Public Function Water_LineF_and_F_Elevation(MyN As Integer, ByRef GWT As GroundWaterStageData, ByRef MyW As WallInstance, ByRef MyST As Stage, X1 As Double, Y1 As Double, X2 As Double, Y2 As Double, DX As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef DS1 As DesignSection, ByRef F_Elev As Double, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep) As Double
        Dim i As Integer
        Dim WL As Double = Math.Sqrt(((X1 - X2) ^ 2) + ((Y1 - Y2) ^ 2)) 'find hynotinuse
        Dim Ares As Double
        Dim AF As Double
        Dim AresT As Double
        Dim Ac As Double
        Dim mL As Integer
        Dim mi As Double
        Dim DXin As Double
        Dim b0 As Double
        Dim al As Double
        Dim bk2 As Double
        Dim bk1 As Double
        Dim bk As Double
        Dim ztemp As Double
        Dim U As Double
        Dim Ul As Double
        Dim Ulk1 As Double
        Dim Ulk2 As Double
        Dim upp As Double
        Dim down As Double
        Dim kma As Double
        Dim cc As Double
        Dim Uk As Double
        Dim kp2 As Double
        Dim kp1 As Double
        Dim kp As Double
        Dim uk1 As Double
        Dim uk2 As Double
        Dim ik As Double
        Dim uk0 As Double
        Dim XK As Double
        Dim F1 As Double
        Dim F2 As Double
        Dim Z1 As Double
        Dim XL As Double
        Dim msign As Double
        Dim DX2 As Double
        Dim U2 As Double
        Dim Uk_11 As Double
        Dim XM As Double
        Dim ZK_11 As Double
        Dim Zk As Double
        Dim NNN As Integer
        Dim VP As Double
        Dim Vf As Double
        Dim VI As Double
        Dim Vn As Double
        Dim Pk As Double
        Dim KP_1 As Double
        Dim L_lim As Double
        Dim Ufa As Double
        Dim Ufn As Double
        Dim x0 As Double
        Dim xfa As Double
        Dim xfn As Double
        Dim [iN] As Double
        Dim h As Double
        Dim Vr As Double
        Dim V0 As Double
        Dim Ufn_1 As Double
        Dim Ufn_2 As Double
        Dim VK1 As Double
        Dim VK2 As Double
        Dim Vk As Double
        Dim KP_2 As Double
        Dim Beta0 As Double
        Dim Beta As Double
        Dim Betafrom1ton As Double
        Dim BFN2FROMN As Double
        Dim YT As Double
        Dim YR As Double
        Dim XT As Double
        Dim X_2 As Double
        Dim X_1 As Double
        Dim Y_2 As Double
        Dim Y_1 As Double
        Dim Y As Double
        Dim X As Double
        Dim Ng As Integer
        Dim UgK As Double
        Dim Ug As Double 'end of element pressure
        Dim XgK_1 As Double 'change in x for current element
        Dim XgK As Double 'x location for current element
        Dim WL_Int As Integer
        Dim c As Integer
        Dim DXDY As Double
        Dim slope As Double
        Dim UB As Double
        Dim WL_Mults As Integer
        Dim U_mid As Double
        Dim UFirst As Double
        Dim ULast As Double
        Try
            ' The step count is WL/DX + 1, rounded by CInt, and DX is then recomputed so the steps
            ' split the length evenly. Example: WL = 1.0 and DX = 0.1 give 11 steps of about
            ' 0.0909.
            WL_Mults = CInt(WL / DX + 1)
            If WL_Mults = 0 Then i = i
            DX = WL / WL_Mults

            Dim Xn As Double = X1
            Dim Yn As Double = Y1
            Dim YgK As Double
            ' The pressure at the start point seeds the trapezoid rule and is kept as UFirst for
            ' placing the resultant.
            UgK = Water_UatXYZ(MyN, GWT, MyW, MyST, MyST, Xn, Yn, 0, MyU, MyI, DS1, Wres, P3)
            UFirst = UgK
            ' Vertical segment: DX takes the sign of Y2 - Y1 so stepping goes toward Y2, while the
            ' area uses its absolute value. Each step adds the mean of the neighbouring pressures
            ' times the step; for example, 0 and 0.5 over 0.1 adds 0.025.
            If X1 = X2 And (Y1 <> Y2) Then
                slope = Y2 - Y1
                XgK = Xn
                DX = DX * (Y2 - Y1) / (Math.Abs(Y2 - Y1))
                For i = 1 To WL_Mults
                    YgK = Yn + DX
                    UB = Water_UatXYZ(MyN, GWT, MyW, MyST, MyST, XgK, YgK, 0, MyU, MyI, DS1, Wres, P3)
                    Ug = Ug + ((UB + UgK) * Math.Abs(DX)) / 2
                    Yn = YgK
                    UgK = UB
                Next
            ElseIf (Y1 = Y2) And (X1 <> X2) Then
                slope = X2 - X1
                YgK = Yn
                DX = DX
                For i = 1 To WL_Mults
                    XgK = Xn + slope / WL_Mults
                    UB = Water_UatXYZ(MyN, GWT, MyW, MyST, MyST, XgK, YgK, 0, MyU, MyI, DS1, Wres, P3)
                    Ug = Ug + ((UB + UgK) * DX) / 2
                    Xn = XgK
                    UgK = UB
                Next
            ElseIf Not X1 = X2 And Not Y1 = Y2 Then
                slope = (Y2 - Y1) / (X2 - X1)
                DXDY = X2 - X1
                For i = 1 To WL_Mults 'FIND END VALUE
                    XgK = X1 + (i * DXDY) / WL_Mults
                    YgK = Y1 + slope * (XgK - X1)
                    UB = Water_UatXYZ(MyN, GWT, MyW, MyST, MyST, XgK, YgK, 0, MyU, MyI, DS1, Wres, P3)
                    Ug = Ug + ((UB + UgK) * DX) / 2
                    Xn = XgK
                    Yn = YgK
                    UgK = UB
                Next
            Else
                ' A zero-length segment has no force, and UB stays 0.
                Ug = 0
            End If
            ' The elevation comes from the trapezoid of the two end pressures only, so pressures
            ' in between do not move F_Elev.
            ULast = UB
            Find_Centroid_TrapezoidVals(X1, Y1, X2, UFirst, Y2, ULast, X1, F_Elev)
        Catch ex As Exception
            ' Any failure returns zero force. In that case F_Elev may not have been written.
            Ug = 0

        End Try

        Return Ug
    End Function
    Public Function Water_LineF_and_F_Elevation(MyN As Integer, X1 As Double, Y1 As Double, Y2 As Double, DX As Double, ByRef DS As DesignSection, ByRef MyI As ProjectInformation, ByRef F_Elev As Double, ByRef P3 As Project3D_Deep) As Double
        Dim F_val1 As Double
        ' The wall stage is chosen by the X position. The segment runs vertically at X1 from Y1 to
        ' Y2, using that stage's water data, wall, soil stage and wall results together with the
        ' project unit system.
        Dim MyWi As Integer = DS.GetWallIndexAtX(X1)
        F_val1 = Water_LineF_and_F_Elevation(MyN, DS.Staging(MyWi).S(MyN).Water, DS.Staging(MyWi).MyWall, DS.Staging(MyWi).S(MyN), X1, Y1, X1, Y2, DX, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, F_Elev, DS.Staging(MyWi).Wres, P3)
        Return F_val1
    End Function
    Public Sub Solve_FiniteDifferenceFlow_2WALLS(MyN As Integer, Niter As Integer, ByRef MyST As Stage, ByRef MySTR As Stage, ByRef GWT As GroundWaterStageData, ByRef GWTR As GroundWaterStageData, ByRef GRF As graphsetting, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, MyB As Boring, ByRef UseCustomLineMode As Boolean, PlaceWaterPressuresFlowNet As Boolean, ByRef P3 As Project3D_Deep)
        Dim i As Integer
        Dim k As Integer
        Dim m As Integer
        Dim L As Integer
        Dim Utemp As Double
        Dim zicum As Double
        Dim zii As Double
        Dim zi As Double
        Dim TotalElev As Double
        Dim DeltaZNode As Double
        Dim cur_N As Double
        Dim cur_Ncum As Double
        Dim cur_Ncalc As Double
        Dim cur_D As Double
        Dim cur_L As Double 'align to radians parrallel to wall
        Dim n As Double
        Dim DeltaX1 As Double
        Dim DeltaY1 As Double
        Dim DeltaX As Double
        Dim DeltaY As Double
        Dim ZFlow As Boolean
        Dim V As Double
        Dim VC As Double
        Dim FlowConverged As Boolean
        Dim FlowV As Double
        Dim I1 As Double
        Dim Ufp As Double
        Dim Ufn As Double
        Dim kh As Double
        Dim km As Double
        Dim K1 As Double
        Dim K2 As Double
        Dim ixx As Double
        Dim jMax As Integer
        Dim Nn As Integer
        Dim Np As Integer
        Dim nx As Double
        Dim npVal As Double
        Dim nadj As Double
        Dim XN As Double
        Dim cc As Double
        Dim DXk As Double
        Dim DxL As Double
        Dim Uprev As Double
        Dim dx2 As Double
        Dim ux As Double
        Dim uz As Double
        Dim X As Double
        Dim x1 As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Nroots As Double
        Dim CondL1 As Boolean
        Dim CondL2 As Boolean
        Dim DXdir As Double
        Dim sign As Double
        Dim XLast As Double
        Dim xmLast As Double
        Dim nLim As Double
        Dim ubl As Double
        Dim ubl_Prev As Double
        Dim ubl_Diff As Double
        Dim LowN As Double = 1000
        Dim MaxN As Double = 1
        Dim ZZfirst As Double
        Dim WallX As Double
        Dim WallIndex As Integer
        Dim RWallIndex As Integer
        Dim walls As Integer
        Dim ValN As Double
        Dim ValMinX As Double
        Dim ValMinY As Double
        Dim ByNodeUStartTO_END() As Integer
        Dim IfromNode As Integer
        Dim JfromNode As Integer
        Dim KfromNode As Integer
        Dim ItoNode As Integer
        Dim JtoNode As Integer
        Dim KtoNode As Integer

        Try
            ' The grid is built first. It fills ByNodeUStartTO_END and the source and sink node
            ' indices that every later call relies on, so this order must be kept.
            Set_GroundWaterGrid_2WALLS(MyN, MyST, MySTR, MyST.Pwp, GWT, GWTR, GRF, ByNodeUStartTO_END, IfromNode, JfromNode, KfromNode, ItoNode, JtoNode, KtoNode, MySoils, tempUserCode, MyB, DS, UseCustomLineMode, P3)

            Set_FullFlowNodes_2WALLS(MyN, MyST.Pwp, GWT, GWTR, ByNodeUStartTO_END, IfromNode, JfromNode, KfromNode, ItoNode, JtoNode, KtoNode, MyST.AnyWallIsActive, MySTR.AnyWallIsActive) 'THIS IS NOT A NE2b STRUCTURE
            Set_DefaultFlowBoundaries_2WALLS(MyN, MyST, MySTR, MyST.Pwp, GWT, GWTR, IfromNode, JfromNode, KfromNode, ItoNode, JtoNode, KtoNode, DS)

            ' The source and sink nodes are forced to fixed-head boundaries so the solver has
            ' constant heads to work between.
            MyST.Pwp(JfromNode, ByNodeUStartTO_END(JfromNode)).DefinedHead = True 'FORCE CONDITION OF CONSTANT HEDE FOR THE SOURCE
            MyST.Pwp(IfromNode, ByNodeUStartTO_END(IfromNode)).DefinedHead = True 'FORCE CONDITION OF CONSTANT HEDE FOR THE SOURCE
            MyST.Pwp(JtoNode, ByNodeUStartTO_END(JtoNode)).DefinedHead = True
            MyST.Pwp(ItoNode, ByNodeUStartTO_END(ItoNode)).DefinedHead = True
            k = MyST.Pwp.GetUpperBound(0)

            ' For each index of the grid's first dimension, the node stored in ByNodeUStartTO_END
            ' for that index is also fixed as a defined head.
            For i = 0 To MyST.Pwp.GetUpperBound(0)

                MyST.Pwp(i, ByNodeUStartTO_END(i)).DefinedHead = True
            Next

            ' Water mode 7 uses the FEM-based solver, which ignores Niter. All other modes run
            ' Niter finite difference iterations.
            If MyST.Water.Mode = 7 Then 'FEM                
                Perform_FiniteDifferenceFlowIterationsFEM(DS, MyN, MyST.Pwp)
            Else
                Perform_FiniteDifferenceFlowIterations(MyST.Pwp, Niter, ByNodeUStartTO_END)
            End If

            ' The flag is set before pressures are placed, because the FlowNet branches of
            ' Water_UatXYZ read it. Wall pressures are placed only when requested, and flows are
            ' calculated last.
            MyST.FlowNetIsCalculated = True
            PlaceU_FiniteDifferenceFlow(MyST.Pwp, MyU, DS.ProjectInfo, DS.Staging(0).Water)
            If PlaceWaterPressuresFlowNet Then
                U_Wall_FlowNet_2WALLS(MyN, MyST.Pwp, GWT, GWTR, MyST, MySTR, MyU, DS.ProjectInfo, DS)
            End If
            CalculateWaterFlows(MyN, MyST.Pwp, GWT, ByNodeUStartTO_END, IfromNode, JfromNode, KfromNode, ItoNode, JtoNode, KtoNode, DS)

        Catch ex As Exception
            ' Any failure during the solve clears the flag, so pressure lookups return zero
            ' instead of reading a partial grid.
            MyST.FlowNetIsCalculated = False
        End Try
    End Sub
#End Region

End Module
End Namespace
