' Draws data-point markers, coordinate labels and series legends with GDI+ for the graph module.
' DrawMarkAtXY maps one data point into pixels using the ranges, reverse flags and autoscale flags
' in GraphSetting. It writes any autoscaled factor back to ScaleX/ScaleY, then draws the marker
' through DrawMark and an optional value label. DrawLegend and DrawLegendAtXY size and place a
' white box, then call DrawMark twice per series for the line sample. Both legend routines and
' DrawMarkAtXY use the same MarkStyle codes: 1 plus, 2 cross, 3 square, 4 circle, 5 and 6
' triangles, 7 a flat-topped triangle. DrawSimpleMark draws those shapes from explicit parameters
' instead of a DataSeriesSettings.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Module MODgraphs


    ''' <summary>
    ''' Plots one data point (Xval, Yval) on the control passed as target, with the axis origin at
    ''' pixel (Xo, Yo). Target is late-bound and must expose CreateGraphics, Width and Height. When
    ''' autoscaling is on, this call also overwrites MyG.ScaleX/ScaleY.
    ''' </summary>
    Sub DrawMarkAtXY(ByRef target As Object, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyD1 As DataSeriesSettings, ByRef MyG As GraphSetting, ByVal Xval As Double, ByVal Yval As Double)

        Dim g As Graphics
        ' This Graphics belongs to this call alone and is disposed at the end, after the brush and
        ' font.
        g = target.Creategraphics()


        Dim s As Integer
        Dim xx1, yy1, xx2, yy2, dexes, yps, yms As Integer
        Dim xx3, yy3, xa, xi, yi As Integer
        Dim number As Object
        Dim number2 As Object
        ' The pen belongs to the series settings, so it is used here but not disposed.
        Dim MyPen As Pen = MyD1.MyPen
        Dim MyBrush As SolidBrush = New SolidBrush(Color.Empty)
        ' The series BackColor brush serves two roles: it fills markers and it paints the value
        ' label text.
        MyBrush.Color = MyD1.BackColor
        s = MyD1.MarkSize


        Dim k As Integer = MyD1.MarkStyle
        Dim txt As String


        Dim sx, sy, MinX, MinY As Double
        Dim q, p As Integer
        Dim XMI As Double
        Dim YMA As Double
        Dim Fonter As New Font("Arial", 8, FontStyle.Regular)
        Dim MoveX, MoveY As Integer


        ' The range test is inclusive on both ends. A point outside either axis range draws
        ' nothing, but the brush, font and Graphics are still disposed below.
        If Xval <= MyG.Xmax And Xval >= MyG.Xmin And Yval <= MyG.Ymax And Yval >= MyG.Ymin Then


            Try
                If MyG.UseAutoScaleX = True Then
                    ' The plot width is the control width less the left origin offset and a
                    ' 40-pixel right margin, spread over the X range. Example: Width 500, Xo 60,
                    ' Xmin 0, Xmax 10 gives sx = 400/10 = 40 pixels per unit.
                    sx = (target.Width - Xo - 40) / (Math.Abs(MyG.Xmax - MyG.Xmin))
                    MyG.ScaleX = sx
                End If
                If MyG.UseAutoScaleY = True Then
                    If MyG.ReverseY = True Then
                        ' With ReverseY, Y grows downward from Yo toward the bottom, leaving a
                        ' 50-pixel margin below.
                        sy = (target.Height - Yo - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin))

                    Else
                        ' Otherwise the scale is negative, so larger values move up from Yo toward
                        ' a 50-pixel top margin. Example: Yo 300, Ymin 0, Ymax 5 gives sy = -250/5
                        ' = -50.
                        sy = -(Yo - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin))

                    End If
                    MyG.ScaleY = sy
                End If
                ' The q and p signs, together with the chosen origin value, flip an axis. When
                ' reversed, the distance is measured from the maximum and negated, so the maximum
                ' sits at the origin pixel.
                If MyG.ReverseX = False Then q = 1 : XMI = MyG.Xmin Else q = -1 : XMI = MyG.Xmax
                If MyG.ReverseY = False Then p = 1 : YMA = MyG.Ymin Else p = -1 : YMA = MyG.Ymax



                ' Example with sx 40 and Xo 60: Xval 2.5 gives xi = 60 + 2.5*40 = 160. With
                ' ReverseX (XMI 10, q -1) it gives 60 + 7.5*40 = 360. Likewise Yval 2 with sy -50
                ' and Yo 300 gives yi = 200.
                xi = CInt(Xo + ((Xval - XMI) * q) * sx)
                yi = CInt(Yo + ((Yval - YMA) * p) * sy)


                If MyD1.MarkStyle = 0 Then
                End If

                If MyD1.MarkStyle > 0 Then
                    ' DrawMark strokes with a 1-pixel pen in the series ForeColor, which is
                    ' separate from the series MyPen used in the Select Case further down.
                    DrawMark(g, xi, yi, MyD1)
                End If

                ' Labels are placed 20 pixels left of and 15 pixels above the point. Both values
                ' appear as "(x,y)" rounded to 3 decimals. Y alone is also rounded to 3, and X
                ' alone to 2.
                If MyD1.ShowXvalues = True And MyD1.ShowYvalues = True Then

                    xi = CInt(Xo + ((Xval - XMI) * q) * sx)
                    yi = CInt(Yo + ((Yval - YMA) * p) * sy)

                    txt = "(" & Math.Round(Xval, 3) & "," & Math.Round(Yval, 3) & ")"
                    g.DrawString(txt, Fonter, MyBrush, xi - 20, yi - 15)
                Else
                    If MyD1.ShowXvalues = False And MyD1.ShowYvalues = True Then

                        xi = CInt(Xo + ((Xval - XMI) * q) * sx)
                        yi = CInt(Yo + ((Yval - YMA) * p) * sy)

                        txt = Math.Round(Yval, 3)
                        g.DrawString(txt, Fonter, MyBrush, xi - 20, yi - 15)

                    ElseIf MyD1.ShowXvalues = True And MyD1.ShowYvalues = False Then

                        xi = CInt(Xo + ((Xval - XMI) * q) * sx)
                        yi = CInt(Yo + ((Yval - YMA) * p) * sy)

                        txt = Math.Round(Xval, 2).ToString
                        g.DrawString(txt, Fonter, MyBrush, xi - 20, yi - 15)

                    Else

                    End If
                End If

            Catch ex As Exception
                ' A zero-width range makes a scale infinite, so the offset becomes 0*Infinity =
                ' NaN, and CInt then throws OverflowException. The exception lands here, and
                ' setting k to 0 skips the second marker pass.
                System.Diagnostics.Debug.WriteLine(ex.ToString)
                k = 0
            End Try


            ' For styles 1 to 5, the marker is drawn again over the DrawMark result, this time
            ' with the series MyPen. Styles 6 and 7 come only from DrawMark.
            Select Case k
                Case 0

                Case 1
                    ' The s/2 term is floating-point division, and CInt rounds halves to even.
                    ' Example: with s 5 and xi 100, xx1 = CInt(97.5) = 98 and xx2 = CInt(102.5) =
                    ' 102.
                    xx1 = CInt(xi - s / 2)
                    yy1 = CInt(yi - s / 2)
                    If MyD1.UseBackColor = True Then g.FillRectangle(MyBrush, xx1, yy1, s, s)
                    xx2 = CInt(xi + s / 2)
                    yy2 = CInt(yi + s / 2)
                    g.DrawLine(MyPen, xi, yy1, xi, yy2)
                    g.DrawLine(MyPen, xx1, yi, xx2, yi)
                Case 2
                    xx1 = CInt(xi - s / 2)
                    yy1 = CInt(yi - s / 2)
                    xx2 = CInt(xi + s / 2)
                    yy2 = CInt(yi + s / 2)
                    If MyD1.UseBackColor = True Then g.FillRectangle(MyBrush, xx1, yy1, s, s)
                    g.DrawLine(MyPen, xx1, yy1, xx2, yy2)
                    g.DrawLine(MyPen, xx1, yy2, xx2, yy1)
                Case 3
                    xx1 = CInt(xi - s / 2)
                    yy1 = CInt(yi - s / 2)
                    If MyD1.UseBackColor = True Then g.FillRectangle(MyBrush, xx1, yy1, s, s)
                    g.DrawRectangle(MyPen, xx1, yy1, s, s)
                Case 4
                    xx1 = CInt(xi - s / 2)
                    yy1 = CInt(yi - s / 2)
                    If MyD1.UseBackColor = True Then g.FillEllipse(MyBrush, xx1, yy1, s, s)
                    g.DrawEllipse(MyPen, xx1, yy1, s, s)
                Case 5
                    ' For style 5, the apex sits s/2 above the point and the base corners s/2
                    ' below it on each side. On screen this gives an upward-pointing triangle.
                    Dim MyGraphPath As New GraphicsPath
                    xx1 = xi
                    yy1 = CInt(yi - s / 2)
                    xx2 = CInt(xi - s / 2)
                    yy2 = CInt(yi + s / 2)
                    Try
                        MyGraphPath.AddLine(xx1, yy1, xx2, yy2) 'tri + 1
                        xx3 = CInt(xi + s / 2)
                        yy3 = CInt(yi + s / 2)
                        MyGraphPath.AddLine(xx1, yy1, xx3, yy3)
                        MyGraphPath.AddLine(xx2, yy2, xx3, yy3)


                        If MyD1.UseBackColor = True Then g.FillPath(MyBrush, MyGraphPath)
                        g.DrawPath(MyPen, MyGraphPath)
                    Catch ex As Exception
                        txt = ex.ToString
                        txt = txt
                    End Try

                Case Else


            End Select

        End If

        ' The pen is left alone here because it still belongs to MyD1.
        MyBrush.Dispose()
        Fonter.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Draws one marker of MyD1.MarkStyle centred on the pixel (Xo, Yo). It uses its own 1-pixel
    ''' solid pen in ForeColor and, when UseBackColor is set, a BackColor fill. Style 0 and any code
    ''' outside 1 to 7 draw nothing.
    ''' </summary>
    Sub DrawMark(ByRef g As Graphics, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyD1 As DataSeriesSettings)


        Dim s As Integer
        Dim xx1, yy1, xx2, yy2, dexes, yps, yms As Integer
        Dim xx3, yy3 As Integer
        Dim number As Object
        Dim number2 As Object
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MyBrush As SolidBrush = New SolidBrush(Color.Empty)
        MyBrush.Color = MyD1.BackColor
        s = MyD1.MarkSize
        MyPen.Width = 1
        MyPen.DashStyle = Drawing2D.DashStyle.Solid
        MyPen.Color = MyD1.ForeColor


        Dim k As Integer = MyD1.MarkStyle
        Dim txt As String
        ' Every shape fits within an s-by-s box centred on (Xo, Yo). Where a fill applies, it is
        ' painted before the outline so the outline stays visible.
        Select Case k
            Case 0

            Case 1
                xx1 = CInt(Xo - s / 2)
                yy1 = CInt(Yo - s / 2)
                If MyD1.UseBackColor = True Then g.FillRectangle(MyBrush, xx1, yy1, s, s)
                xx2 = CInt(Xo + s / 2)
                yy2 = CInt(Yo + s / 2)
                g.DrawLine(MyPen, Xo, yy1, Xo, yy2)
                g.DrawLine(MyPen, xx1, Yo, xx2, Yo)
            Case 2
                xx1 = CInt(Xo - s / 2)
                yy1 = CInt(Yo - s / 2)
                xx2 = CInt(Xo + s / 2)
                yy2 = CInt(Yo + s / 2)
                If MyD1.UseBackColor = True Then g.FillRectangle(MyBrush, xx1, yy1, s, s)
                g.DrawLine(MyPen, xx1, yy1, xx2, yy2)
                g.DrawLine(MyPen, xx1, yy2, xx2, yy1)
            Case 3
                xx1 = CInt(Xo - s / 2)
                yy1 = CInt(Yo - s / 2)
                If MyD1.UseBackColor = True Then g.FillRectangle(MyBrush, xx1, yy1, s, s)
                g.DrawRectangle(MyPen, xx1, yy1, s, s)
            Case 4
                xx1 = CInt(Xo - s / 2)
                yy1 = CInt(Yo - s / 2)
                If MyD1.UseBackColor = True Then g.FillEllipse(MyBrush, xx1, yy1, s, s)
                g.DrawEllipse(MyPen, xx1, yy1, s, s)
            Case 5
                Dim MyGraphPath As New GraphicsPath
                xx1 = Xo
                yy1 = CInt(Yo - s / 2)
                xx2 = CInt(Xo - s / 2)
                yy2 = CInt(Yo + s / 2)
                Try
                    MyGraphPath.AddLine(xx1, yy1, xx2, yy2) 'tri + 1
                    xx3 = CInt(Xo + s / 2)
                    yy3 = CInt(Yo + s / 2)
                    MyGraphPath.AddLine(xx1, yy1, xx3, yy3)
                    MyGraphPath.AddLine(xx2, yy2, xx3, yy3)


                    If MyD1.UseBackColor = True Then g.FillPath(MyBrush, MyGraphPath)
                    g.DrawPath(MyPen, MyGraphPath)
                Catch ex As Exception
                    txt = ex.ToString
                    txt = txt
                End Try

            ' Style 6 mirrors style 5 vertically: the apex is s/2 below the point and the base is
            ' s/2 above it, so the triangle points down.
            Case 6
                Dim MyGraphPath As New GraphicsPath
                xx1 = Xo
                yy1 = CInt(Yo + s / 2)
                xx2 = CInt(Xo - s / 2)
                yy2 = CInt(Yo - s / 2)
                Try
                    MyGraphPath.AddLine(xx1, yy1, xx2, yy2) 'tri + 1
                    xx3 = CInt(Xo + s / 2)
                    yy3 = CInt(Yo - s / 2)
                    MyGraphPath.AddLine(xx1, yy1, xx3, yy3)
                    MyGraphPath.AddLine(xx2, yy2, xx3, yy3)


                    If MyD1.UseBackColor = True Then g.FillPath(MyBrush, MyGraphPath)
                    g.DrawPath(MyPen, MyGraphPath)
                Catch ex As Exception
                    txt = ex.ToString
                    txt = txt
                End Try

            ' Style 7 gives the same downward triangle as style 6. Here it is built as one
            ' continuous top edge, a side to the apex, and CloseFigure for the return side.
            Case 7
                xx1 = CInt(Xo - s / 2)
                yy1 = CInt(Yo - s / 2)
                xx2 = CInt(Xo + s / 2)
                yy2 = CInt(Yo + s / 2)
                Dim ADFD As New GraphicsPath

                ADFD.AddLine(xx1, yy1, Xo, yy1)
                ADFD.AddLine(Xo, yy1, xx2, yy1)
                ADFD.AddLine(xx2, yy1, Xo, yy2)
                ADFD.CloseFigure()
                If MyD1.UseBackColor = True Then g.FillPath(MyBrush, ADFD)
                g.DrawPath(MyPen, ADFD)


            Case Else


        End Select
        ' Only the pen and brush created here are disposed; the Graphics belongs to the caller.
        MyPen.Dispose()
        MyBrush.Dispose()

    End Sub


    ''' <summary>
    ''' Draws the same marker codes as DrawMark, but with the pen, brush, size and fill flag
    ''' supplied by the caller. GRP is always replaced by a new path. It holds the marker outline
    ''' only for style 4 (ellipse) and style 7 (triangle). For every other style it comes back
    ''' empty.
    ''' </summary>
    Sub DrawSimpleMark(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MarkType As Integer, ByRef usebackcolor As Boolean, ByRef S As Integer, ByRef MyPen As Pen, ByRef MyBrush As SolidBrush, ByRef GRP As GraphicsPath)
        Dim work, data As String
        Dim xx1, yy1, xx2, yy2, xx3, yy3 As Integer
        Dim xi As Integer
        Dim yi As Integer


        Dim number As Object
        Dim number2 As Object
        Dim tempnumber, X, y, k As Integer
        k = MarkType
        ' The path handed in through GRP is replaced, not appended to.
        GRP = New GraphicsPath
        Select Case k
            Case 0

            Case 1
                xx1 = CInt(Xo - S / 2)
                yy1 = CInt(Yo - S / 2)
                If usebackcolor = True Then g.FillRectangle(MyBrush, xx1, yy1, S, S)
                xx2 = CInt(Xo + S / 2)
                yy2 = CInt(Yo + S / 2)
                g.DrawLine(MyPen, Xo, yy1, Xo, yy2)
                g.DrawLine(MyPen, xx1, Yo, xx2, Yo)
            Case 2
                xx1 = CInt(Xo - S / 2)
                yy1 = CInt(Yo - S / 2)
                xx2 = CInt(Xo + S / 2)
                yy2 = CInt(Yo + S / 2)
                If usebackcolor = True Then g.FillRectangle(MyBrush, xx1, yy1, S, S)
                g.DrawLine(MyPen, xx1, yy1, xx2, yy2)
                g.DrawLine(MyPen, xx1, yy2, xx2, yy1)
            Case 3
                xx1 = CInt(Xo - S / 2)
                yy1 = CInt(Yo - S / 2)
                If usebackcolor = True Then g.FillRectangle(MyBrush, xx1, yy1, S, S)
                g.DrawRectangle(MyPen, xx1, yy1, S, S)
            Case 4
                xx1 = CInt(Xo - S / 2)
                yy1 = CInt(Yo - S / 2)
                If usebackcolor = True Then g.FillEllipse(MyBrush, xx1, yy1, S, S)
                g.DrawEllipse(MyPen, xx1, yy1, S, S)
                GRP.AddEllipse(xx1, yy1, S, S)

            Case 5
                Dim MyGraphPath As New GraphicsPath
                xx1 = Xo
                yy1 = CInt(Yo - S / 2)
                xx2 = CInt(Xo - S / 2)
                yy2 = CInt(Yo + S / 2)
                Try
                    MyGraphPath.AddLine(xx1, yy1, xx2, yy2) 'tri + 1
                    xx3 = CInt(Xo + S / 2)
                    yy3 = CInt(Yo + S / 2)
                    MyGraphPath.AddLine(xx1, yy1, xx3, yy3)
                    MyGraphPath.AddLine(xx2, yy2, xx3, yy3)
                    If usebackcolor = True Then g.FillPath(MyBrush, MyGraphPath)
                    g.DrawPath(MyPen, MyGraphPath)
                Catch ex As Exception
                    work = ex.ToString
                    work = work
                End Try
            Case 6
                Dim MyGraphPath As New GraphicsPath
                xx1 = Xo
                yy1 = CInt(Yo + S / 2)
                xx2 = CInt(Xo - S / 2)
                yy2 = CInt(Yo - S / 2)
                Try
                    MyGraphPath.AddLine(xx1, yy1, xx2, yy2) 'tri + 1
                    xx3 = CInt(Xo + S / 2)
                    yy3 = CInt(Yo - S / 2)
                    MyGraphPath.AddLine(xx1, yy1, xx3, yy3)
                    MyGraphPath.AddLine(xx2, yy2, xx3, yy3)
                    If usebackcolor = True Then g.FillPath(MyBrush, MyGraphPath)
                    g.DrawPath(MyPen, MyGraphPath)
                Catch ex As Exception
                    work = ex.ToString
                    work = work
                End Try
            Case 7
                xx1 = CInt(Xo - S / 2)
                yy1 = CInt(Yo - S / 2)
                xx2 = CInt(Xo + S / 2)
                yy2 = CInt(Yo + S / 2)
                Dim ADFD As New GraphicsPath

                ' Unlike in DrawMark, the style 7 triangle is built in GRP itself, so the caller
                ' gets the exact filled and stroked figure back.
                GRP.AddLine(xx1, yy1, Xo, yy1)
                GRP.AddLine(Xo, yy1, xx2, yy1)
                GRP.AddLine(xx2, yy1, Xo, yy2)
                GRP.CloseFigure()
                If usebackcolor = True Then g.FillPath(MyBrush, GRP)
                g.DrawPath(MyPen, GRP)
            Case Else


        End Select
    End Sub
    ''' <summary>
    ''' This overload uses fixed colours: a 1-pixel solid orange outline and, when usebackcolor is
    ''' set, a red fill. It handles styles 1 to 5 only; 6, 7 and any other code draw nothing.
    ''' </summary>
    Sub DrawSimpleMark(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MarkType As Integer, ByRef usebackcolor As Boolean, ByRef S As Integer)
        Dim data As String
        Dim xx1, yy1, xx2, yy2, xx3, yy3 As Integer
        Dim xi As Integer
        Dim yi As Integer
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MyBrush As SolidBrush = New SolidBrush(Color.Empty)
        MyBrush.Color = Color.Red


        MyPen.Width = 1
        MyPen.DashStyle = Drawing2D.DashStyle.Solid
        MyPen.Color = Color.Orange
        Dim number As Object
        Dim number2 As Object
        Dim tempnumber, X, y, k As Integer
        k = MarkType
        Select Case k
            Case 0

            Case 1
                xx1 = CInt(Xo - S / 2)
                yy1 = CInt(Yo - S / 2)
                If usebackcolor = True Then g.FillRectangle(MyBrush, xx1, yy1, S, S)
                xx2 = CInt(Xo + S / 2)
                yy2 = CInt(Yo + S / 2)
                g.DrawLine(MyPen, Xo, yy1, Xo, yy2)
                g.DrawLine(MyPen, xx1, Yo, xx2, Yo)
            Case 2
                xx1 = CInt(Xo - S / 2)
                yy1 = CInt(Yo - S / 2)
                xx2 = CInt(Xo + S / 2)
                yy2 = CInt(Yo + S / 2)
                If usebackcolor = True Then g.FillRectangle(MyBrush, xx1, yy1, S, S)
                g.DrawLine(MyPen, xx1, yy1, xx2, yy2)
                g.DrawLine(MyPen, xx1, yy2, xx2, yy1)
            Case 3
                xx1 = CInt(Xo - S / 2)
                yy1 = CInt(Yo - S / 2)
                If usebackcolor = True Then g.FillRectangle(MyBrush, xx1, yy1, S, S)
                g.DrawRectangle(MyPen, xx1, yy1, S, S)
            Case 4
                xx1 = CInt(Xo - S / 2)
                yy1 = CInt(Yo - S / 2)
                If usebackcolor = True Then g.FillEllipse(MyBrush, xx1, yy1, S, S)
                g.DrawEllipse(MyPen, xx1, yy1, S, S)
            Case 5
                Dim MyGraphPath As New GraphicsPath
                xx1 = Xo
                yy1 = CInt(Yo - S / 2)
                xx2 = CInt(Xo - S / 2)
                yy2 = CInt(Yo + S / 2)
                Try
                    MyGraphPath.AddLine(xx1, yy1, xx2, yy2) 'tri + 1
                    xx3 = CInt(Xo + S / 2)
                    yy3 = CInt(Yo + S / 2)
                    MyGraphPath.AddLine(xx1, yy1, xx3, yy3)
                    MyGraphPath.AddLine(xx2, yy2, xx3, yy3)
                    If usebackcolor = True Then g.FillPath(MyBrush, MyGraphPath)
                    g.DrawPath(MyPen, MyGraphPath)
                Catch ex As Exception
                    data = ex.ToString
                    data = data
                End Try
            Case Else


        End Select
    End Sub

    ''' <summary>
    ''' Draws a legend box with one row per series: a line sample in the series pen, marks at both
    ''' ends, and the title. The box position comes from MyG.LegendLocate relative to the origin
    ''' (Xo, Yo) and the MyWidth/MyHeight plot size.
    ''' </summary>
    Sub DrawLegend(ByRef g As Graphics, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef MyD() As DataSeriesSettings, ByRef MyWidth As Integer, ByRef MyHeight As Integer)

        Dim MyX0, MyY0, i, LW, UPX, LPX, MIDY, dy As Integer
        Dim larg1, larg2, larg3 As Single
        Dim xminy As Single
        Dim h As Integer
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MyScaleX As Double
        Dim MyScaleY As Double
        dy = 0
        MyScaleX = MyG.ScaleX
        MyScaleY = MyG.ScaleY
        Dim fonte1 As Drawing.Font
        Dim brush1 As Drawing.SolidBrush
        Dim brush2 As Drawing.SolidBrush
        fonte1 = New Font("Arial", 8, FontStyle.Regular)
        brush1 = New SolidBrush(Color.Black)
        brush2 = New SolidBrush(Color.White)


        ' For an empty array the upper bound is -1, so both loops are skipped. An empty 60-by-10
        ' box is still drawn. Every element and every Title must be non-null, or Length throws.
        Dim Total_Series As Integer = MyD.GetUpperBound(0)

        ' Set Legend width based on longest Legend name
        LW = 0
        For h = 0 To Total_Series
            ' Width allows 10 pixels per title character plus 30 for the line sample, with a
            ' minimum of 60. Example: titles "Depth" and "Temperature" give max(80, 140) = 140.
            LW = System.Math.Max(LW, MyD(h).Title.Length * 10 + 30)
        Next
        LW = System.Math.Max(LW, 60)

        ' Set Legend height
        LPX = (Total_Series + 1) * 15 + 10

        ' Work out where to draw Legend


        Select Case MyG.LegendLocate

            ' Code 0 puts the right edge 50 pixels inside the plot width. With ReverseY the box
            ' sits 60 below Yo; otherwise it sits 10 below MyHeight, because Yo + (MyHeight - Yo)
            ' + 10 reduces to MyHeight + 10.
            Case 0 'bottom right
                MyX0 = CInt(Xo + MyWidth - LW - 50)
                If MyG.ReverseY = True Then
                    MyY0 = CInt(Yo + 60)
                Else
                    MyY0 = CInt(Yo + (MyHeight - Yo) + 10)

                End If
                Exit Select

            ' Codes 1, 2 and any unlisted value leave MyX0 and MyY0 at 0, so the box is drawn at
            ' the top-left corner of the surface.
            Case 1

                Exit Select
            Case 2

                Exit Select
            Case 3
                ' Code 3 uses the same right-aligned X. Its Y places the box bottom 60 pixels
                ' above Yo + MyHeight with ReverseY, or 10 pixels above the origin line Yo
                ' otherwise. Both subtract the box height LPX.
                MyX0 = CInt(Xo + MyWidth - LW - 50)
                If MyG.ReverseY = True Then
                    MyY0 = CInt(Yo + MyHeight - 60 - LPX)
                Else
                    MyY0 = CInt(Yo - LPX - 10)

                End If
                Exit Select
        End Select

        ' Draw Legend
        MyPen.Width = 2
        ' The opaque white fill keeps plot lines behind the legend from showing through. It is
        ' drawn before the 2-pixel black border.
        g.FillRectangle(brush2, MyX0, MyY0, LW, LPX)
        g.DrawRectangle(MyPen, MyX0, MyY0, LW, LPX)


        UPX = MyX0 + 5

        MIDY = MyY0 + 5
        ' LPX held the box height until this point. From here it is the right end of each line
        ' sample, 25 pixels in from the box edge. Titles then start 10 pixels past it.
        LPX = MyX0 + 25
        MyPen.Dispose()

        For h = 0 To Total_Series

            ' Mode 1 = Line
            MyPen = MyD(h).MyPen
            g.DrawLine(MyD(h).MyPen, UPX, MIDY + 5, LPX, MIDY + 5)
            ' Marks go at both ends of the 20-pixel sample line, matching how the series appears
            ' on the plot.
            DrawMark(g, UPX, MIDY + 5, MyD(h))
            DrawMark(g, LPX, MIDY + 5, MyD(h))

            ' Display name

            g.DrawString(MyD(h).Title, fonte1, brush1, LPX + 10, MIDY)

            ' Increment MIDY
            MIDY = MIDY + 15


        Next
        fonte1.Dispose()
        brush1.Dispose()
        brush2.Dispose()
    End Sub

    ''' <summary>
    ''' Like DrawLegend, but the caller fixes the top-left corner at (MyX0, MyY0). The width also
    ''' allows only 6 pixels per title character. Xo, Yo and the scale settings do not affect the
    ''' placement.
    ''' </summary>
    Sub DrawLegendAtXY(ByRef g As Graphics, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef MyD() As DataSeriesSettings, ByRef MyX0 As Integer, ByVal MyY0 As Integer)


        Dim i, LW, UPX, LPX, MIDY, dy As Integer
        Dim larg1, larg2, larg3 As Single
        Dim xminy As Single
        Dim h As Integer
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MyScaleX As Double
        Dim MyScaleY As Double
        dy = 0
        MyScaleX = MyG.ScaleX
        MyScaleY = MyG.ScaleY
        Dim fonte1 As Drawing.Font
        Dim brush1 As Drawing.SolidBrush
        Dim brush2 As Drawing.SolidBrush
        fonte1 = New Font("Arial", 8, FontStyle.Regular)
        brush1 = New SolidBrush(Color.Black)
        brush2 = New SolidBrush(Color.White)


        Dim Total_Series As Integer = MyD.GetUpperBound(0)

        ' Set Legend width based on longest Legend name
        LW = 0
        For h = 0 To Total_Series
            ' Example: "Temperature" with 11 characters gives 11*6 + 30 = 96, so that title alone
            ' yields a 96-pixel-wide box.
            LW = System.Math.Max(LW, MyD(h).Title.Length * 6 + 30)
        Next
        LW = System.Math.Max(LW, 60)

        ' Set Legend height
        LPX = (Total_Series + 1) * 15 + 10

        ' Work out where to draw Legend



        MyX0 = MyX0
        MyY0 = MyY0


        ' Draw Legend
        MyPen.Width = 2
        ' The box height is (series count)*15 + 10. Example: three series give 55 pixels, which
        ' leaves 5 pixels of padding around rows spaced 15 apart.
        g.FillRectangle(brush2, MyX0, MyY0, LW, LPX)
        g.DrawRectangle(MyPen, MyX0, MyY0, LW, LPX)


        UPX = MyX0 + 5

        MIDY = MyY0 + 5
        LPX = MyX0 + 25
        MyPen.Dispose()

        For h = 0 To Total_Series

            ' Mode 1 = Line
            MyPen = MyD(h).MyPen
            g.DrawLine(MyD(h).MyPen, UPX, MIDY + 5, LPX, MIDY + 5)
            DrawMark(g, UPX, MIDY + 5, MyD(h))
            DrawMark(g, LPX, MIDY + 5, MyD(h))

            ' Display name

            g.DrawString(MyD(h).Title, fonte1, brush1, LPX + 10, MIDY)

            ' Increment MIDY
            MIDY = MIDY + 15


        Next
        fonte1.Dispose()
        brush1.Dispose()
        brush2.Dispose()
    End Sub


End Module
End Namespace
