' Sets up and reads a groundwater flow net for a section with two walls, one per design stage.
' Set_FullFlowNodes_2WALLS seeds the starting heads H and Ho of the grid Pw in bands from left to
' right: retained level GWT.Z, a linear ramp through the first wall, excavation level GWT.Zexc, a
' ramp through the second wall, then GWTR.Zexc. U_FlowNetXYZ_2WALLS and U_Wall_FlowNet_2WALLS read
' the node pore pressure u, which none of these methods set, so the grid must hold u before either
' is called. The first returns u at any point, and the second copies u onto the wall result
' elevations of DS.Staging(0) and DS.Staging(1). Calculate_GWT_SoilStresses uses the same u to get
' effective stress and a total-stress-to-pore-pressure ratio at every node.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.Mod_Visual
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MODstructures
Imports DEEPEX2014.Mod_Excavation
Imports DEEPEX2014.MODjcode
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.UserCode_DATA
Imports DEEPEX2014.MODmain

Namespace DEEPEX2014
    Partial Module MODwater


        '/////////////////////////////////////////////////////////////////////////////////////////////////
#Region "FLOW___"

        ''' <summary>
        ''' Writes the same value into H and Ho for rows Max(Ny_A(i),1) to ny-1 of columns 1 to
        ''' nx-1. Row 0, row ny and columns 0 and nx are left as they were, so boundary values set
        ''' elsewhere survive this call. The column indices nxW1/nxW2 and nxW1R/nxW2R mark the first
        ''' and last grid columns of each wall. nyW and nyWR are the rows whose X values set each
        ''' wall's ramp width.
        ''' </summary>
        Public Sub Set_FullFlowNodes_2WALLS(ByVal MyN As Integer, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef GWTR As GroundWaterStageData, ByRef Ny_A() As Integer, ByVal nxW1 As Integer, ByVal nxW2 As Integer, ByVal nyW As Integer, ByVal nxW1R As Integer, ByVal nxW2R As Integer, ByVal nyWR As Integer, ByVal leftWallIsActiveB As Boolean, ByVal RightWallIsActiveB As Boolean)

            Dim i As Integer, j As Integer, nx As Integer, ny As Integer, I2 As Integer, Iend As Integer
            Dim dH As Double, SL As Double
            Dim Zw As Double, Zr As Double, ZrR As Double

            ' Zw is the head left of the first wall, SL the head between the walls and ZrR the
            ' head right of the second wall.
            Zw = GWT.Z
            SL = GWT.Zexc

            ZrR = GWTR.Zexc

            ' Upper bounds are inclusive, so nx and ny are the last column and row; the loops
            ' below stop one short of both.
            nx = Pw.GetUpperBound(0)
            ny = Pw.GetUpperBound(1)

            ' With the left wall active, the band stops one column before the wall so the wall
            ' columns get the ramp instead. Without it, the flat Zw band runs through nxW2, the
            ' far face of the wall.
            I2 = nxW1 - 1
            If leftWallIsActiveB = False Then I2 = nxW2

            'Set left water values up to walls
            For i = 1 To I2
                ' Max(...,1) keeps row 0 out of the loop even when Ny_A(i) is 0.
                Iend = Math.Max(Ny_A(i), 1) 'ignore dewatering this function is called within
                For j = Iend To ny - 1
                    Pw(i, j).H = Zw
                    Pw(i, j).Ho = Zw
                    Set_StandardGWTboundary(Pw, i, j, 0)
                Next j
            Next i

            'Set left water values for nodes within wall
            If leftWallIsActiveB = True Then
                ' Head slope per unit X across the first wall, from Zw at the X of column nxW1 to
                ' SL at the X of column nxW2, both read on row nyW. Example: Zw=10, SL=4 and a
                ' wall 2 wide give dH=-3, so a node 1 unit in from nxW1 gets 10-3=7. Equal X
                ' values divide Double by zero and give Infinity or NaN rather than an exception.
                dH = (SL - Zw) / (Pw(nxW2, nyW).X - Pw(nxW1, nyW).X)
                For i = nxW1 To nxW2
                    ' Only rows below nyW are ramped; wall-column rows at or above nyW keep their
                    ' earlier heads.
                    For j = nyW + 1 To ny - 1
                        Pw(i, j).H = Zw + dH * (Pw(i, j).X - Pw(nxW1, nyW).X)
                        Pw(i, j).Ho = Pw(i, j).H
                        Set_StandardGWTboundary(Pw, i, j, 0)
                    Next j
                Next i
            End If

            'Set right water values up to walls
            I2 = nxW1R
            ' Unlike the left band, the right band includes column nxW1R. For rows below nyWR the
            ' ramp further down rewrites that column, starting from SL at X of nxW1R.
            If RightWallIsActiveB = False Then I2 = nxW2R
            For i = nxW2 + 1 To I2
                Iend = Math.Max(Ny_A(i), 1) 'ignore dewatering this function is called within
                For j = Iend To ny - 1
                    Pw(i, j).H = SL
                    Pw(i, j).Ho = SL
                    Set_StandardGWTboundary(Pw, i, j, 0)
                Next j
            Next i

            'Set right water values for nodes within wall
            If RightWallIsActiveB = True Then
                ' Same linear ramp as the first wall, going from SL at column nxW1R to ZrR at
                ' column nxW2R along row nyWR.
                dH = (ZrR - SL) / (Pw(nxW2R, nyWR).X - Pw(nxW1R, nyWR).X)
                For i = nxW1R To nxW2R
                    For j = nyWR + 1 To ny - 1
                        Pw(i, j).H = SL + dH * (Pw(i, j).X - Pw(nxW1R, nyWR).X)
                        Pw(i, j).Ho = Pw(i, j).H
                        Set_StandardGWTboundary(Pw, i, j, 0)
                    Next j
                Next i
            End If

            'Set far right water values 
            For i = nxW2R + 1 To nx - 1
                ' Columns from nxW2R+1 to nx-1 take the right stage's excavation level ZrR as
                ' their head.
                Iend = Math.Max(Ny_A(i), 1) 'ignore dewatering this function is called within
                For j = Iend To ny - 1
                    Pw(i, j).H = ZrR
                    Pw(i, j).Ho = ZrR
                    Set_StandardGWTboundary(Pw, i, j, 0)
                Next j
            Next i

            i = i

        End Sub

        ''' <summary>
        ''' Returns pore pressure at point (Xi, Yi) and starts from 0, which is also the result when
        ''' no case below matches. Inside the grid's X range it interpolates u bilinearly between
        ''' two columns and two rows. Left or right of the grid it reads column 0 or Nx alone. Above
        ''' the grid it uses hydrostatic pressure below the local water level ZwH, and below the
        ''' grid it uses the bottom row's head.
        ''' </summary>
        Public Function U_FlowNetXYZ_2WALLS(ByVal MyN As Integer, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef GWTR As GroundWater, ByRef Xi As Double, ByRef Yi As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef DS As DesignSection) As Double

            Dim i As Integer, ny As Integer, I2 As Integer, Iend As Integer
            Dim Nx As Integer, dH As Double, SL As Double
            Dim H1 As Double, H2 As Double
            Dim x0 As Double, y0 As Double, y1 As Double, y2 As Double, y3 As Double, yL As Double, yR As Double
            Dim ZwH As Double, Zw2 As Double, Zw1 As Double, Zr As Double, ZrR As Double
            Dim MyCoef As Double, Pcoef As Double
            Dim J As Integer

            U_FlowNetXYZ_2WALLS = 0.0
            ' Pcoef turns unit weight times water depth into the output pressure unit: 1000 for
            ' English, 1/ConvG for any code at or above Metric. Other codes keep 1000. Example in
            ' English: depth 10 and g=62.4 give 624/1000=0.624.
            Pcoef = 1000
            Select Case MyU
                Case eUnits.English : Pcoef = 1000.0# '#PSF
                Case Is >= eUnits.Metric
                    Pcoef = 1 / MyI.ConvG
            End Select


            'Linear Interpolations for X within DX
            Nx = Pw.GetUpperBound(0)
            ny = Pw.GetUpperBound(1)

            ' ZwH is the water elevation at Xi for stage 0 of DS. It caps interpolated results and
            ' drives the hydrostatic branches.
            ZwH = Water_EL(MyN, Xi, DS, 0, DS.Staging(0).S(MyN))

            ' Strict bounds keep Xi off both outer columns so that some pair i, i+1 below brackets
            ' it.
            If (Xi > Pw(0, 0).X And Xi < Pw(Nx, 0).X) Then

                For i = 0 To Nx - 1

                    ' If Xi lies exactly on a column X, two pairs bracket it. The above-ground
                    ' branch does not exit, so the later pair overwrites the first result.
                    If ((Xi >= Pw(i, 0).X And Xi <= Pw(i + 1, 0).X)) Then

                        ' yL is the top-row (ground) elevation at Xi, found by linear
                        ' interpolation between the two columns.
                        yL = Find_VALinBetweenX(Xi, Pw(i, 0).X, Pw(i, 0).Y, Pw(i + 1, 0).X, Pw(i + 1, 0).Y)

                        ' The lower bound uses the bottom Y of column i alone, not a value
                        ' interpolated at Xi. Rows run from the top (J=0) downward, so Y falls as
                        ' J rises.
                        If (Yi <= yL And Yi >= Pw(i, ny).Y) Then

                            'Cycle through all elevations
                            For J = 0 To ny - 1

                                ' y1 and y2 are the elevations of rows J and J+1 at Xi. Yi inside
                                ' [y2, y1] picks the row band.
                                y1 = Find_VALinBetweenX(Xi, Pw(i, J).X, Pw(i, J).Y, Pw(i + 1, J).X, Pw(i + 1, J).Y)
                                y2 = Find_VALinBetweenX(Xi, Pw(i, J + 1).X, Pw(i, J + 1).Y, Pw(i + 1, J + 1).X, Pw(i + 1, J + 1).Y)

                                If (Yi <= y1 And Yi >= y2) Then

                                    ' H1 and H2 hold the interpolated pore pressure u on rows J
                                    ' and J+1, not heads.
                                    H1 = Find_VALinBetweenX(Xi, Pw(i, J).X, Pw(i, J).u, Pw(i + 1, J).X, Pw(i + 1, J).u)
                                    H2 = Find_VALinBetweenX(Xi, Pw(i, J + 1).X, Pw(i, J + 1).u, Pw(i + 1, J + 1).X, Pw(i + 1, J + 1).u)

                                    ' A point above the water level inside the grid returns the
                                    ' initial 0 rather than the interpolated pressure.
                                    If (Yi > ZwH) Then Exit Function

                                    Try
                                        ' Linear in Y between the two rows. Example: y1=10 with
                                        ' u=20 and y2=8 with u=40 give u=30 at Yi=9. Any exception
                                        ' from the helper yields 0.
                                        U_FlowNetXYZ_2WALLS = Find_VALinBetweenX(Yi, y1, H1, y2, H2)
                                    Catch ex As Exception
                                        U_FlowNetXYZ_2WALLS = 0.0#
                                    End Try

                                    Exit Function
                                End If

                            Next J

                        ElseIf (Yi > yL) Then
                            ' Above the ground but under the water level: pressure is
                            ' (ZwH-Yi)*g/Pcoef. Example: ZwH=12, Yi=11, g=62.4, English gives
                            ' 0.0624. Above ZwH it stays 0.
                            If (Yi < ZwH) Then
                                U_FlowNetXYZ_2WALLS = (ZwH - Yi) * DS.Staging(0).Water.g / Pcoef 'Put into force/ft**2
                            End If
                        ElseIf (Yi < Pw(i, ny).Y) Then
                            'Extrapolate to bottom gauges
                            H1 = Find_VALinBetweenX(Xi, Pw(i, ny).X, Pw(i, ny).H, Pw(i + 1, ny).X, Pw(i + 1, ny).H)
                            ' Below the grid, the bottom-row head H at Xi is treated as a water
                            ' surface elevation. Example: H1=15, Yi=5, g=62.4 gives 0.624 in
                            ' English units.
                            U_FlowNetXYZ_2WALLS = (H1 - Yi) * DS.Staging(0).Water.g / Pcoef
                            Exit Function
                        End If

                    End If

                Next i

            ElseIf (Xi <= Pw(0, 0).X) Then

                If (Yi <= Pw(0, 0).Y And Yi >= Pw(0, ny).Y) Then

                    For J = 0 To ny - 1

                        ' The band test here is strict at the lower row, so a Yi exactly at the
                        ' bottom Y of column 0 matches no band and returns 0.
                        If (Yi <= Pw(0, J).Y And Yi > Pw(0, J + 1).Y) Then
                            ' If either node of the band is inactive, the pressure is 0 rather
                            ' than an interpolation through a dry node.
                            If (Pw(0, J).IsActive = True And Pw(0, J + 1).IsActive = True) Then
                                U_FlowNetXYZ_2WALLS = Find_VALinBetweenX(Yi, Pw(0, J).Y, Pw(0, J).u, Pw(0, J + 1).Y, Pw(0, J + 1).u)
                            Else
                                U_FlowNetXYZ_2WALLS = 0.0#
                            End If
                            Exit Function
                        End If

                    Next J

                ElseIf (Yi > Pw(0, 0).Y) Then

                    If (Yi < ZwH) Then
                        U_FlowNetXYZ_2WALLS = (ZwH - Yi) * DS.Staging(0).Water.g / Pcoef
                    Else
                        U_FlowNetXYZ_2WALLS = 0.0#
                    End If

                ElseIf (Yi < Pw(0, ny).Y) Then

                    ' Below the grid on the left, column 0's bottom head is used directly.
                    H1 = Pw(0, ny).H
                    U_FlowNetXYZ_2WALLS = (H1 - Yi) * DS.Staging(0).Water.g / Pcoef

                End If

            ElseIf (Xi >= Pw(Nx, 0).X) Then

                If (Yi <= Pw(Nx, 0).Y And Yi >= Pw(Nx, ny).Y) Then

                    For J = 0 To ny - 1

                        If (Yi <= Pw(Nx, J).Y And Yi > Pw(Nx, J + 1).Y) Then
                            ' Same as the left side: both nodes of the band must be active, or the
                            ' result is 0.
                            If (Pw(Nx, J).IsActive = True And Pw(Nx, J + 1).IsActive = True) Then
                                U_FlowNetXYZ_2WALLS = Find_VALinBetweenX(Yi, Pw(Nx, J).Y, Pw(Nx, J).u, Pw(Nx, J + 1).Y, Pw(Nx, J + 1).u)
                            Else
                                U_FlowNetXYZ_2WALLS = 0.0#
                            End If
                            Exit Function
                        End If

                    Next J

                ElseIf (Yi > Pw(Nx, 0).Y) Then

                    If (Yi < ZwH) Then
                        U_FlowNetXYZ_2WALLS = (ZwH - Yi) * DS.Staging(0).Water.g / Pcoef
                    Else
                        U_FlowNetXYZ_2WALLS = 0.0#
                    End If

                ElseIf (Yi < Pw(Nx, ny).Y) Then

                    ' Below the grid on the right, column Nx's bottom head is used directly.
                    H1 = Pw(Nx, ny).H
                    U_FlowNetXYZ_2WALLS = (H1 - Yi) * DS.Staging(0).Water.g / Pcoef

                End If

            End If

        End Function

        ''' <summary>
        ''' Copies grid pore pressure onto wall result elevations RES.EL(K) for K=0..Nd. WpresL(K,
        ''' MyN) takes the left face column and WpresR(K, MyN) the right face column. Stage 0 uses
        ''' ST and GWT, stage 1 uses STR and GWTR. Between grid rows the pressure is linear in
        ''' elevation. Ponded water above the ground is then applied as hydrostatic, and plugged
        ''' lining sides are zeroed last. RES.EL must fall as K rises for the early loop exits to
        ''' work.
        ''' </summary>
        Public Sub U_Wall_FlowNet_2WALLS(ByVal MyN As Integer, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef GWTR As GroundWaterStageData, ByRef ST As Stage, ByRef STR As Stage, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef DS As DesignSection)

            Dim i As Integer, J As Integer, Nx As Integer, ny As Integer, I2 As Integer, Iend As Integer
            Dim dH As Double, SL As Double, SD As Double
            Dim Zw As Double, Zr As Double, ZrR As Double
            Dim MyLCoef As Double, Pcoef As Double
            Dim RwNum As Integer
            Dim m, y1, y2, H1, H2 As Double
            Dim yTop As Double, yBase As Double, Ht As Double, Hb As Double
            Dim NxR As Integer, LwallNum As Integer, RwallNum As Integer, CurRow As Integer
            Dim K As Integer, WidthNode As Integer
            Dim WtopBL As Double, WtopBR As Double, WbaseL As Double, WbaseR As Double, Wtop As Double

            ' Same unit divisor as in U_FlowNetXYZ_2WALLS.
            Pcoef = 1000
            Select Case MyU
                Case eUnits.English : Pcoef = 1000.0#
                Case Is >= eUnits.Metric
                    Pcoef = 1 / MyI.ConvG
            End Select

            ny = Pw.GetUpperBound(1)
            Nx = Pw.GetUpperBound(0)
            'Water Pressure

            'Interpolate Walls
            If ST.AnyWallIsActive = False Then

            Else

                'If Wall is active then calculate water pressure inwall
                WtopBL = ST.WallTopActive
                WbaseL = ST.WallBottomActive
                Wtop = WtopBL - WbaseL

                'Find Wall Near Side Number
                For i = 0 To Nx
                    ' Finds the grid column at the wall's left face X and at the left face X plus
                    ' wall width W, compared to 4 decimals. When several columns match, the last
                    ' one wins.
                    If Math.Round(Pw(i, 0).X, 4) = Math.Round(DS.Staging(0).Wres.RES.X, 4) Then LwallNum = i
                    If Math.Round(Pw(i, 0).X, 4) = Math.Round(DS.Staging(0).Wres.RES.X + DS.Staging(0).MyWall.W, 4) Then RwallNum = i
                Next i

                ' A result of 0 means no exact match, so the first column within ±0.25 of the face
                ' is used instead. LwallNum stays 0 if none is found.
                If LwallNum = 0 Then
                    For i = 0 To Nx
                        If (Pw(i, 0).X >= DS.Staging(0).Wres.RES.X - 0.25 And Pw(i, 0).X <= DS.Staging(0).Wres.RES.X + 0.25) Then
                            LwallNum = i
                            Exit For
                        End If
                    Next i
                End If

                If RwallNum = 0 Then
                    For i = 0 To Nx
                        If (Pw(i, 0).X >= DS.Staging(0).Wres.RES.X + DS.Staging(0).MyWall.W - 0.25 And Pw(i, 0).X <= DS.Staging(0).Wres.RES.X + DS.Staging(0).MyWall.W + 0.25) Then
                            RwallNum = i
                            Exit For
                        End If
                    Next i
                End If

                'Find Wall Base Number
                For J = 0 To ny
                    ' CurRow is the grid row at the active wall bottom, compared to 2 decimals on
                    ' the left face column. When several rows match, the last one wins.
                    If Math.Round(Pw(LwallNum, J).Y, 2) = Math.Round(WbaseL, 2) Then CurRow = J
                Next J

                'If close to wall base is there then undeful if wall steps down or for elevation which are approximately at wall base
                If CurRow = 0 Then
                    For J = 0 To ny
                        If (Pw(LwallNum, J).Y >= WbaseL - 0.25 And Pw(LwallNum, J).Y <= WbaseL + 0.25) Then
                            CurRow = J
                            Exit For
                        End If
                    Next J
                End If

                ' For each row segment down to the wall base, m is the slope of u per unit
                ' elevation. Example: Ht=10 with u=0 and Hb=8 with u=20 give m=-10, so EL=9 gets
                ' 0+(-10)(9-10)=10.
                For J = 0 To CurRow - 1
                    If Pw(LwallNum, J).IsActive = True And Pw(LwallNum, J + 1).IsActive = True Then
                        Ht = Pw(LwallNum, J).Y
                        Hb = Pw(LwallNum, J + 1).Y
                        m = (Pw(LwallNum, J + 1).u - Pw(LwallNum, J).u) / (Hb - Ht)
                        yTop = Pw(LwallNum, J).u

                        ' WidthNode starts at 0 from Dim and moves to one index above the first
                        ' elevation below the segment. The next segment then starts its search
                        ' there and revisits the shared boundary point.
                        For K = WidthNode To DS.Staging(0).Wres.Nd()
                            If DS.Staging(0).Wres.RES.EL(K) <= Ht And DS.Staging(0).Wres.RES.EL(K) >= Hb Then
                                DS.Staging(0).Wres.WpresL(K, MyN) = yTop + m * (DS.Staging(0).Wres.RES.EL(K) - Ht)
                            End If
                            If DS.Staging(0).Wres.RES.EL(K) < Hb Then
                                WidthNode = Math.Max(0, K - 1)
                                Exit For
                            End If
                        Next K

                        ' On the last segment, result node Nd takes the base node's u directly,
                        ' pinning the bottom value.
                        If J + 1 = CurRow Then DS.Staging(0).Wres.WpresL(DS.Staging(0).Wres.Nd, MyN) = Pw(LwallNum, J + 1).u
                    Else 'Set pressure to zero
                        ' Inactive segments zero the results in range; WidthNode does not move
                        ' here.
                        For K = WidthNode To DS.Staging(0).Wres.Nd()
                            If DS.Staging(0).Wres.RES.EL(K) <= Ht And DS.Staging(0).Wres.RES.EL(K) >= Hb Then
                                DS.Staging(0).Wres.WpresL(K, MyN) = 0.0#
                            End If
                            If DS.Staging(0).Wres.RES.EL(K) < Hb Then
                                Exit For
                            End If
                        Next K

                    End If
                Next J

                'Does exc elv is higher then ground. this may cause extra water to appear under wall bottom in some cases
                'This is normally the case when a wall stepes down
                SD = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
                ' SD is the Y of the last point of ST.SurfaceL. From the top of the wall results
                ' down to SD, the pressure becomes ConvG*g*(Zw-EL), floored at 0. Example: Zw=10,
                ' EL=8, g=1, ConvG=1 give 2.
                If GWT.Z > SD Then
                    Zw = GWT.Z
                    For i = 0 To DS.Staging(0).Wres.Nd()
                        If DS.Staging(0).Wres.RES.EL(i) < SD Then Exit For
                        DS.Staging(0).Wres.WpresL(i, MyN) = Math.Max(MyI.ConvG * DS.Staging(0).Water.g * (Zw - DS.Staging(0).Wres.RES.EL(i)), 0.0#)
                    Next i
                End If

            End If

            '--------------------------Right side (Working Side)
            WidthNode = 0
            ' Here Ht and Hb are set before the activity test, so zeroing uses the current
            ' segment's bounds.
            For J = 0 To CurRow - 1
                Ht = Pw(RwallNum, J).Y
                Hb = Pw(RwallNum, J + 1).Y
                If Pw(RwallNum, J).IsActive = True And Pw(RwallNum, J + 1).IsActive = True Then

                    m = (Pw(RwallNum, J + 1).u - Pw(RwallNum, J).u) / (Hb - Ht)
                    yTop = Pw(RwallNum, J).u

                    For K = WidthNode To DS.Staging(0).Wres.Nd()
                        If DS.Staging(0).Wres.RES.EL(K) <= Ht And DS.Staging(0).Wres.RES.EL(K) >= Hb Then
                            DS.Staging(0).Wres.WpresR(K, MyN) = yTop + m * (DS.Staging(0).Wres.RES.EL(K) - Ht)
                        End If
                        If DS.Staging(0).Wres.RES.EL(K) < Hb Then
                            Exit For
                        End If
                    Next K

                    If J + 1 = CurRow Then DS.Staging(0).Wres.WpresR(DS.Staging(0).Wres.Nd, MyN) = Pw(RwallNum, J + 1).u
                Else 'Set pressure to zero
                    For K = WidthNode To DS.Staging(0).Wres.Nd()
                        If DS.Staging(0).Wres.RES.EL(K) <= Ht And DS.Staging(0).Wres.RES.EL(K) >= Hb Then
                            DS.Staging(0).Wres.WpresR(K, MyN) = 0.0#
                        End If
                        ' In the right-face loops WidthNode moves only in the zeroing branch, and
                        ' only while it is still 0. Active segments otherwise search from the same
                        ' start index.
                        If DS.Staging(0).Wres.RES.EL(K) < Hb And WidthNode = 0 Then
                            WidthNode = Math.Max(0, K - 1)
                            Exit For
                        End If
                    Next K
                End If
            Next J

            'Does exc elv is higher then ground. this may cause extra water to appear under wall bottom in some cases
            'This is normally the case when a wall stepes down
            If GWT.Zexc > ST.SurfaceR(0).Y Then
                Zr = GWT.Zexc
                For i = 0 To DS.Staging(0).Wres.Nd()
                    If DS.Staging(0).Wres.RES.EL(i) < ST.SurfaceR(0).Y Then Exit For
                    DS.Staging(0).Wres.WpresR(i, MyN) = Math.Max(DS.Staging(0).Water.g * (Zr - DS.Staging(0).Wres.RES.EL(i)) / Pcoef, 0.0#)
                Next i
            End If

            'Interpolate Wall Resultants is not curently compatible with dewatering condaitions
            'Find Wall Near Side Number
            If STR.AnyWallIsActive = False Then

            Else

                ' The face columns and WidthNode are reset because 0 is the marker that triggers
                ' the tolerance fallbacks below.
                WbaseR = STR.WallBottomActive
                LwallNum = 0
                RwallNum = 0

                WidthNode = 0

                For i = 0 To Nx
                    ' The second wall's faces are matched to 2 decimals, not the 4 used for the
                    ' first wall.
                    If Math.Round(Pw(i, 0).X, 2) = Math.Round(DS.Staging(1).Wres.RES.X, 2) Then LwallNum = i
                    If Math.Round(Pw(i, 0).X, 2) = Math.Round(DS.Staging(1).Wres.RES.X + DS.Staging(1).MyWall.W, 2) Then RwallNum = i
                Next i

                If LwallNum = 0 Then
                    For i = 0 To Nx
                        If (Pw(i, 0).X >= DS.Staging(1).Wres.RES.X - 0.25 And Pw(i, 0).X <= DS.Staging(1).Wres.RES.X + 0.25) Then
                            LwallNum = i
                            Exit For
                        End If
                    Next i
                End If

                If RwallNum = 0 Then
                    For i = 0 To Nx
                        If (Pw(i, 0).X >= DS.Staging(1).Wres.RES.X + DS.Staging(1).MyWall.W - 0.25 And Pw(i, 0).X <= DS.Staging(1).Wres.RES.X + DS.Staging(1).MyWall.W + 0.25) Then
                            RwallNum = i
                            Exit For
                        End If
                    Next i
                End If

                'Find Wall Base Number
                CurRow = 0
                For J = 0 To ny
                    If Math.Round(Pw(LwallNum, J).Y, 2) = Math.Round(WbaseR, 2) Then CurRow = J
                Next J

                'If close to wall base is there then undeful if wall steps down or for elevation which are approximately at wall base
                If CurRow = 0 Then
                    For J = 0 To ny
                        If (Pw(LwallNum, J).Y >= WbaseR - 0.25 And Pw(LwallNum, J).Y <= WbaseR + 0.25) Then
                            CurRow = J
                            Exit For
                        End If
                    Next J
                End If

                For J = 0 To CurRow - 1
                    Ht = Pw(LwallNum, J).Y
                    Hb = Pw(LwallNum, J + 1).Y
                    If Pw(LwallNum, J).IsActive = True And Pw(LwallNum, J + 1).IsActive = True Then
                        m = (Pw(LwallNum, J + 1).u - Pw(LwallNum, J).u) / (Hb - Ht)
                        yTop = Pw(LwallNum, J).u
                        For K = WidthNode To DS.Staging(1).Wres.Nd()
                            If DS.Staging(1).Wres.RES.EL(K) <= Ht And DS.Staging(1).Wres.RES.EL(K) >= Hb Then
                                DS.Staging(1).Wres.WpresL(K, MyN) = yTop + m * (DS.Staging(1).Wres.RES.EL(K) - Ht)
                            End If
                            If DS.Staging(1).Wres.RES.EL(K) < Hb Then
                                WidthNode = Math.Max(0, K - 1)
                                Exit For
                            End If
                        Next K
                        If J + 1 = CurRow Then DS.Staging(1).Wres.WpresL(DS.Staging(1).Wres.Nd, MyN) = Pw(LwallNum, J + 1).u
                    Else 'Set pressure to zero
                        For K = WidthNode To DS.Staging(1).Wres.Nd()
                            If DS.Staging(1).Wres.RES.EL(K) <= Ht And DS.Staging(1).Wres.RES.EL(K) >= Hb Then
                                DS.Staging(1).Wres.WpresL(K, MyN) = 0.0#
                            End If
                            If DS.Staging(1).Wres.RES.EL(K) < Hb Then
                                Exit For
                            End If
                        Next K
                    End If
                Next J

                'Does exc elv is higher then ground. this may cause extra water to appear under wall bottom in some cases
                'This is normally the case when a wall stepes down
                SD = STR.SurfaceL(STR.SurfaceL.GetUpperBound(0)).Y
                ' Same ponding rule on the left face as stage 0, but divided by Pcoef and using
                ' the unit weight g of Staging(0).
                If GWTR.Z > SD Then
                    Zw = GWTR.Z
                    For i = 0 To DS.Staging(1).Wres.Nd()
                        If DS.Staging(1).Wres.RES.EL(i) < SD Then Exit For
                        DS.Staging(1).Wres.WpresL(i, MyN) = Math.Max(DS.Staging(0).Water.g * (Zw - DS.Staging(1).Wres.RES.EL(i)) / Pcoef, 0.0#)
                    Next i
                End If

                '--------------------------Right side (Working Side)
                WidthNode = 0
                ' The right face of the second wall uses the same segment scheme, bounded by
                ' CurRow from that wall's left face.
                For J = 0 To CurRow - 1
                    Ht = Pw(RwallNum, J).Y
                    Hb = Pw(RwallNum, J + 1).Y
                    If Pw(RwallNum, J).IsActive = True And Pw(RwallNum, J + 1).IsActive = True Then
                        m = (Pw(RwallNum, J + 1).u - Pw(RwallNum, J).u) / (Hb - Ht)
                        yTop = Pw(RwallNum, J).u
                        For K = WidthNode To DS.Staging(1).Wres.Nd()
                            If DS.Staging(1).Wres.RES.EL(K) <= Ht And DS.Staging(1).Wres.RES.EL(K) >= Hb Then
                                DS.Staging(1).Wres.WpresR(K, MyN) = yTop + m * (DS.Staging(1).Wres.RES.EL(K) - Ht)
                            End If
                            If DS.Staging(1).Wres.RES.EL(K) < Hb Then
                                Exit For
                            End If
                        Next K
                        If J + 1 = CurRow Then DS.Staging(1).Wres.WpresR(DS.Staging(1).Wres.Nd, MyN) = Pw(RwallNum, J + 1).u
                    Else 'Set pressure to zero
                        For K = WidthNode To DS.Staging(1).Wres.Nd()
                            If DS.Staging(1).Wres.RES.EL(K) <= Ht And DS.Staging(1).Wres.RES.EL(K) >= Hb Then
                                DS.Staging(1).Wres.WpresR(K, MyN) = 0.0#
                            End If
                            If DS.Staging(1).Wres.RES.EL(K) < Hb And WidthNode = 0 Then
                                WidthNode = Math.Max(0, K - 1)
                                Exit For
                            End If
                        Next K
                    End If
                Next J

                'Does exc elv is higher then ground. this may cause extra water to appear under wall bottom in some cases
                'This is normally the case when a wall stepes down
                If GWTR.Zexc > STR.SurfaceR(0).Y Then
                    Zr = GWTR.Zexc
                    For i = 0 To DS.Staging(1).Wres.Nd()
                        If DS.Staging(1).Wres.RES.EL(i) < STR.SurfaceR(0).Y Then Exit For
                        DS.Staging(1).Wres.WpresR(i, MyN) = Math.Max(DS.Staging(0).Water.g * (Zr - DS.Staging(1).Wres.RES.EL(i)) / Pcoef, 0.0#)
                    Next i
                End If

            End If

            ' With a lining, any side marked as plugged has its pressures zeroed above that side's
            ' ground point, overriding all values set above.
            If GWT.UseLining = True Then

                'Determine exact ground surface for seepage acorss top of lining
                Dim SDR As Double, E2 As Double, ExcX As Double, eL As Double, eR As Double

                SD = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
                SDR = ST.SurfaceR(0).Y
                Zw = GWT.Z
                E2 = GWT.Zexc
                ExcX = DS.Staging(0).Wres.RES.X
                eR = ST.SurfaceR(0).X

                ' With a custom water surface, Zw and E2 are read from it at the wall X and at the
                ' right ground X.
                If GWT.UseCustomSurface = True Then
                    Zw = GWT.CustomSurface.Y_Surface(DS.Staging(0).Wres.RES.X)
                    E2 = GWT.CustomSurface.Y_Surface(eR)
                End If

                'Left side
                If ST.WaterIsPluggedLeft = True Then
                    'make sure there is no left seepage into lining
                    For i = 0 To DS.Staging(0).Wres.Nd()
                        ' Only elevations strictly above the left ground SD are cleared; the point
                        ' at SD keeps its pressure.
                        If DS.Staging(0).Wres.RES.EL(i) > SD Then DS.Staging(0).Wres.WpresL(i, MyN) = 0.0#
                    Next i
                End If

                'right side
                If ST.WaterIsPluggedRight = True Then
                    'make sure there is no right seepage into lining
                    For i = 0 To DS.Staging(0).Wres.Nd()
                        ' Right plugged side of stage 0: results above SurfaceR(0).Y are cleared.
                        If DS.Staging(0).Wres.RES.EL(i) > SDR Then DS.Staging(0).Wres.WpresR(i, MyN) = 0.0#
                    Next i
                End If


                Zw = GWTR.Z
                E2 = GWTR.Zexc
                ExcX = DS.Staging(1).Wres.RES.X
                eR = STR.SurfaceR(0).X

                If GWT.UseCustomSurface = True Then
                    Zw = GWT.CustomSurface.Y_Surface(DS.Staging(1).Wres.RES.X)
                    E2 = GWT.CustomSurface.Y_Surface(eR)
                End If

                'Left side
                SD = STR.SurfaceL(STR.SurfaceL.GetUpperBound(0)).Y
                SDR = STR.SurfaceR(0).Y

                If STR.WaterIsPluggedLeft = True Then
                    'make sure there is no left seepage into lining
                    For i = 0 To DS.Staging(1).Wres.Nd()
                        ' Left plugged side of stage 1 clears pressures above that stage's left
                        ' ground.
                        If DS.Staging(1).Wres.RES.EL(i) > SD Then DS.Staging(1).Wres.WpresL(i, MyN) = 0.0#
                    Next i
                End If

                'right side
                If STR.WaterIsPluggedRight = True Then
                    'make sure there is no right seepage into lining
                    For i = 0 To DS.Staging(1).Wres.Nd()
                        ' Right plugged side of stage 1 clears pressures above that stage's right
                        ' ground.
                        If DS.Staging(1).Wres.RES.EL(i) > SDR Then DS.Staging(1).Wres.WpresR(i, MyN) = 0.0#
                    Next i
                End If

            End If

        End Sub

        ''' <summary>
        ''' For every grid node, computes total vertical stress SVT through SVE using a water level
        ''' Zw, sets effective stress SVE=SVT-u, and stores FS=SVT/u where u&gt;0. Where u is 0 or
        ''' less, FS keeps its previous value. The two branches differ only in how Zw is chosen.
        ''' </summary>
        Public Sub Calculate_GWT_SoilStresses(ByRef GP(,) As MODwater.GroundWaterPoint, ByRef GWT As MODwater.GroundWaterStageData, ByVal MyN As Integer, ByRef ST As Stage, ByRef MyB As Boring, ByRef MyW As WallInstance, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep)

            Dim Nx As Integer, ny As Integer, i As Integer, j As Integer
            Dim Xloc As Double, Yloc As Double, Zw As Double

            Nx = GP.GetUpperBound(0)
            ny = GP.GetUpperBound(1)

            If GWT.UseCustomSurface = False Then
                For i = 0 To Nx
                    For j = 0 To ny

                        Xloc = GP(i, j).X
                        Yloc = GP(i, j).Y
                        ' Nodes at or left of the wall X take the retained level GWT.Z; nodes
                        ' right of it take the excavation level GWT.Zexc.
                        If Xloc <= MyW.X Then
                            Zw = GWT.Z
                        Else
                            Zw = GWT.Zexc
                        End If
                        ' SVE is called with the node's own coordinates and the chosen Zw, so SVT
                        ' reflects the soil column above that node.
                        GP(i, j).SVT = SVE(P3.Slabs, MyN, Xloc, Yloc, Zw, 0.0#, ST, MyB, MyW, True, MyU, MySoils, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)
                        GP(i, j).SVE = GP(i, j).SVT - GP(i, j).u

                        ' A fixed-head node gets zero effective stress and SVT equal to u, which
                        ' makes FS exactly 1 when u>0.
                        If GP(i, j).DefinedHead = True Then
                            GP(i, j).SVE = 0.0#
                            GP(i, j).SVT = GP(i, j).u
                        End If

                        If GP(i, j).u > 0 Then
                            ' Example: SVT=30 and u=20 give FS=1.5. A value below 1 means total
                            ' stress is less than pore pressure at that node.
                            GP(i, j).FS = GP(i, j).SVT / GP(i, j).u
                            If GP(i, j).FS < 1.0# Then
                                i = i
                            End If
                        End If
                    Next j
                Next i

            Else
                For i = 0 To Nx
                    For j = 0 To ny
                        Xloc = GP(i, j).X
                        Yloc = GP(i, j).Y
                        ' With a custom surface, the water level comes from that surface at the
                        ' node's X rather than from the wall position.
                        Zw = GWT.CustomSurface.Y_Surface(Xloc)
                        GP(i, j).SVT = SVE(P3.Slabs, MyN, Xloc, Yloc, Zw, 0.0#, ST, MyB, MyW, True, MyU, MySoils, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)
                        GP(i, j).SVE = GP(i, j).SVT - GP(i, j).u

                        If GP(i, j).DefinedHead = True Then
                            GP(i, j).SVE = 0.0#
                            GP(i, j).SVT = GP(i, j).u
                        End If

                        If GP(i, j).u > 0 Then
                            ' Same ratio as in the standard branch. Nodes with u of 0 or less keep
                            ' their earlier FS.
                            GP(i, j).FS = GP(i, j).SVT / GP(i, j).u
                            If GP(i, j).FS < 1.0# Then
                                i = i
                            End If
                        End If
                    Next j
                Next i

            End If


        End Sub

#End Region


    End Module
End Namespace
