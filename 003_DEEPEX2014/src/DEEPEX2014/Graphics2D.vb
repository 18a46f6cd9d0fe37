' Draws engineering cross-section sketches (beams, pipes, octagonal and rectangular columns,
' caisson outlines, dimension lines and text labels) into an off-screen GDI+ buffer, then copies
' that buffer to a target Graphics. define must run first: it either takes a supplied buffer or
' allocates one, and it records the drawing size. The halves of that size, Midwidth and Midheight,
' become the pixel position of the model origin. Shape methods map model coordinates as X =
' Midwidth + scale*x and Y = Midheight - scale*y, so model y points up and (0,0) sits at the
' centre of the picture. rendering clears the buffer, calls the overridable draw hook and then
' copies the result; RenderInPicture and clearBackGround each do only one of those steps.
Option Explicit On
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Public Class Graphics2D
    ''' <summary>
    ''' The application's shared buffering context, taken once when the object is created. define
    ''' allocates from it unless a buffer is supplied.
    ''' </summary>
    Friend currentContext As BufferedGraphicsContext = BufferedGraphicsManager.Current
    Friend myBuffer As BufferedGraphics
    Friend backgroundcolor As Color
    ''' <summary>
    ''' Drawing size in pixels, set by define. Midwidth and Midheight are half of it; for a 400 by
    ''' 300 control they are 200 and 150.
    ''' </summary>
    Friend width, height, Midwidth, Midheight As Single
    'control properties
    Friend PredefinedBuff As Boolean
    '********************************************************************************
    'This procedure defines the component's objects
    '********************************************************************************
    Sub define(ByRef illustrationObject, ByRef backgroundcolor, _
               Optional predefinedbuff = False, Optional ByRef PredefinedBuffer = 0)
        'define the buffer
        Me.PredefinedBuff = predefinedbuff
        ' With a supplied buffer, drawing goes into the caller's buffer. The width and height
        ' below still come from illustrationObject, not from that buffer.
        If Me.PredefinedBuff = True Then
            myBuffer = PredefinedBuffer
        Else
            ' The buffer covers the control's DisplayRectangle. illustrationObject is late-bound
            ' and must offer CreateGraphics, DisplayRectangle, Width and Height. Until define
            ' runs, myBuffer is Nothing and every drawing method fails.
            myBuffer = currentContext.Allocate(illustrationObject.CreateGraphics, illustrationObject.DisplayRectangle)
        End If
        ' Taken from the object's Width and Height, not from the DisplayRectangle used to size the
        ' buffer.
        width = illustrationObject.width
        height = illustrationObject.height
        Midwidth = width / 2
        Midheight = height / 2
        Me.backgroundcolor = backgroundcolor
    End Sub

    '********************************************************************************
    'This procedure renders the objects in the buffer
    '********************************************************************************
    Sub rendering(ByVal graphics)
        ' Order matters. Clearing first erases the previous frame, and draw then paints the new
        ' one. Only the finished image is copied to graphics, in one step, so the target never
        ' shows a half-drawn frame.
        myBuffer.Graphics.Clear(backgroundcolor)
        draw()
        myBuffer.Render(graphics)
    End Sub
    Sub RenderInPicture(ByVal graphics)
        ' Copies the buffer as it stands, without clearing it or calling draw. It therefore shows
        ' whatever the draw methods have added since the last clear.
        myBuffer.Render(graphics)
    End Sub
    Sub clearBackGround()
        ' The drawing methods only paint over what is already in the buffer. When shapes are drawn
        ' outside the draw hook, this wipe is what starts a fresh picture.
        myBuffer.Graphics.Clear(backgroundcolor)
    End Sub
    '********************************************************************************
    'This procedure draws your objects
    '********************************************************************************
    Overridable Sub draw()
        'this code is ment to be replaced by the programer
    End Sub
    '********************************************************************************
    'This procedure draws a filled tetrahedral in 2 Dimensions
    '********************************************************************************
    Sub drawFillTetrahedral(ByVal pen, ByVal brush, ByVal x(), ByVal y(), _
                        ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim i As Integer
        ' The four vertices come from x(0..3) and y(0..3), each an offset from (xcenter, ycenter)
        ' in model units, so both arrays need at least four entries. Example: Midwidth 200, scale
        ' 10, xcenter 2 and x(0) 1 give X = 200 + 10*3 = 230. Midheight 150, ycenter 1 and y(0) 2
        ' give Y = 150 - 30 = 120.
        Dim p(3) As Point
        For i = 0 To 3
            p(i).X = (Midwidth + scale * (xcenter + x(i)))
            p(i).Y = (Midheight - scale * (ycenter + y(i)))
        Next
        ' Filling before outlining keeps the pen edge visible on top of the fill. Point
        ' coordinates were rounded to whole pixels when assigned.
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    '********************************************************************************
    'This procedure draws a filled octagon (D x S)
    'xcenter and ycenter are the coords of the center
    '********************************************************************************
    Sub drawFillOctagon(ByVal pen, ByVal brush, ByVal D, ByVal S, _
                        ByVal scale, Optional ByVal xcenter = 0, Optional ByVal ycenter = 0)
        Dim nf, sd, se As Single
        Dim i As Integer
        ' D is the distance across flats and S the length of each flat side, both in model units;
        ' sd and se are their sizes in pixels. The vertices run round the outline, starting at the
        ' left end of the flat that lies below the centre on screen.
        nf = 8
        sd = 0
        sd = scale * D
        se = scale * S
        '********************************************************************************
        'draw the collumn
        '********************************************************************************
        Dim p((nf - 1)) As Point
        ' Example: D 10, S 4, scale 1 and centre 0 place the eight vertices at pixel offsets
        ' (-2,5), (2,5), (5,2), (5,-2), (2,-5), (-2,-5), (-5,-2) and (-5,2). That gives four flats
        ' of length S at distance D/2, joined by four slanted edges.
        p(0).X = (Midwidth + scale * xcenter) - se / 2
        p(0).Y = (Midheight - scale * ycenter) + sd / 2
        p(1).X = (Midwidth + scale * xcenter) + se / 2
        p(1).Y = (Midheight - scale * ycenter) + sd / 2
        p(2).X = (Midwidth + scale * xcenter) + sd / 2
        p(2).Y = (Midheight - scale * ycenter) + se / 2
        p(3).X = (Midwidth + scale * xcenter) + sd / 2
        p(3).Y = (Midheight - scale * ycenter) - se / 2
        p(4).X = (Midwidth + scale * xcenter) + se / 2
        p(4).Y = (Midheight - scale * ycenter) - sd / 2
        p(5).X = (Midwidth + scale * xcenter) - se / 2
        p(5).Y = (Midheight - scale * ycenter) - sd / 2
        p(6).X = (Midwidth + scale * xcenter) - sd / 2
        p(6).Y = (Midheight - scale * ycenter) - se / 2
        p(7).X = (Midwidth + scale * xcenter) - sd / 2
        p(7).Y = (Midheight - scale * ycenter) + se / 2
        '********************************************************************************
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    '*******************************************
    'this procedure draws a filled tubular octagon
    '*******************************************
    Sub drawfillPipeOcta(ByVal pen, ByVal brush, ByVal D, ByVal S, ByVal th, _
                        ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim nf, sd, se, ath As Single
        ' The outer outline is the same octagon as in drawFillOctagon. th is the wall thickness in
        ' model units, and ath is that thickness in pixels.
        nf = 8
        sd = 0
        sd = scale * D
        se = scale * S
        ath = scale * th
        Dim p((nf - 1)) As Point, p1((nf - 1)) As Point
        p(0).X = (Midwidth + scale * xcenter) - se / 2
        p(0).Y = (Midheight - scale * ycenter) + sd / 2
        p(1).X = (Midwidth + scale * xcenter) + se / 2
        p(1).Y = (Midheight - scale * ycenter) + sd / 2
        p(2).X = (Midwidth + scale * xcenter) + sd / 2
        p(2).Y = (Midheight - scale * ycenter) + se / 2
        p(3).X = (Midwidth + scale * xcenter) + sd / 2
        p(3).Y = (Midheight - scale * ycenter) - se / 2
        p(4).X = (Midwidth + scale * xcenter) + se / 2
        p(4).Y = (Midheight - scale * ycenter) - sd / 2
        p(5).X = (Midwidth + scale * xcenter) - se / 2
        p(5).Y = (Midheight - scale * ycenter) - sd / 2
        p(6).X = (Midwidth + scale * xcenter) - sd / 2
        p(6).Y = (Midheight - scale * ycenter) - se / 2
        p(7).X = (Midwidth + scale * xcenter) - sd / 2
        p(7).Y = (Midheight - scale * ycenter) + se / 2
        ' A region built from a path fills its figure as if it were closed, so the last vertex
        ' does not need to repeat the first.
        Dim myGraphicsPath As New GraphicsPath(FillMode.Winding)
        myGraphicsPath.AddLines(p)
        '**
        p1(0).X = (Midwidth + scale * xcenter) - se / 2
        ' The inner outline moves each flat inward by ath but keeps the flat ends at ±se/2, so its
        ' slanted edges are not parallel to the outer ones. With D 10, S 4, th 1 and scale 1, the
        ' inner vertices lie at (±2,±4) and (±4,±2), against outer (±2,±5) and (±5,±2).
        p1(0).Y = (Midheight - scale * ycenter) + (sd / 2 - ath)
        p1(1).X = (Midwidth + scale * xcenter) + se / 2
        p1(1).Y = (Midheight - scale * ycenter) + (sd / 2 - ath)
        p1(2).X = (Midwidth + scale * xcenter) + (sd / 2 - ath)
        p1(2).Y = (Midheight - scale * ycenter) + se / 2
        p1(3).X = (Midwidth + scale * xcenter) + (sd / 2 - ath)
        p1(3).Y = (Midheight - scale * ycenter) - se / 2
        p1(4).X = (Midwidth + scale * xcenter) + se / 2
        p1(4).Y = (Midheight - scale * ycenter) - (sd / 2 - ath)
        p1(5).X = (Midwidth + scale * xcenter) - se / 2
        p1(5).Y = (Midheight - scale * ycenter) - (sd / 2 - ath)
        p1(6).X = (Midwidth + scale * xcenter) - (sd / 2 - ath)
        p1(6).Y = (Midheight - scale * ycenter) - se / 2
        p1(7).X = (Midwidth + scale * xcenter) - (sd / 2 - ath)
        p1(7).Y = (Midheight - scale * ycenter) + se / 2
        Dim myGraphicsPath2 As New GraphicsPath(FillMode.Winding)
        myGraphicsPath2.AddLines(p1)
        '**
        Dim myRegion As New Region(myGraphicsPath)
        ' Excluding the inner path from the outer region leaves only the wall ring. FillRegion
        ' paints the wall and leaves the hollow showing whatever the buffer already held; both
        ' outlines are then stroked.
        myRegion.Exclude(myGraphicsPath2)
        myBuffer.Graphics.FillRegion(brush, myRegion)
        myBuffer.Graphics.DrawPolygon(pen, p)
        myBuffer.Graphics.DrawPolygon(pen, p1)
    End Sub
    '********************************************************************************
    'This procedure draws a filled circle
    'xcenter and ycenter are the coords of the center
    '********************************************************************************
    Sub drawFillCircle(ByVal pen, ByVal brush, ByVal diameter, ByVal scale, _
                        Optional ByVal xcenter = 0, Optional ByVal ycenter = 0)
        ' With On Error Resume Next, any runtime error in this body moves on to the next statement
        ' instead of reaching the caller. A late-bound argument that cannot be converted is one
        ' such error.
        On Error Resume Next
        Dim xc1, yc1, xc2, yc2, nf, sd As Single
        Dim i As Integer
        xc1 = Midwidth - scale * (-xcenter + diameter / 2)
        yc1 = Midheight - scale * (ycenter + diameter / 2)
        xc2 = Midwidth + scale * (xcenter + diameter / 2)
        yc2 = Midheight + scale * (-ycenter + diameter / 2)
        ' The circle is a 70-sided polygon, so the same points can be filled and outlined. Vertex
        ' i sits at (i+1)/70 of a full turn, measured from straight down on screen, with sine
        ' giving X. The last vertex, i = 69, lands exactly on that starting direction.
        nf = 70
        sd = scale * diameter / 2
        '********************************************************************************
        'draws the circle
        '********************************************************************************
        Dim p((nf - 1)) As Point
        For i = 0 To nf - 1
            p(i).X = (Midwidth + scale * xcenter) + sd * Math.Sin((i + 1) / nf * 2 * Math.PI)
            p(i).Y = (Midheight - scale * ycenter) + sd * Math.Cos((i + 1) / nf * 2 * Math.PI)
        Next i
        '********************************************************************************
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    Sub drawCircle(ByVal pen, ByVal diameter, ByVal scale, _
                        Optional ByVal xcenter = 0, Optional ByVal ycenter = 0)
        Dim xc1, yc1, xc2, yc2 As Single
        Dim i As Integer
        ' This is the ellipse's bounding box: left edge at xcenter - diameter/2 and top edge at
        ' ycenter + diameter/2 in model units. Its width and height are both scale*diameter.
        ' Example: Midwidth 200, Midheight 150, scale 10, diameter 4 and centre (1,1) give a box
        ' from (190,120) to (230,160).
        xc1 = Midwidth - scale * (-xcenter + diameter / 2)
        yc1 = Midheight - scale * (ycenter + diameter / 2)
        xc2 = Midwidth + scale * (xcenter + diameter / 2)
        yc2 = Midheight + scale * (-ycenter + diameter / 2)
        myBuffer.Graphics.DrawEllipse(pen, xc1, yc1, xc2 - xc1, yc2 - yc1)
    End Sub
    '********************************************************************************
    'This procedure draws a filled quadrilateral rotated at a certain angle theta
    'theta is positive and in radians
    'b width and h height are the profile's dimensions
    'xcenter and ycenter are the coords of the center
    '********************************************************************************
    Sub drawFillQuad(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal theta, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter)
        Dim nf As Single
        Dim i As Integer
        ' Negating theta makes a positive angle turn the shape clockwise on screen. Each corner is
        ' the centre plus (±b/2, ±h/2), rotated by the negated angle in model units. scaleX and
        ' scaleY are applied after that rotation.
        theta = -theta
        'draw the profile
        nf = 4
        Dim p((nf - 1)) As Point

        ' At theta 0 the corners run lower-left, upper-left, upper-right, lower-right in model
        ' terms. With b 4, h 2 and theta π/2, the upper-right offset (2,1) becomes (1,-2), a
        ' quarter turn clockwise.
        p(0).X = Midwidth + scaleX * ((xcenter - b / 2 * Math.Cos(theta)) - (h / 2 * (-Math.Sin(theta))))
        p(0).Y = Midheight - scaleY * ((ycenter - b / 2 * Math.Sin(theta)) - (h / 2 * (Math.Cos(theta))))

        p(1).X = Midwidth + scaleX * ((xcenter - b / 2 * Math.Cos(theta)) + (h / 2 * (-Math.Sin(theta))))
        p(1).Y = Midheight - scaleY * ((ycenter - b / 2 * Math.Sin(theta)) + (h / 2 * (Math.Cos(theta))))

        p(2).X = Midwidth + scaleX * ((xcenter + b / 2 * Math.Cos(theta)) + (h / 2 * (-Math.Sin(theta))))
        p(2).Y = Midheight - scaleY * ((ycenter + b / 2 * Math.Sin(theta)) + (h / 2 * (Math.Cos(theta))))

        p(3).X = Midwidth + scaleX * ((xcenter + b / 2 * Math.Cos(theta)) - (h / 2 * (-Math.Sin(theta))))
        p(3).Y = Midheight - scaleY * ((ycenter + b / 2 * Math.Sin(theta)) - (h / 2 * (Math.Cos(theta))))
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    '********************************************************************************
    'This procedure draws a pipe
    'xcenter and ycenter are the coords of the center
    '********************************************************************************
    Sub drawfillPipe(ByVal pen, ByVal brush, ByVal diameter, ByVal th, ByVal scale, _
                        Optional ByVal xcenter = 0, Optional ByVal ycenter = 0)
        Dim i As Integer
        Dim nf, sd, sD1 As Single
        ' This builds the same 70-sided outer polygon as drawFillCircle. The inner one has radius
        ' diameter/2 - th, so th is the wall thickness in model units. Example: diameter 10, th 1
        ' and scale 5 give radii of 25 and 20 pixels.
        nf = 70
        sd = scale * diameter / 2
        '********************************************************************************
        'draws the circle
        '********************************************************************************
        Dim p((nf - 1)) As Point
        For i = 0 To nf - 1
            p(i).X = (Midwidth + scale * xcenter) + sd * Math.Sin((i + 1) / nf * 2 * Math.PI)
            p(i).Y = (Midheight - scale * ycenter) + sd * Math.Cos((i + 1) / nf * 2 * Math.PI)
        Next i

        Dim myGraphicsPath As New GraphicsPath(FillMode.Winding)
        myGraphicsPath.AddLines(p)
        '********************************************************************************
        'draws the circle
        '********************************************************************************
        sD1 = scale * (diameter / 2 - th)
        Dim p1((nf - 1)) As Point
        For i = 0 To nf - 1
            p1(i).X = (Midwidth + scale * xcenter) + sD1 * Math.Sin((i + 1) / nf * 2 * Math.PI)
            p1(i).Y = (Midheight - scale * ycenter) + sD1 * Math.Cos((i + 1) / nf * 2 * Math.PI)
        Next i
        Dim myGraphicsPath2 As New GraphicsPath(FillMode.Winding)
        myGraphicsPath2.AddLines(p1)
        '********************************************************************************
        Dim myRegion As New Region(myGraphicsPath)
        myRegion.Exclude(myGraphicsPath2)
        myBuffer.Graphics.FillRegion(brush, myRegion)
        myBuffer.Graphics.DrawPolygon(pen, p)
        myBuffer.Graphics.DrawPolygon(pen, p1)
    End Sub
    '********************************************************************************
    'This procedure draws a filled rectangular
    'xcenter and ycenter are the coords of the center
    '********************************************************************************
    Sub drawFillRectangular(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal scaleX, ByVal scaleY _
                        , Optional ByVal xcenter = 0, Optional ByVal ycenter = 0)
        Dim xc1, yc1, xc2, yc2 As Single
        ' Unlike the polygon methods, the rectangle is drawn with floating-point coordinates, and
        ' scaleX and scaleY are kept separate. Example: Midwidth 200, Midheight 150, both scales
        ' 5, b 4, h 2 and centre (0,0) give a box at (190,145) that is 20 by 10 pixels.
        xc1 = Midwidth - scaleX * (-xcenter + b / 2)
        yc1 = Midheight - scaleY * (ycenter + h / 2)
        xc2 = Midwidth + scaleX * (xcenter + b / 2)
        yc2 = Midheight + scaleY * (-ycenter + h / 2)
        myBuffer.Graphics.FillRectangle(brush, xc1, yc1, xc2 - xc1, yc2 - yc1)
        myBuffer.Graphics.DrawRectangle(pen, xc1, yc1, xc2 - xc1, yc2 - yc1)
    End Sub
    '********************************************************************************
    'This procedure draws a filled cone truncated 
    '********************************************************************************
    Sub drawFillCone(ByVal pen, ByVal brush, ByVal b1, ByVal b2, ByVal theta, _
                    ByVal h, ByVal scaleX, ByVal scaleY, _
                       ByVal xcenter, ByVal ycenter)
        Dim nf As Single
        Dim i As Integer
        'draw the profile
        nf = 4
        Dim p((nf - 1)) As Point
        ' Draws a trapezoid: b1 is the width of the edge at local +h/2 and b2 the width at local
        ' -h/2, both centred on (xcenter, ycenter). Unlike drawFillQuad, theta is not negated, so
        ' a positive angle turns the shape counterclockwise on screen. With b1 2, b2 4, h 3 and
        ' theta 0, the corners are (-2,-1.5), (-1,1.5), (1,1.5) and (2,-1.5) about the centre.
        p(0).X = Midwidth + scaleX * ((xcenter - b2 / 2 * Math.Cos(theta)) - (h / 2 * (-Math.Sin(theta))))
        p(0).Y = Midheight - scaleY * ((ycenter - b2 / 2 * Math.Sin(theta)) - (h / 2 * (Math.Cos(theta))))

        p(1).X = Midwidth + scaleX * ((xcenter - b1 / 2 * Math.Cos(theta)) + (h / 2 * (-Math.Sin(theta))))
        p(1).Y = Midheight - scaleY * ((ycenter - b1 / 2 * Math.Sin(theta)) + (h / 2 * (Math.Cos(theta))))

        p(2).X = Midwidth + scaleX * ((xcenter + b1 / 2 * Math.Cos(theta)) + (h / 2 * (-Math.Sin(theta))))
        p(2).Y = Midheight - scaleY * ((ycenter + b1 / 2 * Math.Sin(theta)) + (h / 2 * (Math.Cos(theta))))

        p(3).X = Midwidth + scaleX * ((xcenter + b2 / 2 * Math.Cos(theta)) - (h / 2 * (-Math.Sin(theta))))
        p(3).Y = Midheight - scaleY * ((ycenter + b2 / 2 * Math.Sin(theta)) - (h / 2 * (Math.Cos(theta))))
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)

    End Sub
    '********************************************************************************
    'This procedure draws a simple rectangular
    'xcenter and ycenter are the coords of the center
    '********************************************************************************
    Sub drawRectangular(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal scaleX, ByVal scaleY _
    , Optional ByVal xcenter = 0, Optional ByVal ycenter = 0)
        Dim xc1, yc1, xc2, yc2 As Single
        ' Uses the same box as drawFillRectangular, stroked only.
        xc1 = Midwidth - scaleX * (-xcenter + b / 2)
        yc1 = Midheight - scaleY * (ycenter + h / 2)
        xc2 = Midwidth + scaleX * (xcenter + b / 2)
        yc2 = Midheight + scaleY * (-ycenter + h / 2)
        myBuffer.Graphics.DrawRectangle(pen, xc1, yc1, xc2 - xc1, yc2 - yc1)
    End Sub
    Sub drawFillRectangularNB(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal scaleX, ByVal scaleY _
    , ByVal xcenter, ByVal ycenter)
        Dim xc1, yc1, xc2, yc2 As Single
        ' Uses the same box again, filled with no outline; here the centre has no default.
        xc1 = Midwidth - scaleX * (-xcenter + b / 2)
        yc1 = Midheight - scaleY * (ycenter + h / 2)
        xc2 = Midwidth + scaleX * (xcenter + b / 2)
        yc2 = Midheight + scaleY * (-ycenter + h / 2)
        myBuffer.Graphics.FillRectangle(brush, xc1, yc1, xc2 - xc1, yc2 - yc1)
    End Sub
    '********************************************************************************
    'This procedure draws a line
    '********************************************************************************
    Sub drawline(ByVal pen, ByVal x1, ByVal x2, ByVal y1, ByVal y2, ByVal scalex, ByVal scaley)
        ' The arguments come as x1, x2, y1, y2 rather than as point pairs. Convert.ToInt32 rounds
        ' each scaled offset to a whole number, halves going to even, before it is added to the
        ' centre. It throws OverflowException for offsets beyond the Int32 range.
        myBuffer.Graphics.DrawLine(pen, Midwidth + Convert.ToInt32(scalex * x1), Midheight - Convert.ToInt32(scaley * y1), _
                    Midwidth + Convert.ToInt32(scalex * x2), Midheight - Convert.ToInt32(scaley * y2))
    End Sub
    Sub drawCg(Optional ByVal x = 0, Optional ByVal y = 0)
        Dim p(39) As Point

        Dim i, j As Integer
        Dim nf, sd As Single
        ' Draws a marker with a fixed 10-pixel radius at the screen centre. It is made of four
        ' quarter sectors, alternately black and white, each outlined in black.
        nf = 40
        sd = 10
        For i = 1 To 4
            ' Each sector polygon starts at the centre. p(1) to p(39) trace the arc of quarter i,
            ' at (j+1)/40 of a quarter turn past i quarter turns. For i = 1, the arc runs from
            ' just after a quarter turn to a half turn.
            p(0).X = Midwidth
            p(0).Y = Midheight
            For j = 1 To nf - 1
                p(j).X = Midwidth + sd * Math.Sin((j + 1) / nf * Math.PI / 2 + i * Math.PI / 2)
                p(j).Y = Midheight + sd * Math.Cos((j + 1) / nf * Math.PI / 2 + i * Math.PI / 2)
            Next j
            ' Sectors for which Mod_Math.IsOdd reports true are filled black, the others white.
            If Mod_Math.IsOdd(i) Then
                myBuffer.Graphics.FillPolygon(Brushes.Black, p)
            Else
                myBuffer.Graphics.FillPolygon(Brushes.White, p)
            End If
            myBuffer.Graphics.DrawPolygon(Pens.Black, p)
        Next i

    End Sub
    '********************************************************************************
    'This procedure draws a text
    '********************************************************************************
    Sub drawtext(ByVal word, ByVal x, ByVal y, ByVal scaleX, ByVal scaleY)
        ' The point is the top-left corner of the text and is mapped as in drawline. A new 7-point
        ' Arial font is created on each call, and the text is always black.
        myBuffer.Graphics.DrawString(word, New Font("Arial", 7, FontStyle.Regular), Brushes.Black, New PointF(Midwidth + Convert.ToInt32(scaleX * x) _
              , Midheight - Convert.ToInt32(scaleY * y)))
    End Sub
    '********************************************************************************
    'This procedure draws an horizontal Dimension
    'the dimensions is done on two lines x1.x2 and y1.y2
    'y1 and y2 must be equal unless the object won't have a normal dimension
    'parallel lines are drawn if x2-x1 are large enough
    'else lines won't be parallel
    'scalex and scaley are required because dimensions are allways in the same scale
    '********************************************************************************
    Sub drawHorizontalDimensions(ByVal pen, ByVal x1, ByVal x2, ByVal y1, ByVal y2, _
                            ByVal text, ByVal scalex, ByVal scaley)
        ' Offsets written as a number divided by scalex or scaley are fixed pixel distances
        ' converted to model units. This keeps the dimension's layout the same at any zoom.
        Dim deplText As Single
        'draw a line for dimensions
        If (x2 - x1) > 50 / scalex Then
            drawline(pen, x1, (x1 + x2) / 2 - 14 / scalex, y1, y2, scalex, scaley)
            drawline(pen, (x1 + x2) / 2 + 19 / scalex, x2, y1, y2, scalex, scaley)
            deplText = 0
        Else
            drawline(pen, x1, x2, y1, y2, scalex, scaley)
            deplText = 7
        End If
        'draw vertical lines
        drawline(pen, x1, x1, y1 - 5 / scaley, y1 + 5 / scaley, scalex, scaley)
        ' The end ticks reach 5 pixels above and below each end. The label starts 10 pixels left
        ' of the middle, with its top edge 5 pixels above the line, or 12 when the line is not
        ' split.
        drawline(pen, x2, x2, y2 - 5 / scaley, y2 + 5 / scaley, scalex, scaley)
        drawtext(text, (x2 + x1) / 2 - 10 / scalex, (y1 + y2) / 2 + 5 / scaley + deplText / scaley, scalex, scaley)
    End Sub
    '********************************************************************************
    'This procedure draws a vertical Dimension
    'the dimensions is done on two lines x1.x2 and y1.y2
    'y1 and y2 must be equal unless the object won't have a normal dimension
    'parallel lines are drawn if x2-x1 are large enough
    'else lines won't be parallel
    'scalex and scaley are required because dimensions are allways in the same scale
    '********************************************************************************
    Sub drawVerticalDimensions(ByVal pen, ByVal x1, ByVal x2, ByVal y1, ByVal y2, _
                            ByVal text, ByVal scalex, ByVal scaley)
        'draw a line for dimensions
        drawline(pen, x1, x2, y1, (y1 + y2) / 2 - 14 / scaley, scalex, scaley)
        ' Unlike the horizontal case, the line is always split, whatever the span. It runs from y1
        ' to 14 pixels below the middle, and from 19 pixels above the middle to y2. The call in
        ' drawSteelBeamDimensions passes the same x for x1 and x2.
        drawline(pen, x1, x2, (y1 + y2) / 2 + 19 / scaley, y2, scalex, scaley)
        'draw vertical lines
        drawline(pen, x1 - 5 / scalex, x1 + 5 / scalex, y1, y1, scalex, scaley)
        ' The ticks are horizontal and 10 pixels wide; the one at y1 is centred on x1 and the one
        ' at y2 on x2. The label starts 5 pixels left of the middle, with its top edge 10 pixels
        ' above the middle.
        drawline(pen, x2 - 5 / scalex, x2 + 5 / scalex, y2, y2, scalex, scaley)

        drawtext(text, (x2 + x1) / 2 - 5 / scalex, (y1 + y2) / 2 + 10 / scaley, scalex, scaley)
    End Sub

#Region "drawing beams"

    Friend Sub drawSteelBeamDimensions(ByRef beam As MOD_ConcreteSections.PositionedSteelBeam, ByRef Dgrout As Single, ByVal brush As Brush, ByVal pen As Pen, ByVal scalex As Single, ByVal scaley As Single)
        Dim D, tw, L1, Dmax, y
        If beam.BM.Type = 0 Then 'I profile
            D = beam.BM.D
            Dmax = Math.Max(D, Dgrout)
            tw = beam.BM.tw
            ' L1 is the free vertical room, in model units and measured with scalex, between the
            ' top of Dmax and the top edge of the picture. The dimension rows go at 75, 50 and 25
            ' percent of it. Example: height 300, scalex 2 and Dmax 30 give L1 = 75 - 15 = 60, so
            ' the rows sit at y 60, 45 and 30.
            L1 = height / 2 / scalex - Dmax / 2
            drawHorizontalDimensions(pen, -beam.BM.bf / 2, beam.BM.bf / 2, Dmax / 2 + L1 * 0.75, Dmax / 2 + L1 * 0.75, Math.Round(beam.BM.bf, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            'dgrout
            If Dgrout > 0 Then drawHorizontalDimensions(pen, -Dgrout / 2, Dgrout / 2, Dmax / 2 + L1 * 0.5, Dmax / 2 + L1 * 0.5, Math.Round(Dgrout, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            'half profile
            drawHorizontalDimensions(pen, beam.BM.bf / 2, tw / 2, Dmax / 2 + L1 * 0.25, Dmax / 2 + L1 * 0.25, Math.Round((beam.BM.bf - tw) / 2, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            ' Together with the call above, this dimensions the two flange overhangs of (bf -
            ' tw)/2 each. The right one passes bf/2 before tw/2, a reversed pair that always takes
            ' the continuous-line branch.
            drawHorizontalDimensions(pen, -beam.BM.bf / 2, -tw / 2, Dmax / 2 + L1 * 0.25, Dmax / 2 + L1 * 0.25, Math.Round((beam.BM.bf - tw) / 2, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            'vertical dimensions (up)
            y = width / 2 / scalex - Math.Max(Dgrout, beam.BM.bf) / 2
            ' The depth dimension goes to the right of the section. It sits halfway between the
            ' wider of grout and flange and the right edge of the picture, with the room measured
            ' like L1 but from width.
            drawVerticalDimensions(pen, Math.Max(Dgrout, beam.BM.bf) / 2 + y * 0.5, Math.Max(Dgrout, beam.BM.bf) / 2 + y * 0.5, -beam.BM.D / 2, beam.BM.D / 2, Math.Round(beam.BM.D, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
        ElseIf beam.BM.Type = 1 Then 'pipe profile
            D = beam.BM.D
            Dmax = Math.Max(D, Dgrout)
            ' For a pipe, tP is the wall thickness. The 25 percent row carries both wall
            ' thicknesses and also the interior width D - 2*tP.
            tw = beam.BM.tP
            L1 = height / 2 / scalex - Dmax / 2
            drawHorizontalDimensions(pen, -D / 2, D / 2, Dmax / 2 + L1 * 0.75, Dmax / 2 + L1 * 0.75, Math.Round(D, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            'dgrout
            If Dgrout > 0 Then drawHorizontalDimensions(pen, -Dgrout / 2, Dgrout / 2, Dmax / 2 + L1 * 0.5, Dmax / 2 + L1 * 0.5, Math.Round(Dgrout, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            'half profile
            drawHorizontalDimensions(pen, D / 2 - tw, D / 2, Dmax / 2 + L1 * 0.25, Dmax / 2 + L1 * 0.25, Math.Round(tw, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            drawHorizontalDimensions(pen, -D / 2 + tw, -D / 2, Dmax / 2 + L1 * 0.25, Dmax / 2 + L1 * 0.25, Math.Round(tw, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            'half interior l
            drawHorizontalDimensions(pen, -D / 2 + tw, D / 2 - tw, Dmax / 2 + L1 * 0.25, Dmax / 2 + L1 * 0.25, Math.Round(D - 2 * tw, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
        ElseIf beam.BM.Type = 2 Then 'hollow profile
            D = beam.BM.D
            Dmax = Math.Max(D, Dgrout)
            ' A hollow section is dimensioned exactly like the pipe, with D taken as its width.
            tw = beam.BM.tP
            L1 = height / 2 / scalex - Dmax / 2
            drawHorizontalDimensions(pen, -D / 2, D / 2, Dmax / 2 + L1 * 0.75, Dmax / 2 + L1 * 0.75, Math.Round(D, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            'dgrout
            If Dgrout > 0 Then drawHorizontalDimensions(pen, -Dgrout / 2, Dgrout / 2, Dmax / 2 + L1 * 0.5, Dmax / 2 + L1 * 0.5, Math.Round(Dgrout, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            'half profile
            drawHorizontalDimensions(pen, D / 2 - tw, D / 2, Dmax / 2 + L1 * 0.25, Dmax / 2 + L1 * 0.25, Math.Round(tw, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            drawHorizontalDimensions(pen, -D / 2 + tw, -D / 2, Dmax / 2 + L1 * 0.25, Dmax / 2 + L1 * 0.25, Math.Round(tw, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            'half interior l
            drawHorizontalDimensions(pen, -D / 2 + tw, D / 2 - tw, Dmax / 2 + L1 * 0.25, Dmax / 2 + L1 * 0.25, Math.Round(D - 2 * tw, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
        End If
    End Sub
    Friend Sub drawSteelBeam(ByRef beam As MOD_ConcreteSections.PositionedSteelBeam, ByVal brush As Brush, ByVal pen As Pen, ByVal scalex As Single, ByVal scaley As Single)
        ' Dispatches on the same Type codes as drawSteelBeamDimensions. The pipe uses scalex for
        ' both axes. The hollow section is drawn square, D by D with wall tP on every side, and
        ' its Rotation is converted from degrees to radians.
        If beam.BM.Type = 0 Then 'I profile
            drawSteelBeamI(beam, brush, pen, scalex, scaley)
        ElseIf beam.BM.Type = 1 Then 'pipe profile

            drawfillPipe(pen, brush, beam.BM.D, beam.BM.tP, scalex, beam.x, beam.y)
        ElseIf beam.BM.Type = 2 Then 'hollow profile
            drawHollowRectangular(pen, brush, beam.BM.D, beam.BM.D, beam.BM.tP, beam.BM.tP, scalex, scaley, beam.x, beam.y, beam.BM.Rotation / 360 * 2 * Math.PI)
        End If
    End Sub
#End Region

    Friend Sub drawBelledCaisson(ByVal pen, ByVal brush, ByVal WithNeck, ByVal H, ByVal W, _
                        ByVal Ho, ByVal Wo, ByVal scaleX, ByVal ScaleY, Optional ByVal xcenter = 0, Optional ByVal ycenter = 0)
        ' With a neck, the outline is 1.1*H tall and centred vertically on ycenter. It has a base
        ' of width W and straight sides rising Ho, then tapers to width Wo at height H, then has a
        ' neck of width Wo. Example: H 10, W 6, Ho 2, Wo 3 and centre (0,0) give points (-3,-5.5),
        ' (3,-5.5), (3,-3.5), (1.5,4.5), (1.5,5.5), (-1.5,5.5), (-1.5,4.5) and (-3,-3.5).
        If WithNeck Then
            Dim nf As Object = 8
            Dim p(nf - 1) As Point
            p(0).X = (Midwidth + scaleX * (xcenter - (W / 2)))
            p(0).Y = (Midheight - ScaleY * (ycenter - ((1.1 * H) / 2)))
            p(1).X = (Midwidth + scaleX * (xcenter + (W / 2)))
            p(1).Y = (Midheight - ScaleY * (ycenter - ((1.1 * H) / 2)))
            p(2).X = (Midwidth + scaleX * (xcenter + (W / 2)))
            p(2).Y = (Midheight - ScaleY * (ycenter - ((1.1 * H) / 2) + Ho))
            p(3).X = (Midwidth + scaleX * (xcenter + (Wo / 2)))
            p(3).Y = (Midheight - ScaleY * (ycenter - ((1.1 * H) / 2) + H))
            p(4).X = (Midwidth + scaleX * (xcenter + (Wo / 2)))
            p(4).Y = (Midheight - ScaleY * (ycenter - ((1.1 * H) / 2) + (1.1 * H)))

            p(5).X = (Midwidth + scaleX * (xcenter - (Wo / 2)))
            p(5).Y = (Midheight - ScaleY * (ycenter - ((1.1 * H) / 2) + (1.1 * H)))
            p(6).X = (Midwidth + scaleX * (xcenter - (Wo / 2)))
            p(6).Y = (Midheight - ScaleY * (ycenter - ((1.1 * H) / 2) + H))
            p(7).X = (Midwidth + scaleX * (xcenter - (W / 2)))
            p(7).Y = (Midheight - ScaleY * (ycenter - ((1.1 * H) / 2) + Ho))

            myBuffer.Graphics.FillPolygon(brush, p)
            myBuffer.Graphics.DrawPolygon(pen, p)
        Else
            ' Without a neck, the outline is H tall, with its top edge at ycenter and its base H
            ' below. With the values above, the points are (-3,-10), (3,-10), (3,-8), (1.5,0),
            ' (-1.5,0) and (-3,-8).
            Dim nf As Object = 6
            Dim p(nf - 1) As Point
            p(0).X = (Midwidth + scaleX * (xcenter - (W / 2)))
            p(0).Y = (Midheight - ScaleY * (ycenter - H))
            p(1).X = (Midwidth + scaleX * (xcenter + (W / 2)))
            p(1).Y = (Midheight - ScaleY * (ycenter - H))
            p(2).X = (Midwidth + scaleX * (xcenter + (W / 2)))
            p(2).Y = (Midheight - ScaleY * (ycenter - H + Ho))
            p(3).X = (Midwidth + scaleX * (xcenter + (Wo / 2)))
            p(3).Y = (Midheight - ScaleY * (ycenter - H + H))
            p(4).X = (Midwidth + scaleX * (xcenter - (Wo / 2)))
            p(4).Y = (Midheight - ScaleY * (ycenter - H + H))
            p(5).X = (Midwidth + scaleX * (xcenter - (W / 2)))
            p(5).Y = (Midheight - ScaleY * (ycenter - H + Ho))

            myBuffer.Graphics.FillPolygon(brush, p)
            myBuffer.Graphics.DrawPolygon(pen, p)
        End If
    End Sub
    Friend Sub drawSteelBeamI(ByRef beam As MOD_ConcreteSections.PositionedSteelBeam, ByVal brush As Brush, ByVal pen As Pen, ByVal scalex As Single, ByVal scaley As Single)

        Dim xc As Single = beam.x
        Dim yc As Single = beam.y
        ' Rotation is given in degrees; for example, 90 becomes π/2.
        Dim theta As Single = beam.BM.Rotation / 360 * 2 * Math.PI
        Dim nf As Integer = 12
        Dim p(nf - 1) As Point
        p(0).X = (Midwidth + scalex * (-beam.BM.bf / 2))
        p(0).Y = (Midheight - scaley * (-beam.BM.D / 2))
        p(1).X = (Midwidth + scalex * (beam.BM.bf / 2))
        p(1).Y = (Midheight - scaley * (-beam.BM.D / 2))
        p(2).X = (Midwidth + scalex * (beam.BM.bf / 2))
        p(2).Y = (Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf))
        p(3).X = (Midwidth + scalex * (beam.BM.tw / 2))
        p(3).Y = (Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf))
        p(4).X = (Midwidth + scalex * (beam.BM.tw / 2))
        p(4).Y = (Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf))

        p(5).X = (Midwidth + scalex * (beam.BM.bf / 2))
        p(5).Y = (Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf))
        p(6).X = (Midwidth + scalex * (beam.BM.bf / 2))
        p(6).Y = (Midheight - scaley * (beam.BM.D / 2))
        p(7).X = (Midwidth + scalex * (-beam.BM.bf / 2))
        p(7).Y = (Midheight - scaley * (beam.BM.D / 2))
        p(8).X = (Midwidth + scalex * (-beam.BM.bf / 2))
        p(8).Y = (Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf))
        p(9).X = (Midwidth + scalex * (-beam.BM.tw / 2))
        p(9).Y = (Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf))
        p(10).X = (Midwidth + scalex * (-beam.BM.tw / 2))
        p(10).Y = (Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf))
        p(11).X = (Midwidth + scalex * (-beam.BM.bf / 2))
        p(11).Y = (Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf))

        'apply a rotation
        Dim x!, y!
        ' Rotation works on pixel offsets from the centre, with screen Y flipped, so a positive
        ' angle turns the section counterclockwise on screen. At 90 degrees an offset (x, y)
        ' becomes (-y, x). Because scalex and scaley are already applied, unequal scales stretch
        ' the section before it turns. The points were already whole pixels and are rounded again.
        If Not theta = 0 Then
            For i = 1 To nf
                x = p(i - 1).X - Midwidth
                y = -(p(i - 1).Y - Midheight)
                p(i - 1).X = Midwidth + (x * Math.Cos(theta) - y * Math.Sin(theta))
                p(i - 1).Y = Midheight - (y * Math.Cos(theta) + x * Math.Sin(theta))
            Next i

        End If
        'translation
        For i = 1 To nf
            ' Translation comes after rotation, so the section turns about its own centre and then
            ' moves to (beam.x, beam.y) in model units.
            p(i - 1).X = CInt(scalex * xc + p(i - 1).X)
            p(i - 1).Y = CInt(-scaley * yc + p(i - 1).Y)
        Next i
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    '********************************************************************************
    'This procedure draws a Hollow Rectangular
    'tb is the thikness of the beams
    'xc and yc are the coords of the center in profile
    '********************************************************************************
    Friend Sub drawHollowRectangular(ByVal pen, ByVal brush, ByVal H, ByVal B, ByVal th, _
                                ByVal tb, ByVal scalex, ByVal scaley, ByVal xc, ByVal yc, theta)
        Dim nf As Single
        Dim i As Integer
        ' The outer box is B wide and H tall. The inner box is narrowed by tb on each side and
        ' shortened by th at top and bottom. Example: B 10, H 6, tb 2 and th 1 give an inner box 6
        ' by 4. theta is in radians.
        nf = 4

        Dim p((nf - 1)) As Point
        Dim p1((nf - 1)) As Point
        p(0).X = Midwidth + scalex * ((-(B / 2)))
        p(0).Y = Midheight - scaley * ((-(H / 2)))

        p(1).X = Midwidth + scalex * (((B / 2)))
        p(1).Y = Midheight - scaley * ((-(H / 2)))

        p(2).X = Midwidth + scalex * (((B / 2)))
        p(2).Y = Midheight - scaley * (((H / 2)))

        p(3).X = Midwidth + scalex * ((-(B / 2)))
        p(3).Y = Midheight - scaley * (((H / 2)))
        '**
        p1(0).X = Midwidth + scalex * (-(B - 2 * tb) / 2)
        p1(0).Y = Midheight - scaley * (-(H - 2 * th) / 2)
        p1(1).X = Midwidth + scalex * ((B - 2 * tb) / 2)
        p1(1).Y = Midheight - scaley * (-(H - 2 * th) / 2)
        p1(2).X = Midwidth + scalex * ((B - 2 * tb) / 2)
        p1(2).Y = Midheight - scaley * ((H - 2 * th) / 2)
        p1(3).X = Midwidth + scalex * (-(B - 2 * tb) / 2)
        p1(3).Y = Midheight - scaley * ((H - 2 * th) / 2)
        '******
        'apply a rotation
        Dim x!, y!

        ' Both outlines turn about the screen centre as in drawSteelBeamI, before translation to
        ' (xc, yc). This keeps the wall in place around the section's own centre.
        If theta <> 0 Then
            For i = 1 To nf
                x = p(i - 1).X - Midwidth
                y = -(p(i - 1).Y - Midheight)
                p(i - 1).X = Midwidth + (x * Math.Cos(theta) - y * Math.Sin(theta))
                p(i - 1).Y = Midheight - (y * Math.Cos(theta) + x * Math.Sin(theta))
                x = p1(i - 1).X - Midwidth
                y = -(p1(i - 1).Y - Midheight)
                p1(i - 1).X = Midwidth + (x * Math.Cos(theta) - y * Math.Sin(theta))
                p1(i - 1).Y = Midheight - (y * Math.Cos(theta) + x * Math.Sin(theta))
            Next i

        End If

        'translation
        For i = 1 To nf
            ' Assigning the shifted values back to Point rounds them to whole pixels.
            p(i - 1).X = scalex * xc + p(i - 1).X
            p(i - 1).Y = -scaley * yc + p(i - 1).Y
            p1(i - 1).X = scalex * xc + p1(i - 1).X
            p1(i - 1).Y = -scaley * yc + p1(i - 1).Y
        Next i

        Dim myGraphicsPath As New GraphicsPath(FillMode.Winding)
        myGraphicsPath.AddLines(p)
        Dim myGraphicsPath2 As New GraphicsPath(FillMode.Winding)
        myGraphicsPath2.AddLines(p1)

        Dim myRegion As New Region(myGraphicsPath)
        ' The inner box is cut out of the outer one before filling, leaving only the wall, as in
        ' the tubular shapes.
        myRegion.Exclude(myGraphicsPath2)
        myBuffer.Graphics.FillRegion(brush, myRegion)
        myBuffer.Graphics.DrawPolygon(pen, p)
        myBuffer.Graphics.DrawPolygon(pen, p1)
    End Sub
    Friend Sub DrawEmpty(ByRef illustration As PictureBox, ByRef graphics As Graphics)
        ' Clears the given Graphics directly to the picture box's colour; myBuffer is neither used
        ' nor changed.
        graphics.Clear(illustration.BackColor)
    End Sub
End Class
End Namespace
