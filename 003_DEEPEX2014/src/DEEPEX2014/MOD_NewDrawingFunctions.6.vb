' Draws stage-dependent load sprites: a surcharge as a band between its base points and points
' pushed back along each load vector, and a line load as one arrow with a marker. Both drawing
' routines use a red, solid, 2-pixel pen when the item is active in the stage, and a grey, dashed,
' 1-pixel pen otherwise. Each one fills a DetectionPath with a pixel outline, a handle point and
' the item's real coordinates, then passes it to Generate_DetectionPathDrawCoordinates with the
' caller's start pixel. The line-load routine relies on DrawLeader_WithDetectionPath both to draw
' the arrow and its value label and to build the eleven-point outline around them.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions
    ''' <summary>
    ''' Builds the surcharge outline twice. The first pass, over two points, shifts the band so that
    ''' its smallest pixel x and z land at 25 and stores the outline in DP. The second pass, over
    ''' three points, draws in graph pixels with a leader arrow at each point. Option Strict Off
    ''' lets every Double-to-Integer assignment below round silently.
    ''' </summary>
    Public Sub DrawSurchargeGeneral_Sprite(ByRef g As Graphics, ByVal MySU As MOD_StripSurcharges.Surcharge, ByRef ST As List(Of MOD_StageClass.Stage), ByVal MyStage As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal SCLload As Double, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef DP As DetectionPath)
        Dim L As Integer
        Dim ARROWSIZE As Integer = 8

        Dim RealLength As Double = SCLload
        Dim ArrowAngleSize As Integer = 8
        Dim PP As New Pen(Color.DimGray)
        Dim sb As New SolidBrush(Color.Red)
        '***********************************
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim n As Integer
        Dim HtDirection As Integer
        Dim VtDirection As Integer
        Dim AbsLengthOfAline As Double
        Dim Xmin As Double
        Dim Zmax As Double
        Dim Theta As Double
        Dim Horizontal As Integer
        Dim Vertical As Integer
        Dim PixelX As Integer
        Dim PixelY As Integer
        Dim Lx1 As Integer
        Dim Lz1 As Integer
        Dim Lx2 As Integer
        Dim Lz2 As Integer
        Dim Px1 As Integer
        Dim Pz1 As Integer
        Dim x As Integer
        Dim y As Integer
        Dim XLL() As Integer
        Dim ZLL() As Integer
        Dim XUL() As Integer
        Dim ZUL() As Integer
        ''*********************************
        n = 0
        'Global Orientation Variables
        HtDirection = 1
        VtDirection = -1
        'Base Point of the Graph.
        'Min Point of the Range
        Xmin = MyG.Xmin
        Zmax = MyG.Ymax

        'Determine Pen Color
        PP.Width = 1
        Horizontal = 25
        Vertical = 25

        ' Worked example: Xmin 0, x 10, ScaleX 5 gives 25 + 50 = 75. VtDirection -1 makes larger z
        ' rise on screen, so Zmax sits at pixel row 25.
        PixelX = Horizontal + (MySU.x(0) - Xmin) * HtDirection * ScaleX
        PixelY = Vertical + (MySU.z(0, 0) - Zmax) * VtDirection * ScaleY
        PP.Color = Color.Red
        ' This colour choice is overridden by the pen setup before drawing.
        If Not MySU.IsActive(MyStage) Then
            PP.Color = Color.DimGray
            sb.Color = Color.DimGray
        End If

        ' Determine red arrows direction 
        Dim Y1(1) As Double
        Dim Z1(1) As Double
        Dim Qx1(1) As Double
        Dim Qz1(1) As Double
        ' Reads both endpoints at the stage's column, and the load components Qx and Qz at each
        ' end.
        If (MySU.IsOnWall Or Not MySU.IsSurface) Then
            Y1(0) = MySU.x(0)
            Z1(0) = MySU.z(0, MyStage)
            Qx1(0) = MySU.Qx(0, MyStage)
            Qz1(0) = MySU.Qz(0, MyStage)

            L = ST(MyStage).SurfaceL.GetUpperBound(0)
            n = 1
            Y1(n) = MySU.x(1)
            Z1(n) = MySU.z(1, MyStage)
            Qz1(n) = MySU.Qz(1, MyStage)
            Qx1(n) = MySU.Qx(1, MyStage)

        End If

        ' The first pass handles points 0 and 1 only; the upper points sit back from the base by
        ' load times SCLload pixels.
        n = 1
        ReDim XLL(n)
        ReDim ZLL(n)
        ReDim XUL(n)
        ReDim ZUL(n)
        For L = 0 To n
            XLL(L) = Horizontal + (Y1(L) - Xmin) * ScaleX
            ZLL(L) = Vertical + (Zmax - Z1(L)) * ScaleY
            XUL(L) = XLL(L) - (Qx1(L)) * SCLload
            ZUL(L) = ZLL(L) - (Qz1(L)) * SCLload
        Next
        Dim xmm As Integer
        Dim xx As Integer
        Dim v As Integer
        Dim w As Integer

        ' Combined with Math.Max and Math.Min, xmm and ZZ hold the larger, and xx and Z the
        ' smaller, of the values from the base and upper arrays, giving the band's pixel bounding
        ' box.
        FindMaxMinOfArray(XLL, xmm, xx)
        FindMaxMinOfArray(XUL, v, w)
        xmm = Math.Max(xmm, v)
        xx = Math.Min(xx, w)

        Dim ZZ As Integer
        Dim Z As Integer
        Dim a As Integer
        Dim b As Integer

        FindMaxMinOfArray(ZLL, ZZ, Z)
        FindMaxMinOfArray(ZUL, a, b)

        ZZ = Math.Max(ZZ, a)
        Z = Math.Min(Z, b)

        ' The outline holds 2n+2 points, which is four for n = 1.
        ReDim DP.X((n * 2) + 1)
        ReDim DP.Y((n * 2) + 1)

        ' Shifts each point so the box's minimum corner moves to (25, 25). For example, with xx
        ' 140 a base x of 150 becomes 35.
        For L = 0 To n
            XLL(L) = XLL(L) + (0 - xx + Horizontal)
            ZLL(L) = ZLL(L) + (0 - Z + Vertical)

            XUL(L) = XUL(L) + (0 - xx + Horizontal)
            ZUL(L) = ZUL(L) + (0 - Z + Vertical)


            DP.X(L) = XLL(L)
            DP.Y(L) = ZLL(L)
        Next
        ' Upper points are stored in reverse so the outline runs base0, base1, upper1, upper0: L =
        ' 1 goes to index 2 and L = 0 to index 3.
        For L = n To 0 Step -1
            DP.X(n + n + 1 - L) = XUL(L)
            DP.Y(n + n + 1 - L) = ZUL(L)
        Next

        ' Point 2 repeats point 1, so the loop below visits the far end a second time.
        n = n + 1
        ReDim Preserve Y1(n)
        ReDim Preserve Z1(n)
        ReDim Preserve Qx1(n)
        ReDim Preserve Qz1(n)

        Y1(n) = MySU.x(1)
        Z1(n) = MySU.z(1, MyStage)
        Qz1(n) = MySU.Qz(1, MyStage)
        Qx1(n) = MySU.Qx(1, MyStage)


        ' Recomputed without the shift, so the drawing uses graph pixel coordinates while DP keeps
        ' the shifted outline.
        ReDim XLL(n)
        ReDim ZLL(n)
        ReDim XUL(n)
        ReDim ZUL(n)
        'MAIN DRAWING ROUTINE
        For L = 0 To n
            XLL(L) = Horizontal + (Y1(L) - Xmin) * ScaleX
            ZLL(L) = Vertical + (Zmax - Z1(L)) * ScaleY
            XUL(L) = XLL(L) - (Qx1(L)) * SCLload
            ZUL(L) = ZLL(L) - (Qz1(L)) * SCLload
        Next
        L = 0
        'Dynamic line.
        Lx2 = XLL(L)
        Lz2 = ZLL(L)

        ' Seeding the previous points with point 0 makes the first pass draw the side from upper0
        ' to base0, plus a zero-length base line.
        Px1 = Lx2
        Pz1 = Lz2
        If MySU.IsActive(MyStage) Then
            PP.Color = Color.Red
            PP.Width = 2
            PP.DashStyle = Drawing2D.DashStyle.Solid
        Else
            PP.Color = Color.DimGray
            PP.Width = 1
            PP.DashStyle = Drawing2D.DashStyle.Dash
        End If


        For L = 0 To n
            Lx1 = XLL(L)
            Lz1 = ZLL(L)
            x = XUL(L)
            y = ZUL(L)

            ' Theta is the load's angle from vertical. When Qz is 0 it is ±π/2 by the sign of Qx,
            ' which avoids dividing by zero.
            If Qz1(L) <> 0 Then
                Theta = Math.Atan(Qx1(L) / Qz1(L))
            Else
                If Qx1(L) > 0 Then Theta = Math.PI / 2 Else Theta = -Math.PI / 2
            End If
            ' Worked example: Qx 3, Qz 4 gives magnitude 5, so with SCLload 2 the arrow is 10
            ' pixels long and its label reads 5.
            AbsLengthOfAline = Math.Round(((Qx1(L) ^ 2 + Qz1(L) ^ 2) ^ 0.5), 3)
            DrawLeader(g, Lx1, Lz1, AbsLengthOfAline * RealLength, Math.PI / 2 - Theta, ArrowAngleSize, 0, AbsLengthOfAline, PP, MyFontSmall)

            ' Joins this upper point to the previous one and this base point to the previous one;
            ' on the duplicated last point both lines have zero length.
            g.DrawLine(PP, x, y, Lx2, Lz2)
            g.DrawLine(PP, Lx1, Lz1, Px1, Pz1)
            Lx2 = x
            Lz2 = y
            Px1 = Lx1
            Pz1 = Lz1
        Next

        ''****************************************************************************
        '' Event path assignment and manipulation.
        'PRIMARY END POINT IS A Array of X and Y PIXEL Locations.
        'We only are concerned with the primary location.

        DP.Handle.X = XLL(0)
        DP.Handle.Y = ZLL(0)
        'The actual Location of the referenced Item
        DP.ActualX = MySU.x(0)
        DP.ActualY = MySU.z(0, MyStage)

        Call Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)
        PP.Dispose()
        sb.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a line load as one arrow, with its tip at a fixed offset inside the sprite. The tip is
    ''' chosen so the arrow's tail stays on-sprite when the load points down.
    ''' </summary>
    Public Sub DrawLineLoad_SPRITE(ByRef g As Graphics, ByVal MyL As MOD_LineLoads.LineLoad, ByVal MyStage As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal SCLLOAD As Double, ByRef DP As DetectionPath, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer)
        Dim RealLength As Double
        Dim ARROWSIZE As Integer
        Dim AbsLengthOfAline As Double
        RealLength = SCLLOAD
        ARROWSIZE = 8
        '***********************************
        Dim PP As New Pen(Color.DimGray)
        Dim sb As New SolidBrush(Color.Red)
        '***********************************
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim n As Integer
        Dim Theta As Double
        Dim Horizontal As Integer
        Dim Vertical As Integer
        Dim PixelX As Integer
        Dim PixelY As Integer
        ''*********************************
        n = 0

        'Determine Pen Color
        PP.Width = 1
        Horizontal = 0

        Vertical = 0

        PP.Color = Color.Red

        'This angle is Positive to the RIGHT.
        Try
            ' Any exception is swallowed, leaving Theta at 0, which points the arrow along +x.
            Theta = FindAnglefromX(MyL.Px(MyStage), MyL.Pz(MyStage), 0, 0)
        Catch ex As Exception

        End Try


        Dim SD As New DataSeriesSettings
        SD.MarkSize = 3


        ' Marker and pen styles follow the same active and inactive scheme as the pen.
        If MyL.IsActive(MyStage) Then
            PP.Width = 2
            PP.Color = Color.Red
            PP.DashStyle = Drawing2D.DashStyle.Solid
            SD.ForeColor = Color.Red
            SD.BackColor = Color.White
            SD.UseBackColor = True
            SD.MarkSize = 4
            SD.MarkStyle = 4
        Else
            PP.Width = 1
            PP.Color = Color.DimGray
            PP.DashStyle = Drawing2D.DashStyle.Dash
            SD.ForeColor = Color.DimGray
            SD.BackColor = Color.White
            SD.UseBackColor = False
            SD.MarkSize = 4
            SD.MarkStyle = 4
        End If


        ' Load magnitude rounded to 3 decimals; it sets both the arrow length and the label text.
        AbsLengthOfAline = Math.Round(((MyL.Px(MyStage) ^ 2 + MyL.Pz(MyStage) ^ 2) ^ 0.5), 3)

        ' Worked example: Px 0, Pz 10, SCLLOAD 2 gives a tip at (30, 15 + 20) = (30, 35).
        PixelX = Horizontal + 30
        PixelY = Vertical + 15 + AbsLengthOfAline * SCLLOAD

        'Event path assignment and manipulation.
        'PRIMARY END POINT IS A Array of X and Y PIXEL Locations.
        'We only are concerned with the primary location.

        'The actual Location of the referenced Item
        DP.ActualX = MyL.X
        DP.ActualY = MyL.Z(MyStage)
        DP.Handle.X = PixelX
        DP.Handle.Y = PixelY

        ' Draws the arrow and fills DP.X and DP.Y with its outline.
        Call DrawLeader_WithDetectionPath(g, PixelX, PixelY, AbsLengthOfAline * RealLength, Theta, ARROWSIZE, 0, AbsLengthOfAline, PP, DP)

        ' The marker is drawn on top of the arrow tip.
        Call MODgraphs.DrawMark(g, PixelX, PixelY, SD)

        Call Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)
        PP.Dispose()
        sb.Dispose()

    End Sub

    ''' <summary>
    ''' Draws an arrow whose tip is at (x1, y1) moved back MyOffset along THETA1, with a shaft of
    ''' MyLength pixels and a label at the tail. Screen y grows downward, so THETA1 = π/2 points the
    ''' arrow down. It then stores an eleven-point outline in DP. An exception anywhere in the block
    ''' is swallowed and ends it, which can leave DP only partly filled.
    ''' </summary>
    Public Sub DrawLeader_WithDetectionPath(ByRef g As Graphics, ByVal x1 As Double,
                                 ByVal y1 As Double, ByVal MyLength As Double, ByVal THETA1 As Double,
                          ByVal MyTick As Double, ByVal MyOffset As Double, ByVal MyText As String,
                                ByRef MyPen As Pen, ByRef DP As DetectionPath)
        Dim v, X, Y, Xt, Yt, Xh, X3, Yh, Y3, X4, Y4 As Double
        Dim RPt1, LPt2, RPt2, LPt3, LPt4, RPt3 As New System.Drawing.Point
        Dim vOffset As Double
        Dim myMidpointX, myMidpointY As Double
        Dim MyLeaderX, MyLeaderY As Double
        Dim DYY As Double
        Dim myBounds As SizeF
        Dim MyFont As Font = New Font("Arial", 8)
        Dim t As Double

        ' Barbs sit half the tick size sideways and half back along the shaft, giving 45° barbs.
        ' For example, with t = 4 and THETA1 = π/2 they end at (X±4, Y-4).
        t = MyTick / 2
        Try

            'These lines of code determine where the points of the "T" are.
            X = x1 - MyOffset * Math.Cos(THETA1)
            Y = y1 - MyOffset * Math.Sin(THETA1)

            ' The offset (sin θ, -cos θ) is perpendicular to the shaft direction (cos θ, sin θ).
            Xt = X + t * Math.Cos(Math.PI / 2 - THETA1)
            Yt = Y - t * Math.Sin(Math.PI / 2 - THETA1)
            Xh = X - t * Math.Cos(Math.PI / 2 - THETA1)
            Yh = Y + t * Math.Sin(Math.PI / 2 - THETA1)

            X3 = Xt - t * Math.Cos(THETA1)
            Y3 = Yt - t * Math.Sin(THETA1)
            X4 = Xh - t * Math.Cos(THETA1)
            Y4 = Yh - t * Math.Sin(THETA1)

            ' (v, vOffset) is the tail, one shaft length behind the tip; the label is placed
            ' relative to this point.
            v = X - MyLength * Math.Cos(THETA1)
            vOffset = Y - MyLength * Math.Sin(THETA1)

            RPt1.X = X
            RPt1.Y = Y

            RPt2.X = Xt
            RPt2.Y = Yt

            RPt3.X = X3
            RPt3.Y = Y3

            LPt2.X = Xh
            LPt2.Y = Yh

            LPt3.X = v
            LPt3.Y = vOffset

            LPt4.X = X4
            LPt4.Y = Y4

            ' Draws two barbs and the shaft; the points Xt/Yt and Xh/Yh serve only as construction
            ' points.
            g.DrawLine(MyPen, RPt1, RPt3)
            g.DrawLine(MyPen, RPt1, LPt4)
            g.DrawLine(MyPen, RPt1, LPt3)

            myBounds = g.MeasureString(MyText, MyFont)

            Dim DX As Double
            Dim DY As Double

            '*******************************************

            DX = myBounds.ToPointF.X * 0.5 + 2
            DY = myBounds.ToPointF.Y

            Dim Ang1 As Double
            Dim ArrowPosition As Integer
            ' Ang1 is the shaft's slope. Below 0.1 in size the shaft counts as horizontal, and the
            ' label goes beside the tail, on the side away from the tip.
            If X <> v Then
                Ang1 = (Y - vOffset) / (X - v)
                If Ang1 < 0.1 And Ang1 > -0.1 Then
                    If X > v Then
                        myMidpointX = v - MyTick - DX
                        myMidpointY = vOffset - DY / 2

                        MyLeaderX = v + DX
                        MyLeaderY = vOffset + DY * 2

                        ' ArrowPosition 1 marks a label left of the tail and selects the second
                        ' outline shape below; otherwise it stays 0.
                        ArrowPosition = 1
                    Else
                        myMidpointX = v + MyTick
                        myMidpointY = vOffset - DY / 2

                        MyLeaderX = v + DX
                        MyLeaderY = vOffset + DY * 2
                    End If
                End If
                ' For steeper shafts the label is centred on the tail, above it when the tail is
                ' above the tip and below it otherwise.
                If Math.Abs(Ang1) >= 0.1 Then
                    If Y >= vOffset Then
                        myMidpointX = v - DX / 2
                        myMidpointY = vOffset - t - DY

                        MyLeaderX = myMidpointX + DX
                        MyLeaderY = DYY + DY * 2
                    Else
                        myMidpointX = v - DX / 2
                        myMidpointY = vOffset + t

                        MyLeaderX = myMidpointX + DX
                        MyLeaderY = DYY + DY * 2
                    End If
                End If

            End If
            ' A shaft vertical to 2 decimals skips the slope test and uses the same above-or-below
            ' placement.
            If Math.Round(X, 2) = Math.Round(v, 2) Then
                If Y >= vOffset Then
                    myMidpointX = v - DX / 2
                    myMidpointY = vOffset - t - DY
                    MyLeaderX = myMidpointX + DX
                    MyLeaderY = DYY + DY * 2
                Else
                    myMidpointX = v - DX / 2
                    myMidpointY = vOffset + t
                    MyLeaderX = myMidpointX + DX
                    MyLeaderY = DYY + DY * 2
                End If

            End If

            Dim upperMidpoint, lowerMidpoint As PointF
            upperMidpoint.X = myMidpointX
            upperMidpoint.Y = myMidpointY
            lowerMidpoint.X = MyLeaderX
            lowerMidpoint.Y = MyLeaderY
            ' Both gradient colours are the pen colour, so the text comes out solid.
            Dim myLinGrBrush As New System.Drawing.Drawing2D.LinearGradientBrush(upperMidpoint, lowerMidpoint, MyPen.Color, MyPen.Color)
            ' The layout width is reset to the full text width plus 2 before the string is drawn.
            MyLeaderX = myBounds.ToPointF.X + 2
            g.DrawString(MyText, MyFont, myLinGrBrush, New RectangleF(myMidpointX, myMidpointY, MyLeaderX, MyLeaderY))
            myLinGrBrush.Dispose()

            '*******************************************

            ReDim DP.X(10)
            ReDim DP.Y(10)
            Dim Offset As Double = 2
            ' Each outline point is nudged 2 pixels outward from the line it follows, so the path
            ' encloses the strokes.
            DP.X(0) = RPt1.X + (Offset) * Math.Cos(THETA1)
            DP.Y(0) = RPt1.Y + (Offset) * Math.Sin(THETA1)
            DP.X(1) = LPt4.X - (Offset) * Math.Sin(THETA1)
            DP.Y(1) = LPt4.Y + (Offset) * Math.Cos(THETA1)

            DP.X(2) = LPt4.X + (t - 2) * Math.Sin(THETA1)
            DP.Y(2) = LPt4.Y - (t - 2) * Math.Cos(THETA1)

            ' Points 3 to 8 wrap the label. Case 0 runs over a box 2·DX wide just above the tail;
            ' case 1 goes round the label on the left.
            Select Case ArrowPosition

                Case 0
                    DP.X(3) = LPt3.X - (Offset) * Math.Sin(THETA1)
                    DP.Y(3) = LPt3.Y
                    DP.X(4) = myMidpointX
                    DP.Y(4) = DP.Y(3)
                    DP.X(5) = DP.X(4)
                    DP.Y(5) = DP.Y(4) - DY - (Offset)
                    DP.X(6) = DP.X(5) + 2 * DX

                    DP.Y(6) = DP.Y(5)
                    DP.X(7) = DP.X(6)
                    DP.Y(7) = DP.Y(3)
                    DP.X(8) = LPt3.X + (Offset) * Math.Sin(THETA1)
                    DP.Y(8) = DP.Y(3)


                Case 1
                    DP.X(3) = LPt3.X
                    DP.Y(3) = LPt3.Y + (Offset) * Math.Cos(THETA1)
                    DP.X(4) = DP.X(3)
                    DP.Y(4) = myMidpointY + DY
                    DP.X(5) = DP.X(4) - MyLeaderX
                    DP.Y(5) = DP.Y(4)
                    DP.X(6) = DP.X(5)
                    DP.Y(6) = myMidpointY
                    DP.X(7) = DP.X(3)
                    DP.Y(7) = DP.Y(6)
                    DP.X(8) = DP.X(3)
                    DP.Y(8) = LPt3.Y - (Offset) * Math.Cos(THETA1)
            End Select

            ' Point 9 is set from point 10, one half-tick back along the right barb.
            DP.X(10) = RPt3.X + (Offset) * Math.Sin(THETA1)
            DP.Y(10) = RPt3.Y - (Offset) * Math.Cos(THETA1)
            DP.X(9) = DP.X(10) - t * Math.Sin(THETA1)
            DP.Y(9) = DP.Y(10) + t * Math.Cos(THETA1)

        Catch ex As Exception

        End Try
        ' The font is created per call and released here, whether or not the drawing succeeded.
        MyFont.Dispose()


    End Sub

End Module
End Namespace
