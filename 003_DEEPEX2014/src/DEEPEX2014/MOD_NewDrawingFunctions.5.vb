' Draws the stage sprites for spring supports and surcharges onto a Graphics surface and fills
' each one's DetectionPath with an outline polygon, a handle point and the element's model
' coordinates. The surcharge entry point DrawSurcharge_Sprite sends surface surcharges to
' DrawSurfaceSurcharge_Sprite and all others to DrawSurchargeGeneral_Sprite. Each sprite routine
' builds pixel points, draws them with a pen styled by IsActive(MyStage), and then fills
' DP.X/DP.Y. Generate_DetectionPathDrawCoordinates runs only after that, so it sees the finished
' polygon. DrawSurcharge_AtXYpixels instead draws a free surcharge at a given pixel origin and
' does not touch any detection path.
Imports DevExpress.XtraPrinting.BarCode
Imports System.Numerics
Imports DEEPEX2014.MOD_DrawDeepEX2D

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions


    ''' <summary>
    ''' Draws the spring in fixed sprite pixels and ignores the graph scale. Only MySP.Angle and the
    ''' stage flags change the picture.
    ''' </summary>
    Public Sub DrawSpringSupport_SPRITE(ByRef g As System.Drawing.Graphics, ByRef MySP As Support, ByVal MyStage As Integer, ByRef MyG As GraphSetting,
                                   ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer)


        Dim i As Integer
        Dim MyX As Integer
        Dim MyY As Integer

        ' IW is the diameter of the anchor circle and also a margin. Wd is the horizontal step of
        ' the zigzag and half its vertical swing. Ht is used only to place the anchor.
        Dim IW As Integer = 8
        Dim Ht As Integer = 18
        Dim Wd As Integer = 4

        Dim PathPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.DimGray)
        Dim MyBrush As New SolidBrush(Color.Red)

        Dim Zoom As Double = MyG.ScaleX
        Dim ZoomY As Double = MyG.ScaleY


        DP.ActualX = MySP.X
        DP.ActualY = MySP.Z


        PathPen.Width = 1
        ' Anchor = (9+4+8, 2+4+8) = (21,14). It is also the drag handle, the zigzag start and the
        ' circle centre.
        MyX = Ht / 2 + IW / 2 + IW
        MyY = Wd / 2 + IW / 2 + IW

        DP.Handle.X = MyX
        DP.Handle.Y = MyY

        PathPen.Color = Color.DarkBlue
        ' An inactive support is drawn gray and dashed. The dash is reset to solid before the
        ' circle is drawn, so only the zigzag is dashed.
        If Not MySP.IsActive(MyStage) Then
            PathPen.Color = Color.DimGray
            MyBrush.Color = Color.DimGray
            PathPen.DashStyle = Drawing2D.DashStyle.Dash
        End If

        Dim rec As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        Dim XX(6) As Double
        Dim YY(6) As Double
        Dim MyText As String
        Dim MyTextX, MyTextY As Single
        Dim x1, y1 As Integer
        Dim x2, y2 As Integer
        Dim theta As Double

        ' Before rotation the zigzag runs (21,14), (25,18), (29,10), (33,18), (37,10), (41,18) and
        ' ends with a vertical tick up to (41,10).
        XX(0) = MyX : YY(0) = MyY
        XX(1) = XX(0) + Wd : YY(1) = YY(0) + Wd
        i = 2 : XX(i) = XX(i - 1) + Wd : YY(i) = YY(i - 1) - Wd * 2
        i = 3 : XX(i) = XX(i - 1) + Wd : YY(i) = YY(i - 1) + Wd * 2
        i = 4 : XX(i) = XX(i - 1) + Wd : YY(i) = YY(i - 1) - Wd * 2
        i = 5 : XX(i) = XX(i - 1) + Wd : YY(i) = YY(i - 1) + Wd * 2
        i = 6 : XX(i) = XX(i - 1) : YY(i) = YY(i - 1) - Wd * 2


        '------------------------
        'Rotation
        '------------------------
        theta = Math.PI - MySP.Angle * Math.PI / 180
        ' theta = π − Angle·π/180. An Angle of 180 gives theta 0, so the points stay unrotated;
        ' Angle 0 gives π. The angle and the first zigzag point are passed to
        ' Rotate_CoordinatesMult.
        If Not (theta = 0) Then Rotate_CoordinatesMult(XX, YY, XX(0), YY(0), theta)


        ' Six segments join the seven points into one open path, which is stroked once.
        For i = 0 To 5
            x1 = XX(i) : x2 = XX(i + 1)
            y1 = YY(i) : y2 = YY(i + 1)

            rec.AddLine(x1, y1, x2, y2)
        Next i

        g.DrawPath(PathPen, rec)

        ' The detection quad spans the anchor end (offset by ±Wd across the spring and IW/2 behind
        ' it) and the last two zigzag points. With theta 0 it is (17,10), (41,10), (41,18),
        ' (17,18).
        ReDim DP.X(3)
        ReDim DP.Y(3)

        'coordinates for detection path
        DP.X(0) = MyX + Wd * Math.Sin(theta) - IW / 2 * Math.Cos(theta)
        DP.Y(0) = MyY - Wd * Math.Cos(theta) - IW / 2 * Math.Sin(theta)

        DP.X(1) = XX(6)
        DP.Y(1) = YY(6)

        DP.X(2) = XX(5)
        DP.Y(2) = YY(5)

        DP.X(3) = MyX - Wd * Math.Sin(theta) - IW / 2 * Math.Cos(theta)
        DP.Y(3) = MyY + Wd * Math.Cos(theta) - IW / 2 * Math.Sin(theta)

        ' FillEllipse takes a top-left corner, so IW/2 is subtracted to centre the 8-pixel circle
        ' on (21,14).
        MyX = MyX - IW / 2
        MyY = MyY - IW / 2

        MyBrush.Color = Color.White
        PathPen.DashStyle = Drawing2D.DashStyle.Solid

        If Not MySP.IsActive(MyStage) Then
            PathPen.Color = Color.DimGray
            MyBrush.Color = Color.DimGray
        End If

        g.FillEllipse(MyBrush, MyX, MyY, IW, IW)
        g.DrawEllipse(PathPen, MyX, MyY, IW, IW)


        ' The label shows the stage prestress divided by MySP.S, rounded to 2 decimals, with
        ' force/length units. MyTextX and MyTextY are never assigned, so they stay 0.
        If MySP.IsPrestressed(MyStage) Then
            Dim F As Font

            F = New Font("Arial", 12, FontStyle.Bold)
            MyText = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S, 2) & MyI.UnitF & "/" & MyI.UnitL

            MyBrush.Color = Color.Black
            g.DrawString(MyText, F, MyBrush, MyTextX, MyTextY)
            F.Dispose()

        End If

        rec.Dispose()
        PathPen.Dispose()
        MyBrush.Dispose()

        ' This must come after DP.X/DP.Y are filled, because it works from the finished quad and
        ' the sprite's start pixel.
        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)

    End Sub


    ''' <summary>
    ''' Draws a 1 side arrow of requested length with text below and directing toward
    ''' the xy coordinates given
    ''' </summary>
    Public Sub DrawSurcharge_AtXYpixels(ByRef g As System.Drawing.Graphics, ByVal MySU As Surcharge, ByVal MyStage As Integer, ByRef MyG As GraphSetting,
                                   ByRef MyI As ProjectInformation, ByVal SCLLoad As Double, ByRef MyX As Integer, ByRef MyY As Integer,
                                        ByRef MyFont As Font)

        Dim x1, y1 As Integer
        Dim x2, y2 As Integer
        Dim NS As Integer = 8
        Dim M1 As Double = SCLLoad
        Dim FontSize As Integer = 8
        Dim PathPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.DimGray)
        Dim MyBrush As New SolidBrush(Color.Red)
        Dim Zoom As Double = MyG.ScaleX
        Dim ZoomY As Double = MyG.ScaleY
        Dim SmartAdjust As Integer = 0

        PathPen.Width = 1
        x1 = 0
        y1 = 0

        'Calculate initial X and Y pixel location and final X and Y pixel location
        'of line...putting the Surcharge options into easier to use proper sign syntex

        PathPen.Color = Color.Red
        If Not MySU.IsActive(MyStage) Then
            PathPen.Color = Color.DimGray
            MyBrush.Color = Color.DimGray
        End If

        ' Only a free surcharge is drawn here. For a surface or wall surcharge just the pens are
        ' disposed.
        If Not MySU.IsSurface And Not MySU.IsOnWall Then

            Dim X(1) As Double
            Dim Y(1) As Double
            Dim Qx(1) As Double

            Dim Qy(1) As Double

            ' Point 0 is the local origin and point 1 is the offset of the second end in model
            ' units. Both are scaled onto MyX/MyY. Y is added without a sign flip.
            X(0) = 0 : Y(0) = 0
            Qx(0) = MySU.Qx(0, MyStage) : Qy(0) = MySU.Qz(0, MyStage)

            X(1) = MySU.x(1) - MySU.x(0) : Y(1) = MySU.z(1, MyStage) - MySU.z(0, MyStage)
            Qy(1) = MySU.Qz(1, MyStage) : Qx(1) = MySU.Qx(1, MyStage)

            Dim i As Integer
            Dim Ang As Double
            Dim LoadMagnitude As Double
            Dim xf, yf As Integer
            Dim xo, yo As Integer

            ' New X and Y Coordinates for Surcharge Leader
            x2 = MyX + X(0) * Zoom
            y2 = MyY + Y(0) * ZoomY

            'Keep in memory line endpoint
            xo = x2
            ' The previous base (xo,yo) and the previous tail (x2,y2) both start at base 0. So on
            ' the first pass the tail line runs tail0→base0 and the base line has zero length.
            yo = y2


            If MySU.IsActive(MyStage) Then
                PathPen.Color = Color.Red : PathPen.Width = 2
                PathPen.DashStyle = Drawing2D.DashStyle.Solid
            Else
                PathPen.Color = Color.DimGray : PathPen.Width = 1
                PathPen.DashStyle = Drawing2D.DashStyle.Dash
            End If

            For i = 0 To 1


                ' Assigning a Double to an Integer rounds to nearest (ties to even), so pixel
                ' positions can shift by half a pixel.
                x1 = MyX + (X(i) * Zoom) : y1 = MyY + (Y(i) * ZoomY)
                ' The tail sits against the load direction. With MyX=100, MyY=50, Qx=0, Qy=10 and
                ' M1=2, the base is (100,50) and the tail is (100,30).
                xf = x1 - Qx(i) * M1 : yf = y1 - Qy(i) * M1

                ' Ang is measured from the vertical load axis. Qx=0 gives Ang 0 and a leader angle
                ' of π/2. The label is the load's resultant, rounded to 3 decimals.
                Ang = Math.Atan((Qx(i) / Qy(i)))
                LoadMagnitude = Math.Round((Qx(i) ^ 2 + Qy(i) ^ 2) ^ 0.5, 3)

                DrawLeader(g, x1, y1, LoadMagnitude * M1, Math.PI / 2 - Ang, FontSize, 0, LoadMagnitude, PathPen, MyFont)

                ' Each pass after the first links this tail to the previous tail and this base to
                ' the previous base. This closes the load diagram between the two ends.
                g.DrawLine(PathPen, xf, yf, x2, y2)
                g.DrawLine(PathPen, x1, y1, xo, yo)

                x2 = xf : y2 = yf
                xo = x1 : yo = y1
            Next i
        End If

        PathPen.Dispose()
        MyBrush.Dispose()

    End Sub

    Public Sub DrawSurcharge_Sprite(ByRef g As System.Drawing.Graphics, ByVal MySU As Surcharge, ByRef ST As List(Of Stage), ByVal MyStage As Integer, ByRef MyG As GraphSetting,
                               ByRef MyI As ProjectInformation, ByVal SCLload As Double, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer,
                               ByRef DP As DetectionPath)

        ' Any exception from either routine is caught and discarded, so a failed sprite stays
        ' partly drawn and nothing is reported.
        Try

            If MySU.IsSurface Then
                DrawSurfaceSurcharge_Sprite(g, MySU, ST, MyStage, MyG, MyI, SCLload, StartPixelX, StartPixelY, DP, MyFontMedium)
            Else
                DrawSurchargeGeneral_Sprite(g, MySU, ST, MyStage, MyG, MyI, SCLload, StartPixelX, StartPixelY, DP)
            End If

        Catch ex As Exception

        End Try


    End Sub

    Public Sub DrawSurfaceSurcharge_Sprite(ByRef g As System.Drawing.Graphics, ByVal MySU As Surcharge, ByRef ST As List(Of Stage), ByVal MyStage As Integer, ByRef MyG As GraphSetting,
                                    ByRef MyI As ProjectInformation, ByVal SCLload As Double,
                                    ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef DP As DetectionPath, ByRef MyFont As Font)

        Dim x1, y1 As Integer
        Dim x2, y2 As Integer
        Dim XO, YO As Integer
        Dim XE, YE As Integer
        Dim NS As Integer = 8
        Dim M1 As Double = SCLload
        Dim FontSize As Integer = 8
        Dim PathPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.DimGray)
        Dim MyBrush As New SolidBrush(Color.Red)
        Dim Zoom As Double = MyG.ScaleX
        Dim ZoomY As Double = MyG.ScaleY
        Dim DrawPtQty As Integer = 1
        Dim MinDrawingX As Double = MyG.Xmin
        ' OriginX/OriginY are the pixel margin. After normalisation the smallest x and y of the
        ' sprite land at 25.
        Dim OriginX As Integer = 25
        Dim OriginY As Integer = 25
        Dim YSign As Integer = -1
        Dim MaxDrawingY As Double = MyG.Ymax
        Dim Dx, Dy As Double
        Dim i As Integer


        Dim PtQty As Integer = 0
        Dim SlopeAngX As Double
        Dim ArrowLength As Double
        Dim SmartAdjust As Integer

        PathPen.Width = 1

        x1 = OriginX + (MySU.x(0) - MinDrawingX) * DrawPtQty * Zoom
        y1 = OriginY + (MySU.z(0, 0) - MaxDrawingY) * YSign * ZoomY

        Dim X(), Y(), Qx(), Qy() As Double

        PathPen.Color = Color.Red
        If Not MySU.IsActive(MyStage) Then
            PathPen.Color = Color.DimGray
            MyBrush.Color = Color.DimGray
        End If

        ' Point 0 is always the surcharge start. Vertices of the stage surface are appended next,
        ' and the end point comes last.
        ReDim Preserve X(0)
        ReDim Preserve Y(0)
        ReDim Preserve Qx(0)
        ReDim Preserve Qy(0)

        If MySU.IsSurface Then
            X(0) = MySU.x(0)
            Y(0) = MySU.z(0, MyStage)
            Qx(0) = MySU.Qx(0, MyStage)
            Qy(0) = MySU.Qz(0, MyStage)
            Dim Dz, Dx2 As Double


            ' The side chosen picks SurfaceL or SurfaceR of the current stage. The vertices are
            ' walked from index 0 to upper bound − 1.
            If MySU.IsAtLeft Then

                'find stage surface
                SmartAdjust = ST(MyStage).SurfaceL.GetUpperBound(0)

                ' Load gradients per unit x. If the division throws, the slope falls back to 0, so
                ' every vertex keeps the start load.
                Try
                    Dz = (MySU.Qz(1, MyStage) - MySU.Qz(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                Catch ex As Exception
                    Dz = 0
                End Try

                Try
                    Dx2 = (MySU.Qx(1, MyStage) - MySU.Qx(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                Catch ex As Exception
                    Dx2 = 0
                End Try

                For i = 0 To SmartAdjust - 1


                    Dx = ST(MyStage).SurfaceL(i).X
                    Dy = ST(MyStage).SurfaceL(i).Y


                    ' The range test is inclusive. A vertex exactly at x(0) or x(1) is added as
                    ' well, so it duplicates an end point.
                    If Dx >= MySU.x(0) And Dx <= MySU.x(1) Then

                        PtQty = PtQty + 1

                        ReDim Preserve X(PtQty)
                        ReDim Preserve Y(PtQty)
                        ReDim Preserve Qx(PtQty)
                        ReDim Preserve Qy(PtQty)

                        X(PtQty) = Dx
                        Y(PtQty) = Dy

                        ' Linear interpolation of the load. With x(0)=2, x(1)=6, Qz 10→30 the
                        ' slope Dz is 5, so a vertex at Dx=4 gets Qy = 10 + 5·2 = 20.
                        Qy(PtQty) = MySU.Qz(0, MyStage) + Dz * (Dx - MySU.x(0))
                        Qx(PtQty) = MySU.Qx(0, MyStage) + Dx2 * (Dx - MySU.x(0))
                    End If
                Next i
            Else
                SmartAdjust = ST(MyStage).SurfaceR.GetUpperBound(0)

                Try
                    Dz = (MySU.Qz(1, MyStage) - MySU.Qz(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                Catch ex As Exception
                    Dz = 0
                End Try
                Try
                    Dx2 = (MySU.Qx(1, MyStage) - MySU.Qx(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                Catch ex As Exception
                    Dx2 = 0
                End Try

                For i = 0 To SmartAdjust - 1


                    Dx = ST(MyStage).SurfaceR(i).X
                    Dy = ST(MyStage).SurfaceR(i).Y


                    If Dx >= MySU.x(0) And Dx <= MySU.x(1) Then

                        PtQty = PtQty + 1

                        ReDim Preserve X(PtQty)
                        ReDim Preserve Y(PtQty)
                        ReDim Preserve Qx(PtQty)
                        ReDim Preserve Qy(PtQty)

                        X(PtQty) = Dx
                        Y(PtQty) = Dy

                        Qy(PtQty) = MySU.Qz(0, MyStage) + Dz * (Dx - MySU.x(0))
                        Qx(PtQty) = MySU.Qx(0, MyStage) + Dx2 * (Dx - MySU.x(0))
                    End If
                Next i

            End If

            ' Appending the end point leaves PtQty as the last index, so there are PtQty+1 points
            ' in all.
            PtQty = PtQty + 1

            ReDim Preserve X(PtQty)
            ReDim Preserve Y(PtQty)
            ReDim Preserve Qx(PtQty)
            ReDim Preserve Qy(PtQty)

            X(PtQty) = MySU.x(1)
            Y(PtQty) = MySU.z(1, MyStage)
            Qy(PtQty) = MySU.Qz(1, MyStage)
            Qx(PtQty) = MySU.Qx(1, MyStage)

            '=================================================
            'dimension for the detection path
            '================================================
            Dim LowestData1_X As Integer()
            Dim LowestData1_Y As Integer()
            Dim LowestData2_X As Integer()
            Dim LowestData2_Y As Integer()

            ReDim LowestData1_X(PtQty)
            ReDim LowestData1_Y(PtQty)
            ReDim LowestData2_X(PtQty)
            ReDim LowestData2_Y(PtQty)

            '=================================================


            Dim MaxY_Surface As Integer
            Dim MinY_Surface As Integer
            Dim MaxY_Arrowhead As Integer
            Dim MinY_Arrowhead As Integer

            Dim MaxX_Surface As Integer
            Dim MinX_Surface As Integer
            Dim MaxX_Arrowhead As Integer
            Dim MinX_Arrowhead As Integer

            ' Bases map model to pixels with y flipped: with X=5, Xmin=0, Zoom=10 the x is
            ' 25+50=75; with Y=3, Ymax=10, ZoomY=10 the y is 25+70=95. Tails subtract the
            ' load·SCLload, so Qy=10 and SCLload=2 give tail y=75.
            For i = 0 To PtQty

                LowestData1_X(i) = OriginX + (X(i) - MinDrawingX) * Zoom
                LowestData1_Y(i) = OriginY + (MaxDrawingY - Y(i)) * ZoomY

                LowestData2_X(i) = LowestData1_X(i) - (Qx(i) * SCLload)
                LowestData2_Y(i) = LowestData1_Y(i) - (Qy(i) * SCLload)


            Next i


            FindMaxMinOfArray(LowestData1_X, MaxX_Surface, MinX_Surface)
            FindMaxMinOfArray(LowestData2_X, MaxX_Arrowhead, MinX_Arrowhead)

            ' The extents of the bases and the tails are merged. Later only the minima are used,
            ' to shift the whole sprite.
            MaxX_Surface = Math.Max(MaxX_Surface, MaxX_Arrowhead)
            MinX_Surface = Math.Min(MinX_Surface, MinX_Arrowhead)


            FindMaxMinOfArray(LowestData1_Y, MaxY_Surface, MinY_Surface)
            FindMaxMinOfArray(LowestData2_Y, MaxY_Arrowhead, MinY_Arrowhead)

            MaxY_Surface = Math.Max(MaxY_Surface, MaxY_Arrowhead)
            MinY_Surface = Math.Min(MinY_Surface, MinY_Arrowhead)
            ''===========================================
            '' drawing stage details path 
            ''===========================================
            ReDim DP.X(PtQty * 2 + 1)
            ' The polygon has 2·PtQty+2 vertices: all bases, then all tails.
            ReDim DP.Y(PtQty * 2 + 1)

            For i = 0 To PtQty

                ' Each point moves by −Min+Origin. A minimum x of 60 sends a base at 75 to
                ' 75−60+25=40, so the sprite starts at the margin wherever the surcharge lies in
                ' the model.
                LowestData1_X(i) += -MinX_Surface + OriginX
                LowestData1_Y(i) += -MinY_Surface + OriginY


                LowestData2_X(i) += -MinX_Surface + OriginX
                LowestData2_Y(i) += -MinY_Surface + OriginY

                ''------------------------------------
                ''Getting Detection Path
                ''------------------------------------
                DP.X(i) = LowestData1_X(i)
                DP.Y(i) = LowestData1_Y(i)

            Next i

            ' Tails are stored in reverse from index PtQty+1, so the polygon goes along the bases
            ' and back along the tails. With PtQty=2, tails 2, 1, 0 land at indexes 3, 4, 5.
            For i = PtQty To 0 Step -1

                ''------------------------------------
                'Getting Detection Path
                ''------------------------------------
                DP.X(PtQty + PtQty + 1 - i) = LowestData2_X(i)
                DP.Y(PtQty + PtQty + 1 - i) = LowestData2_Y(i)

            Next i

            '----------------------------------------------------------
            ''Drawing the surface lines and the arrows
            ''---------------------------------------------------------

            i = 0


            ' As in DrawSurcharge_AtXYpixels, both trackers start at base 0. The first pass draws
            ' tail0→base0 and a zero-length base line.
            XO = LowestData1_X(i)
            YO = LowestData1_Y(i)

            XE = XO
            YE = YO

            If MySU.IsActive(MyStage) Then
                PathPen.Color = Color.Red : PathPen.Width = 2
                PathPen.DashStyle = Drawing2D.DashStyle.Solid
            Else
                PathPen.Color = Color.DimGray : PathPen.Width = 1
                PathPen.DashStyle = Drawing2D.DashStyle.Dash
            End If


            For i = 0 To PtQty

                x1 = LowestData1_X(i)
                y1 = LowestData1_Y(i)
                x2 = LowestData2_X(i)
                y2 = LowestData2_Y(i)


                ' Guards Qy=0. A positive Qx gives π/2, and a zero or negative Qx gives −π/2, so a
                ' load with both parts 0 gets −π/2 and a zero-length arrow.
                If Qy(i) <> 0 Then SlopeAngX = Math.Atan(Qx(i) / Qy(i)) Else SlopeAngX = If(Qx(i) > 0, Math.PI / 2, -Math.PI / 2)
                ArrowLength = Math.Round((Qx(i) ^ 2 + Qy(i) ^ 2) ^ 0.5, 3)
                DrawLeader(g, x1, y1, ArrowLength * M1, Math.PI / 2 - SlopeAngX, FontSize, 0, ArrowLength, PathPen, MyFont)

                ' Joins this tail to the previous tail and this base to the previous base. This
                ' outlines the load diagram along the surface.
                g.DrawLine(PathPen, x2, y2, XO, YO)
                g.DrawLine(PathPen, x1, y1, XE, YE)

                XO = x2 : YO = y2
                XE = x1 : YE = y1
            Next


            '----------------------------------------------------
            'determining the handle for moving the surcharge
            '----------------------------------------------------
            DP.Handle.X = LowestData1_X(0)
            ' The drag handle is the shifted pixel of the first base, while ActualX/ActualY keep
            ' the start in model coordinates.
            DP.Handle.Y = LowestData1_Y(0)

            DP.ActualX = MySU.x(0)
            DP.ActualY = MySU.z(0, MyStage)

            ' This runs last, after the polygon, the handle and the actual position are all set.
            Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)

        End If

        PathPen.Dispose()
        MyBrush.Dispose()

    End Sub


End Module
End Namespace
