Imports DEEPEX2014.MOD_Tunnels
Imports Elegant.Ui
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports DEEPEX2014.MOD_CreatePerturbatedRealization.MOD_CreatePerturbatedRealization
Imports System.Environment
Imports DEEPEX2014.EX_XML
Imports System.Math
Imports GeometryLibNet
Imports BCP = DEEPEX2014.MOD_BrittleChlorideProfiles
Imports RR = DEEPEX2014.IM_Result_readerRocfall
Imports DEEPEX2014.WPDeepEX
Imports MathNet.Numerics
Imports MathNet.Numerics.Interpolation
Namespace DEEPEX2014
Partial Module MOD_Tunnels
Partial Public Class TunnelInstance
#Region "Methods"
    Public Sub Draw_Along_PointsTun(ByRef segid As Integer,
                                    ByRef g As Graphics, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                                    ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double,
                                         ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean,
                                    ByRef fixAngle As Integer, Optional ByVal optfill As Boolean = True)
        Dim StartLinemovex As Double = 0
        Dim StartLinemovey As Double = 0
        Dim EndLinemovex As Double = 0
        Dim EndLinemovey As Double = 0
        Dim j As Integer
        Dim jstart As Integer = 0
        Dim usej As Integer = 1
        Dim jEnd As Integer
        Dim i As Integer
        Dim MyBrushx As New Drawing.Font("Arial", 8, FontStyle.Regular)
        Dim dis As Double
        Dim PrevPath As Integer
        Dim sysBrush2 As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim sysbrushGround As New System.Drawing.SolidBrush(System.Drawing.Color.Black)

        Dim ScaleX, ScaleY As Double
        Dim angle As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY

        Dim MyX() As Double = TunnelResults(segid).x
        Dim MyY() As Double = TunnelResults(segid).y

        Const VerticalOffset As Double = 0.1
        Dim nrows As Integer 'varaible carries the values of the number of rows of element x
        Dim notEnoughData As Integer
        Dim nrowsup As Integer

        With g
            Try
                nrowsup = VALI.GetUpperBound(0)
                ' VALI must hold nrows + 1 values, and MyX, MyY and VALJ at least as many, because
                ' segment i reads index i + 1. With one value or fewer the loop draws nothing.
                nrows = nrowsup
                For i = 0 To nrows - 1
                    Dim MyPath As New GraphicsPath
                    Dim EndPointDown, EndPointUp As Integer
                    Dim StartPointUp, StartPointDown As Integer
                    Dim myangle As Double


                    If fixAngle = 0 Then
                        myangle = -90 / 180 * PI

                    ElseIf fixAngle = 1 Then
                        myangle = 0 / 180 * PI
                    ElseIf fixAngle = 2 Then

                        myangle = FindAnglefromX(MyX(i + 1), MyY(i + 1), MyX(i), MyY(i))
                    End If
                    ' Adding PI/2 turns a direction into a normal. fixAngle 0 gives 0, so the band
                    ' grows toward -x on screen. fixAngle 1 gives PI/2, so the band grows
                    ' downward, since screen y increases downward. fixAngle 2 gives the normal to
                    ' the segment from point i to point i+1. Other values are not handled.
                    myangle = PI / 2 + myangle

                    'Layer thickness for the layer that is closer to the tunnel
                    Dim x1 As Integer
                    ' Coordinates are held as Integer, so each Double is rounded to a whole pixel
                    ' when assigned. A value beyond Integer range throws and ends the loop through
                    ' the Catch.
                    Dim y1 As Integer
                    'Layer thickness for the layer that is the continuation of the consolidation of the layer
                    Dim x2 As Integer
                    Dim y2 As Integer
                    'Layer thickness for the layer that is further away from the tunnel (connected with the other model)
                    Dim x3 As Integer
                    Dim y3 As Integer

                    'move a poitn a vertical distance in the radius normal to the line joining xstart ystart xnext ynext
                    'compute unit vectors of a line that is connceting the two centers of the two neigbourng points
                    'moves the line xstart ++*cost
                    y1 = Yo + (MyG.Ymax - MyY(i)) * ScaleY + Offset * Sin(myangle) * ScaleY
                    x1 = Xo + (MyX(i) - MyG.Xmin) * ScaleX - Offset * Cos(myangle) * ScaleX
                    ' The band edge is the offset base point plus the value. Offset is in model
                    ' units and is scaled by ScaleX/ScaleY, while VALI*SCLDraw is not, so SCLDraw
                    ' alone sets the band's screen length. Example with fixAngle 0: Xo = 10, Xmin
                    ' = 0, MyX(i) = 5, ScaleX = 20 and Offset = 0.5 give x1 = 10 + 100 - 10 = 100.
                    ' Adding VALI(i) = 3 and SCLDraw = 4 gives x2 = 88, with y unchanged.
                    y2 = Yo + (MyG.Ymax - MyY(i)) * ScaleY + VALI(i) * SCLDraw * Sin(myangle) + Offset * Sin(myangle) * ScaleY
                    x2 = Xo + (MyX(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(myangle) - Offset * Cos(myangle) * ScaleX
                    ' Point order is base(i), tip(i), tip(i+1), base(i+1). The band starts at
                    ' VALI(i) and ends at VALJ(i+1), so a difference between the two arrays at a
                    ' shared point shows as a step between neighbouring bands.
                    MyPath.AddLine(x1, y1, x2, y2)
                    y3 = Yo + (MyG.Ymax - MyY(i + 1)) * ScaleY + VALJ(i + 1) * SCLDraw * Sin(myangle) + Offset * Sin(myangle) * ScaleY
                    x3 = Xo + (MyX(i + 1) - MyG.Xmin) * ScaleX - VALJ(i + 1) * SCLDraw * Cos(myangle) - Offset * Cos(myangle) * ScaleX
                    MyPath.AddLine(x2, y2, x3, y3)
                    y2 = Yo + (MyG.Ymax - MyY(i + 1)) * ScaleY + Offset * Sin(myangle) * ScaleY
                    x2 = Xo + (MyX(i + 1) - MyG.Xmin) * ScaleX - Offset * Cos(myangle) * ScaleX
                    MyPath.AddLine(x3, y3, x2, y2)
                    MyPath.CloseFigure()
                    If optfill Then


                        ' The transparency level passed on is never below 25.
                        sysBrush2.Color = MODgraphs.ReturnColor(ShowTransparentModel, Math.Max(ShowTransparentLevel, 25), MyFillBrush.Color)
                        .FillPath(sysBrush2, MyPath)
                    End If


                    .DrawPath(MyPen, MyPath)
                    MyPath.Dispose()
                Next
            Catch ex As Exception

            End Try
            ' Any exception above ends the drawing of the remaining segments without a message.
            ' The labels are still attempted, because this call sits outside the Try.
            If Show_MinMaxB Then Me.PlotValuesLocalMaximaMin(MyX, MyY, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch, fixAngle)

        End With
        MyBrushx.Dispose()
        sysBrush2.Dispose()
        sysbrushGround.Dispose()

    End Sub


    Public Sub Draw_Along_PointsTun2(ByRef segid As Integer,
    ByRef g As Graphics, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
    ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double,
         ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean, ByRef fixAngle As Integer)
        Dim StartLinemovex As Double = 0
        Dim StartLinemovey As Double = 0
        Dim EndLinemovex As Double = 0
        Dim EndLinemovey As Double = 0
        Dim j As Integer
        Dim jstart As Integer = 0
        Dim usej As Integer = 1
        Dim jEnd As Integer
        Dim i As Integer
        Dim MyBrushx As New Drawing.Font("Arial", 8, FontStyle.Regular)
        Dim dis As Double
        Dim PrevPath As Integer
        Dim sysBrush2 As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim sysbrushGround As New System.Drawing.SolidBrush(System.Drawing.Color.Black)

        Dim ScaleX, ScaleY As Double
        Dim angle As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Dim MyX() As Double = TunnelResults(segid).x
        Dim MyY() As Double = TunnelResults(segid).y

        Const VerticalOffset = 0.1
        Dim nrows As Integer

        Try
            Dim nrowsup = VALI.GetUpperBound(0)
            nrows = nrowsup
            ' Here fixAngle does not affect the bands; it is only passed on to the labels. The
            ' bands are always filled, because this method has no optfill switch.
            For i = 0 To nrows - 1
                Dim MyPath As New GraphicsPath
                Dim myangle As Double
                Dim EndPointDown, EndPointUp As Integer
                Dim StartPointUp, StartPointDown As Integer

                ' The first and last segments have only one neighbour, so they always use the
                ' normal of their own segment.
                If i = 0 Or i = nrows - 1 Then
                    myangle = FindAnglefromX(MyX(i + 1), MyY(i + 1), MyX(i), MyY(i))
                    myangle = PI / 2 + myangle
                    Dim x1 As Integer
                    Dim y1 As Integer
                    'Layer thickness for the layer that is the continuation of the consolidation of the layer
                    Dim x2 As Integer
                    Dim y2 As Integer
                    'Layer thickness for the layer that is further away from the tunnel (connected with the other model)
                    Dim x3 As Integer
                    Dim y3 As Integer

                    'move a poitn a vertical distance in the radius normal to the line joining xstart ystart xnext ynext
                    'compute unit vectors of a line that is connceting the two centers of the two neigbourng points
                    'moves the line xstart ++*cost
                    y1 = Yo + (MyG.Ymax - MyY(i)) * ScaleY + Offset * Sin(myangle) * ScaleY
                    x1 = Xo + (MyX(i) - MyG.Xmin) * ScaleX - Offset * Cos(myangle) * ScaleX
                    y2 = Yo + (MyG.Ymax - MyY(i)) * ScaleY + VALI(i) * SCLDraw * Sin(myangle) + Offset * Sin(myangle) * ScaleY
                    x2 = Xo + (MyX(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(myangle) - Offset * Cos(myangle) * ScaleX
                    MyPath.AddLine(x1, y1, x2, y2)
                    y3 = Yo + (MyG.Ymax - MyY(i + 1)) * ScaleY + VALJ(i + 1) * SCLDraw * Sin(myangle) + Offset * Sin(myangle) * ScaleY
                    x3 = Xo + (MyX(i + 1) - MyG.Xmin) * ScaleX - VALJ(i + 1) * SCLDraw * Cos(myangle) - Offset * Cos(myangle) * ScaleX
                    MyPath.AddLine(x2, y2, x3, y3)
                    y2 = Yo + (MyG.Ymax - MyY(i + 1)) * ScaleY + Offset * Sin(myangle) * ScaleY
                    x2 = Xo + (MyX(i + 1) - MyG.Xmin) * ScaleX - Offset * Cos(myangle) * ScaleX
                    MyPath.AddLine(x3, y3, x2, y2)
                    MyPath.CloseFigure()
                    sysBrush2.Color = MODgraphs.ReturnColor(ShowTransparentModel, Math.Max(ShowTransparentLevel, 25), MyFillBrush.Color)

                    g.FillPath(sysBrush2, MyPath)
                    g.DrawPath(MyPen, MyPath)

                Else
                    'end of not the bottom of the tunnel---- treat like the bottom

                    Dim myanglest2now, myanglenow2prev As Double
                    myanglest2now = FindAnglefromX(MyX(i + 1), MyY(i + 1), MyX(i), MyY(i))
                    myanglenow2prev = FindAnglefromX(MyX(i), MyY(i), MyX(i - 1), MyY(i - 1))
                    myangle = (myanglenow2prev + myanglest2now) / 2
                    ' A turn of more than 81 degrees (81/360*2*PI, about 1.414 rad) between the
                    ' previous segment and this one counts as a corner, so this segment uses its
                    ' own normal instead of the averaged one.
                    If Abs(myanglest2now - FindAnglefromX(MyX(i), MyY(i), MyX(i - 1), MyY(i - 1))) > 81.0 / 360.0 * 2.0 * PI Then
                        myangle = FindAnglefromX(MyX(i + 1), MyY(i + 1), MyX(i), MyY(i))
                        myangle = PI / 2 + myangle
                        Dim x1 As Integer
                        Dim y1 As Integer
                        'Layer thickness for the layer that is the continuation of the consolidation of the layer
                        Dim x2 As Integer
                        Dim y2 As Integer
                        'Layer thickness for the layer that is further away from the tunnel (connected with the other model)
                        Dim x3 As Integer
                        Dim y3 As Integer

                        'move a poitn a vertical distance in the radius normal to the line joining xstart ystart xnext ynext
                        'compute unit vectors of a line that is connceting the two centers of the two neigbourng points
                        'moves the line xstart ++*cost
                        y1 = Yo + (MyG.Ymax - MyY(i)) * ScaleY + Offset * Sin(myangle) * ScaleY
                        x1 = Xo + (MyX(i) - MyG.Xmin) * ScaleX - Offset * Cos(myangle) * ScaleX
                        y2 = Yo + (MyG.Ymax - MyY(i)) * ScaleY + VALI(i) * SCLDraw * Sin(myangle) + Offset * Sin(myangle) * ScaleY
                        x2 = Xo + (MyX(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(myangle) - Offset * Cos(myangle) * ScaleX
                        MyPath.AddLine(x1, y1, x2, y2)
                        y3 = Yo + (MyG.Ymax - MyY(i + 1)) * ScaleY + VALJ(i + 1) * SCLDraw * Sin(myangle) + Offset * Sin(myangle) * ScaleY
                        x3 = Xo + (MyX(i + 1) - MyG.Xmin) * ScaleX - VALJ(i + 1) * SCLDraw * Cos(myangle) - Offset * Cos(myangle) * ScaleX
                        MyPath.AddLine(x2, y2, x3, y3)
                        y2 = Yo + (MyG.Ymax - MyY(i + 1)) * ScaleY + Offset * Sin(myangle) * ScaleY
                        x2 = Xo + (MyX(i + 1) - MyG.Xmin) * ScaleX - Offset * Cos(myangle) * ScaleX
                        MyPath.AddLine(x3, y3, x2, y2)
                        MyPath.CloseFigure()
                        sysBrush2.Color = MODgraphs.ReturnColor(ShowTransparentModel, Math.Max(ShowTransparentLevel, 25), MyFillBrush.Color)

                        g.FillPath(sysBrush2, MyPath)
                        g.DrawPath(MyPen, MyPath)
                    ElseIf Abs(myanglest2now - FindAnglefromX(MyX(i + 2), MyY(i + 2), MyX(i + 1), MyY(i + 1))) > 81.0 / 360.0 * 2.0 * PI Then
                        myangle = FindAnglefromX(MyX(i + 1), MyY(i + 1), MyX(i), MyY(i))
                        myangle = PI / 2 + myangle
                        Dim x1 As Integer
                        Dim y1 As Integer
                        'Layer thickness for the layer that is the continuation of the consolidation of the layer
                        Dim x2 As Integer
                        Dim y2 As Integer
                        'Layer thickness for the layer that is further away from the tunnel (connected with the other model)
                        Dim x3 As Integer
                        Dim y3 As Integer

                        'move a poitn a vertical distance in the radius normal to the line joining xstart ystart xnext ynext
                        'compute unit vectors of a line that is connceting the two centers of the two neigbourng points
                        'moves the line xstart ++*cost
                        y1 = Yo + (MyG.Ymax - MyY(i)) * ScaleY + Offset * Sin(myangle) * ScaleY
                        x1 = Xo + (MyX(i) - MyG.Xmin) * ScaleX - Offset * Cos(myangle) * ScaleX
                        y2 = Yo + (MyG.Ymax - MyY(i)) * ScaleY + VALI(i) * SCLDraw * Sin(myangle) + Offset * Sin(myangle) * ScaleY
                        x2 = Xo + (MyX(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(myangle) - Offset * Cos(myangle) * ScaleX
                        MyPath.AddLine(x1, y1, x2, y2)
                        y3 = Yo + (MyG.Ymax - MyY(i + 1)) * ScaleY + VALJ(i + 1) * SCLDraw * Sin(myangle) + Offset * Sin(myangle) * ScaleY
                        x3 = Xo + (MyX(i + 1) - MyG.Xmin) * ScaleX - VALJ(i + 1) * SCLDraw * Cos(myangle) - Offset * Cos(myangle) * ScaleX
                        MyPath.AddLine(x2, y2, x3, y3)
                        y2 = Yo + (MyG.Ymax - MyY(i + 1)) * ScaleY + Offset * Sin(myangle) * ScaleY
                        x2 = Xo + (MyX(i + 1) - MyG.Xmin) * ScaleX - Offset * Cos(myangle) * ScaleX
                        MyPath.AddLine(x3, y3, x2, y2)
                        MyPath.CloseFigure()
                        sysBrush2.Color = MODgraphs.ReturnColor(ShowTransparentModel, Math.Max(ShowTransparentLevel, 25), MyFillBrush.Color)

                        g.FillPath(sysBrush2, MyPath)
                        g.DrawPath(MyPen, MyPath)

                    Else
                        'joint
                        'definty a line in between
                        myangle = myangle + PI / 2
                        Dim myanglest2now2, myanglenow2prev2 As Double
                        myanglest2now2 = FindAnglefromX(MyX(i + 2), MyY(i + 2), MyX(i + 1), MyY(i + 1))
                        myanglenow2prev2 = myanglest2now2
                        Dim x1 As Integer
                        Dim y1 As Integer
                        'Layer thickness for the layer that is the continuation of the consolidation of the layer
                        Dim x2 As Integer
                        Dim y2 As Integer
                        'Layer thickness for the layer that is further away from the tunnel (connected with the other model)
                        Dim x3 As Integer
                        Dim y3 As Integer

                        'move a poitn a vertical distance in the radius normal to the line joining xstart ystart xnext ynext
                        'compute unit vectors of a line that is connceting the two centers of the two neigbourng points
                        'moves the line xstart ++*cost
                        y1 = Yo + (MyG.Ymax - MyY(i)) * ScaleY + Offset * Sin(myangle) * ScaleY
                        x1 = Xo + (MyX(i) - MyG.Xmin) * ScaleX - Offset * Cos(myangle) * ScaleX
                        y2 = Yo + (MyG.Ymax - MyY(i)) * ScaleY + VALI(i) * SCLDraw * Sin(myangle) + Offset * Sin(myangle) * ScaleY
                        x2 = Xo + (MyX(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(myangle) - Offset * Cos(myangle) * ScaleX
                        MyPath.AddLine(x1, y1, x2, y2)
                        ' The end edge switches to the mean of this direction and the next one, so
                        ' the two edges of one band can lie at different angles and the band
                        ' becomes a trapezoid.
                        myanglenow2prev2 = (myanglenow2prev2 + myanglest2now) / 2
                        myangle = PI / 2 + myanglenow2prev2
                        y3 = Yo + (MyG.Ymax - MyY(i + 1)) * ScaleY + VALJ(i + 1) * SCLDraw * Sin(myangle) + Offset * Sin(myangle) * ScaleY
                        x3 = Xo + (MyX(i + 1) - MyG.Xmin) * ScaleX - VALJ(i + 1) * SCLDraw * Cos(myangle) - Offset * Cos(myangle) * ScaleX
                        MyPath.AddLine(x2, y2, x3, y3)
                        y2 = Yo + (MyG.Ymax - MyY(i + 1)) * ScaleY + Offset * Sin(myangle) * ScaleY
                        x2 = Xo + (MyX(i + 1) - MyG.Xmin) * ScaleX - Offset * Cos(myangle) * ScaleX
                        MyPath.AddLine(x3, y3, x2, y2)
                        MyPath.CloseFigure()
                        sysBrush2.Color = MODgraphs.ReturnColor(ShowTransparentModel, Math.Max(ShowTransparentLevel, 25), MyFillBrush.Color)

                        g.FillPath(sysBrush2, MyPath)
                        g.DrawPath(MyPen, MyPath)

                    End If
                End If


                MyPath.Dispose()
                Next
            Catch ex As Exception

            End Try
            If Show_MinMaxB Then Me.PlotValuesLocalMaximaMin(MyX, MyY, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch, fixAngle)
            MyBrushx.Dispose()
            sysBrush2.Dispose()
            sysbrushGround.Dispose()

    End Sub


    ''' <summary>
    ''' Labels result values at the tip of the band. X and Z are the centre-line points, and their
    ''' upper bound, not VALI's, sets the last index. OptTypeValSwitch False labels interior peaks;
    ''' True labels every point where VALI and VALJ differ, plus both ends.
    ''' </summary>
    Public Sub PlotValuesLocalMaximaMin(ByRef X() As Double, ByRef Z() As Double, ByRef g As Graphics, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                                    ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double,
                                         ByVal iR As Integer, ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef fixangle As Integer)


        Dim ScaleX, ScaleY As Double
        Dim angle As Double
        Dim i As Integer
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY

        Try
            Dim nrows = Z.GetUpperBound(0)
            Dim NotEnoughData As Boolean
            If Not OptTypeValSwitch Then
                'OLD WAY

                For i = 1 To nrows - 1
                    'show localminima and maximum
                    If fixangle = 0 Then
                        angle = -PI / 2
                    ElseIf fixangle = 1 Then
                        angle = 0 / 180 * PI
                    ElseIf fixangle = 2 Then
                        angle = FindAnglefromX(X(i + 1), Z(i + 1), X(i), Z(i))
                    End If
                    angle = PI / 2 + angle
                    ' A peak needs an absolute VALI strictly larger than both neighbours. A
                    ' plateau of equal values is therefore never labelled, and the first and last
                    ' points are never treated as peaks here.
                    If Abs(VALI(i)) > Abs(VALI(i - 1)) And Abs(VALI(i)) > Abs(VALI(i + 1)) Then
                        'add the text there if the values are differnt and report them
                        Dim ymaxl As Integer = Yo + (MyG.Ymax - Z(i)) * ScaleY + VALI(i) * SCLDraw * Sin(angle) + Offset * Sin(angle) * ScaleY
                        Dim xmaxl As Integer = Xo + (X(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(angle) - Offset * Cos(angle) * ScaleX
                        ' Math.Round needs iR between 0 and 15; otherwise it throws and the Catch
                        ' ends all further labels. Halves round to even, so 12.5 with iR = 0 shows
                        ' as 12. The unit is appended with no separator.
                        Dim txt As String = Math.Round(VALI(i), iR) & MyUnit
                        ' DrawString places the top-left corner of the text at the band tip.
                        g.DrawString(txt, MyFontSmall, Brushes.Black, xmaxl, ymaxl)
                        'ADD THE TEXT
                        NotEnoughData = True
                    End If
                Next
                ' ADD THE VALVUES TAHT ARE HIGHER THAN AND LEFMOST AND RIGHTMOST
                If Not NotEnoughData Then
                    ' Reached only when no interior peak was labelled; both ends are then labelled
                    ' with VALJ, each only when it is nonzero.
                    i = 0
                    angle = LabelAngle(X, Z, i, fixangle)

                    Dim ymaxl As Integer = Yo + (MyG.Ymax - Z(i)) * ScaleY + VALJ(i) * SCLDraw * Sin(angle) + Offset * Sin(angle) * ScaleY
                    Dim xmaxl As Integer = Xo + (X(i) - MyG.Xmin) * ScaleX - VALJ(i) * SCLDraw * Cos(angle) - Offset * Cos(angle) * ScaleX
                    If VALJ(i) <> 0 Then
                        'add the text there if the values are differnt and report them
                        Dim txt As String = Math.Round(VALJ(i), iR) & MyUnit
                        g.DrawString(txt, MyFontSmall, Brushes.Black, xmaxl, ymaxl)
                    End If

                    'PLOT THE LAST ONE
                    i = nrows
                    angle = LabelAngle(X, Z, i, fixangle)
                    ymaxl = Yo + (MyG.Ymax - Z(i)) * ScaleY + VALJ(i) * SCLDraw * Sin(angle) + Offset * Sin(angle) * ScaleY
                    xmaxl = Xo + (X(i) - MyG.Xmin) * ScaleX - VALJ(i) * SCLDraw * Cos(angle) - Offset * Cos(angle) * ScaleX
                    If VALJ(i) <> 0 Then
                        'add the text there if the values are differnt and report them
                        Dim txt As String = Math.Round(VALJ(i), iR) & MyUnit
                        g.DrawString(txt, MyFontSmall, Brushes.Black, xmaxl, ymaxl)
                    End If
                Else

                    If VALJ(0) <> 0 Then
                        i = 0
                        angle = LabelAngle(X, Z, i, fixangle)

                        Dim ymaxl As Integer = Yo + (MyG.Ymax - Z(i)) * ScaleY + VALJ(i) * SCLDraw * Sin(angle) + Offset * Sin(angle) * ScaleY
                        Dim xmaxl As Integer = Xo + (X(i) - MyG.Xmin) * ScaleX - VALJ(i) * SCLDraw * Cos(angle) - Offset * Cos(angle) * ScaleX
                        Dim txt As String = Math.Round(VALJ(i), iR) & MyUnit
                        g.DrawString(txt, MyFontSmall, Brushes.Black, xmaxl, ymaxl)

                    End If

                    'PLOT THE LAST ONE
                    i = nrows
                    angle = LabelAngle(X, Z, i, fixangle)

                    Dim ymaxl2 As Integer = Yo + (MyG.Ymax - Z(i)) * ScaleY + VALJ(i) * SCLDraw * Sin(angle) + Offset * Sin(angle) * ScaleY
                    Dim xmaxl2 As Integer = Xo + (X(i) - MyG.Xmin) * ScaleX - VALJ(i) * SCLDraw * Cos(angle) - Offset * Cos(angle) * ScaleX
                    If VALJ(i) <> 0 Then
                        'add the text there if the values are differnt and report them
                        Dim txt2 As String = Math.Round(VALJ(i), iR) & MyUnit
                        g.DrawString(txt2, MyFontSmall, Brushes.Black, xmaxl2, ymaxl2)
                    End If

                End If
            Else
                'NEW WAY
                Dim i1 As Integer
                Dim txt As String

                'PLOT THE FIRST ONE AS CLOSE OR OPEN

                i1 = 0
                angle = LabelAngle(X, Z, i1, fixangle)
                Dim ymaxl2 As Integer = Yo + (MyG.Ymax - Z(i1)) * ScaleY + VALJ(i1) * SCLDraw * Sin(angle) + Offset * Sin(angle) * ScaleY
                Dim xmaxl2 As Integer = Xo + (X(i1) - MyG.Xmin) * ScaleX - VALJ(i1) * SCLDraw * Cos(angle) - Offset * Cos(angle) * ScaleX
                'add the text there if the values are differnt and report them
                txt = Math.Round(VALJ(i1), iR) & MyUnit
                g.DrawString(txt, MyFontSmall, Brushes.Black, xmaxl2, ymaxl2)

                For i = 1 To nrows - 1
                    ' Only points where the two values differ get labels here. Both values are
                    ' then drawn at the same point, each at its own tip.
                    If VALI(i) <> VALJ(i) Then
                        angle = LabelAngle(X, Z, i, fixangle)
                        ymaxl2 = Yo + (MyG.Ymax - Z(i)) * ScaleY + VALI(i) * SCLDraw * Sin(angle) + Offset * Sin(angle) * ScaleY
                        xmaxl2 = Xo + (X(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Cos(angle) - Offset * Cos(angle) * ScaleX
                        'add the text there if the values are differnt and report them
                        txt = Math.Round(VALI(i), iR) & MyUnit
                        g.DrawString(txt, MyFontSmall, Brushes.Black, xmaxl2, ymaxl2)


                        ymaxl2 = Yo + (MyG.Ymax - Z(i)) * ScaleY + VALJ(i) * SCLDraw * Sin(angle) + Offset * Sin(angle) * ScaleY
                        xmaxl2 = Xo + (X(i) - MyG.Xmin) * ScaleX - VALJ(i) * SCLDraw * Cos(angle) - Offset * Cos(angle) * ScaleX
                        'add the text there if the values are differnt and report them
                        txt = Math.Round(VALJ(i), iR) & MyUnit
                        g.DrawString(txt, MyFontSmall, Brushes.Black, xmaxl2, ymaxl2)

                    End If


                Next
                'PLOT THE LAST ONE
                i1 = nrows
                angle = LabelAngle(X, Z, i1, fixangle)

                ymaxl2 = Yo + (MyG.Ymax - Z(i1)) * ScaleY + VALI(i1) * SCLDraw * Sin(angle) + Offset * Sin(angle) * ScaleY
                xmaxl2 = Xo + (X(i1) - MyG.Xmin) * ScaleX - VALI(i1) * SCLDraw * Cos(angle) - Offset * Cos(angle) * ScaleX
                'add the text there if the values are differnt and report them
                txt = Math.Round(VALI(i1), iR) & MyUnit
                g.DrawString(txt, MyFontSmall, Brushes.Black, xmaxl2, ymaxl2)


            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Function LabelAngle(ByRef X() As Double, ByRef Z() As Double, ByVal i As Integer, ByVal fixangle As Integer) As Double
        Dim a As Double = 0
        If fixangle = 0 Then
            a = -PI / 2
        ElseIf fixangle = 2 AndAlso Z.GetUpperBound(0) > 0 Then
            If i >= Z.GetUpperBound(0) Then i = Z.GetUpperBound(0) - 1
            a = FindAnglefromX(X(i + 1), Z(i + 1), X(i), Z(i))
        End If
        Return PI / 2 + a
    End Function

    ''' <summary>
    ''' True as soon as any model region is active at stage MyN. With no regions it returns False.
    ''' </summary>
    Public Function IsActive(ByRef MyN As Integer) As Boolean
        For Each MyModel As TunnelModelRegion In Me.Models
            If MyModel.IsActive(MyN) Then Return True
        Next
        Return False 'not active
    End Function
    ''' <summary>
    ''' Picks the entry with the highest stage number not above MyN among those with a user
    ''' consolidation time. On equal stage numbers the earlier list entry wins. An entry with a
    ''' negative stage is never picked, because a stage must exceed -1 to be chosen. Example:
    ''' flagged entries at stages 2 and 5 give the stage 2 entry for MyN = 4 and Nothing for MyN =
    ''' 1.
    ''' </summary>
    Public Function ReturnApplicableConsolidationStageProp(ByRef MyN As Integer) As TunnelInstanceStageProperties
        If ConsolidationParam Is Nothing Then Return Nothing
        If ConsolidationParam.Count = 0 Then Return Nothing
        Dim MyMaxStage As Integer = -1
        Dim MyMaxStageItem As Integer = -1

        For i As Integer = 0 To ConsolidationParam.Count - 1
            If ConsolidationParam(i).MyN <= MyN And ConsolidationParam(i).HasUserDefinedConsolidationTime Then
                If ConsolidationParam(i).MyN > MyMaxStage Then
                    MyMaxStage = ConsolidationParam(i).MyN
                    MyMaxStageItem = i
                End If
            End If
        Next
        If MyMaxStageItem >= 0 Then
            ' Returns the result of Clone, not the stored entry.
            Return ConsolidationParam(MyMaxStageItem).Clone
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same search as above, but keyed on HasUserSpecifiedPermeability, so permeability and
    ''' consolidation time can come from different stages.
    ''' </summary>
    Public Function ReturnApplicablePermeabilityStageProp(ByRef MyN As Integer) As TunnelInstanceStageProperties
        If ConsolidationParam Is Nothing Then Return Nothing
        If ConsolidationParam.Count = 0 Then Return Nothing
        Dim MyMaxStage As Integer = -1
        Dim MyMaxStageItem As Integer = -1

        For i As Integer = 0 To ConsolidationParam.Count - 1
            If ConsolidationParam(i).MyN <= MyN And ConsolidationParam(i).HasUserSpecifiedPermeability Then
                If ConsolidationParam(i).MyN > MyMaxStage Then
                    MyMaxStage = ConsolidationParam(i).MyN
                    MyMaxStageItem = i
                End If
            End If
        Next
        If MyMaxStageItem >= 0 Then
            Return ConsolidationParam(MyMaxStageItem).Clone
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Scans stages 0 to nST inclusive and returns -1 when the tunnel is never active.
    ''' </summary>
    Public Function GetFistStageActivated(ByRef nST As Integer) As Integer
        For i As Integer = 0 To nST
            If IsActive(i) Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' The section permeability is the default; the latest user permeability at or before MyN
    ''' replaces it.
    ''' </summary>
    Public Function GetPermeabilityAtStage(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef TL As List(Of TunnelSection)) As Double
        Dim ts As TunnelSection = TunnelSection.ReturnBasedOnTag(Me.SectionTag, TL)
        Dim myperm As Double = ts.Permeability 'this value is used during the analysis but if the user changes it in te consolidation card then use this value instead
        Dim userOverride As TunnelInstanceStageProperties
        userOverride = ReturnApplicablePermeabilityStageProp(MyN)
        If userOverride IsNot Nothing Then
            myperm = userOverride.Permeability
        End If
        Return myperm
    End Function
    ''' <summary>
    ''' Returns 0 when the start stage lies after the end stage. A user consolidation time replaces
    ''' the summed stage durations outright rather than adding to them. It is chosen by the end
    ''' stage MyN, not by MyN1.
    ''' </summary>
    Public Function GetStageConsolidationTimeAtStage(ByRef MyN1 As Integer, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef TL As List(Of TunnelSection)) As Double
        If MyN1 > MyN Then
            Return 0
        End If
        Dim myTime As Double = DS.TotalStageDuration(MyN1, MyN)
        Dim userOverride As TunnelInstanceStageProperties
        userOverride = ReturnApplicableConsolidationStageProp(MyN)
        If userOverride IsNot Nothing Then
            myTime = userOverride.ConsolidationTime
        End If
        Return myTime
    End Function

    ''' <summary>
    ''' Only entries with TreatAsPermeable set are ever selected, so this returns True from the
    ''' first such stage onward. No later entry can turn it back to False.
    ''' </summary>
    Public Function TreatAsPermeable(ByRef MyN As Integer) As Boolean
        Dim prop As TunnelInstanceStageProperties = ReturnApplicableTreatAsDrainedStageProp(MyN) 'check avbilibaty of user inforation abut how to cosnoctat clsoled sections
        If prop IsNot Nothing Then Return prop.TreatAsPermeable
        Return False
    End Function

    ''' <summary>
    ''' The draw-down percent comes from the same latest flagged entry, and is 0 when no entry
    ''' applies.
    ''' </summary>
    Public Function TreatAsPermeableDrawDownPercent(ByRef MyN As Integer) As Double
        Dim prop As TunnelInstanceStageProperties = ReturnApplicableTreatAsDrainedStageProp(MyN) 'check avbilibaty of user inforation abut how to cosnoctat clsoled sections
        If prop IsNot Nothing Then Return prop.DrawDownPercent
        Return 0
    End Function

    Public Function ReturnApplicableTreatAsDrainedStageProp(ByRef MyN As Integer) As TunnelInstanceStageProperties
        If ConsolidationParam Is Nothing Then Return Nothing
        If ConsolidationParam.Count = 0 Then Return Nothing
        Dim MyMaxStage As Integer = -1
        Dim MyMaxStageItem As Integer = -1

        For i As Integer = 0 To ConsolidationParam.Count - 1
            If ConsolidationParam(i).MyN <= MyN And ConsolidationParam(i).TreatAsPermeable Then
                If ConsolidationParam(i).MyN > MyMaxStage Then
                    MyMaxStage = ConsolidationParam(i).MyN
                    MyMaxStageItem = i
                End If
            End If
        Next
        If MyMaxStageItem >= 0 Then
            Return ConsolidationParam(MyMaxStageItem).Clone
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Extents start from the centre-line point, so they include it even when Models is empty.
    ''' </summary>
    Public Function GetMaxX() As Double
        Dim myx As Double = x
        For Each MyModel In Models
            myx = Max(myx, MyModel.GetMaxX())
        Next
        Return myx
    End Function
    Public Function GetMinX() As Double
        Dim myx As Double = x
        For Each MyModel In Models
            myx = Min(myx, MyModel.GetMinX())
        Next
        Return myx
    End Function

    ''' <summary>
    ''' The vertical extents start from z, the centre-line elevation.
    ''' </summary>
    Public Function GetMaxY() As Double
        Dim myx As Double = z
        For Each MyModel In Models
            myx = Max(myx, MyModel.GetMaxY())
        Next
        Return myx
    End Function
    Public Function GetMinY() As Double
        Dim myx As Double = z
        For Each MyModel In Models
            myx = Min(myx, MyModel.GetMinY())
        Next
        Return myx
    End Function
    Public Function GetXsize() As Double
        Dim xmin As Double = GetMinX()
        Dim xmax = GetMaxX()
        Return xmax - xmin
    End Function
    ''' <summary>
    ''' GetMinX starts at x, so this offset is never negative. Example: x = 10 with regions spanning
    ''' 4 to 18 gives a left offset of 6, a right offset of 8 and an X size of 14.
    ''' </summary>
    Public Function GetLeftSideXoffset() As Double
        Dim xmin As Double = GetMinX()
        Return x - xmin
    End Function
    Public Function GetRightSideXoffset() As Double
        Dim xmax As Double = GetMaxX()
        Return xmax - x
    End Function
#End Region 'methods
End Class

End Module
End Namespace
