' Renders a top (plan) view of an excavation design section into a bitmap: ground and water zones,
' wall piles or sheets repeated along the wall line, lagging, surface loads, footings, buildings,
' vehicles and the axes. DrawPlanImage sets up the world-to-pixel window and hands one Graphics to
' DrawPlan, which paints the layers from background to foreground. DrawPlan calls DrawPlan_Ground
' first; through its ByRef colour argument that routine returns the excavation-side colour, which
' the wall routines then use as their fill background, so it must run before the walls. Every
' shape uses the same mapping: pixel x = Xo + (x − Xmin)·scale and pixel y = Yo + (Ymax −
' y)·scale, so world y grows upward on screen. The plan can be rotated by DS.AngleFromY degrees,
' and wall and load shapes are then laid out along the rotated section line from the first staged
' wall.
Imports MathNet.Numerics.Statistics
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
''' <summary>
''' Module wrapper whose only member here is the DrawTopViewDeepEX class; all of that class's
''' routines are Shared, so callers use them without an instance.
''' </summary>
Module MOD_DRAW_TOP_VIEW

    ''' <summary>
    ''' Holds no state of its own: all data arrives through arguments, most of them ByRef, which
    ''' lets a callee overwrite the caller's variable (DrawPlan rewrites SCL, DrawPlan_Ground
    ''' rewrites the soil colour).
    ''' </summary>
    Public Class DrawTopViewDeepEX



        ''' <summary>
        ''' Creates a MyWidth × MyHeight bitmap and reserves a 60-pixel margin on the left and top
        ''' for the axes. It fits the project's X extent, rounded out to whole tens, into the
        ''' remaining width and centres the Y range on the first staged wall. MyN selects the stage
        ''' whose water and loads are shown, and ShowLetters turns on both load and name labels.
        ''' OptConsiderZoomExtends is only forwarded to the extruded-structure routines. The caller
        ''' owns the returned bitmap.
        ''' </summary>
        Public Shared Function DrawPlanImage(ByRef DS As DesignSection, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyN As Integer, ByVal ShowLetters As Boolean _
            , ByRef P3 As Project3D_Deep, ByVal OptConsiderZoomExtends As Boolean) As Bitmap

            ' TOP VIEW: STRUCTURAL LAYOUT IMAGE

            Dim MyPlanView As New Bitmap(MyWidth, MyHeight)
            ' Using disposes the Graphics when the block ends, and that includes the Return inside
            ' it. The bitmap itself is not disposed and stays valid for the caller.
            Using mygraph As Graphics = Graphics.FromImage(MyPlanView)


            ' World coordinates of the stage-0 wall. They are the centre of the Y window and are
            ' also passed on to DrawPlan as its reference point Xc, Yc.
            Dim XG1, YG1 As Double
            Dim Xo, Yo As Integer
            Dim SCL, SCLP As Double
            ' Pixel margin for the axes. Every world-to-pixel conversion below adds these offsets.
            Xo = 60
            Yo = 60


            ' Declared without New and then written field by field, so GraphSetting is a value
            ' type. Each routine that takes it ByRef works on this one variable.
            Dim MyGraphSetting As GraphSetting

            Dim B As Double

            MyGraphSetting.Xmin = DS.ProjectInfo.Left
            MyGraphSetting.Xmax = DS.ProjectInfo.Right

            ' Int floors toward negative infinity. Xmin is rounded down to a multiple of 10, while
            ' Xmax is rounded down and then raised by 10. Example: Left = −23.4 gives Int(−2.34) =
            ' −3, so Xmin = −30; Right = 47 gives Int(4.7) = 4, so Xmax = 50.
            MyGraphSetting.Xmin = Int(MyGraphSetting.Xmin / 10.0) * 10
            MyGraphSetting.Xmax = Int(MyGraphSetting.Xmax / 10.0) * 10 + 10

            ' Pixels per length unit, taken from the width left after the margin. With MyWidth =
            ' 860 and the −30..50 range above, SCL = 800 / 80 = 10. ScaleX and ScaleY share this
            ' value so that plan shapes are not stretched.
            SCL = (MyWidth - Xo) / (MyGraphSetting.Xmax - MyGraphSetting.Xmin)
            XG1 = DS.Staging(0).MyWall.X
            YG1 = DS.Staging(0).MyWall.Y

            ' The Y window is symmetric about the stage-0 wall's Y, so the design section sits on
            ' the vertical middle of the image.
            MyGraphSetting.Ymax = YG1 + (MyHeight - Yo) * 0.5 * SCL
            MyGraphSetting.Ymin = YG1 - (MyHeight - Yo) * 0.5 * SCL
            MyGraphSetting.ScaleX = SCL
            MyGraphSetting.ScaleY = SCL



            ' Every grid and axis pen is plain black. DrawGraphAxesGR, called last in DrawPlan,
            ' reads these pens along with the tick sizes set below.
            MyGraphSetting.MinorGridPenY = New Pen(Color.Black)
            MyGraphSetting.MajorGridPenY = New Pen(Color.Black)
            MyGraphSetting.MinorGridPenX = New Pen(Color.Black)
            MyGraphSetting.MajorGridPenX = New Pen(Color.Black)
            MyGraphSetting.XaxisPen = New Pen(Color.Black)
            MyGraphSetting.YaxisPen = New Pen(Color.Black)
            MyGraphSetting.TickSizeX = 10
            MyGraphSetting.TickSizeXmin = 5
            MyGraphSetting.TickSizeY = 10
            MyGraphSetting.TickSizeYmin = 5
            MyGraphSetting.UseMajorTickX = True
            MyGraphSetting.UseMajorTickY = True


            ' With ReverseY set, the axes are drawn with y increasing upward, matching the Ymax −
            ' y mapping used by every plan routine here.
            MyGraphSetting.ReverseY = True
            MyGraphSetting.UseMajorTickX = True

            ' Major grid every 10 units. Because Xmin and Xmax were rounded to tens, grid lines
            ' fall on both X edges of the window.
            MyGraphSetting.MajorGridX = 10
            MyGraphSetting.MajorGridY = 10

            MyGraphSetting.UseMajorTickY = True
            ' Both axis titles use the project's length unit name.
            MyGraphSetting.Xtitle = "x (" & DS.ProjectInfo.UnitL & ")"
            MyGraphSetting.Ytitle = "y (" & DS.ProjectInfo.UnitL & ")"

            ' B carries the pixel-per-unit scale into DrawPlan's SCLP parameter. SCL is also
            ' passed there ByRef and comes back holding a per-section-unit scale instead.
            B = SCL

            ' The stage-0 wall gives the reference position; the current stage DS.StageCur
            ' supplies the surfaces and stage MyN the water. ShowLetters is passed to both
            ' ShowLoads and ShowName, and the stage-0 wall section comes from GetWallSection(0,
            ' P3).
            Call DrawPlan(mygraph, MyGraphSetting, MyN, DS.Staging(0).MyWall, P3.Buildings, P3.Footings, DS.Stages(DS.StageCur), DS.Water(0, MyN), DS.Supports _
              , XG1, YG1, B, SCL, DS.ProjectInfo, Xo, Yo, MyWidth, MyHeight, ShowLetters, ShowLetters, DS, MOD_3D_ProjectDraw.D3_ShowBlackWhite, DS.GetWallSection(0, P3), P3)
            ' Extruded structures are drawn after DrawPlan, so they sit on top of everything
            ' including the axes. The shared flag ExtrudedStructure.ShowAlertStatusColor selects
            ' the alert-colour variant.
            If ExtrudedStructure.ShowAlertStatusColor = False Then
                ProjectPlanDraw.DrawExtrudedStructures(mygraph, Xo, Yo, MyGraphSetting, MyN, P3.ExtrudedStructures, P3, OptConsiderZoomExtends)
            Else
                ProjectPlanDraw.DrawExtrudedStructuresWithAlertStatus(mygraph, Xo, Yo, MyGraphSetting, MyN, P3.ExtrudedStructures, P3, OptConsiderZoomExtends)
            End If

            Return MyPlanView
            End Using
        End Function


        ''' <summary>
        ''' Paints all plan layers onto g in a fixed back-to-front order: ground and water,
        ''' supports, walls, strip surcharges, line loads, area surcharges, footings, buildings,
        ''' point loads, vehicles, surcharge grids, and finally the axes. Most layers sit in their
        ''' own Try with an empty Catch, so an exception stops only that layer and the rest still
        ''' draw. SCLP is pixels per length unit. SCL is recomputed here as pixels per
        ''' section-dimension unit. Xc and Yc are the reference point given to Plan_Scales and to
        ''' the load routines.
        ''' </summary>
        Public Shared Sub DrawPlan(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyN As Integer, ByRef MyW As WallInstance, ByRef B As List(Of Building) _
          , ByRef F As List(Of Footing), ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef MySP As List(Of Support) _
          , ByRef Xc As Double, ByRef Yc As Double, ByRef SCLP As Double, ByRef SCL As Double, ByRef MyI As ProjectInformation _
          , ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyWidth As Integer, ByRef MyHeight As Integer _
          , ByRef ShowLoads As Boolean, ByRef ShowName As Boolean _
            , ByRef DS As DesignSection, ByRef OptDrawBlackWhite As Boolean, ByRef MyWsec As Wall, ByRef P3 As Project3D_Deep)
            ' i is never assigned, so it stays 0 and serves as the zero OffSet for the stage-0
            ' wall.
            Dim i As Double
            Dim THETA As Double
            ' DrawPlan_Ground sets this, through its ByRef FcolorIn parameter, to the
            ' excavation-side colour. It is then handed to every wall call as the background fill.
            Dim FcolorSoil As Color = Color.Empty


            ' Plan_Scales receives the window settings, the wall position and the pixel scale
            ' before anything is painted, so every later mapping uses whatever values it leaves in
            ' MyG.
            Call Plan_Scales(MyG, Xc, Yc, SCLP, MyWidth, MyHeight)


            ' Converts the plan scale into pixels per section-dimension unit: divide by 12 for
            ' UnitSystem 1, by 100 for UnitSystem 2, and by the project's ConvLD otherwise.
            ' Example: SCLP = 10 with UnitSystem 1 gives SCL ≈ 0.833, the factor the section
            ' routines apply to beam and sheet dimensions. Because SCL is ByRef, the caller's
            ' variable receives this value.
            Select Case MyI.UnitSystem
                Case 1
                    SCL = SCLP / 12
                Case 2
                    SCL = SCLP / 100
                Case Else
                    SCL = SCLP / MyI.ConvLD
            End Select

            ' Ground must come first because it fills the whole plot rectangle and would hide
            ' anything painted before it. It also sets FcolorSoil for the wall calls below.
            Call DrawPlan_Ground(MyN, g, Color.Tan, MyG, ST, GWT, MyXo, MyYo, MyWidth, MyHeight, FcolorSoil, DS)

            ' Supports are painted before the walls, so wall sections cover support ends where
            ' they meet.
            Try
                Call ProjectPlanDraw.DrawPlan_Supports(g, MyN, MySP, MyG, MyI, MyXo, MyYo, 10, MyW.Y, DS, P3)
            Catch ex As Exception

            End Try


            '*** DRAW WALL
            Call DrawPlan_WallALL(g, MyW, MyWsec, MyG, SCLP, SCL, MyYo, MyXo, FcolorSoil, MyI, DS.AngleFromY, i, MyW.X, MyW.Y, True, 1, 1, MOD_DrawDeepEX2D.MyFontMedium, OptDrawBlackWhite, DS.Staging(0).RT_Wal, DS.UseRT_Wall(0), P3)

            '* IF STAGING: DRAW STAGES
            If DS.GetNumberOfWalls > 0 Then

                ' From here THETA is reused as the OffSet argument of the later walls; it is not
                ' an angle in this block.
                THETA = 0

                ' Without rotation, each later wall is drawn at the second staged wall's
                ' coordinates with zero offset. With rotation, the origin stays at wall 0 and
                ' THETA holds the X distance from wall 0 to wall 1, which the wall routine lays
                ' out along the rotated section direction. Example: wall 0 at X = 0, wall 1 at X =
                ' 30, AngleFromY = 20 puts the later walls 30 units from wall 0 along the 20°
                ' line.
                Dim MyWstg1X, MyWstg1Y As Double
                MyWstg1X = DS.Staging(1).MyWall.X
                MyWstg1Y = DS.Staging(1).MyWall.Y
                If DS.AngleFromY <> 0 Then
                    THETA = DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X
                    MyWstg1X = DS.Staging(0).MyWall.X
                    MyWstg1Y = DS.Staging(0).MyWall.Y
                End If


                ' Runs over staging indices 1 to GetNumberOfWalls, since index 0 was drawn above.
                ' A wall is skipped when its unrotated X lies outside the window.
                For iw As Integer = 1 To DS.GetNumberOfWalls
                    If DS.Staging(iw).MyWall.X <= MyG.Xmax And DS.Staging(iw).MyWall.X >= MyG.Xmin Then


                        ' Each later wall uses its own section from GetWallSection(iw, P3) and its
                        ' own RT wall data, but shares the origin and offset chosen above.
                        Call DrawPlan_WallALL(g, DS.Staging(iw).MyWall, DS.GetWallSection(iw, P3), MyG, SCLP, SCL, MyYo, MyXo, FcolorSoil, MyI, DS.AngleFromY, THETA, MyWstg1X, MyWstg1Y, True, 1, 1, MOD_DrawDeepEX2D.MyFontMedium, OptDrawBlackWhite, DS.Staging(iw).RT_Wal, DS.UseRT_Wall(iw), P3)


                    End If
                Next

            End If

            '* SURCHARGE
            Try

                ' The load routines take the plan rotation in radians, whereas the wall routines
                ' take degrees.
                If DS.AngleFromY <> 0 Then
                    THETA = DS.AngleFromY * Math.PI / 180
                Else
                    THETA = 0
                End If


                ' Only surcharges flagged IsSurface appear in plan; the others are skipped.
                For jS As Integer = 0 To DS.Surcharges.Count - 1
                    If DS.Surcharges(jS).IsSurface Then
                        DrawPlan_StripSurcharge(g, DS.Surcharges(jS), MyN, MyG, MyXo, MyYo, Xc, Yc, THETA, MyI, DS)
                    End If
                Next

            Catch ex As Exception

            End Try

            '* LINE LOAD
            Try

                If DS.AngleFromY <> 0 Then
                    THETA = DS.AngleFromY * Math.PI / 180
                Else
                    THETA = 0
                End If

                ' As with surcharges, only line loads marked IsSurface are drawn.
                For Each S In DS.LineLoads
                    If S.IsSurface Then
                        Call DrawPlan_LineLoad(g, S, MyN, MyG, MyXo, MyYo, Xc, Yc, THETA, MyI, DS)
                    End If
                Next
            Catch ex As Exception

            End Try




            ' THETA still holds the radians rotation left by the line-load block, so area
            ' surcharges use the same angle.
            Try

                For jS As Integer = 0 To P3.UniformAreaSurcharges.Count - 1
                    UniformSurcharge_DrawPlan(g, P3.UniformAreaSurcharges(jS), MyN, MyG, MyXo, MyYo, Xc, Yc, THETA, MyI)
                Next
            Catch ex As Exception

            End Try

            Try
                ' A footing is drawn only when its reference point lies inside both the X and Y
                ' window. One outside is skipped entirely rather than clipped.
                For [iF] As Integer = 0 To F.Count - 1
                    Dim FX As Double = F([iF]).x
                    Dim FY As Double = F([iF]).y
                    If FX >= MyG.Xmin And FX <= MyG.Xmax Then
                        If FY <= MyG.Ymax And FY >= MyG.Ymin Then F([iF]).DrawPlan(g, Color.LightGray, MyN, MyG, MyXo, MyYo, SCLP, ShowLoads, ShowName, MyI, P3)
                    End If
                Next

            Catch ex As Exception

            End Try

            Try
                ' Buildings get no window test here; each draws itself with the shared mapping and
                ' the pixel scale SCLP.
                For iB As Integer = 0 To B.Count - 1
                    Call B(iB).DrawPlan(g, MyN, MyG, MyXo, MyYo, SCLP, MyI, ShowName, Xc, Yc, P3)
                Next
            Catch ex As Exception

            End Try

            ' Point loads take the rotation in degrees and are not wrapped in a Try. An exception
            ' here therefore leaves DrawPlan and the remaining layers are not drawn.
            Call Pointloads_DrawPlan(MyN, P3.PointLoads, g, MyG, MyXo, MyYo, Xc, Yc, DS.AngleFromY, MyI)

            Try
                Call DrawPlan_Vehicles(g, P3.Vehicles, MyN, MyG, MyXo, MyYo, Xc, Yc, MyI)
            Catch ex As Exception

            End Try


            ' Surcharge grids are drawn only once the current stage's IsCalculated flag is set.
            Try
                If DS.Stages(DS.StageCur).IsCalculated Then
                    Draw_SurchargeGrids(g, 0, P3.SurchargeGrids, MyN, MyG, MyI, MyXo, MyYo)
                End If
            Catch ex As Exception

            End Try


            ' Axes go last so ticks and labels appear over every filled area.
            Try
                '*** DRAW GRAPH: X-Y AXES
                Call DrawGraphAxesGR(g, MyWidth, MyHeight, MyXo, MyYo, MyG, MOD_DrawDeepEX2D.MyFontMedium, MOD_DrawDeepEX2D.MyFontMedium)

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Fills the plot with the soil colour Fcolor, then repaints the lower side of the wall in
        ''' khaki and any side whose water level is above its ground surface in blue. The left level
        ''' is the last point of ST.SurfaceL and the right level the first point of ST.SurfaceR.
        ''' Without rotation the split is a vertical line at the right surface's start. With
        ''' rotation it follows the wall line, as a polygon clipped to the window. FcolorIn is ByRef
        ''' and returns the colour finally used for the excavation side.
        ''' </summary>
        Public Shared Sub DrawPlan_Ground(ByRef MyN As Integer, ByRef g As Graphics, ByRef Fcolor As Color, ByRef MyG As GraphSetting, ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef MyXo As Integer, _
            ByRef MyYo As Integer, ByRef MyWidth As Integer, ByRef Myheight As Integer, ByRef FcolorIn As Color, ByRef DS As DesignSection)

            Dim MySolidBrush As New SolidBrush(Fcolor)
            ' The incoming FcolorIn value is discarded; khaki is the default excavation colour.
            FcolorIn = Color.Khaki
            Dim mysolidbrushIn As New SolidBrush(FcolorIn)
            ' Background in soil colour over the whole window; the later fills cover only parts of
            ' it.
            g.FillRectangle(MySolidBrush, MyXo, MyYo, MyWidth, Myheight)

            Dim iw As Integer
            Dim Xiw, Yiw As Integer

            ' Index of the last left-surface point, which is compared with the first right-surface
            ' point throughout.
            Dim iur As Integer = ST.SurfaceL.GetUpperBound(0)

            Dim X, Y, i, j, k, L As Integer


            ' Vertex buffers for the clipped soil polygon: two wall-line crossings plus up to
            ' three window corners, so index 4 is the highest used.
            Dim XC As Double() = New Double(5) {}
            Dim YC As Double() = New Double(5) {}
            Dim XS As Double() = New Double(5) {}
            Dim YS As Double() = New Double(5) {}
            ' Plan rotation in degrees and radians. THETArad is changed further down to the
            ' wall-line direction.
            Dim THETA As Double = DS.AngleFromY
            Dim THETArad As Double = THETA * Math.PI / 180

            Dim XW0S, YW0S As Double
            Dim Outsct1, Outsct2 As Boolean
            Dim mypath As New Drawing2D.GraphicsPath

            If DS.AngleFromY = 0 Then

                ' Pixel width of the left part, measured from Xmin to the right surface's start
                ' and clamped at 0 when that point lies left of the window. Example: Xmin = −30,
                ' SurfaceR(0).X = 0, ScaleX = 10 gives X = 300 and Xiw = 360.
                X = (ST.SurfaceR(0).X - MyG.Xmin) * MyG.ScaleX

                If X < 0 Then X = 0

                Xiw = MyXo + X
                '############################## SOIL LEFT side
                If ST.SurfaceR(0).Y > ST.SurfaceL(iur).Y Then
                    MySolidBrush.Color = mysolidbrushIn.Color
                    mysolidbrushIn.Color = Fcolor
                    FcolorIn = mysolidbrushIn.Color
                ElseIf ST.SurfaceR(0).Y = ST.SurfaceL(iur).Y Then
                    mysolidbrushIn.Color = Fcolor
                    FcolorIn = Fcolor
                Else
                End If


                ' The left side stays in its chosen colour while the water level GWT.Z is at or
                ' below the left surface point; otherwise it is repainted blue.
                If GWT.Z <= ST.SurfaceL(iur).Y Then

                    g.FillRectangle(MySolidBrush, MyXo, MyYo, X, Myheight)
                Else

                    MySolidBrush.Color = Color.Blue
                    g.FillRectangle(MySolidBrush, MyXo, MyYo, X, Myheight)
                End If


                '############################### SOIL RIGHT side ################################
                If GWT.Zexc <= ST.SurfaceR(0).Y Then

                    ' The right part starts at the split; its width MyWidth − X reaches past the
                    ' window, and the bitmap edge cuts off the excess.
                    g.FillRectangle(mysolidbrushIn, Xiw, MyYo, MyWidth - X, Myheight)
                Else
                    Dim Mypat As HatchBrush = New HatchBrush(HatchStyle.DiagonalCross, Color.Blue, FcolorIn)
                    ' When the excavation water level Zexc is above the right surface, the right
                    ' side turns blue. FcolorIn also becomes blue, so the walls drawn later get a
                    ' blue background.
                    mysolidbrushIn.Color = Color.Blue
                    FcolorIn = Color.Blue

                    g.FillRectangle(mysolidbrushIn, Xiw, MyYo, MyWidth - X, Myheight)

                End If
                '############################# END SOIL ############################


                '############################ WATER RIGHT  ##########################
                If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then

                    ' Strip beyond a right wall: drawn only when such a wall exists and lies in
                    ' the window. It runs from the wall's centre line (X + W/2) to Xmax.
                    If DS.Staging(1).MyWall.X >= MyG.Xmin And DS.Staging(1).MyWall.X < MyG.Xmax Then

                        ' Example: right wall at X = 20 with W = 2, Xmin = −30, Xmax = 50, scale
                        ' 10, margin 60 gives Xiw = 60 + 51·10 = 570 and a width of 29·10 = 290.
                        Xiw = MyXo + (DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W / 2 - MyG.Xmin) * MyG.ScaleX
                        X = (MyG.Xmax - (DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W / 2)) * MyG.ScaleX
                        ' The strip is blue when that wall's own excavation water is above its
                        ' right surface. Otherwise it takes the soil colour if its surface is
                        ' higher than wall 0's right surface, and the excavation colour if not.
                        If DS.Water(1, MyN).Zexc > DS.Staging(1).S(MyN).SurfaceR(0).Y Then
                            mysolidbrushIn.Color = Color.Blue
                            g.FillRectangle(mysolidbrushIn, Xiw, MyYo, X, Myheight)
                        Else

                            If DS.Staging(1).S(MyN).SurfaceR(0).Y > DS.Staging(0).S(MyN).SurfaceR(0).Y Then
                                mysolidbrushIn.Color = Fcolor
                            Else
                                mysolidbrushIn.Color = FcolorIn
                            End If
                            g.FillRectangle(mysolidbrushIn, Xiw, MyYo, X, Myheight)
                        End If

                    End If
                End If

            Else


                '############################## SOIL LEFT side
                If ST.SurfaceR(0).Y > ST.SurfaceL(iur).Y Then

                    ' Same height-based colour choice as the unrotated branch. Here only the
                    ' brushes are set, and the polygon fill below does the painting.
                    MySolidBrush.Color = mysolidbrushIn.Color
                    mysolidbrushIn.Color = Fcolor
                    FcolorIn = mysolidbrushIn.Color

                ElseIf ST.SurfaceR(0).Y = ST.SurfaceL(iur).Y Then
                    mysolidbrushIn.Color = Fcolor
                    FcolorIn = Fcolor
                Else
                End If

                ''####################################################################################################

                If GWT.Z <= ST.SurfaceL(iur).Y Then
                Else
                    MySolidBrush.Color = Color.Blue
                    g.FillRectangle(MySolidBrush, MyXo, MyYo, X, Myheight)
                End If

                ' A raised excavation water level only changes colours here. FcolorIn turning blue
                ' also gives the walls a blue background.
                If GWT.Zexc <= ST.SurfaceR(0).Y Then
                Else
                    mysolidbrushIn.Color = Color.Blue
                    FcolorIn = Color.Blue
                End If


                ' Point on wall 0 moved by the wall width W along the rotated section direction;
                ' the soil boundary line passes through it.
                XW0S = DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W * Math.Cos(THETArad)
                YW0S = DS.Staging(0).MyWall.Y + DS.Staging(0).MyWall.W * Math.Sin(THETArad)
                Dim THETA0 As Double = THETArad

                ' Adding 90° turns the section direction into the wall-line direction, along which
                ' the boundary line crosses the window.
                THETArad = THETArad + Math.PI / 2

                ' ###################### DRAW SECOND PROFILE

                Outsct1 = ArrowBoxIntersect(XW0S, YW0S, THETArad, MyG.Xmin, MyG.Xmax, MyG.Ymax, MyG.Ymin, XC(0), YC(0), X, XC(1), YC(1), Y)
                ' ArrowBoxIntersect returns the two crossings of the boundary line with the window
                ' in XC/YC(0..1), and in X and Y the side code of each crossing. Judging by the
                ' corners added below, side 0 is the top (Ymax), 1 the left (Xmin), 2 the bottom
                ' (Ymin) and 3 the right (Xmax). Each pair appends corners so that XC(0..L)
                ' outlines the part of the window to the right of travel from the first crossing
                ' to the second. L is the last vertex index.
                If Outsct1 = True Then
                    ' Example: a crossing on the top and then on the bottom (X = 0, Y = 2) adds
                    ' bottom-left and then top-left, giving the strip left of the line. The
                    ' reverse order (X = 2, Y = 0) adds top-right and then bottom-right, giving
                    ' the strip to the right.
                    If X = 0 Then
                        If Y = 1 Then
                            XC(2) = MyG.Xmin
                            YC(2) = MyG.Ymax
                            L = 2
                        ElseIf Y = 2 Then
                            XC(2) = MyG.Xmin
                            YC(2) = MyG.Ymin
                            XC(3) = MyG.Xmin
                            YC(3) = MyG.Ymax
                            L = 3
                        ElseIf Y = 3 Then
                            XC(2) = MyG.Xmax
                            YC(2) = MyG.Ymin
                            XC(3) = MyG.Xmin
                            YC(3) = MyG.Ymin
                            XC(4) = MyG.Xmin
                            YC(4) = MyG.Ymax
                            L = 4
                        End If
                    End If
                    If X = 1 Then
                        If Y = 0 Then
                            XC(2) = MyG.Xmax
                            YC(2) = MyG.Ymax
                            XC(3) = MyG.Xmax
                            YC(3) = MyG.Ymin
                            XC(4) = MyG.Xmin
                            YC(4) = MyG.Ymin
                            L = 4
                        ElseIf Y = 2 Then
                            XC(2) = MyG.Xmin
                            YC(2) = MyG.Ymin
                            L = 2
                        ElseIf Y = 3 Then
                            XC(2) = MyG.Xmax
                            YC(2) = MyG.Ymin
                            XC(3) = MyG.Xmin
                            YC(3) = MyG.Ymin
                            L = 3

                        End If
                    End If
                    If X = 2 Then
                        If Y = 0 Then
                            XC(2) = MyG.Xmax
                            YC(2) = MyG.Ymax
                            XC(3) = MyG.Xmax
                            YC(3) = MyG.Ymin
                            L = 3
                        ElseIf Y = 1 Then
                            XC(2) = MyG.Xmin
                            YC(2) = MyG.Ymax

                            XC(3) = MyG.Xmax
                            YC(3) = MyG.Ymax

                            XC(4) = MyG.Xmax
                            YC(4) = MyG.Ymin
                            L = 4

                        ElseIf Y = 3 Then

                            XC(2) = MyG.Xmax
                            YC(2) = MyG.Ymin
                            L = 2
                        End If

                    End If
                    If X = 3 Then
                        If Y = 0 Then
                            XC(2) = MyG.Xmax
                            YC(2) = MyG.Ymax
                            L = 2
                        ElseIf Y = 1 Then
                            XC(2) = MyG.Xmin
                            YC(2) = MyG.Ymax

                            XC(3) = MyG.Xmax
                            YC(3) = MyG.Ymax
                            L = 3

                        ElseIf Y = 2 Then
                            XC(2) = MyG.Xmin
                            YC(2) = MyG.Ymin
                            XC(3) = MyG.Xmin
                            YC(3) = MyG.Ymax
                            XC(4) = MyG.Xmax
                            YC(4) = MyG.Ymax
                            L = 4

                        End If
                    End If


                    '##################################################################################

                    X = (MyG.Xmax - MyG.Xmin) * MyG.ScaleX
                    ' Window size in pixels. The whole plot is first painted in the excavation
                    ' colour, and the soil polygon is then laid over it.
                    Y = (MyG.Ymax - MyG.Ymin) * MyG.ScaleY

                    g.FillRectangle(mysolidbrushIn, MyXo, MyYo, X, Y)

                    ' The path gets one segment per consecutive vertex pair, plus a closing
                    ' segment from L back to 0. It is filled with the left-side brush.
                    If L >= 1 Then

                        For iw = 0 To L - 1

                            ' Vertices use the common world-to-pixel rule. Assigning to the
                            ' Integer variables j, k, i and Yiw rounds each position to a whole
                            ' pixel.
                            j = MyXo + (XC(iw) - MyG.Xmin) * MyG.ScaleX
                            k = MyYo + (MyG.Ymax - YC(iw)) * MyG.ScaleY

                            i = MyXo + (XC(iw + 1) - MyG.Xmin) * MyG.ScaleX
                            Yiw = MyYo + (MyG.Ymax - YC(iw + 1)) * MyG.ScaleY


                            mypath.AddLine(j, k, i, Yiw)
                        Next

                        ' Closing segment from the last vertex back to XC(0), so FillPath gets the
                        ' complete outline.
                        iw = L
                        j = MyXo + (XC(iw) - MyG.Xmin) * MyG.ScaleX
                        k = MyYo + (MyG.Ymax - YC(iw)) * MyG.ScaleY

                        i = MyXo + (XC(0) - MyG.Xmin) * MyG.ScaleX
                        Yiw = MyYo + (MyG.Ymax - YC(0)) * MyG.ScaleY
                        mypath.AddLine(j, k, i, Yiw)
                        g.FillPath(MySolidBrush, mypath)
                    End If


                End If


                '############################## WATER RIGHT  ########################################

                If DS.UseRightWall Then
                    ' Colour for the area beyond the right wall, chosen exactly as in the
                    ' unrotated branch.
                    If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                        If DS.Water(1, MyN).Zexc > DS.Staging(1).S(MyN).SurfaceR(0).Y Then
                            mysolidbrushIn.Color = Color.Blue
                        Else

                            If DS.Staging(1).S(MyN).SurfaceR(0).Y > DS.Staging(0).S(MyN).SurfaceR(0).Y Then
                                mysolidbrushIn.Color = Fcolor
                            Else
                                mysolidbrushIn.Color = FcolorIn
                            End If


                        End If
                    End If

                    ' Reversing the wall-line direction makes the same corner table return the
                    ' region on the opposite side of the line, which here is the area beyond the
                    ' right wall.
                    THETArad = THETArad + Math.PI


                    ' L = −1 means no polygon is filled unless one of the side pairs below sets
                    ' it.
                    L = -1

                    Dim XWsct, YWsct As Double

                    ' Second boundary point: wall 0 moved along the section direction by the X
                    ' distance from wall 0 to wall 1. Example: walls at X = 0 and 30 with a 20°
                    ' rotation give about (28.2, Y0 + 10.3).
                    XWsct = DS.Staging(0).MyWall.X + (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) * Math.Cos(THETA0)
                    YWsct = DS.Staging(0).MyWall.Y + (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) * Math.Sin(THETA0)

                    Outsct2 = ArrowBoxIntersect(XWsct, YWsct, THETArad, MyG.Xmin, MyG.Xmax, MyG.Ymax, MyG.Ymin, XC(0), YC(0), X, XC(1), YC(1), Y)
                    If Outsct2 = True Then
                        If X = 0 Then
                            If Y = 1 Then
                                XC(2) = MyG.Xmin
                                YC(2) = MyG.Ymax
                                L = 2
                            ElseIf Y = 2 Then
                                XC(2) = MyG.Xmin
                                YC(2) = MyG.Ymin


                                XC(3) = MyG.Xmin
                                YC(3) = MyG.Ymax
                                L = 3

                            ElseIf Y = 3 Then
                                XC(2) = MyG.Xmax
                                YC(2) = MyG.Ymin
                                XC(3) = MyG.Xmin
                                YC(3) = MyG.Ymin
                                XC(4) = MyG.Xmin
                                YC(4) = MyG.Ymax
                                L = 4

                            End If
                        End If
                        If X = 1 Then
                            If Y = 0 Then
                                XC(2) = MyG.Xmax
                                YC(2) = MyG.Ymax
                                XC(3) = MyG.Xmax
                                YC(3) = MyG.Ymin
                                XC(4) = MyG.Xmin
                                YC(4) = MyG.Ymin
                                L = 4
                            ElseIf Y = 2 Then
                                XC(2) = MyG.Xmin
                                YC(2) = MyG.Ymin
                                L = 2
                            ElseIf Y = 3 Then
                                XC(2) = MyG.Xmax
                                YC(2) = MyG.Ymin
                                XC(3) = MyG.Xmin
                                YC(3) = MyG.Ymin
                                L = 3

                            End If
                        End If
                        If X = 2 Then
                            If Y = 0 Then
                                XC(2) = MyG.Xmax
                                YC(2) = MyG.Ymax
                                XC(3) = MyG.Xmax
                                YC(3) = MyG.Ymin
                                L = 3
                            ElseIf Y = 1 Then
                                XC(2) = MyG.Xmin
                                YC(2) = MyG.Ymax
                                XC(3) = MyG.Xmax
                                YC(3) = MyG.Ymax
                                XC(4) = MyG.Xmax
                                YC(4) = MyG.Ymin
                                L = 4

                            ElseIf Y = 3 Then
                                XC(2) = MyG.Xmax
                                YC(2) = MyG.Ymin
                                L = 2
                            End If
                        End If
                        If X = 3 Then
                            If Y = 0 Then
                                XC(2) = MyG.Xmax
                                YC(2) = MyG.Ymax
                                L = 2
                            ElseIf Y = 1 Then
                                XC(2) = MyG.Xmin
                                YC(2) = MyG.Ymax

                                XC(3) = MyG.Xmax
                                YC(3) = MyG.Ymax
                                L = 3
                            ElseIf Y = 2 Then
                                XC(2) = MyG.Xmin
                                YC(2) = MyG.Ymin
                                XC(3) = MyG.Xmin
                                YC(3) = MyG.Ymax

                                XC(4) = MyG.Xmax
                                YC(4) = MyG.Ymax
                                L = 4

                            End If
                        End If

                        ' Reset empties the path still holding the first polygon, so the second
                        ' fill covers only the new outline.
                        mypath.Reset()
                        If L >= 1 Then
                            For iw = 0 To L - 1
                                j = MyXo + (XC(iw) - MyG.Xmin) * MyG.ScaleX
                                k = MyYo + (MyG.Ymax - YC(iw)) * MyG.ScaleY

                                i = MyXo + (XC(iw + 1) - MyG.Xmin) * MyG.ScaleX
                                Yiw = MyYo + (MyG.Ymax - YC(iw + 1)) * MyG.ScaleY

                                mypath.AddLine(j, k, i, Yiw)
                            Next

                            iw = L

                            j = MyXo + (XC(iw) - MyG.Xmin) * MyG.ScaleX
                            k = MyYo + (MyG.Ymax - YC(iw)) * MyG.ScaleY

                            i = MyXo + (XC(0) - MyG.Xmin) * MyG.ScaleX
                            Yiw = MyYo + (MyG.Ymax - YC(0)) * MyG.ScaleY
                            mypath.AddLine(j, k, i, Yiw)

                            ' Filled with the colour chosen for the far side of the right wall.
                            g.FillPath(mysolidbrushIn, mypath)
                        End If

                    End If
                End If

            End If

        End Sub
        ''' <summary>
        ''' Dispatches one wall. Ordinary walls go to DrawPlan_WallALLbase with every argument
        ''' unchanged. Walls flagged UseRTwall are drawn by the RT_Wall object itself, and only when
        ''' its GeneralType is 2 or 3; for other types nothing is drawn. THETA arrives in degrees
        ''' and passes through Mod_Math.RAD for the RT_Wall call.
        ''' </summary>
        Public Shared Sub DrawPlan_WallALL(ByRef g As Graphics, ByRef Winst As WallInstance, ByRef MyW As Wall, ByRef MyG As GraphSetting, ByRef SCLP As Double, ByRef SCL As Double, ByRef yo As Integer, ByRef xo As Integer, ByRef FcolorIn As Color, ByRef MyI As ProjectInformation, ByRef THETA As Double, ByRef OffSet As Double, ByRef MyWX As Double, ByRef MyWY As Double, ByRef ShowDSY As Boolean, ByRef iDim As Integer, ByRef iWallNote As Integer, ByRef MyF As Font, ByRef OptDrawBlackWhite As Boolean, ByRef RT As RT_Wall, ByRef UseRTwall As Boolean, ByRef P3 As Project3D_Deep)

            If UseRTwall = False Then
                Call DrawPlan_WallALLbase(g, Winst, MyW, MyG, SCLP, SCL, yo, xo, FcolorIn, MyI, THETA, OffSet, MyWX, MyWY, ShowDSY, iDim, iWallNote, MyF, OptDrawBlackWhite, P3)
            Else
                If RT.GeneralType = 2 Or RT.GeneralType = 3 Then
                    RT.DrawPlan(g, MyG, 0, xo, yo, MyWX, MyWY, Mod_Math.RAD(THETA), MyI, P3)

                End If
            End If

        End Sub

        ''' <summary>
        ''' Draws the repeated elements of one wall along its line. It picks a repeat spacing Z,
        ''' then finds the integer step range m..n that covers the window. Elements are placed at
        ''' MyWX/MyWY, plus OffSet along the section direction, plus k·Z along the wall direction.
        ''' After the elements it adds a "WALL:" label arrow, a spacing dimension and, if ShowDSY,
        ''' the red design-section line. THETA is in degrees; SCL / SCLP converts section dimensions
        ''' to length units. The routine exits early when the wall misses the window.
        ''' </summary>
        Public Shared Sub DrawPlan_WallALLbase(ByRef g As Graphics, ByRef Winst As WallInstance, ByRef MyW As Wall, ByRef MyG As GraphSetting, ByRef SCLP As Double, ByRef SCL As Double, ByRef yo As Integer, ByRef xo As Integer, ByRef FcolorIn As Color, ByRef MyI As ProjectInformation, ByRef THETA As Double, ByRef OffSet As Double, ByRef MyWX As Double, ByRef MyWY As Double, ByRef ShowDSY As Boolean, ByRef iDim As Integer, ByRef iWallNote As Integer, ByRef MyF As Font, ByRef OptDrawBlackWhite As Boolean, ByRef P3 As Project3D_Deep)

            Dim a As New System.Drawing.SolidBrush(Color.Black)
            Dim txt As String
            ' Unit labels default to imperial text. They are replaced by the project's own unit
            ' names when UnitSystem is 2 or higher.
            Dim Unit As String = " ft"
            Dim unitD As String = " in"
            Dim unitA As String = " in2"
            If MyI.UnitSystem >= 2 Then
                Unit = " " & P3.GeneralInfo.UnitL
                unitD = " " & P3.GeneralInfo.UnitD
                unitA = " " & P3.GeneralInfo.UnitA
            End If

            Dim Z, XL2, LagThick, LagArchAngle As Double
            Dim k, m, n, kk As Integer
            Dim XLint1, YLint1, YLint2, XC1, YC1, XC2, YC2 As Double
            Dim XS1, YS1, XS2, YS2 As Integer
            Dim BeamD, BeamTf, BeamTw As Double
            Dim S1 As Double
            Dim Xline, Yline As Integer
            Dim myTan As Double

            ' Nothing to draw when the wall lies wholly right or left of the window in X.
            If MyWX > MyG.Xmax Then Exit Sub
            If MyWX + MyW.W < MyG.Xmin Then Exit Sub

            ' Z is the repeat spacing along the wall in length units; by default it is the element
            ' spacing S.
            Z = MyW.S

            Select Case MyW.WallType
                Case 1, 11 'Is SHEET PILE
                    ' Sheet piles repeat at the sheet width b, converted from section units.
                    ' Example: b = 24 with SCL / SCLP = 1/12 gives Z = 2.
                    Z = MyW.Sheet.b * SCL / SCLP

                Case 2
                    ' For secant walls Z is half the pile spacing, so successive k alternate
                    ' between primary and secondary piles.
                    Z = MyW.S / 2   'ok when offset is smaller than b
                Case 3
                    ' Halving the spacing makes room for a filler pile between each pair of main
                    ' piles.
                    If MyW.HasFillerPile Then
                        Z = Z * 0.5
                    End If
                Case 9
                    Z = MyW.MyBoxSheet.SheetEquivalent.b * SCL / SCLP
                Case 12
                    Z = MyW.CorrugatedSheet.L * SCL / SCLP
                    ' A zero sheet length would make the divisions by Z below infinite, and an
                    ' infinite value cannot be converted to the Integer m and n. Z = 1 avoids
                    ' that.
                    If Z = 0 Then Z = 1

                Case 10
            End Select

            '##################### GET N LINES ################################

            If THETA = 0 Then
                ' Unrotated case: the wall line runs along +Y (S1 = 90°), and m and n are the step
                ' counts from the wall to the top and bottom edges. Assigning a Double to an
                ' Integer rounds to nearest, with ties to even. Example: Ymin = −40, Ymax = 40,
                ' MyWY = 0, Z = 5 gives n = −8 and m = 8.
                S1 = Math.PI / 2
                n = (MyG.Ymin - MyWY) / Z
                m = (MyG.Ymax - MyWY) / Z


            Else
                ' myTan is the slope of the wall line, tan(90° + θ). XLint1 is the section
                ' direction θ in radians, and S1 is the wall-line direction θ + 90° in radians.
                myTan = 90 + THETA
                myTan = Math.Tan(myTan * Math.PI / 180)
                XLint1 = THETA * Math.PI / 180 'radians

                S1 = THETA + 90
                S1 *= Math.PI / 180

                ' x where the offset wall line meets the top edge. If that point lies on the edge,
                ' m is its distance in Z steps; otherwise the crossing with the left edge is used.
                YLint2 = MyWX + OffSet * Math.Cos(XLint1) + (MyG.Ymax - MyWY) / myTan

                If YLint2 >= MyG.Xmin And YLint2 <= MyG.Xmax Then
                    m = Math.Sqrt((YLint2 - Winst.X) ^ 2 + (MyG.Ymax - MyWY) ^ 2) / Z
                    Try
                        ' Gives m the sign of the vertical direction. When the difference is zero
                        ' the expression becomes 0/0 = NaN, whose conversion to Integer throws,
                        ' and the Catch then sets the count to 0.
                        m = m * (MyG.Ymax - MyWY) / Math.Abs(MyG.Ymax - MyWY)
                    Catch ex As Exception
                        m = 0
                    End Try

                Else

                    YLint2 = MyWY + OffSet * Math.Sin(XLint1) + myTan * (MyG.Xmin - Winst.X)
                    ' If the line misses the left edge's span as well, it does not cross the
                    ' window and nothing is drawn.
                    If YLint2 < MyG.Ymin Or YLint2 > MyG.Ymax Then Exit Sub

                    m = Math.Sqrt((MyG.Xmin - Winst.X) ^ 2 + (YLint2 - MyWY) ^ 2) / Z

                    Try
                        m = m * (MyG.Xmin - Winst.X) / Math.Abs(MyG.Xmin - Winst.X)
                    Catch ex As Exception
                        m = 0
                    End Try

                End If

                ' The same search for the other end gives n: the bottom edge first, then the right
                ' edge, with the same sign handling.
                YLint1 = MyWX + OffSet * Math.Cos(XLint1) + (MyG.Ymin - MyWY) / myTan
                If YLint1 >= MyG.Xmin And YLint1 <= MyG.Xmax Then

                    n = Math.Sqrt((YLint1 - Winst.X) ^ 2 + (MyG.Ymin - MyWY) ^ 2) / Z

                    Try
                        n = n * (MyG.Ymin - MyWY) / Math.Abs(MyG.Ymin - MyWY)
                    Catch ex As Exception
                        n = 0
                    End Try


                Else

                    YLint1 = MyWY + OffSet * Math.Sin(XLint1) + myTan * (MyG.Xmax - Winst.X)
                    n = Math.Sqrt((MyG.Xmax - Winst.X) ^ 2 + (YLint1 - MyWY) ^ 2) / Z
                    If YLint1 < MyG.Ymin Or YLint1 > MyG.Ymax Then Exit Sub

                    Try
                        n = n * (MyG.Xmax - Winst.X) / Math.Abs(MyG.Xmax - Winst.X)
                    Catch ex As Exception
                        n = 0
                    End Try

                End If

            End If


            '#####################################################################
            Dim iB As Boolean
            Dim dirColumn As Integer

            ' The loop toggles iB |m| + 1 times, so iB ends True when |m| is even and False when
            ' it is odd; m = 0 leaves it False. Example: m = 4 gives five toggles and True, m = 3
            ' gives four and False. The secant and pile branches use this parity to tie the
            ' pattern to the wall's own position rather than to the window edge.
            If m <> 0 Then
                iB = False
                For k = 0 To m Step m / Math.Abs(m)

                    If iB = False Then
                        iB = True
                    Else
                        iB = False
                    End If
                Next k
            End If

            ' Step direction from m towards n: counting down when m is the larger index.
            If m >= n Then
                dirColumn = -1
            Else
                dirColumn = 1
            End If

            XC1 = MyG.Xmin
            XS1 = xo + SCLP * (MyWX + MyW.W / 2 - XC1)
            '*** WALLS FROM LEFT TO RIGHT
            Select Case MyW.WallType
                ' Secant walls alternate primary (UpperSection = True) and secondary piles at
                ' every other k. When iB is True, primaries sit at k = m, m ∓ 2, …; otherwise they
                ' sit at m ∓ 1, …. For nonzero m both rules put primaries on even k, so the pile
                ' at the wall's own Y is a primary. In both branches the primary loop runs after
                ' the secondary one, so primaries paint over the overlaps.
                Case 2 '2=Secant
                    If iB = True Then
                        If MyW.Secant_MultipleEmptyPiles = True And MyW.Secant_NemptyPiles > 1 Then

                            ' With multiple empty piles, each secondary slot holds two or three
                            ' smaller piles spread along the wall about the slot centre.
                            For k = m - 1 To n Step 2 * dirColumn

                                YC1 = MyWY + OffSet * Math.Sin(XLint1) + k * Z * Math.Sin(S1)
                                If YC1 <= MyG.Ymax And YC1 >= MyG.Ymin Then
                                    YS1 = yo + (MyG.Ymax - YC1) * SCLP
                                    ' Across the wall the pile centre sits half the width towards
                                    ' the section side, since cos(S1 − 90°) = cos θ. Along the
                                    ' wall it sits k·Z from the origin.
                                    XC1 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1)
                                    XS1 = xo + SCLP * (XC1 - MyG.Xmin)

                                    Dim SecantOffset As Double
                                    ' Distance of the outer empty piles from the slot centre, from
                                    ' SecantWall_MultiplePilesOffset.
                                    SecantOffset = SecantWall_MultiplePilesOffset(MyW, Z, XL2)
                                    ' With two empties there is no pile at the slot centre. With
                                    ' three, one sits at the centre and the other two at ± the
                                    ' offset.
                                    Select Case MyW.Secant_NemptyPiles
                                        Case 2
                                            YC2 = MyWY + OffSet * Math.Sin(XLint1) + (k * Z - SecantOffset) * Math.Sin(S1)
                                            XC2 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + (k * Z - SecantOffset) * Math.Cos(S1)
                                            YS1 = yo + (MyG.Ymax - YC2) * SCLP
                                            XS1 = xo + SCLP * (XC2 - MyG.Xmin)

                                            DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)

                                            YC2 = MyWY + OffSet * Math.Sin(XLint1) + (k * Z + SecantOffset) * Math.Sin(S1)
                                            XC2 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + (k * Z + SecantOffset) * Math.Cos(S1)
                                            YS1 = yo + (MyG.Ymax - YC2) * SCLP
                                            XS1 = xo + SCLP * (XC2 - MyG.Xmin)
                                            DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)

                                        Case 3
                                            DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)
                                            YC2 = MyWY + OffSet * Math.Sin(XLint1) + (k * Z - SecantOffset) * Math.Sin(S1)
                                            XC2 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + (k * Z - SecantOffset) * Math.Cos(S1)
                                            YS1 = yo + (MyG.Ymax - YC2) * SCLP
                                            XS1 = xo + SCLP * (XC2 - MyG.Xmin)

                                            DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)

                                            YC2 = MyWY + OffSet * Math.Sin(XLint1) + (k * Z + SecantOffset) * Math.Sin(S1)
                                            XC2 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + (k * Z + SecantOffset) * Math.Cos(S1)
                                            YS1 = yo + (MyG.Ymax - YC2) * SCLP
                                            XS1 = xo + SCLP * (XC2 - MyG.Xmin)

                                            DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)

                                    End Select

                                End If
                            Next


                        Else
                            ' Single secondary pile per slot at the odd steps relative to m;
                            ' UpperSection = False selects the secondary drawing.
                            For k = m - 1 To n Step 2 * dirColumn


                                YC1 = MyWY + OffSet * Math.Sin(XLint1) + k * Z * Math.Sin(S1)
                                If YC1 <= MyG.Ymax And YC1 >= MyG.Ymin Then
                                    YS1 = yo + (MyG.Ymax - YC1) * SCLP
                                    XC1 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1)
                                    XS1 = xo + SCLP * (XC1 - MyG.Xmin)
                                    DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)
                                End If
                            Next


                        End If

                        ' Primary piles at every other step from m. They are drawn last so they
                        ' cover the secondary piles they overlap.
                        For k = m To n Step 2 * dirColumn


                            YC1 = MyWY + OffSet * Math.Sin(XLint1) + k * Z * Math.Sin(S1)
                            If YC1 <= MyG.Ymax And YC1 >= MyG.Ymin Then
                                YS1 = yo + (MyG.Ymax - YC1) * SCLP
                                XC1 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1)
                                XS1 = xo + SCLP * (XC1 - MyG.Xmin)
                                DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, True, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)
                            End If
                        Next

                    Else


                        If MyW.Secant_MultipleEmptyPiles = True And MyW.Secant_NemptyPiles > 1 Then

                            ' When |m| is odd, the slots at m, m ∓ 2, … are the secondary ones,
                            ' and the primaries follow in the loop further down.
                            For k = m To n Step 2 * dirColumn


                                YC1 = MyWY + OffSet * Math.Sin(XLint1) + k * Z * Math.Sin(S1)
                                If YC1 <= MyG.Ymax And YC1 >= MyG.Ymin Then
                                    YS1 = yo + (MyG.Ymax - YC1) * SCLP
                                    XC1 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1)
                                    XS1 = xo + SCLP * (XC1 - MyG.Xmin)

                                    Dim SecantOffset As Double
                                    Dim EmptyPileSize, I2 As Double

                                    Select Case MyW.Secant_NemptyPiles
                                        Case 2
                                            If (MyW.Secant_EmptyPile_Different = True) Then
                                                ' Two empty piles of diameter D fill the free gap 2Z
                                                ' − W between neighbouring primaries with three
                                                ' equal overlaps I2, so 2D − 3·I2 = 2Z − W. Their
                                                ' centres sit at ±(D/2 − I2/2). Example: W = D = 1,
                                                ' Z = 1.25 gives I2 ≈ 0.167 and an offset of about
                                                ' 0.417.
                                                I2 = (2 * MyW.Secant_EmptyPile_Size - (2 * Z - MyW.W)) / 3
                                                SecantOffset = MyW.Secant_EmptyPile_Size / 2 - I2 / 2
                                            Else
                                                I2 = (2 * MyW.W - (2 * Z - MyW.W)) / 3
                                                SecantOffset = MyW.W / 2 - I2 / 2
                                            End If
                                            YC2 = MyWY + OffSet * Math.Sin(XLint1) + (k * Z - SecantOffset) * Math.Sin(S1)
                                            XC2 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + (k * Z - SecantOffset) * Math.Cos(S1)
                                            YS1 = yo + (MyG.Ymax - YC2) * SCLP
                                            XS1 = xo + SCLP * (XC2 - MyG.Xmin)

                                            DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)

                                            YC2 = MyWY + OffSet * Math.Sin(XLint1) + (k * Z + SecantOffset) * Math.Sin(S1)
                                            XC2 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + (k * Z + SecantOffset) * Math.Cos(S1)
                                            YS1 = yo + (MyG.Ymax - YC2) * SCLP
                                            XS1 = xo + SCLP * (XC2 - MyG.Xmin)
                                            DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)

                                        Case 3

                                            DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)
                                            If (MyW.Secant_EmptyPile_Different = True) Then
                                                ' Three empty piles with four equal overlaps satisfy
                                                ' 3D − 4·I2 = 2Z − W, and the outer centres sit D −
                                                ' I2 from the middle one. Example: W = D = 1, Z =
                                                ' 1.5 gives I2 = 0.25, so the outer piles sit 0.75
                                                ' from the centre and overlap the primaries by 0.25.
                                                I2 = (3 * MyW.Secant_EmptyPile_Size - (2 * Z - MyW.W)) / 4
                                                EmptyPileSize = MyW.Secant_EmptyPile_Size - I2
                                            Else
                                                I2 = (3 * MyW.W - (2 * Z - MyW.W)) / 4
                                                EmptyPileSize = MyW.W - I2
                                            End If
                                            YC2 = MyWY + OffSet * Math.Sin(XLint1) + (k * Z - EmptyPileSize) * Math.Sin(S1)
                                            XC2 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + (k * Z - EmptyPileSize) * Math.Cos(S1)
                                            YS1 = yo + (MyG.Ymax - YC2) * SCLP
                                            XS1 = xo + SCLP * (XC2 - MyG.Xmin)
                                            DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)

                                            YC2 = MyWY + OffSet * Math.Sin(XLint1) + (k * Z + EmptyPileSize) * Math.Sin(S1)
                                            XC2 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + (k * Z + EmptyPileSize) * Math.Cos(S1)
                                            YS1 = yo + (MyG.Ymax - YC2) * SCLP
                                            XS1 = xo + SCLP * (XC2 - MyG.Xmin)
                                            DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)

                                    End Select

                                End If
                            Next

                        Else

                            For k = m To n Step 2 * dirColumn


                                YC1 = MyWY + OffSet * Math.Sin(XLint1) + k * Z * Math.Sin(S1)
                                If YC1 <= MyG.Ymax And YC1 >= MyG.Ymin Then
                                    YS1 = yo + (MyG.Ymax - YC1) * SCLP
                                    XC1 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1)
                                    XS1 = xo + SCLP * (XC1 - MyG.Xmin)
                                    DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, False, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)
                                End If
                            Next


                        End If
                        ' Primary piles on the steps between those above, drawn last so they cover
                        ' the overlaps.
                        For k = m - 1 To n Step 2 * dirColumn


                            YC1 = MyWY + OffSet * Math.Sin(XLint1) + k * Z * Math.Sin(S1)
                            If YC1 <= MyG.Ymax And YC1 >= MyG.Ymin Then
                                YS1 = yo + (MyG.Ymax - YC1) * SCLP
                                XC1 = MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1)
                                XS1 = xo + SCLP * (XC1 - MyG.Xmin)
                                DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, True, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)
                            End If
                        Next

                    End If

                Case Else

                    ' Lagging between soldier piles (WallType 0). The thickness depends on
                    ' LagType: the timber section table for 0, the concrete slab height for 1, the
                    ' steel plate thickness for 2, each scaled by ConvDX. Only concrete lagging
                    ' carries an arch angle.
                    If MyW.WallType = 0 Then '0=Timberlagging  
                        If MyW.LagType = 0 Then
                            LagThick = P3.TimberLaggingSections(MyW.LagIndex_Timber).Thick * P3.GeneralInfo.ConvDX
                        ElseIf MyW.LagType = 1 Then
                            LagThick = P3.ConcreteLaggingSections(MyW.LagIndex_Conc).MySlab.H * P3.GeneralInfo.ConvDX
                            LagArchAngle = P3.ConcreteLaggingSections(MyW.LagIndex_Conc).ArchAngle
                        ElseIf MyW.LagType = 2 Then
                            LagThick = MyW.Lag_SteelT * P3.GeneralInfo.ConvDX
                        End If

                        XC1 = MyWX + OffSet * Math.Cos(XLint1) + (MyW.Beam.D - MyW.Beam.tf) * SCL / SCLP
                        ' YC2 is the lagging length: the pile spacing S less two web thicknesses
                        ' converted to length units. YLint2 is half the spare width between W and
                        ' the beam depth, clamped at 0 below. XL2 is the beam depth less one
                        ' flange.
                        YC2 = MyW.S - MyW.Beam.tw * 2 * SCL / SCLP
                        YLint2 = 0.5 * (MyW.W - MyW.Beam.D * P3.GeneralInfo.ConvDX)
                        XL2 = MyW.Beam.D - MyW.Beam.tf
                        BeamD = MyW.Beam.D
                        BeamTf = MyW.Beam.tf
                        BeamTw = MyW.Beam.tw

                        ' Reinforced piles have no steel beam. The width W times ConvLD replaces
                        ' the beam depth, and the flange and web thicknesses become zero.
                        If MyW.UseReinforcement = True Then
                            YLint2 = 0
                            BeamD = MyW.W * P3.GeneralInfo.ConvLD
                            XL2 = MyW.W * P3.GeneralInfo.ConvLD
                            BeamTf = 0
                            BeamTw = 0
                        End If

                        If YLint2 < 0 Then YLint2 = 0

                        ' One lagging piece per bay, centred halfway between piles at (kk + ½)·S
                        ' along the wall. The across-wall position comes from LagPosition.
                        For kk = m To n Step dirColumn
                            YC1 = MyWY + OffSet * Math.Sin(XLint1) + (MyW.S / 2 + kk * MyW.S - BeamTw * SCL / SCLP) * Math.Sin(S1) + (YLint2 + XL2 * P3.GeneralInfo.ConvDX) * Math.Sin(S1 - Math.PI / 2)


                            ' LagPosition moves the board across the wall: flush with the wall
                            ' origin, behind the flange, centred in the width, or past the beam
                            ' depth. Each case uses the same along-wall term.
                            Select Case MyW.LagPosition
                                Case CoupledWalePosition.topRight
                                    XC1 = MyWX + OffSet * Math.Cos(XLint1) - 0 * Math.Cos(S1 - Math.PI / 2) + (MyW.S / 2 + kk * MyW.S) * Math.Cos(S1)
                                Case CoupledWalePosition.topLeft
                                    XC1 = MyWX + OffSet * Math.Cos(XLint1) + (YLint2 + LagThick + BeamTf * P3.GeneralInfo.ConvDX) * Math.Cos(S1 - Math.PI / 2) + (MyW.S / 2 + kk * MyW.S) * Math.Cos(S1)
                                Case CoupledWalePosition.GroundCenter
                                    XC1 = MyWX + OffSet * Math.Cos(XLint1) + (LagThick * 0.5 + 0.5 * MyW.W) * Math.Cos(S1 - Math.PI / 2) + (MyW.S / 2 + kk * MyW.S) * Math.Cos(S1)
                                Case CoupledWalePosition.bottomRight
                                    XC1 = MyWX + OffSet * Math.Cos(XLint1) + (YLint2 + P3.GeneralInfo.ConvDX * XL2) * Math.Cos(S1 - Math.PI / 2) + (MyW.S / 2 + kk * MyW.S) * Math.Cos(S1)
                                Case CoupledWalePosition.bottomLeed
                                    XC1 = MyWX + OffSet * Math.Cos(XLint1) + (LagThick + YLint2 + BeamD * P3.GeneralInfo.ConvDX) * Math.Cos(S1 - Math.PI / 2) + (MyW.S / 2 + kk * MyW.S) * Math.Cos(S1)
                            End Select

                            ' A piece is drawn only when its centre lies inside the window. Pieces
                            ' straddling an edge are dropped rather than clipped.
                            If YC1 <= MyG.Ymax And YC1 >= MyG.Ymin Then
                                If XC1 >= MyG.Xmin And XC1 <= MyG.Xmax Then
                                    If MyW.LagType = 0 Then
                                        ' Timber and steel lagging share the rectangle routine and
                                        ' differ only in hatch colours; concrete lagging can be
                                        ' arched.
                                        Call DrawPlan_TimberLagging(g, MyG, LagThick, XC1, YC1, YC2, THETA, xo, yo, Color.Brown, SCLP, Color.Orange)
                                    ElseIf MyW.LagType = 1 Then
                                        Call DrawPlan_ConcreteLagging(g, MyG, LagThick, XC1, YC1, YC2, THETA, xo, yo, Color.Brown, SCLP, LagArchAngle)
                                    ElseIf MyW.LagType = 2 Then
                                        Call DrawPlan_TimberLagging(g, MyG, LagThick, XC1, YC1, YC2, THETA, xo, yo, Color.Crimson, SCLP, Color.DarkRed)
                                    End If
                                End If
                            End If

                        Next kk

                    End If

                    '** DRAW ANCHOR 
                    Dim DrawPile As Boolean = False
                    ' Sheet walls (1, 11) and types 4 and above get no pile stagger.
                    ' Timber-lagging walls with a pile offset and filler-pile walls (type 3) draw
                    ' staggered piles.
                    If MyW.WallType >= 4 Or MyW.WallType = 1 Or MyW.WallType = 11 Then

                    Else
                        If MyW.WallType = 0 And MyW.UsePileOffset = True Then DrawPile = True

                        If MyW.WallType = 3 And MyW.HasFillerPile = True Then
                            DrawPile = True
                            ' Flipping iB reverses which of the alternating piles receive
                            ' UpperSection = True.
                            iB = Not iB
                        End If

                        If DrawPile = True Then
                            If MyW.WallType = 0 Or MyW.WallType = 3 Then

                                Dim piles1 As Double
                                Dim PileYOffset As Double
                                piles1 = 0
                                ' Every other step shifts the pile by −PileOffset along the
                                ' section direction, giving a staggered row. piles1 alternates
                                ' between 0 and that shift on every k, whether or not the pile is
                                ' drawn.
                                PileYOffset = -MyW.PileOffset
                                If (MyW.WallType = 3) Then
                                    If (MyW.HasFillerPile = True) Then
                                        If (MyW.Secant_EmptyPile_Different = True) Then
                                            PileYOffset = -(MyW.PileOffset)
                                        Else
                                            PileYOffset = -(MyW.PileOffset)
                                        End If
                                    End If
                                End If

                                For k = m To n Step dirColumn

                                    ' Window test point: the pile position shifted by piles1 along
                                    ' the section direction plus half the width across the wall.
                                    YC1 = MyWY + (OffSet + piles1) * Math.Sin(XLint1) + k * Z * Math.Sin(S1) + MyW.W / 2 * Math.Sin(S1 - Math.PI / 2) ' Y coord of wall 
                                    XC1 = MyWX + (OffSet + piles1) * Math.Cos(XLint1) + (MyW.W * Math.Cos(S1 - Math.PI / 2) + k * MyW.S * Math.Cos(S1))
                                    YS1 = yo + (MyG.Ymax - YC1) * SCLP
                                    XS1 = xo + SCLP * (MyWX + (OffSet + piles1) * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1) - MyG.Xmin)

                                    If YC1 <= MyG.Ymax And YC1 >= MyG.Ymin Then
                                        If XC1 >= MyG.Xmin And XC1 <= MyG.Xmax Then
                                            ' UpperSection alternates only among piles actually
                                            ' drawn, so the first visible pile always gets the
                                            ' current iB.
                                            Call DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, iB, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)

                                            If iB = False Then
                                                iB = True
                                            Else
                                                iB = False
                                            End If

                                        End If
                                    End If


                                    If piles1 = 0 Then
                                        piles1 = PileYOffset
                                    Else
                                        piles1 = 0
                                    End If

                                Next k
                            End If

                        End If

                    End If

                    If DrawPile = False Then
                        ' Unstaggered row: every k from m to n. Piles inside the window are drawn,
                        ' alternating UpperSection as above.
                        For k = m To n Step dirColumn


                            YC1 = MyWY + OffSet * Math.Sin(XLint1) + k * Z * Math.Sin(S1) + MyW.W / 2 * Math.Sin(S1 - Math.PI / 2) ' Y coord of wall == TOP ONLY
                            XC1 = MyWX + OffSet * Math.Cos(XLint1) + (MyW.W * Math.Cos(S1 - Math.PI / 2) + k * MyW.S * Math.Cos(S1))
                            YS1 = yo + (MyG.Ymax - YC1) * SCLP
                            XS1 = xo + SCLP * (MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1) - MyG.Xmin)

                            If YC1 <= MyG.Ymax And YC1 >= MyG.Ymin Then
                                If XC1 >= MyG.Xmin And XC1 <= MyG.Xmax Then
                                    Call DrawPlan_WallSingle(g, MyW, THETA, XS1, YS1, iB, SCL, SCLP, FcolorIn, OptDrawBlackWhite, P3)

                                    If iB = False Then
                                        iB = True
                                    Else
                                        iB = False
                                    End If

                                End If
                            End If


                        Next k
                    End If
            End Select

            ' WALL NOTES
            Try
                ' The label sits at the step midway between m and n, rounded to an Integer, plus
                ' iWallNote steps.
                k = (m + n) / 2 + iWallNote
                YC1 = MyWY + OffSet * Math.Sin(XLint1) + k * Z * Math.Sin(S1)
                YS1 = yo + (MyG.Ymax - YC1) * SCLP
                XS1 = xo + SCLP * (MyWX + OffSet * Math.Cos(XLint1) + MyW.W / 2 * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1) - MyG.Xmin)

                ' Label text by wall type. Steel-beam walls show the beam designation and section
                ' modulus; reinforced piles show the diameter and top rebar layout; sheet piles
                ' show the sheet designation. Type 4 lists the rebar on each face over Bf, and
                ' user-defined walls list elevation and thickness per beam.
                Select Case MyW.WallType
                    Case 0 'timber lagging
                        If MyW.WallTypeClassIndex = 33 Then
                            txt = "Diam= " & Math.Round(MyW.W, 3) & Unit & vbNewLine
                        ElseIf MyW.WallTypeClassIndex = 42 Then
                            txt = "HxB= " & Math.Round(MyW.W, 3) & Unit & vbNewLine

                        Else
                            If MyW.UseReinforcement = False Then
                                txt = MyW.Beam.DES & vbNewLine & "Sx= " & Math.Round(MyW.Beam.Sxx, 2)

                            Else
                                txt = "Diam= " & Math.Round(MyW.W, 2) & Unit & vbNewLine
                                If MyW.UsePlainConcrete = False Then

                                    If MyW.Diaphragm(0).UseUserRebars = True Then
                                        txt = txt & "     Custom rebar layout"
                                    Else
                                        ' The rebar label shows the bar count, the bar name and
                                        ' the clear cover, taken as C less half the bar diameter
                                        ' in dimension units.
                                        txt = txt & "     Rebar: " & Math.Round(MyW.Diaphragm(0).RStop(0).N, 2) & MyW.Diaphragm(0).RStop(0).R.Name & vbNewLine &
                                       "     Clear: " & Math.Round(MyW.Diaphragm(0).RStop(0).C - MyW.Diaphragm(0).RStop(0).R.D * 0.5, 2) & unitD
                                    End If
                                Else

                                End If
                            End If
                        End If
                    Case 2, 3 'Secant
                        If MyW.UseReinforcement = False Then
                            txt = MyW.Beam.DES & vbNewLine & "Sx= " & Math.Round(MyW.Beam.Sxx, 2)

                        Else
                            txt = "Diam= " & Math.Round(MyW.W, 2) & Unit & vbNewLine
                            If MyW.UsePlainConcrete = False Then
                                If MyW.Diaphragm(0).UseUserRebars = True Then
                                    txt = txt & "     Custom rebar layout"
                                Else
                                    txt = txt & "     Rebar: " & Math.Round(MyW.Diaphragm(0).RStop(0).N, 2) & MyW.Diaphragm(0).RStop(0).R.Name & vbNewLine &
                                   "     Clear: " & Math.Round(MyW.Diaphragm(0).RStop(0).C - MyW.Diaphragm(0).RStop(0).R.D * 0.5, 2) & unitD
                                End If
                            Else

                            End If
                        End If

                    Case 1, 11 'Sheet pile
                        txt = MyW.Sheet.Designation & vbNewLine & "Sx= " & Math.Round(MyW.Sheet.Sxx, 2)
                    Case 4 'anchored wall
                        txt = vbNewLine & "Left R: " & Math.Round(MyW.Diaphragm(0).RStop(0).N, 2) & MyW.Diaphragm(0).RStop(0).R.Name & ", Right R: " & Math.Round(MyW.Diaphragm(0).RSbot(0).N, 2) & MyW.Diaphragm(0).RSbot(0).R.Name & " over " & Math.Round(MyW.Diaphragm(0).Bf, 2)

                    Case 5 'I-shape (Built-up)
                        txt = MyW.Beam.DES & vbNewLine & "Sx= " & Math.Round(MyW.Beam.Sxx, 2)

                    Case 6 'USER DEFINED
                        ' Lists every user beam, from index 0 to the array's upper bound, one per
                        ' line.
                        txt = "EL= " & Math.Round(MyW.UserBeams(0).Ztop, 3) & ", t= " & Math.Round(MyW.UserBeams(0).t, 3) & P3.GeneralInfo.UnitL & vbNewLine
                        For kk = 1 To MyW.UserBeams.GetUpperBound(0)
                            txt = txt & "            EL= " & Math.Round(MyW.UserBeams(kk).Ztop, 3) & ",t= " & Math.Round(MyW.UserBeams(kk).t, 3) & P3.GeneralInfo.UnitL & vbNewLine
                        Next

                    Case 8
                        txt = MyW.Beam.DES & "/" & MyW.Sheet.Designation & vbNewLine
                    Case 9
                        txt = MyW.MyBoxSheet.SheetEquivalent.Designation & vbNewLine & "Sx= " & Math.Round(MyW.MyBoxSheet.SheetEquivalent.Sxx, 2)
                End Select

                ' The UnitSxx suffix follows the section-modulus value. It is left off for types 4
                ' and 6 and for reinforced walls.
                If MyW.WallType = 4 Or MyW.WallType = 6 Then
                Else
                    If MyW.UseReinforcement = False Then
                        txt = txt & " " & P3.GeneralInfo.UnitSxx
                    End If

                End If


                ' The label arrow runs from 30 px right of and 30 px above the pile to the pile
                ' itself.
                Call Draw_Arrow_FromToGR(g, 2, 10, XS1 + 30, YS1 - 30, XS1, YS1, "WALL: " & txt, True, Color.Black, MyF)

                XS1 = XS1 - (2 + MyW.W * SCLP / 2)

            Catch ex As Exception

            End Try


            '### D I M E N S I O N    TC WALL S=
            Try

                ' Spacing dimension: two points one step apart around the middle (k and k − 1),
                ' moved the full width to the section side and then 20 px further outward.
                k = (m + n) / 2 - (iDim)
                YC1 = MyWY + OffSet * Math.Sin(XLint1) + k * Z * Math.Sin(S1) + MyW.W * Math.Sin(S1 - Math.PI / 2)
                YS1 = yo + (MyG.Ymax - YC1) * SCLP - 20 * Math.Sin(S1 - Math.PI / 2)

                XS1 = xo + SCLP * (MyWX + OffSet * Math.Cos(XLint1) + MyW.W * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1) - MyG.Xmin) + 20 * Math.Cos(S1 - Math.PI / 2)

                k = (m + n) / 2 - (iDim + 1)
                YC1 = MyWY + OffSet * Math.Sin(XLint1) + k * Z * Math.Sin(S1) + MyW.W * Math.Sin(S1 - Math.PI / 2)
                YS2 = yo + (MyG.Ymax - YC1) * SCLP - 20 * Math.Sin(S1 - Math.PI / 2)

                XS2 = xo + SCLP * (MyWX + OffSet * Math.Cos(XLint1) + MyW.W * Math.Cos(S1 - Math.PI / 2) + k * Z * Math.Cos(S1) - MyG.Xmin) + 20 * Math.Cos(S1 - Math.PI / 2)

                ' Two arrows in opposite directions form a double-headed dimension line.
                Call Draw_Arrow_FromToGR(g, 2, 8, XS1, YS1, XS2, YS2, " ", False, Color.Black, MyF)

                Call Draw_Arrow_FromToGR(g, 2, 8, XS2, YS2, XS1, YS1, " ", False, Color.Black, MyF)

                ' The label shows Z in length units, which for secant walls is half the pile
                ' spacing and for filler walls half the spacing S.
                txt = Math.Round(Z, 2) & " " & MyI.UnitL
                YS2 = (YS2 + YS1) / 2 - 10
                g.DrawString(txt, MyF, a, XS2 + 5, YS2)


            Catch ex As Exception

            End Try

            '****** DRAW DS LINE SECTION LINE

            Try
                ' The design-section line crosses the wall through the offset origin, from 1.5·W
                ' behind to 2·W in front along the section direction.
                If ShowDSY = True Then
                    XS1 = xo + (MyWX + OffSet * Math.Cos(XLint1)) * SCLP - 1.5 * MyW.W * SCLP * Math.Cos(S1 - Math.PI / 2) - MyG.Xmin * SCLP
                    YC1 = MyWY + OffSet * Math.Sin(XLint1) + (-1.5 * MyW.W) * Math.Sin(S1 - Math.PI / 2)
                    YS1 = yo + (MyG.Ymax - YC1) * SCLP


                    XC2 = MyWX + OffSet * Math.Cos(XLint1)
                    XS2 = xo + XC2 * SCLP + (2 * MyW.W * SCLP * Math.Cos(S1 - Math.PI / 2) - MyG.Xmin * SCLP)

                    YC2 = MyWY + OffSet * Math.Sin(XLint1) + 2 * MyW.W * Math.Sin(S1 - Math.PI / 2)
                    YS2 = yo + (MyG.Ymax - YC2) * SCLP

                    ' Short red arrows, 20 px long and pointing along the wall, mark both ends.
                    ' The wall's Y value is written beside the front end.
                    Xline = XS1 + 20 * Math.Cos(S1)
                    Yline = YS1 - 20 * Math.Sin(S1)
                    Call Draw_Arrow_FromToGR(g, 3, 8, XS1, YS1, Xline, Yline, " ", False, Color.Red, MyF)


                    Yline = YS2 - 20 * Math.Sin(S1)
                    Xline = XS2 + 20 * Math.Cos(S1)

                    Call Draw_Arrow_FromToGR(g, 3, 8, XS2, YS2, Xline, Yline, " ", False, Color.Red, MyF)
                    g.DrawLine(Pens.Red, XS1, YS1, XS2, YS2)
                    g.DrawString("Design Section at Y= " & Math.Round(MyWY, 2) & " " & MyI.UnitL, MyF, Brushes.Red, XS2 + 5, YS2 - 10)
                End If

            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Draws one wall element centred at pixel (x1, y1), choosing the shape by WallType and,
        ''' for some types, WallTypeClassIndex. For secant and filler walls, UpperSection = False
        ''' draws the secondary or filler pile; for sheet and strut types it is forwarded to
        ''' Draw_SheetPileSection. SCLP scales length-unit sizes such as W and S, and SCL scales
        ''' section-unit sizes such as beam and sheet dimensions. THETA is in degrees.
        ''' </summary>
        Public Shared Sub DrawPlan_WallSingle(ByRef g As Graphics, ByRef MyW As Wall, ByRef THETA As Double, ByRef x1 As Integer, ByRef y1 As Integer, ByRef UpperSection As Boolean, ByRef SCL As Double, ByRef SCLP As Double, ByRef FcolorIn As Color, ByRef OptDrawBlackWhite As Boolean, ByRef P3 As Project3D_Deep)
            'UpperSection = True.. then not filler pile.. longest side

            Dim colorB, ColorW, ColorP As Color
            colorB = Color.LightGray
            ColorW = Color.Khaki
            ColorP = Color.DarkGray
            ' Black-and-white mode turns every fill white, leaving only the outlines.
            If OptDrawBlackWhite = True Then


                colorB = Color.White
                ColorW = Color.White
                ColorP = Color.White

            End If

            Dim MySB As New SolidBrush(colorB)

            Dim MySBg As New SolidBrush(Color.DarkOrange)
            Dim MyP As New Pen(Color.Black)
            Dim i As Integer
            Dim Xp, Yp, Dp As Integer
            Dim n1 As Double
            Dim XL1(), YL1() As Double
            Dim SXL1(), SYL1() As Integer
            Dim sin45 As Double
            Dim mypath As New Drawing2D.GraphicsPath
            ' Converts a beam depth from section units to length units so it can be compared with
            ' the pile diameter: 1/12 below UnitSystem 2, otherwise ConvDX.
            Dim DIAreastress As Double = 1 / 12
            If P3.GeneralInfo.UnitSystem >= 2 Then DIAreastress = P3.GeneralInfo.ConvDX
            Select Case MyW.WallType
                Case 0 'H beam or timber lagging
                    If MyW.WallTypeClassIndex = 33 Then
                        'Diaphragmpile 
                        Xp = x1 - MyW.W * 0.5 * SCLP
                        ' The circle or square is placed with its top-left corner half a width
                        ' above and to the left of the centre, so it is centred on (x1, y1).
                        Yp = y1 - MyW.W * 0.5 * SCLP
                        Dp = MyW.W * SCLP
                        g.FillEllipse(MySBg, Xp, Yp, Dp, Dp)
                        g.DrawEllipse(MyP, Xp, Yp, Dp, Dp)

                    ElseIf MyW.WallTypeClassIndex = 42 Then
                        'Diaphragmpile 
                        Xp = x1 - MyW.W * 0.5 * SCLP
                        Yp = y1 - MyW.W * 0.5 * SCLP
                        Dp = MyW.W * SCLP
                        g.FillRectangle(MySBg, Xp, Yp, Dp, Dp)
                        g.DrawRectangle(MyP, Xp, Yp, Dp, Dp)

                    Else


                        If MyW.UseReinforcement = False Then
                            ' The encasement circle is drawn only when W exceeds the beam depth in
                            ' length units, both rounded to two decimals. Example: W = 2 and D =
                            ' 18 with factor 1/12 gives 1.5, so the circle is drawn. The beam is
                            ' then drawn over it, filled khaki unless the pile is concrete-filled.
                            If Math.Round(MyW.W, 2) > Math.Round(MyW.Beam.D * DIAreastress, 2) Then
                                Xp = x1 - MyW.W * 0.5 * SCLP
                                Yp = y1 - MyW.W * 0.5 * SCLP
                                Dp = MyW.W * SCLP
                                g.FillEllipse(MySB, Xp, Yp, Dp, Dp)
                                g.DrawEllipse(MyP, Xp, Yp, Dp, Dp)

                            End If
                            If (MyW.FillWConcrete = False) Then
                                Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, ColorW, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)
                            Else
                                Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, colorB, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)
                            End If


                        End If


                        If MyW.UseReinforcement = True Then
                            Xp = x1 - MyW.W * 0.5 * SCLP
                            Yp = y1 - MyW.W * 0.5 * SCLP
                            Dp = MyW.W * SCLP
                            Try


                                If MyW.UsePlainConcrete = False Then
                                    Dim MyDet4 As ConcreteDetailedSection = New ConcreteDetailedSection()
                                    MyDet4.SetFromConcreteSection(MyW.Diaphragm(0), 0.0, True, False, True, 0, True, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
                                    Dim mypath4 As GraphicsPath = New GraphicsPath()
                                    ' Reinforced, non-plain pile: the detailed section is built
                                    ' from the first diaphragm and drawn rotated by π/2 − θ so its
                                    ' axes follow the wall line.
                                    MyDet4.DrawRotatedPlanFullAtPoint(g, x1, y1, SCLP, P3.GeneralInfo.ConvDX, (((Math.PI / 2) - ((THETA * Math.PI) / 180))), SCL, MyW.Diaphragm(0), P3.GeneralInfo)
                                Else
                                    g.FillEllipse(MySB, Xp, Yp, Dp, Dp)
                                    g.DrawEllipse(MyP, Xp, Yp, Dp, Dp)
                                End If


                            Catch ex As Exception
                            End Try

                        End If
                    End If

                Case 1, 11 'on screen sheet pile

                    ' Sheet piles hand UpperSection to the sheet routine and use the excavation
                    ' colour as the background fill.
                    Call Draw_SheetPileSection(g, MyW.Sheet, SCL, x1, y1, UpperSection, ColorP, FcolorIn, THETA)

                Case 12 'corrugated pile sheeting
                    Call DrawDeepEX2D.DrawCorrugatedSheetingSectionPlan(g, x1, y1, MyW.CorrugatedSheet, P3.GeneralInfo, SCLP, False, Pens.Black, Brushes.LightGray, 4, 4, THETA)


                ' Secant piles: primaries use W, and secondaries use Secant_EmptyPile_Size when
                ' flagged as different. Primaries show the steel beam or the rebar layout;
                ' secondaries show reinforcement only when HasReinforcedSecondaryPile is set.
                Case 2 ' secant
                    n1 = MyW.W
                    If UpperSection = False Then
                        If MyW.Secant_EmptyPile_Different = True Then n1 = MyW.Secant_EmptyPile_Size
                    End If

                    Xp = x1 - n1 * 0.5 * SCLP
                    Yp = y1 - n1 * 0.5 * SCLP
                    Dp = n1 * SCLP
                    g.FillEllipse(MySB, Xp, Yp, Dp, Dp)
                    g.DrawEllipse(MyP, Xp, Yp, Dp, Dp)

                    If UpperSection = True Then

                        If MyW.UseReinforcement = False And MyW.UsePlainConcrete = False Then
                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, colorB, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)
                        Else


                            Try


                                If MyW.UsePlainConcrete = False Then

                                    If MyW.Diaphragm(0).UseUserRebars = False Then
                                        ' A standard circular cage goes through Draw_CIRCOLreinf.
                                        ' User rebar layouts go through ConcreteDetailedSection,
                                        ' with bars rotated by π/2 − θ and steel beams by
                                        ' Mod_Math.RAD(THETA).
                                        Call Draw_CIRCOLreinf(g, x1, y1, MyW.Diaphragm(0), DIAreastress, SCLP, SCL)
                                    Else
                                        Dim MyDet4 As ConcreteDetailedSection = New ConcreteDetailedSection()
                                        MyDet4.SetFromConcreteSection(MyW.Diaphragm(0), 0.0, True, False, True, 0, True, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
                                        MyDet4.DrawPositionedRebarsRotated(g, MyDet4.MyRB, False, x1, y1, SCLP, SCL, (((-THETA * Math.PI) / 180) + (Math.PI / 2)), Color.Black, P3.GeneralInfo)
                                        MyDet4.DrawPositionedSteelBeamsRotated(g, MyW.Diaphragm(0), MyW.Diaphragm(0).SteelBMS, False, x1, y1, SCLP, SCL, Mod_Math.RAD(THETA), P3.GeneralInfo)

                                    End If
                                Else

                                End If

                            Catch ex As Exception

                            End Try


                        End If


                    Else
                        If MyW.HasReinforcedSecondaryPile = True Then
                            If MyW.SecondaryPile.UseUserRebars = False Then
                                Call Draw_CIRCOLreinf(g, x1, y1, MyW.SecondaryPile, DIAreastress, SCLP, SCL)
                            Else
                                Dim MyDet4 As ConcreteDetailedSection = New ConcreteDetailedSection()
                                MyDet4.SetFromConcreteSection(MyW.SecondaryPile, 0.0, True, False, True, 0, True, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
                                MyDet4.DrawPositionedRebarsRotated(g, MyDet4.MyRB, False, x1, y1, SCLP, SCL, (((-THETA * Math.PI) / 180) + (Math.PI / 2)), Color.Black, P3.GeneralInfo)
                                MyDet4.DrawPositionedSteelBeamsRotated(g, MyW.SecondaryPile, MyW.SecondaryPile.SteelBMS, False, x1, y1, SCLP, SCL, Mod_Math.RAD(THETA), P3.GeneralInfo)

                            End If
                        End If
                    End If
                Case 3
                    '####### filler pile
                    n1 = MyW.W
                    ' Filler piles (HasFillerPile with UpperSection False) are a plain circle,
                    ' possibly of the empty-pile size. Main piles also get the beam or the
                    ' reinforcement.
                    If MyW.HasFillerPile = True Then
                        If UpperSection = False Then
                            If MyW.Secant_EmptyPile_Different = True Then n1 = MyW.Secant_EmptyPile_Size
                        End If
                    End If
                    Dp = n1 * SCLP
                    Xp = x1 - n1 * 0.5 * SCLP
                    Yp = y1 - n1 * 0.5 * SCLP
                    Dp = n1 * SCLP
                    g.FillEllipse(MySB, Xp, Yp, Dp, Dp)
                    g.DrawEllipse(MyP, Xp, Yp, Dp, Dp)
                    If MyW.HasFillerPile And UpperSection = False Then
                    Else
                        If MyW.UseReinforcement = False Then
                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, colorB, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)

                        Else
                            Try
                                If MyW.UsePlainConcrete = False Then

                                    If MyW.Diaphragm(0).UseUserRebars = False Then
                                        Call Draw_CIRCOLreinf(g, x1, y1, MyW.Diaphragm(0), DIAreastress, SCLP, SCL)
                                    Else
                                        Dim MyDet4 As ConcreteDetailedSection = New ConcreteDetailedSection()
                                        MyDet4.SetFromConcreteSection(MyW.Diaphragm(0), 0.0, True, False, True, 0, True, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
                                        MyDet4.DrawPositionedRebarsRotated(g, MyDet4.MyRB, False, x1, y1, SCLP, SCL, (((-THETA * Math.PI) / 180) + (Math.PI / 2)), Color.Black, P3.GeneralInfo)
                                        MyDet4.DrawPositionedSteelBeamsRotated(g, MyW.Diaphragm(0), MyW.Diaphragm(0).SteelBMS, False, x1, y1, SCLP, SCL, Mod_Math.RAD(THETA), P3.GeneralInfo)
                                    End If

                                Else
                                End If

                            Catch ex As Exception

                            End Try

                        End If

                    End If
                Case 4
                    Select Case MyW.WallTypeClassIndex
                        ' Slab-type sections are chosen by class index and rotated the opposite
                        ' way (−THETA).
                        Case 20
                            Draw_SlabSection(g, MyW.Diaphragm(0), -THETA, x1, y1, SCL, colorB, P3.GeneralInfo)
                        Case 29
                            Draw_TSlabSection(g, MyW.Diaphragm(0), -THETA, x1, y1, SCL, colorB, P3.GeneralInfo)
                        Case 30
                            Draw_TSlabSectionReversed(g, MyW.Diaphragm(0), -THETA, x1, y1, SCL, colorB, P3.GeneralInfo)


                    End Select

                Case 5

                    ' Rectangle W wide and S long, shifted by −S/2 along local y so it spans −S to
                    ' 0. With the screen y flip it hangs downward from the anchor point. It is
                    ' rotated about the anchor before scaling, and FillPath closes the open
                    ' three-segment outline.
                    ReDim XL1(0 To 3)
                    ReDim YL1(0 To 3)
                    ReDim SXL1(0 To 3)
                    ReDim SYL1(0 To 3)

                    XL1(0) = -MyW.W * 0.5
                    XL1(1) = MyW.W * 0.5
                    XL1(2) = XL1(1)
                    XL1(3) = XL1(0)

                    YL1(0) = -MyW.S * 0.5
                    YL1(1) = YL1(0)
                    YL1(2) = MyW.S * 0.5
                    YL1(3) = YL1(2)

                    For i = 0 To 3
                        YL1(i) += -MyW.S * 0.5 'form
                    Next

                    If THETA <> 0 Then
                        sin45 = THETA * Math.PI / 180
                        Rotate_CoordinatesMult(XL1, YL1, 0, 0, sin45)
                    End If

                    SXL1(0) = x1 + XL1(0) * SCLP
                    SYL1(0) = y1 - YL1(0) * SCLP

                    For i = 1 To 3
                        SXL1(i) = x1 + XL1(i) * SCLP
                        SYL1(i) = y1 - YL1(i) * SCLP
                        mypath.AddLine(SXL1(i - 1), SYL1(i - 1), SXL1(i), SYL1(i))

                    Next i

                    g.FillPath(MySB, mypath)

                    ' The beam section is drawn on top of the rectangle with no fill.
                    Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, Color.Empty, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)
                Case 6 'USER DEFINED
                    Draw_CustomSection(g, MyW, THETA, x1, y1, SCLP, Color.LightCoral, P3.GeneralInfo)

                Case 8 'Strut 'HEAD
                    ' Strut head: two sheet sections either side of a channel pair or an H beam,
                    ' followed by the beam itself.
                    Dim MyChffrev, MySBis, MySB2bis, SBYH, SHYH As Double

                    If MyW.Beam.Type = 0 Then 'channel
                        If MyW.UseDoubleChannel = False Then
                            ' Clear space between channels in section units: S/ConvDX − 2b − bf,
                            ' clamped at 0. Example: S/ConvDX = 24, b = 8, bf = 6 gives 2. The
                            ' sheet anchors are offset from the centre and rotated about (x1, y1)
                            ' by −θ.
                            MyChffrev = (MyW.S - (2 * MyW.Sheet.b + MyW.Beam.bf) * P3.GeneralInfo.ConvDX) / P3.GeneralInfo.ConvDX 'ft (space between channels)
                            If MyChffrev < 0 Then MyChffrev = 0
                            '################ WARNING FOR MyChffrev < 0

                            MySBis = x1 - (MyW.Beam.D / 2 - MyW.Sheet.h / 2) * SCL
                            MySB2bis = y1 - (MyW.Beam.bf * SCL / 2 + MyChffrev * SCL / 2)

                            SHYH = MySB2bis - MyW.Sheet.b * SCL
                            SBYH = MySBis
                            sin45 = -THETA * Math.PI / 180
                            Rotate_Coordinates(MySBis, MySB2bis, x1, y1, sin45)

                            Rotate_Coordinates(SBYH, SHYH, x1, y1, sin45)
                        Else
                            ' Double channels double the sheet allowance, so 4b is taken off
                            ' instead of 2b.
                            MyChffrev = (MyW.S - (2 * MyW.Sheet.b * 2 + MyW.Beam.bf) * P3.GeneralInfo.ConvDX) / P3.GeneralInfo.ConvDX 'ft (space between channels)
                            MyChffrev = Math.Max(MyChffrev, 0) '################ WARNING FOR MyChffrev < 0

                            MySBis = x1 - (MyW.Beam.D / 2 - MyW.Sheet.h / 2) * SCL
                            MySB2bis = y1 - (MyW.Beam.bf * SCL + MyChffrev * SCL / 2)

                            SHYH = MySB2bis - MyW.Sheet.b * SCL
                            SBYH = MySBis
                            sin45 = -THETA * Math.PI / 180
                            Rotate_Coordinates(MySBis, MySB2bis, x1, y1, sin45)

                            Rotate_Coordinates(SBYH, SHYH, x1, y1, sin45)
                        End If


                        Call Draw_SheetPileSection(g, MyW.Sheet, SCL, MySBis, MySB2bis, True, colorB, Color.Empty, THETA)

                        Call Draw_SheetPileSection(g, MyW.Sheet, SCL, SBYH, SHYH, False, colorB, Color.Empty, THETA)

                    ElseIf MyW.Beam.Type = 1 Then 'HSheetpile
                        ' H-beam head: the beam depth D takes the place of the flange width bf in
                        ' the clear-space formula.
                        MyChffrev = (MyW.S - (2 * MyW.Sheet.b + MyW.Beam.D) * P3.GeneralInfo.ConvDX) / P3.GeneralInfo.ConvDX 'ft (space between channels)
                        MyChffrev = Math.Max(MyChffrev, 0) '################ WARNING FOR MyChffrev < 0

                        MySBis = x1 - MyW.Sheet.h * SCL / 2
                        MySB2bis = y1 - (MyW.Beam.D * SCL / 2 + MyChffrev * SCL / 2)

                        SHYH = MySB2bis - MyW.Sheet.b * SCL
                        SBYH = MySBis

                        sin45 = -THETA * Math.PI / 180
                        Rotate_Coordinates(MySBis, MySB2bis, x1, y1, sin45)

                        Rotate_Coordinates(SBYH, SHYH, x1, y1, sin45)

                        Call Draw_SheetPileSection(g, MyW.Sheet, SCL, MySBis, MySB2bis, False, colorB, Color.Empty, THETA)

                        Call Draw_SheetPileSection(g, MyW.Sheet, SCL, SBYH, SHYH, True, colorB, Color.Empty, THETA)

                    End If

                    If MyW.Beam.Type = 0 Then 'channel
                        If MyW.UseDoubleChannel = False Then
                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, Color.Empty, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)


                        Else
                            ' Double channel: two beam sections at ±bf/2 across the centre,
                            ' rotated with the same −θ already held in sin45.
                            Dim X, Y, XBH, YBH As Double

                            X = x1
                            Y = y1 - (MyW.Beam.bf / 2) * SCL
                            XBH = x1
                            YBH = y1 + (MyW.Beam.bf / 2) * SCL
                            Rotate_Coordinates(X, Y, x1, y1, sin45)

                            Rotate_Coordinates(XBH, YBH, x1, y1, sin45)

                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, X, Y, Color.Black, Color.Empty, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)

                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, XBH, YBH, Color.Black, Color.Empty, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)

                        End If

                    ElseIf MyW.Beam.Type = 1 Then 'HSheetpile
                        ' Class 46 draws the full concrete section behind the H beam, and the beam
                        ' outline is then drawn over it.
                        If MyW.WallTypeClassIndex <> 46 Then

                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, Color.Khaki, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)


                        Else
                            Dim MyDet4 As ConcreteDetailedSection = New ConcreteDetailedSection()
                            MyDet4.SetFromConcreteSection(MyW.Diaphragm(0), 0.0, True, False, True, 0, True, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
                            Dim mypath4 As GraphicsPath = New GraphicsPath()
                            MyDet4.DrawRotatedPlanFullAtPoint(g, x1, y1, SCLP, P3.GeneralInfo.ConvDX, (((Math.PI / 2) - ((THETA * Math.PI) / 180))), SCL, MyW.Diaphragm(0), P3.GeneralInfo)

                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, Color.Empty, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)

                        End If
                    End If


                Case 9 'box sheet pile
                    ' The box sheet draws itself with the section scale, the pile colour and the
                    ' excavation background.
                    MyW.MyBoxSheet.Draw(g, x1, y1, ColorP, FcolorIn, THETA, SCL)

                Case 10
                    ' Type 10 uses the same rectangle as type 5 but closes the figure explicitly
                    ' and outlines it. Class 48 is filled saddle brown and the others dark orange.
                    ReDim XL1(0 To 3)
                    ReDim YL1(0 To 3)
                    ReDim SXL1(0 To 3)
                    ReDim SYL1(0 To 3)

                    XL1(0) = -MyW.W * 0.5
                    XL1(1) = MyW.W * 0.5
                    XL1(2) = XL1(1)
                    XL1(3) = XL1(0)

                    YL1(0) = -MyW.S * 0.5
                    YL1(1) = YL1(0)
                    YL1(2) = MyW.S * 0.5
                    YL1(3) = YL1(2)

                    For i = 0 To 3
                        YL1(i) += -MyW.S * 0.5 'form
                    Next

                    If THETA <> 0 Then
                        sin45 = THETA * Math.PI / 180
                        Rotate_CoordinatesMult(XL1, YL1, 0, 0, sin45)
                    End If

                    SXL1(0) = x1 + XL1(0) * SCLP
                    SYL1(0) = y1 - YL1(0) * SCLP
                    For i = 1 To 3
                        SXL1(i) = x1 + XL1(i) * SCLP
                        SYL1(i) = y1 - YL1(i) * SCLP
                        mypath.AddLine(SXL1(i - 1), SYL1(i - 1), SXL1(i), SYL1(i))
                    Next i
                    mypath.CloseFigure()

                    If MyW.WallTypeClassIndex = 48 Then
                        g.FillPath(Brushes.SaddleBrown, mypath)

                    Else
                        g.FillPath(MySBg, mypath)
                    End If


                    g.DrawPath(MyP, mypath)
            End Select

        End Sub
        ''' <summary>
        ''' Hatched rectangle for one lagging board, in length units. The front face sits at Xc1,
        ''' the board extends T towards smaller x, and its length L is centred on Yc1. It is rotated
        ''' by THETA degrees about its own centre and then mapped to pixels with SCLP. Example: Xc1
        ''' = 10, T = 0.25, L = 6, Yc1 = 0 gives corners at x = 10 and 9.75, y = −3 and 3.
        ''' </summary>
        Public Shared Sub DrawPlan_TimberLagging(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef T As Double, ByRef Xc1 As Double, ByRef Yc1 As Double, ByRef L As Double, ByRef THETA As Double, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Fcolor As Color, ByRef SCLP As Double, ByRef BackCol As Color)

            Dim MySB As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Fcolor, BackCol)
            Dim MyP As New Pen(Color.Black)

            Dim mypath As New Drawing2D.GraphicsPath
            Dim XLT(0 To 3) As Integer
            Dim YLT(0 To 3) As Integer
            Dim i As Integer
            Dim XL1(0 To 3) As Double
            Dim YL1(0 To 3) As Double
            Dim sin45 As Double
            Dim XCC, YCC As Double

            XL1(0) = Xc1
            XL1(1) = XL1(0)
            XL1(2) = Xc1 - T
            XL1(3) = XL1(2)

            YL1(0) = Yc1 - L / 2
            YL1(3) = YL1(0)
            YL1(1) = Yc1 + L / 2
            YL1(2) = YL1(1)

            ' Rotation centre is the middle of the board, so rotating keeps it centred on its bay.
            XCC = Xc1 - T / 2
            YCC = Yc1
            '************* rotate vertices for theta
            If THETA <> 0 Then
                sin45 = THETA * Math.PI / 180
                Rotate_CoordinatesMult(XL1, YL1, XCC, YCC, sin45)
            End If
            '*********** scale to axes

            For i = 0 To 3

                XLT(i) = MyXo + (XL1(i) - MyG.Xmin) * SCLP
                YLT(i) = MyYo + (MyG.Ymax - YL1(i)) * SCLP


            Next
            ' Four segments trace the corners in order 0→1→2→3→0, giving a closed outline for fill
            ' and stroke.
            mypath.AddLine(XLT(0), YLT(0), XLT(1), YLT(1))
            mypath.AddLine(XLT(1), YLT(1), XLT(2), YLT(2))
            mypath.AddLine(XLT(2), YLT(2), XLT(3), YLT(3))
            mypath.AddLine(XLT(3), YLT(3), XLT(0), YLT(0))

            g.FillPath(MySB, mypath)
            g.DrawPath(MyP, mypath)

        End Sub
        ''' <summary>
        ''' With ArchAngle 0 this draws the same rectangle as timber lagging. Otherwise it builds a
        ''' 16-point arch: points 0–7 form the front arc and 8–15 the back arc, each a circular arc
        ''' of half-angle ArchAngle spanning the bay. The arch is rotated about (Xc1, Yc1).
        ''' </summary>
        Public Shared Sub DrawPlan_ConcreteLagging(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef T As Double, ByRef Xc1 As Double, ByRef Yc1 As Double, ByRef L As Double, ByRef THETA As Double, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Fcolor As Color, ByRef SCLP As Double, ByRef ArchAngle As Double)

            Dim MySB As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DottedDiamond, Fcolor, Color.LightGray)
            Dim MyP As New Pen(Color.Black)

            Dim mypath As New Drawing2D.GraphicsPath
            Dim XLT(), YLT() As Integer

            Dim i As Integer
            Dim XL1(), YL1() As Double
            Dim sin45 As Double
            Dim XCC, YCC As Double

            If ArchAngle = 0 Then


                ReDim XLT(0 To 3)
                ReDim YLT(0 To 3)
                ReDim XL1(0 To 3)
                ReDim YL1(0 To 3)

                XL1(0) = Xc1
                XL1(1) = XL1(0)
                XL1(2) = Xc1 - T
                XL1(3) = XL1(2)

                YL1(0) = Yc1 - L / 2
                YL1(3) = YL1(0)
                YL1(1) = Yc1 + L / 2
                YL1(2) = YL1(1)

                XCC = Xc1 - T / 2
                YCC = Yc1
                '************* rotate vertices for theta
                If THETA <> 0 Then
                    sin45 = THETA * Math.PI / 180
                    Rotate_CoordinatesMult(XL1, YL1, XCC, YCC, sin45)
                End If
                '*********** scale to axes

                For i = 0 To 3

                    XLT(i) = MyXo + (XL1(i) - MyG.Xmin) * SCLP
                    YLT(i) = MyYo + (MyG.Ymax - YL1(i)) * SCLP


                Next
                mypath.AddLine(XLT(0), YLT(0), XLT(1), YLT(1))
                mypath.AddLine(XLT(1), YLT(1), XLT(2), YLT(2))
                mypath.AddLine(XLT(2), YLT(2), XLT(3), YLT(3))
                mypath.AddLine(XLT(3), YLT(3), XLT(0), YLT(0))
                g.FillPath(MySB, mypath)
                g.DrawPath(MyP, mypath)

            Else
                ReDim XLT(0 To 15)
                ReDim YLT(0 To 15)
                ReDim XL1(0 To 15)
                ReDim YL1(0 To 15)

                Dim Xcl, Ycl, theta2r, dL, SIN_ang, Thetaq As Double
                SIN_ang = ArchAngle * Math.PI / 180
                XL1(0) = Xc1
                XL1(7) = XL1(0)
                ' The back-face end points sit T / cos(a) behind the front face.
                XL1(8) = Xc1 - T / Math.Cos(SIN_ang)
                XL1(15) = XL1(8)

                YL1(0) = Yc1 - L / 2
                YL1(7) = Yc1 + L / 2
                YL1(8) = YL1(7)
                YL1(15) = YL1(0)

                ' Radius of an arc whose chord L subtends twice the arch angle: L = 2·dL·sin(a).
                ' Example: a = 30° and L = 4 give dL = 4, with the centre 4·cos 30° ≈ 3.46 in
                ' front of Xc1.
                dL = 0.5 * L / Math.Sin(SIN_ang)

                Xcl = XL1(0) + dL * Math.Cos(SIN_ang)
                Ycl = Yc1

                ' Six interior points split the arc into seven equal angular steps between −a and
                ' +a.
                theta2r = 2 * SIN_ang / 7

                For i = 1 To 6
                    Thetaq = -SIN_ang + i * theta2r
                    XL1(i) = Xcl - dL * Math.Cos(Thetaq)
                    YL1(i) = Ycl + dL * Math.Sin(Thetaq)
                    ' The back arc uses radius dL + T with the opposite sine sign. Points 9–14
                    ' therefore run from the top end back towards the bottom, and the path walks
                    ' the outline in one direction.
                    XL1(i + 8) = Xcl - (dL + T) * Math.Cos(Thetaq)
                    YL1(i + 8) = Ycl - (dL + T) * Math.Sin(Thetaq)
                Next
                XCC = Xc1
                YCC = Yc1
                '************* rotate vertices for theta

                If THETA <> 0 Then
                    sin45 = THETA * Math.PI / 180
                    Rotate_CoordinatesMult(XL1, YL1, XCC, YCC, sin45)
                End If
                '*********** scale to axes

                For i = 0 To XL1.GetUpperBound(0)

                    XLT(i) = MyXo + (XL1(i) - MyG.Xmin) * SCLP
                    YLT(i) = MyYo + (MyG.Ymax - YL1(i)) * SCLP

                Next

                For i = 1 To XL1.GetUpperBound(0)
                    mypath.AddLine(XLT(i - 1), YLT(i - 1), XLT(i), YLT(i))
                Next
                ' Closing segment from point 15 back to point 0.
                mypath.AddLine(XLT(XL1.GetUpperBound(0)), YLT(XL1.GetUpperBound(0)), XLT(0), YLT(0))

                g.FillPath(MySB, mypath)
                g.DrawPath(MyP, mypath)


            End If

        End Sub
        ''' <summary>
        ''' Rectangle of the first user beam's thickness t by S, centred on (Xo, Yo) in pixels and
        ''' rotated by THETA about that centre. It is scaled by the SCL argument, which callers pass
        ''' as pixels per length unit, and filled with Fcolor. Unlike the other shapes, local y is
        ''' added rather than subtracted when mapping to pixels.
        ''' </summary>
        Public Shared Sub Draw_CustomSection(ByRef g As Graphics, ByRef S As Wall, ByRef THETA As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef Fcolor As Color, ByRef MyI As ProjectInformation)

            Dim SCLW As Double
            Dim X1(0 To 3) As Integer
            Dim Y1(0 To 3) As Integer
            Dim A1, B1, W, H As Integer
            Dim i As Integer
            Dim MySolidBrush As New SolidBrush(Fcolor)
            Dim MyP As New Pen(Color.Black)
            Dim mypath As New Drawing2D.GraphicsPath
            Dim SCLX As Double = 12
            If MyI.UnitSystem >= 2 Then SCLX = MyI.ConvLD

            SCLW = SCL / SCLX

            Dim sin45, XC1, YC1 As Double

            Dim XL1(0 To 3) As Double
            Dim YL1(0 To 3) As Double
            '#########################################################################

            XL1(0) = -0.5 * S.UserBeams(0).t
            XL1(1) = 0.5 * S.UserBeams(0).t
            XL1(2) = XL1(1)
            XL1(3) = XL1(0)

            YL1(0) = -0.5 * S.S
            YL1(1) = YL1(0)
            YL1(2) = 0.5 * S.S
            YL1(3) = YL1(2)

            If THETA <> 0 Then
                sin45 = THETA * Math.PI / 180
                YC1 = 0
                XC1 = 0
                Rotate_CoordinatesMult(XL1, YL1, YC1, XC1, sin45)

            End If

            ' The first vertex starts the chain; each later segment runs from the previous vertex,
            ' and a final segment returns to vertex 0.
            i = 0
            X1(i) = Xo + XL1(i) * SCL
            Y1(i) = Yo + YL1(i) * SCL

            W = S.W * SCL
            H = S.S * SCL

            A1 = X1(i)
            B1 = Y1(i)
            For i = 1 To 3
                X1(i) = Xo + XL1(i) * SCL
                Y1(i) = Yo + YL1(i) * SCL
                mypath.AddLine(A1, B1, X1(i), Y1(i))
                A1 = X1(i)
                B1 = Y1(i)
            Next

            mypath.AddLine(A1, B1, X1(0), Y1(0))
            g.FillPath(MySolidBrush, mypath)
            g.DrawPath(MyP, mypath)


        End Sub
        ''' <summary>
        ''' Draws a surface strip load as a band parallel to the wall line across the whole window.
        ''' The band edges are the strip's start and end x, S.x(0) and S.x(1), placed on the section
        ''' line by rotating about wall 0 by THETArad. They are then extended along the wall
        ''' direction, where x changes by −tan(AngleFromY) per unit y. Loads inactive in stage MyN
        ''' are greyed out.
        ''' </summary>
        Public Shared Sub DrawPlan_StripSurcharge(ByRef g As Graphics, ByRef S As Surcharge, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double, ByRef MyI As ProjectInformation, ByRef DS As DesignSection)

            Dim MySB As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.OrangeRed, Color.Khaki)
            Dim MyP As New Pen(Color.Red)
            Dim i As Integer

            Dim XL1(0 To 3) As Double
            Dim YL1(0 To 3) As Double
            Dim X(0 To 3) As Integer
            Dim Y(0 To 3) As Integer
            Dim mytext As String

            ' The font and brushes are created on every call.
            Dim MyF As New Font("Verdana", 10, FontStyle.Bold)

            Dim MyB As New SolidBrush(Color.Black)

            ' Inactive loads get a grey hatch and outline. The text brush is set twice and ends
            ' BlanchedAlmond.
            If S.IsActive(MyN) = False Then
                MySB = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.LightGray, Color.Khaki)
                MyB.Color = Color.Black
                MyP.Color = Color.LightGray
                MyB.Color = Color.BlanchedAlmond
            End If

            Dim MyM As Double = Math.Tan(DS.AngleFromY * Math.PI / 180)


            Dim ILX As Double = S.x(0)
            Dim IRX As Double = S.x(1)
            Dim ILY As Double = DS.Staging(0).MyWall.Y
            Dim IRY As Double = DS.Staging(0).MyWall.Y

            ' Both edge points start on wall 0's Y at the strip's x and are turned about wall 0
            ' onto the rotated section line.
            Rotate_Coordinates(ILX, ILY, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, THETArad)
            Rotate_Coordinates(IRX, IRY, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, THETArad)

            ' Near 90° (|cos| below 0.1) the band is almost horizontal, so it is bounded by the
            ' left and right edges and y is solved from x. Otherwise it is bounded by the bottom
            ' and top edges and x is solved from y. Example with no rotation: MyM = 0, so the band
            ' is the vertical strip x0..x1 over Ymin..Ymax.
            If Math.Abs(Math.Cos(THETArad)) < 0.1 Then
                XL1(0) = MyG.Xmin
                XL1(1) = MyG.Xmax
                XL1(2) = MyG.Xmax
                XL1(3) = MyG.Xmin

                YL1(0) = ILY - (MyG.Xmin - ILX) / MyM
                YL1(1) = ILY - (MyG.Xmax - ILX) / MyM
                YL1(2) = IRY - (MyG.Xmax - IRX) / MyM
                YL1(3) = IRY - (MyG.Xmin - IRX) / MyM
            Else
                XL1(0) = ILX - (MyG.Ymin - ILY) * MyM
                XL1(1) = IRX - (MyG.Ymin - IRY) * MyM
                XL1(2) = IRX - (MyG.Ymax - IRY) * MyM
                XL1(3) = ILX - (MyG.Ymax - ILY) * MyM

                YL1(0) = MyG.Ymin
                YL1(1) = MyG.Ymin
                YL1(2) = MyG.Ymax
                YL1(3) = MyG.Ymax
            End If


            ' A band lying wholly left or right of the window, judged at its bottom edge, is not
            ' drawn.
            If XL1(0) <= MyG.Xmin And XL1(1) <= MyG.Xmin Then Exit Sub
            If XL1(0) >= MyG.Xmax And XL1(1) >= MyG.Xmax Then Exit Sub


            Dim myPath As New Drawing2D.GraphicsPath


            For i = 0 To 3
                X(i) = MyXo + (XL1(i) - MyG.Xmin) * MyG.ScaleX
                Y(i) = MyYo + (MyG.Ymax - YL1(i)) * MyG.ScaleY

            Next
            myPath.AddLine(X(0), Y(0), X(1), Y(1))
            myPath.AddLine(X(1), Y(1), X(2), Y(2))
            myPath.AddLine(X(2), Y(2), X(3), Y(3))
            myPath.AddLine(X(3), Y(3), X(0), Y(0))
            g.FillPath(MySB, myPath)
            g.DrawPath(MyP, myPath)
            ' "Surcharge" is centred 15 px below the top edge, and the start and end intensities
            ' Qz for stage MyN sit near the top corners.
            mytext = "Surcharge"
            i = 0.5 * (X(2) + X(3)) - 40
            g.DrawString(mytext, MyF, MyB, i, Y(2) + 15)
            mytext = Math.Round(S.Qz(0, MyN), 2) & " " & MyI.UnitS
            g.DrawString(mytext, MyF, MyB, X(3) - 20, Y(3) + 40)

            mytext = Math.Round(S.Qz(1, MyN), 2) & " " & MyI.UnitS
            g.DrawString(mytext, MyF, MyB, X(2) - 20, Y(2) + 40)

        End Sub
        ''' <summary>
        ''' Builds the same band as the strip surcharge, but for a line load at S.X, only 0.1 length
        ''' units wide (±0.05) so it shows as a thin band. It is labelled with Pz for stage MyN in
        ''' force per length. There is no window test, so a load outside the window still produces a
        ''' path.
        ''' </summary>
        Public Shared Sub DrawPlan_LineLoad(ByRef g As Graphics, ByRef S As LineLoad, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double, ByRef MyI As ProjectInformation, ByRef DS As DesignSection)

            Dim MySB As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.OrangeRed, Color.Khaki)
            Dim MyP As New Pen(Color.Red)
            Dim i As Integer

            Dim XL1(0 To 3) As Double
            Dim YL1(0 To 3) As Double
            Dim X(0 To 3) As Integer
            Dim Y(0 To 3) As Integer
            Dim mytext As String

            Dim MyF As New Font("Verdana", 10, FontStyle.Bold)

            Dim MyB As New SolidBrush(Color.Black)

            If S.IsActive(MyN) = False Then
                MySB = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.LightGray, Color.Khaki)
                MyB.Color = Color.Black
                MyP.Color = Color.LightGray
                MyB.Color = Color.BlanchedAlmond
            End If

            Dim MyM As Double = Math.Tan(DS.AngleFromY * Math.PI / 180)


            Dim ILX As Double = S.X - 0.05
            Dim IRX As Double = S.X + 0.05
            Dim ILY As Double = DS.Staging(0).MyWall.Y
            Dim IRY As Double = DS.Staging(0).MyWall.Y

            Rotate_Coordinates(ILX, ILY, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, THETArad)
            Rotate_Coordinates(IRX, IRY, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, THETArad)

            ' Same orientation choice as the strip surcharge: x edges and y solved near 90°, y
            ' edges and x solved otherwise.
            If Math.Abs(Math.Cos(THETArad)) < 0.1 Then
                XL1(0) = MyG.Xmin
                XL1(1) = MyG.Xmax
                XL1(2) = MyG.Xmax
                XL1(3) = MyG.Xmin

                YL1(0) = ILY - (MyG.Xmin - ILX) / MyM
                YL1(1) = ILY - (MyG.Xmax - ILX) / MyM
                YL1(2) = IRY - (MyG.Xmax - IRX) / MyM
                YL1(3) = IRY - (MyG.Xmin - IRX) / MyM
            Else
                XL1(0) = ILX - (MyG.Ymin - ILY) * MyM
                XL1(1) = IRX - (MyG.Ymin - IRY) * MyM
                XL1(2) = IRX - (MyG.Ymax - IRY) * MyM
                XL1(3) = ILX - (MyG.Ymax - ILY) * MyM

                YL1(0) = MyG.Ymin
                YL1(1) = MyG.Ymin
                YL1(2) = MyG.Ymax
                YL1(3) = MyG.Ymax
            End If


            Dim myPath As New Drawing2D.GraphicsPath


            For i = 0 To 3
                X(i) = MyXo + (XL1(i) - MyG.Xmin) * MyG.ScaleX
                Y(i) = MyYo + (MyG.Ymax - YL1(i)) * MyG.ScaleY

            Next
            myPath.AddLine(X(0), Y(0), X(1), Y(1))
            myPath.AddLine(X(1), Y(1), X(2), Y(2))
            myPath.AddLine(X(2), Y(2), X(3), Y(3))
            myPath.AddLine(X(3), Y(3), X(0), Y(0))
            g.FillPath(MySB, myPath)
            g.DrawPath(MyP, myPath)
            mytext = "Line Load"
            i = 0.5 * (X(2) + X(3)) - 40
            g.DrawString(mytext, MyF, MyB, i, Y(2) + 15)
            ' The value is written in force per length (UnitF / UnitL) just above the band's lower
            ' right corner.
            mytext = Math.Round(S.Pz(MyN), 2) & " " & MyI.UnitF & "/" & MyI.UnitL
            g.DrawString(mytext, MyF, MyB, X(1) - 20, Y(0) - 20)

        End Sub


    End Class


End Module
End Namespace
