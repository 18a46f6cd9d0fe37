' Renders a zoomable, pannable 2D world view into a PictureBox: a faint unit grid, origin axis
' arrows, an optional imported background image, an exterior polyline and any interior polylines
' built from straight and arc segments. Every drawing helper maps world coordinates to pixels
' through the shared fields xc, yc and scale, flipping y so world up is screen up. ZoomInOut and
' move change that view. The image has its own origin and scale, which are dragged or resized in
' two steps: first a snapshot (setcenter, or getscaleimage plus calculatedistance), then MoveImage
' or ImageChangeScale relative to it. draw composes everything in an off-screen buffer and renders
' it in one pass.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Friend Class CADWindowGenericTunnel

    ''' <summary>
    ''' xc and yc are the world point shown at the control's centre, and scale is pixels per world
    ''' unit. midwidthc and midheightc keep the half-size last passed to drawimpImage.
    ''' </summary>
    Public xc, yc, scale, midwidthc, midheightc As Double
    Public extline As UserPolyline
    Public intlines As New List(Of UserPolyline)
    Public DrawImportedImage As Boolean = False
    Public Image As Image
    ''' <summary>
    ''' World position of the image's top-left corner. The xcImage2 and ycImage2 copies are
    ''' snapshots taken when a drag starts.
    ''' </summary>
    Public xcImage As Double = 0
    Public ycImage As Double = 0
    Public xcImage2 As Double = 0
    Public ycImage2 As Double = 0
    Public scaleimage2 As Double
    Public distanceA As Double
    Public scaleImage As Double = 1
    ''' <summary>
    ''' Zooms about the cursor. It finds the world point under the pointer, multiplies or divides
    ''' scale by 1 + |rotation|/1200, then shifts xc and yc so that point stays under the pointer.
    ''' Example: rotation 120 turns scale 10 into 11. With the cursor 100 px right of centre, x is
    ''' xc+10, so the new xc is old xc + 10 - 100/11, about old xc + 0.91. A rotation of 0 leaves
    ''' the view unchanged.
    ''' </summary>
    Public Sub ZoomInOut(ByRef midwidth As Integer, ByRef midheight As Integer, ByRef xpix As Integer, ByRef ypix As Integer, ByRef wheelrotation As Integer)
        Dim x = (xpix - midwidth) / scale + xc, y = (ypix - midheight) / (-scale) + yc
        If wheelrotation > 0 Then
            scale = (1 + wheelrotation / 1200) * scale
        ElseIf wheelrotation < 0 Then
            scale = scale / (1 + Math.Abs(wheelrotation) / 1200)
        End If
        xc = x - (xpix - midwidth) / scale
        yc = y - (ypix - midheight) / (-scale)
    End Sub


    ''' <summary>
    ''' Must be called when an image drag begins, because MoveImage adds its offset to this snapshot
    ''' rather than accumulating.
    ''' </summary>
    Public Sub setcenter()
        xcImage2 = xcImage
        ycImage2 = ycImage
    End Sub

    ''' <summary>
    ''' Offsets are in world units. A positive ypix moves the view up, because y is flipped on
    ''' screen.
    ''' </summary>
    Public Sub move(ByRef xpix As Double, ByRef ypix As Double)
        xc += xpix
        yc += ypix
    End Sub
    ''' <summary>
    ''' Must have run before DrawImportedImage is switched on, since drawimpImage draws this Image.
    ''' </summary>
    Public Sub loadImage(ByRef url As String)
        Image = Drawing.Image.FromFile(url)

    End Sub

    Public Sub alterimage()
        Dim transparentColor As Color = Color.White
    End Sub

    ''' <summary>
    ''' Snapshot of the image scale at the start of a resize gesture; ImageChangeScale multiplies
    ''' from it.
    ''' </summary>
    Public Sub getscaleimage()
        scaleimage2 = scaleImage

    End Sub
    ''' <summary>
    ''' The drawing order sets the layering: image at the bottom, then grid and axes, exterior
    ''' polyline and interior polylines on top. Nothing reaches the screen until Render copies the
    ''' buffer, which avoids flicker.
    ''' </summary>
    Public Sub draw(ByRef illustration As PictureBox, ByRef graphics As Graphics)

        'Make a buffered graphic context and allocate a buffer
        Dim bufferedGraphicsContext As BufferedGraphicsContext = BufferedGraphicsManager.Current
        Dim controlGraphics As Graphics = illustration.CreateGraphics()
        Dim bufferedGraphics As BufferedGraphics = bufferedGraphicsContext.Allocate(controlGraphics, illustration.DisplayRectangle)

        'Clear buffered background before drawing.
        bufferedGraphics.Graphics.Clear(illustration.BackColor)

        If DrawImportedImage = True Then
            drawimpImage(bufferedGraphics, illustration.Width / 2, illustration.Height / 2)

        End If

        ' Set after the image is drawn, so antialiasing applies only to the strokes that follow.
        bufferedGraphics.Graphics.SmoothingMode = SmoothingMode.AntiAlias

        drawGridLines(illustration, bufferedGraphics)
        If Not IsNothing(extline) Then
            drawexternalPolygon(illustration, bufferedGraphics)
        End If
        drawPolygons(illustration, bufferedGraphics)
        'Writes to output
        bufferedGraphics.Render(graphics)
        ' Both the buffer and the control Graphics created above are owned here, so they are
        ' released after every frame.
        bufferedGraphics.Dispose()
        controlGraphics.Dispose()
    End Sub
    Public Sub imagesee()
        If DrawImportedImage = False Then
            DrawImportedImage = True
        Else
            DrawImportedImage = False
        End If
    End Sub

    ''' <summary>
    ''' Places the image's top-left at world (xcImage, ycImage) and sizes it to scaleImage*scale
    ''' pixels per image pixel. The image therefore spans scaleImage*Image.Width world units and
    ''' follows pan and zoom.
    ''' </summary>
    Public Sub drawimpImage(ByRef mybuffer As BufferedGraphics, ByVal midwidth As Integer, ByVal midheight As Integer)
        mybuffer.Graphics.DrawImage(Image, midwidth + CInt(scale * (xcImage - xc)), midheight - CInt(scale * (ycImage - yc)), CInt(scaleImage * scale * Image.Width), CInt(scaleImage * scale * Image.Height))
        midwidthc = midwidth
        midheightc = midheight
    End Sub
    ''' <summary>
    ''' Absolute offset from the setcenter snapshot. Example: a snapshot of (2,3) and a drag of
    ''' (1,-1) place the image at (3,2).
    ''' </summary>
    Public Sub MoveImage(ByRef x As Double, ByRef y As Double)
        xcImage = xcImage2 + x
        ycImage = ycImage2 + y
    End Sub
    ''' <summary>
    ''' Records the start distance from the image origin to the pointer. ImageChangeScale divides by
    ''' it, so the start point must differ from the image origin.
    ''' </summary>
    Public Sub calculatedistance(ByRef X As Double, ByRef Y As Double)
        distanceA = Math.Sqrt((xcImage - (X)) ^ 2 + (ycImage - (Y)) ^ 2)
    End Sub
    ''' <summary>
    ''' Scales in proportion to how far the pointer has moved from the image origin. Example:
    ''' distanceA 5, scaleimage2 1.5 and a current distance of 10 give scaleImage 3.
    ''' </summary>
    Public Sub ImageChangeScale(ByRef X As Double, ByRef Y As Double)
        Dim distanceCurrent = Math.Sqrt((xcImage - (X)) ^ 2 + (ycImage - (Y)) ^ 2)

        scaleImage = scaleimage2 * (distanceCurrent / distanceA)

    End Sub

    ''' <summary>
    ''' Sets scaleImage directly. Within this function, the name scale refers to the parameter, not
    ''' the view field.
    ''' </summary>
    Public Function ImagePossition(ByRef scale As Double)
        scaleImage = scale
        Dim mylines As New List(Of List(Of Double))
        Dim equationandconst As New List(Of Double)
        equationandconst.Add(midwidthc + CInt(scale * (xcImage - xc)))
    End Function

    Public Sub drawGridLines(ByRef window As PictureBox, ByRef mybuffer As BufferedGraphics)
        Dim width = window.Width, height = window.Height
        ' The grid is drawn only when fewer than 70 world units are visible in both directions.
        ' Example: at 700 px wide, scale 20 shows 35 units and draws the grid, while scale 10
        ' shows 70 and skips it.
        If width / scale < 70 And height / scale < 70 Then
            Dim mypen As New Pen(Color.FromArgb(150, 220, 220, 220), 1)
            Dim j As Integer = 0
            Do
                ' Steps left from the nearest integer x at or below xc, one unit per line. It
                ' stops after the first line past the left edge, so the edge is always covered.
                ' The next loop does the same rightward, and the two y loops repeat it vertically.
                ' An integer xc makes the lines from both loops coincide at xc.
                Dim xloc As Double = Math.Floor(xc) - xc - j
                j += 1
                drawline(mybuffer, mypen, width / 2, height / 2, xc + xloc, xc + xloc, yc + height / 2 / (scale), yc - height / 2 / (scale))

                If xloc < -width / 2 / scale Then
                    Exit Do
                End If
            Loop
            j = 0
            Do
                Dim xloc As Double = Math.Ceiling(xc) - xc + j
                j += 1
                drawline(mybuffer, mypen, width / 2, height / 2, xc + xloc, xc + xloc, yc + height / 2 / (scale), yc - height / 2 / (scale))
                If xloc > width / 2 / scale Then
                    Exit Do
                End If
            Loop
            j = 0
            Do
                Dim yloc As Double = Math.Floor(yc) - yc - j
                j += 1
                drawline(mybuffer, mypen, width / 2, height / 2, xc + width / 2 / (scale), xc - width / 2 / (scale), yc + yloc, yc + yloc)
                If yloc < -height / 2 / scale Then
                    Exit Do
                End If
            Loop
            j = 0
            Do
                Dim yloc As Double = Math.Ceiling(yc) - yc + j
                j += 1
                drawline(mybuffer, mypen, width / 2, height / 2, xc + width / 2 / (scale), xc - width / 2 / (scale), yc + yloc, yc + yloc)
                If yloc > height / 2 / scale Then
                    Exit Do
                End If
            Loop
            mypen.Dispose()
        End If
        'X
        drawline(mybuffer, Pens.SteelBlue, width / 2, height / 2, 0, 0, 0, 0 + 40 / (scale))
        ' Together with the shaft drawn just before, these strokes add a cross bar at 40 px and a
        ' tip reaching 44 px, forming an arrow up the world y direction from the origin. Its
        ' lengths are divided by scale, so it keeps a fixed pixel size at any zoom.
        drawline(mybuffer, Pens.SteelBlue, width / 2, height / 2, -4 / (scale), 4 / (scale), 0 + 40 / (scale), 0 + 40 / (scale))
        drawline(mybuffer, Pens.SteelBlue, width / 2, height / 2, -4 / (scale), 0, 40 / (scale), 0 + 44 / (scale))
        drawline(mybuffer, Pens.SteelBlue, width / 2, height / 2, 4 / (scale), 0, 40 / (scale), 0 + 44 / (scale))
        'Y
        drawline(mybuffer, Pens.SteelBlue, width / 2, height / 2, 0, 0 + 40 / (scale), 0, 0)
        ' These strokes complete the matching arrow along the world x direction: a bar at 40 px
        ' and a head ending at 44 px.
        drawline(mybuffer, Pens.SteelBlue, width / 2, height / 2, 0 + 40 / (scale), 0 + 40 / (scale), -4 / (scale), 4 / (scale))
        drawline(mybuffer, Pens.SteelBlue, width / 2, height / 2, 40 / (scale), 0 + 44 / (scale), -4 / (scale), 0)
        drawline(mybuffer, Pens.SteelBlue, width / 2, height / 2, 40 / (scale), 0 + 44 / (scale), 4 / (scale), 0)
    End Sub

    Public Sub drawexternalPolygon(ByRef window As PictureBox, ByRef mybuffer As BufferedGraphics)
        Dim width = window.Width, height = window.Height
        Dim mypen As New Pen(Color.Black)
        If extline.isHighlighted = True Then
            mypen.Dispose()
            mypen = New Pen(Color.DarkRed)
        End If

        mypen.Width = 2
        ' Each segment is defined by point i+1: its type chooses a straight or arc segment, and
        ' point i is the start. A polyline with fewer than two points draws nothing, and other
        ' point types draw no segment.
        For i = 0 To extline.pointlist.Count - 2

            If extline.pointlist(i + 1).type = PointType.Line Then

                drawlineCircleEdges(mybuffer, mypen, width / 2, height / 2, extline.pointlist(i).x, extline.pointlist(i + 1).x, extline.pointlist(i).y, extline.pointlist(i + 1).y)

            ElseIf extline.pointlist(i + 1).type = PointType.arc Then

                Dim arcX As New List(Of Double)
                Dim arcy As New List(Of Double)
                ' ArcPoints fills arcX and arcy with intermediate points for the arc from point i.
                ' The strokes below reach the first and last of them, so at least one point is
                ' expected.
                extline.pointlist(i + 1).ArcPoints(extline.pointlist(i).x, extline.pointlist(i).y, arcX, arcy)
                drawline(mybuffer, mypen, width / 2, height / 2, extline.pointlist(i).x, arcX(0), extline.pointlist(i).y, arcy(0))
                For k = 0 To arcX.Count - 2
                    drawline(mybuffer, mypen, width / 2, height / 2, arcX(k), arcX(k + 1), arcy(k), arcy(k + 1))
                Next
                drawline(mybuffer, mypen, width / 2, height / 2, extline.pointlist(i + 1).x, arcX(arcX.Count - 1), extline.pointlist(i + 1).y, arcy(arcy.Count - 1))
                ' End dots use 4/scale world units, which is 4 pixels on screen.
                drawFillCircle(mybuffer, Brushes.Black, mypen, width / 2, height / 2, 4 / (scale), extline.pointlist(i).x, extline.pointlist(i).y)
                drawFillCircle(mybuffer, Brushes.Black, mypen, width / 2, height / 2, 4 / (scale), extline.pointlist(i + 1).x, extline.pointlist(i + 1).y)
            End If

        Next
        mypen.Dispose()


    End Sub
    Public Sub drawPolygons(ByRef window As PictureBox, ByRef mybuffer As BufferedGraphics)
        Dim width = window.Width, height = window.Height
        For j = 0 To intlines.Count - 1

            ' A new pen for each polyline keeps highlight colours per polyline. Arc end dots are
            ' grey, while straight segments get black dots from drawlineCircleEdges.
            Dim mypen As New Pen(Color.Gray)
            If intlines(j).isHighlighted = True Then
                mypen.Dispose()
                mypen = New Pen(Color.DarkRed)
            End If

            mypen.Width = 2
            For i = 0 To intlines(j).pointlist.Count - 2

                If intlines(j).pointlist(i + 1).type = PointType.Line Then
                    drawlineCircleEdges(mybuffer, mypen, width / 2, height / 2, intlines(j).pointlist(i).x, intlines(j).pointlist(i + 1).x, intlines(j).pointlist(i).y, intlines(j).pointlist(i + 1).y)
                ElseIf intlines(j).pointlist(i + 1).type = PointType.arc Then
                    Dim arcX As New List(Of Double)
                    Dim arcy As New List(Of Double)
                    intlines(j).pointlist(i + 1).ArcPoints(intlines(j).pointlist(i).x, intlines(j).pointlist(i).y, arcX, arcy)
                    For k = 0 To arcX.Count - 2
                        drawline(mybuffer, mypen, width / 2, height / 2, arcX(k), arcX(k + 1), arcy(k), arcy(k + 1))
                    Next
                    drawline(mybuffer, mypen, width / 2, height / 2, intlines(j).pointlist(i).x, arcX(0), intlines(j).pointlist(i).y, arcy(0))
                    drawline(mybuffer, mypen, width / 2, height / 2, intlines(j).pointlist(i + 1).x, arcX(arcX.Count - 1), intlines(j).pointlist(i + 1).y, arcy(arcy.Count - 1))

                    drawFillCircle(mybuffer, Brushes.Gray, mypen, width / 2, height / 2, 4 / (scale), intlines(j).pointlist(i).x, intlines(j).pointlist(i).y)
                    drawFillCircle(mybuffer, Brushes.Gray, mypen, width / 2, height / 2, 4 / (scale), intlines(j).pointlist(i + 1).x, intlines(j).pointlist(i + 1).y)
                End If
            Next
            mypen.Dispose()
        Next

    End Sub
    ''' <summary>
    ''' Maps world to pixel coordinates: pixel x = midwidth + scale*(x - xc), pixel y = midheight -
    ''' scale*(y - yc). Each coordinate is rounded separately by CInt, which raises
    ''' OverflowException outside the Integer range.
    ''' </summary>
    Public Sub drawline(ByRef mybuffer As BufferedGraphics, ByVal pen As Pen, ByVal midwidth As Integer, ByVal midheight As Integer, ByVal x1 As Double, ByVal x2 As Double, ByVal y1 As Double, ByVal y2 As Double)
        mybuffer.Graphics.DrawLine(pen, midwidth + CInt(scale * (x1 - xc)), midheight - CInt(scale * (y1 - yc)), midwidth + CInt(scale * (x2 - xc)), midheight - CInt(scale * (y2 - yc)))
    End Sub
    ''' <summary>
    ''' Draws the same mapped line as drawline, then a 4-pixel black dot at each end regardless of
    ''' the pen colour.
    ''' </summary>
    Public Sub drawlineCircleEdges(ByRef mybuffer As BufferedGraphics, ByVal pen As Pen, ByVal midwidth As Integer, ByVal midheight As Integer, ByVal x1 As Double, ByVal x2 As Double, ByVal y1 As Double, ByVal y2 As Double)
        mybuffer.Graphics.DrawLine(pen, midwidth + CInt(scale * (x1 - xc)), midheight - CInt(scale * (y1 - yc)), midwidth + CInt(scale * (x2 - xc)), midheight - CInt(scale * (y2 - yc)))
        drawFillCircle(mybuffer, Brushes.Black, pen, midwidth, midheight, 4 / (scale), x1, y1)
        drawFillCircle(mybuffer, Brushes.Black, pen, midwidth, midheight, 4 / (scale), x2, y2)
    End Sub


    ''' <summary>
    ''' Builds the bounding box in Single without integer rounding, centred on the mapped point with
    ''' a side of scale*diameter pixels. Example: diameter 4/scale gives a 4-pixel circle. The
    ''' circle is filled first, then outlined with the pen.
    ''' </summary>
    Public Sub drawFillCircle(ByRef mybuffer As BufferedGraphics, ByRef brush As Brush, ByVal pen As Pen, ByVal midwidth As Integer, ByVal midheight As Integer, ByVal diameter As Double, ByVal xcenter As Double, ByVal ycenter As Double)
        Dim topleftCX As Single = midwidth - scale * (-(xcenter - xc) + (diameter / 2))
        Dim topleftCY As Single = midheight - scale * ((ycenter - yc) + (diameter / 2))
        Dim bottomRightCX As Single = midwidth + scale * ((xcenter - xc) + (diameter / 2))
        Dim bottomRightCY As Single = midheight + scale * (-(ycenter - yc) + (diameter / 2))

        mybuffer.Graphics.FillEllipse(brush, topleftCX, topleftCY, bottomRightCX - topleftCX, bottomRightCY - topleftCY)
        mybuffer.Graphics.DrawEllipse(pen, topleftCX, topleftCY, bottomRightCX - topleftCX, bottomRightCY - topleftCY)

    End Sub


End Class
End Namespace
