' Draws a tunnel cross-section into a picture box: segment polylines, the lining bands along them,
' and dimension lines. The view is set by the shared fields xc, yc and scale. The line, circle and
' polygon helpers map a world point to the picture centre plus scale times its offset from (xc,
' yc), with y negated because screen y grows downward. The draw method paints everything into an
' off-screen buffer in a fixed order and renders that buffer to the caller's Graphics at the end.
' ZoomInOut changes only scale, and the next draw call uses the new value.
Imports System.Runtime.CompilerServices
Imports dxSectionTriangulator
Imports GeometryLibNet

Namespace DEEPEX2014
Public Class CADwindowTunnel
    ''' <summary>
    ''' xc and yc are the world point shown at the picture centre, and scale is screen pixels per
    ''' world unit; every mapping helper below reads these fields.
    ''' </summary>
    Public xc, yc, scale As Double
    ''' <summary>
    ''' Segments in the Ex list are drawn and counted before those in the In list, so selection
    ''' indices for In segments start at ControlableSegmentsEx.Count.
    ''' </summary>
    Friend ControlableSegmentsEx As New List(Of controlSegment)
    Friend ControlableSegmentsIn As New List(Of controlSegment)
    Public Dimensions As New List(Of CadDimension)
    ''' <summary>
    ''' The index runs across both lists: with 3 Ex segments, 4 selects the second In segment.
    ''' </summary>
    Public selectedSegment As Integer = -1 ' starts with -1 when no segment is selected
    ''' <summary>
    ''' Zooming in multiplies and zooming out divides by the same factor, so one notch in and one
    ''' out restore scale: 120 gives 1 + 120/1200 = 1.1, and -120 divides by 1.1. A rotation of zero
    ''' leaves scale unchanged.
    ''' </summary>
    Public Sub ZoomInOut(ByRef x As Integer, ByRef y As Integer, ByRef wheelrotation As Integer)

        If wheelrotation > 0 Then
            scale = (1 + wheelrotation / 1200) * scale
        ElseIf wheelrotation < 0 Then
            scale = scale / (1 + Math.Abs(wheelrotation) / 1200)

        End If
    End Sub


    Public Sub draw(ByRef illustration As PictureBox, ByRef graphics As Graphics)
        ' Drawing into a buffer allocated over the picture's DisplayRectangle and rendering it
        ' once avoids the flicker of painting each item straight to the screen.
        Dim currentContext = BufferedGraphicsManager.Current
        Dim windowGraphics = illustration.CreateGraphics()
        Dim bufferedGraphics = currentContext.Allocate(windowGraphics, illustration.DisplayRectangle)


        'Draw everything into the buffer      
        bufferedGraphics.Graphics.Clear(illustration.BackColor)
        bufferedGraphics.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias


        Dim actualsegcounter As Integer
        ' Linings are painted first so the segment polylines and their end markers lie on top of
        ' the gray bands.
        For i = 0 To ControlableSegmentsEx.Count - 1
            For j = 0 To ControlableSegmentsEx(i).linings.Count - 1
                drawLining(ControlableSegmentsEx(i).actualsegment, ControlableSegmentsEx(i).linings(j), illustration, bufferedGraphics)
            Next

        Next
        For i = 0 To ControlableSegmentsIn.Count - 1
            For j = 0 To ControlableSegmentsIn(i).linings.Count - 1
                drawLining(ControlableSegmentsIn(i).actualsegment, ControlableSegmentsIn(i).linings(j), illustration, bufferedGraphics)
            Next

        Next
        ' The counter is shared by both loops so it matches selectedSegment's numbering across the
        ' Ex list and then the In list.
        actualsegcounter = 0
        For i = 0 To ControlableSegmentsEx.Count - 1

            If actualsegcounter = selectedSegment Then
                drawSegment(ControlableSegmentsEx(i).actualsegment, illustration, bufferedGraphics, True)

            Else
                drawSegment(ControlableSegmentsEx(i).actualsegment, illustration, bufferedGraphics, False)
            End If
            actualsegcounter += 1
        Next
        For i = 0 To ControlableSegmentsIn.Count - 1
            If actualsegcounter = selectedSegment Then
                drawSegment(ControlableSegmentsIn(i).actualsegment, illustration, bufferedGraphics, True)
            Else
                drawSegment(ControlableSegmentsIn(i).actualsegment, illustration, bufferedGraphics, False)
            End If
            actualsegcounter += 1
        Next
        ' A dimension whose two x values are equal is drawn as a vertical dimension, and any other
        ' as horizontal, with an offset of zero and the picture centre passed as the origin.
        For k = 0 To Dimensions.Count - 1
            If Dimensions(k).x1 = Dimensions(k).x2 Then
                drawVertDim(bufferedGraphics, illustration.Width / 2, illustration.Height / 2, illustration.BackColor, Dimensions(k).x1, Dimensions(k).y1, Dimensions(k).x2, Dimensions(k).y2, Dimensions(k).value, 0, scale)
            Else
                drawHorDim(bufferedGraphics, illustration.Width / 2, illustration.Height / 2, illustration.BackColor, Dimensions(k).x1, Dimensions(k).y1, Dimensions(k).x2, Dimensions(k).y2, Dimensions(k).value, 0, scale)
            End If
        Next

        'Render buffer to the Graphics context
        bufferedGraphics.Render(graphics)
        ' The buffer and the window Graphics are created on every call, so both are disposed here
        ' after rendering.
        bufferedGraphics.Dispose()
        windowGraphics.Dispose()


    End Sub
    ''' <summary>
    ''' Draws grey grid lines one world unit apart, stepping outward from the view centre in four
    ''' loops: left, right, down and up.
    ''' </summary>
    Public Sub drawGridLines(ByRef window As PictureBox, ByRef mybuffer As BufferedGraphics)
        Dim midheight As Integer = window.Width
        Dim midwidth As Integer = window.Height
        ' The grid appears only when both picture sides span fewer than 70 world units, for
        ' example 700 px wide at scale 20 gives 35.
        If midheight / scale < 70 And midwidth / scale < 70 Then
            Dim gridpen As New Pen(Color.FromArgb(150, 220, 220, 220), 1)
            Dim i As Integer = 0
            ' With xc = 2.3 this loop gives offsets -0.3, -1.3, and so on, which puts lines at x =
            ' 2, 1, 0 and onward; the next loop starts from the ceiling at x = 3. The line is
            ' drawn before the exit test, so one line past the bound is drawn. When xc is a whole
            ' number, both loops draw the line at xc.
            Do
                Dim diff1 As Double = Math.Floor(xc) - xc - i
                i += 1
                ' Each vertical grid line spans the full visible height, yc plus and minus half
                ' the picture height in world units.
                drawline(mybuffer, gridpen, midheight / 2, midwidth / 2, xc + diff1, xc + diff1, yc + midwidth / 2 / scale, yc - midwidth / 2 / scale)
                If diff1 < -midheight / 2 * scale Then
                    Exit Do
                End If
            Loop
            i = 0
            Do
                Dim diff2 As Double = Math.Ceiling(xc) - xc + i
                i += 1
                drawline(mybuffer, gridpen, midheight / 2, midwidth / 2, xc + diff2, xc + diff2, yc + midwidth / 2 / scale, yc - midwidth / 2 / scale)

                If diff2 > midheight / 2 * scale Then
                    Exit Do
                End If
            Loop
            i = 0
            Do
                Dim diff1 As Double = Math.Floor(yc) - yc - i
                i += 1
                drawline(mybuffer, gridpen, midheight / 2, midwidth / 2, xc + midheight / 2 / scale, xc - midheight / 2 / scale, yc + diff1, yc + diff1)
                If diff1 < -midwidth / 2 * scale Then
                    Exit Do
                End If
            Loop
            i = 0
            Do
                Dim diff2 As Double = Math.Ceiling(yc) - yc + i
                i += 1
                drawline(mybuffer, gridpen, midheight / 2, midwidth / 2, xc + midheight / 2 / scale, xc - midheight / 2 / scale, yc + diff2, yc + diff2)
                If diff2 > midwidth / 2 * scale Then
                    Exit Do
                End If
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Draws a segment as a polyline through consecutive nodes, with a filled marker at the first
    ''' and last node. Unselected segments use a 2 px dashed AliceBlue pen, and the selected one
    ''' uses a solid 4 px red pen.
    ''' </summary>
    Public Sub drawSegment(ByRef actualseg As MeshPolySegment, ByRef window As PictureBox, ByRef mybuffer As BufferedGraphics, Optional isselected As Boolean = False)
        Dim midheight As Integer = window.Width
        Dim midwidth As Integer = window.Height
        Dim pen As New Pen(Color.AliceBlue)
        pen.Width = 2
        pen.DashStyle = Drawing2D.DashStyle.Dash
        If isselected Then
            ' The default pen is disposed before being replaced, so only the pen in use is
            ' disposed at the end.
            pen.Dispose()
            pen = New Pen(Color.Red)
            pen.Width = 4
        End If

        ' Holding the nodes as Object makes the .x, .y and count accesses late-bound. Reading node
        ' 0 requires at least one node, and a single node draws no line, only the two markers at
        ' the same point.
        Dim nodes As Object = actualseg.n
        For i = 0 To actualseg.n.Count - 2
            drawline(mybuffer, pen, midheight / 2, midwidth / 2, nodes(i).x, nodes(i + 1).x, nodes(i).y, nodes(i + 1).y)

        Next
        ' A world diameter of 4 / scale always comes out as 4 pixels on screen, so the markers
        ' keep their size at any zoom.
        drawFillCircle(mybuffer, Brushes.Black, pen, midheight / 2, midwidth / 2, 4 / scale, nodes(0).x, nodes(0).y)
        drawFillCircle(mybuffer, Brushes.Black, pen, midheight / 2, midwidth / 2, 4 / scale, nodes(nodes.count - 1).x, nodes(nodes.count - 1).y)
        pen.Dispose()

    End Sub
    ''' <summary>
    ''' Copies the segment's node coordinates into arrays and draws the lining as a gray band
    ''' centred on the segment, spreading half the lining thickness to each side.
    ''' </summary>
    Friend Sub drawLining(ByRef actualseg As MeshPolySegment, ByRef lining As segmentLining, ByRef window As PictureBox, ByRef mybuffer As BufferedGraphics)
        Dim midheight As Integer = window.Width
        Dim midwidth As Integer = window.Height
        Dim pen As New Pen(Color.Black)
        Dim x(actualseg.n.Count - 1) As Double
        Dim y(actualseg.n.Count - 1) As Double
        For i = 0 To actualseg.n.Count - 1
            x(i) = actualseg.n(i).x
            y(i) = actualseg.n(i).y
        Next


        drawLineDepth(mybuffer, pen, midheight / 2, midwidth / 2, x, y, lining.thickness / 2)
        pen.Dispose()

    End Sub

    ''' <summary>
    ''' Maps points as midwidth + scale * x and midheight - scale * y, without the xc, yc shift.
    ''' Draws a vertical line between y1 and y2, a tick at each end and the value centred on the
    ''' line.
    ''' </summary>
    Public Sub drawVertDim(ByRef mybuffer As BufferedGraphics, midwidth As Integer, midheight As Integer, backgroundcolor As Color, x1 As Double, y1 As Double, x2 As Double, y2 As Double, value As String, dist As Double, scale As Double)
        ' The pen comes from the shared system Pens set, so it is not disposed here.
        Dim mypen As Pen = System.Drawing.Pens.Black
        ' theight is 6 pixels in world units, so theight * scale gives ticks 6 px to each side of
        ' the line at any zoom.
        Dim theight As Double = 6 / scale
        Dim beforedrawingfirstx As Integer
        ' With dist zero or negative the line is placed from the leftmost x on screen, otherwise
        ' from the rightmost, then shifted by dist in pixels. For example, midwidth 400, scale 10
        ' and x1 = 5 give a line at 450.
        If dist <= 0 Then
            beforedrawingfirstx = Math.Min(midwidth + scale * x1, midwidth + scale * x2) + scale * dist
        Else
            beforedrawingfirstx = Math.Max(midwidth + scale * x1, midwidth + scale * x2) + scale * dist
        End If
        Dim firstaxisvert As Integer = beforedrawingfirstx
        Dim firstaxishoriz As Integer = midheight - scale * y1
        Dim secondaxishoriz As Integer = midheight - scale * y2
        mybuffer.Graphics.DrawLine(mypen, beforedrawingfirstx, firstaxishoriz, firstaxisvert, secondaxishoriz)
        mybuffer.Graphics.DrawLine(mypen, Convert.ToInt32(beforedrawingfirstx - theight * scale), firstaxishoriz, Convert.ToInt32(beforedrawingfirstx + theight * scale), firstaxishoriz)
        mybuffer.Graphics.DrawLine(mypen, Convert.ToInt32(firstaxisvert - theight * scale), secondaxishoriz, Convert.ToInt32(firstaxisvert + theight * scale), secondaxishoriz)
        Dim labelFont As New Font("Arial", 10)
        Dim rectsize As SizeF = mybuffer.Graphics.MeasureString(value, labelFont)
        ' The label sits over a rectangle filled with the background colour, which hides the
        ' dimension line behind the text.
        Dim rect As New RectangleF(beforedrawingfirstx - rectsize.Width / 2, (firstaxishoriz + secondaxishoriz) / 2 - rectsize.Height / 2, rectsize.Width, rectsize.Height)
        Dim solidBrush As New SolidBrush(backgroundcolor)
        mybuffer.Graphics.FillRectangle(solidBrush, rect)
        mybuffer.Graphics.DrawString(value, labelFont, Brushes.Black, beforedrawingfirstx - rectsize.Width / 2, (firstaxishoriz + secondaxishoriz) / 2 - rectsize.Height / 2)
        solidBrush.Dispose()
        labelFont.Dispose()

    End Sub

    ''' <summary>
    ''' Horizontal counterpart of drawVertDim, with the same origin mapping, tick length and masked
    ''' label. It draws a line between x1 and x2 at a single screen row.
    ''' </summary>
    Public Sub drawHorDim(ByRef mybuffer As BufferedGraphics, midwidth As Integer, midheight As Integer, backgroundcolor As Color, x1 As Double, y1 As Double, x2 As Double, y2 As Double, value As String, dist As Double, scale As Double)
        Dim mypen As Pen = System.Drawing.Pens.Black
        Dim theight As Double = 6 / scale
        Dim beforedrawingsecondy As Integer
        ' With dist zero the row is the smaller screen y of the two points, which is the higher of
        ' them on screen. Dist is subtracted because screen y runs opposite to world y.
        If dist <= 0 Then
            beforedrawingsecondy = Math.Min(midheight - scale * y1, midheight - scale * y2) - scale * dist
        Else
            beforedrawingsecondy = Math.Max(midheight - scale * y1, midheight - scale * y2) - scale * dist
        End If

        Dim secondaxishoriz As Integer = beforedrawingsecondy
        Dim firstaxisvert As Integer = midwidth + scale * x1
        Dim secondaxisvert As Integer = midwidth + scale * x2

        mybuffer.Graphics.DrawLine(mypen, firstaxisvert, beforedrawingsecondy, secondaxisvert, secondaxishoriz)
        mybuffer.Graphics.DrawLine(mypen, firstaxisvert, Convert.ToInt32(beforedrawingsecondy - theight * scale), firstaxisvert, Convert.ToInt32(beforedrawingsecondy + theight * scale))
        mybuffer.Graphics.DrawLine(mypen, secondaxisvert, Convert.ToInt32(secondaxishoriz - theight * scale), secondaxisvert, Convert.ToInt32(secondaxishoriz + theight * scale))
        Dim labelFont As New Font("Arial", 10)
        Dim rectsize As SizeF = mybuffer.Graphics.MeasureString(value, labelFont)
        Dim rect As New RectangleF((firstaxisvert + secondaxisvert) / 2 - rectsize.Width / 2, beforedrawingsecondy - rectsize.Height / 2, rectsize.Width, rectsize.Height)
        Dim solidBrush As New SolidBrush(backgroundcolor)
        mybuffer.Graphics.FillRectangle(solidBrush, rect)
        mybuffer.Graphics.DrawString(value, labelFont, Brushes.Black, (firstaxisvert + secondaxisvert) / 2 - rectsize.Width / 2, beforedrawingsecondy - rectsize.Height / 2)
        solidBrush.Dispose()
        labelFont.Dispose()

    End Sub
    ''' <summary>
    ''' Takes its coordinates in the order x1, x2, y1, y2. Convert.ToInt32 rounds to the nearest
    ''' pixel, for example scale 10, xc 0, midwidth 400 and x = 2.5 give 425.
    ''' </summary>
    Public Sub drawline(ByRef mybuffer As BufferedGraphics, pen As Pen, midwidth As Integer, midheight As Integer, x1 As Double, x2 As Double, y1 As Double, y2 As Double)

        mybuffer.Graphics.DrawLine(pen, midwidth + Convert.ToInt32(scale * (x1 - xc)), midheight - Convert.ToInt32(scale * (y1 - yc)), midwidth + Convert.ToInt32(scale * (x2 - xc)), midheight - Convert.ToInt32(scale * (y2 - yc)))

    End Sub
    ''' <summary>
    ''' Same mapping as drawline, plus a 4-pixel filled marker at each end.
    ''' </summary>
    Public Sub drawlineCircleEdges(ByRef mybuffer As BufferedGraphics, pen As Pen, midwidth As Integer, midheight As Integer, x1 As Double, x2 As Double, y1 As Double, y2 As Double)

        mybuffer.Graphics.DrawLine(pen, midwidth + Convert.ToInt32(scale * (x1 - xc)), midheight - Convert.ToInt32(scale * (y1 - yc)), midwidth + Convert.ToInt32(scale * (x2 - xc)), midheight - Convert.ToInt32(scale * (y2 - yc)))
        drawFillCircle(mybuffer, Brushes.Black, pen, midwidth, midheight, 4 / scale, x1, y1)
        drawFillCircle(mybuffer, Brushes.Black, pen, midwidth, midheight, 4 / scale, x2, y2)
    End Sub

    ''' <summary>
    ''' Approximates a circle with a 30-point polygon around the mapped centre. The first point is
    ''' at angle 2π/30, and the last point closes the loop at angle 2π.
    ''' </summary>
    Public Sub drawFillCircle(ByRef mybuffer As BufferedGraphics, ByRef brush As Brush, pen As Pen, midwidth As Integer, midheight As Integer, diameter As Double, xcenter As Double, ycenter As Double)
        Dim pointsxfrom As Single = midwidth - scale * (-xcenter - xc + diameter / 2)
        Dim pointsxto As Single = midheight - scale * (ycenter - yc + diameter / 2)

        Dim pointsyfrom As Single = midwidth + scale * (xcenter - xc + diameter / 2)
        Dim pointsyto As Single = midheight + scale * (-ycenter - yc + diameter / 2)
        Dim degresscount As Single = 30
        ' The radius in pixels is half the world diameter times scale, so 4 / scale gives a radius
        ' of 2 px.
        Dim diameterpixels As Single = scale * diameter / 2
        Dim myPolygon(degresscount - 1) As Point
        For i As Integer = 0 To degresscount - 1
            myPolygon(i).X = CInt(midwidth + scale * (xcenter - xc) + diameterpixels * Math.Sin((i + 1) / degresscount * 2.0F * Math.PI))
            myPolygon(i).Y = CInt(midheight - scale * (ycenter - yc) + diameterpixels * Math.Cos((i + 1) / degresscount * 2.0F * Math.PI))

        Next
        mybuffer.Graphics.FillPolygon(brush, myPolygon)
        mybuffer.Graphics.DrawPolygon(pen, myPolygon)
    End Sub
    ''' <summary>
    ''' Builds a band around the polyline (x, y), offset by th to each side, and fills it in gray.
    ''' Each node gets one point on each offset side, and both sides are then joined into one closed
    ''' outline.
    ''' </summary>
    Public Sub drawLineDepth(ByRef mybuffer As BufferedGraphics, pen As Pen, midwidth As Integer, midheight As Integer, x() As Double, y() As Double, th As Double)


        Dim x1(x.GetUpperBound(0)) As Double
        Dim y1(x.GetUpperBound(0)) As Double
        Dim x2(x.GetUpperBound(0)) As Double
        Dim y2(x.GetUpperBound(0)) As Double
        Dim x12((x.GetUpperBound(0) + 1) * 2 - 1) As Double
        Dim y12((x.GetUpperBound(0) + 1) * 2 - 1) As Double

        ' The first node reads x(1), so at least two nodes are needed. End nodes use only their
        ' single neighbouring piece.
        For i = 0 To x.GetUpperBound(0)
            If i = 0 Then
                Dim myline = New lineFirstdegree(x(i), x(i + 1), y(i), y(i + 1))
                Dim m1, m2 As lineFirstdegree
                myline.getParallelLines(th, m1, m2)
                m1.pointInLineVertical(x(i), y(i), x1(i), y1(i))
                m2.pointInLineVertical(x(i), y(i), x2(i), y2(i))

            ElseIf i = x.GetUpperBound(0) Then
                Dim myline = New lineFirstdegree(x(i - 1), x(i), y(i - 1), y(i))
                Dim m1, m2 As lineFirstdegree
                myline.getParallelLines(th, m1, m2)
                m1.pointInLineVertical(x(i), y(i), x1(i), y1(i))
                m2.pointInLineVertical(x(i), y(i), x2(i), y2(i))

            Else
                Dim myline1 = New lineFirstdegree(x(i - 1), x(i), y(i - 1), y(i))
                Dim m11, m12 As lineFirstdegree
                myline1.getParallelLines(th, m11, m12)
                Dim myline2 = New lineFirstdegree(x(i), x(i + 1), y(i), y(i + 1))
                Dim m21, m22 As lineFirstdegree
                myline2.getParallelLines(th, m21, m22)
                ' Interior nodes take the intersection of the offset lines of the two neighbouring
                ' pieces, which gives a mitred corner so the band keeps its width around bends.
                ' Parallel pieces, as on a flat roof, do not cross, so the offset point is taken
                ' square to the first piece at the node, as at the end nodes.
                If myline1.isyy = myline2.isyy AndAlso (myline1.isyy OrElse myline1.a = myline2.a) Then
                    m11.pointInLineVertical(x(i), y(i), x1(i), y1(i))
                    m12.pointInLineVertical(x(i), y(i), x2(i), y2(i))
                Else
                    ' The offset lines are paired by position from getParallelLines, so points on
                    ' the same side come from crossing that side's lines of both pieces.
                    m11.getIntersection(m21, x1(i), y1(i))
                    m12.getIntersection(m22, x2(i), y2(i))
                End If
            End If
        Next
        ' Side one is stored forward and side two backward so the outline runs around the band.
        ' With 3 nodes, indices 0 to 2 hold side one's nodes 0 to 2, and indices 5, 4 and 3 hold
        ' side two's nodes 0, 1 and 2.
        For i = 0 To x.GetUpperBound(0)
            x12(i) = x1(i)
            y12(i) = y1(i)
            x12((x.GetUpperBound(0) + 1) * 2 - 1 - i) = x2(i)
            y12((x.GetUpperBound(0) + 1) * 2 - 1 - i) = y2(i)
        Next

        drawFillPolygon(mybuffer, pen, Brushes.Gray, midwidth, midheight, x12, y12)
    End Sub
    Public Sub getLinesLeftRight(ByRef a As Double, ByRef b As Double)

    End Sub
    ''' <summary>
    ''' Maps each world vertex with the shared xc, yc, scale rule, rounding with CInt, for example
    ''' scale 10, xc 1, midwidth 400 and x = 3 give X = 420.
    ''' </summary>
    Public Sub drawFillPolygon(ByRef mybuffer As BufferedGraphics, pen As Pen, brush As Brush, midwidth As Integer, midheight As Integer, x() As Double, y() As Double)
        Dim myPolygon(x.GetUpperBound(0)) As Point
        For i = 0 To myPolygon.GetUpperBound(0)
            myPolygon(i).X = CInt(midwidth + scale * (x(i) - xc))
            myPolygon(i).Y = CInt(midheight - scale * (y(i) - yc))
        Next

        ' Filling before outlining keeps the pen's edge visible over the fill.
        mybuffer.Graphics.FillPolygon(brush, myPolygon)
        mybuffer.Graphics.DrawPolygon(pen, myPolygon)

    End Sub

End Class
End Namespace
