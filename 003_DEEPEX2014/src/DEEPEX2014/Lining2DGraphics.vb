' Draws structural cross-sections, simple filled shapes, dimension lines and axis markers into an
' off-screen GDI+ buffer, then copies that buffer to a target surface. define must run first: it
' allocates or adopts the buffer and records the drawing area's size, whose halves (Midwidth,
' Midheight) become the origin of the model-to-pixel mapping. Most drawing methods map a model
' point (x, y) to pixel (Midwidth + scale*x, Midheight - scale*y), so model y points up while
' screen y points down. rendering clears the buffer, calls the overridable draw hook where
' subclasses place their drawing calls, and then renders the result to the given Graphics.
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014

''' <summary>
''' Holds one buffer and the size of its drawing area; the buffer is owned and disposed here unless
''' define was told it is predefined.
''' </summary>
Public Class lining2DGraphics

    ''' <summary>
    ''' Shared application-wide buffer context; each define call that allocates takes a new buffer
    ''' sized to the control from it.
    ''' </summary>
    Friend currentContext As BufferedGraphicsContext = System.Drawing.BufferedGraphicsManager.Current
    ''' <summary>
    ''' Off-screen surface that every drawing method writes to; it is Nothing until define runs, so
    ''' any drawing call made before define fails.
    ''' </summary>
    Friend myBuffer As BufferedGraphics
    Friend backgroundcolor As Color
    Friend width As Single
    Friend height As Single
    ''' <summary>
    ''' Half the control's width and height in pixels, which is the pixel position of model origin
    ''' (0, 0) in the mapping used throughout.
    ''' </summary>
    Friend Midwidth As Single
    Friend Midheight As Single
    ''' <summary>
    ''' True when myBuffer was supplied by the caller; such a buffer is never disposed by this
    ''' class.
    ''' </summary>
    Friend PredefinedBuff As Boolean
    ''' <summary>
    ''' Graphics obtained from the control's CreateGraphics, kept so it can be disposed on the next
    ''' define.
    ''' </summary>
    Private myTargetGraphics As Graphics


    ''' <summary>
    ''' Must run before any drawing, and again whenever the control is resized or replaced, since
    ''' the sizes and the buffer are captured here. illustrationObject is late bound and needs
    ''' CreateGraphics, DisplayRectangle, width and height. With predefinedbuff True the caller's
    ''' PredefinedBuffer is adopted as it is, and no Graphics or new buffer is created.
    ''' </summary>
    Public Sub define(ByRef illustrationObject, ByRef backgroundcolor, Optional predefinedbuff = False, Optional ByRef PredefinedBuffer = 0)
        ' The old flag is read before it is overwritten below, so only a buffer this class
        ' allocated itself is disposed; a caller-supplied buffer is left to its owner.
        If Not Me.PredefinedBuff AndAlso myBuffer IsNot Nothing Then myBuffer.Dispose()
        myBuffer = Nothing
        If myTargetGraphics IsNot Nothing Then myTargetGraphics.Dispose()
        myTargetGraphics = Nothing
        Me.PredefinedBuff = predefinedbuff

        If Me.PredefinedBuff Then
            ' The caller's buffer is used at whatever size it was allocated; only the centre
            ' values below follow the control.
            myBuffer = PredefinedBuffer
        Else
            ' A Graphics for the control is created only when this class owns the buffer.
            ' Allocation uses the control's display rectangle, whereas the centre below is taken
            ' from its outer width and height.
            myTargetGraphics = illustrationObject.CreateGraphics()
            myBuffer = currentContext.Allocate(myTargetGraphics, illustrationObject.DisplayRectangle())
        End If

        width = illustrationObject.width
        height = illustrationObject.height
        ' Example: a 400 by 300 control gives Midwidth 200 and Midheight 150, so model (0, 0)
        ' lands at pixel (200, 150).
        Midwidth = width / 2
        Midheight = height / 2
        Me.backgroundcolor = backgroundcolor
        ' Anti-aliasing is set on the buffer's Graphics, so it applies to every later shape, line
        ' and label until define runs again.
        myBuffer.Graphics.SmoothingMode = SmoothingMode.AntiAlias
    End Sub

    ''' <summary>
    ''' Full redraw cycle: the clear wipes the previous frame, draw (overridden in subclasses)
    ''' repaints into the buffer, and Render copies the finished image to graphics in a single step,
    ''' which is what keeps the display from flickering.
    ''' </summary>
    Public Sub rendering(ByVal graphics)
        myBuffer.Graphics.Clear(backgroundcolor)
        draw()
        myBuffer.Render(graphics)
    End Sub
    ''' <summary>
    ''' Copies the buffer as it stands, with no clear and no draw call, so shapes drawn through
    ''' direct calls since the last clear appear unchanged.
    ''' </summary>
    Public Sub RenderInPicture(ByVal graphics)
        myBuffer.Render(graphics)
    End Sub
    Public Sub clearBackGround()
        myBuffer.Graphics.Clear(backgroundcolor)
    End Sub
    ''' <summary>
    ''' Empty hook that rendering calls between the clear and the copy; subclasses put their drawing
    ''' calls here.
    ''' </summary>
    Public Overridable Sub draw()

    End Sub

#Region "Steel Sections"
    ''' <summary>
    ''' Draws dimension annotations around a section that is assumed to be centred at the model
    ''' origin. Only W and HSS sections at Rotation 0 and PIPE sections are annotated; any other
    ''' type or rotation draws nothing. A positive Dgrout adds a row for the grout width and also
    ''' widens the outline that the dimension rows are placed beyond.
    ''' </summary>
    Friend Sub drawSteelBeamDimensions(ByRef beam As PositionedSteelBeam, ByRef Dgrout As Single, brush As Brush, pen As Pen, scalex As Single, scaley As Single)

        'The beam is supposed to be fixed on the origin. only use the rotation value

        If beam.BM.Type = SteelBeamType.W Then
            If beam.BM.Rotation = 0 Then

                Dim D = beam.BM.D
                ' D becomes the larger of the section depth and the grout size, so the dimension
                ' rows start above whichever of the two is taller.
                D = Math.Max(D, Dgrout)
                Dim tw = beam.BM.tw
                ' hh is the free model distance from the top of that outline to the top edge of
                ' the view, measured with scalex. Example: height 400 px and scalex 2 give 100
                ' model units; with D 40, hh is 80 and the three rows land at y 80, 60 and 40.
                Dim hh = (height / 2 / scalex - D / 2)

                drawHorizontalDimensions(pen, -beam.BM.bf / 2, beam.BM.bf / 2, D / 2 + hh * 0.75, D / 2 + hh * 0.75, Math.Round(beam.BM.bf, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
                If Dgrout > 0 Then drawHorizontalDimensions(pen, -Dgrout / 2, Dgrout / 2, D / 2 + hh * 0.5, D / 2 + hh * 0.5, Math.Round(Dgrout, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
                ' Flange outstand on each side, (bf - tw)/2. Here x1 is larger than x2, so
                ' drawHorizontalDimensions always takes its unbroken-line branch for this row.
                drawHorizontalDimensions(pen, beam.BM.bf / 2, tw / 2, D / 2 + hh * 0.25, D / 2 + hh * 0.25, Math.Round((beam.BM.bf - tw) / 2, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
                drawHorizontalDimensions(pen, -beam.BM.bf / 2, -tw / 2, D / 2 + hh * 0.25, D / 2 + hh * 0.25, Math.Round((beam.BM.bf - tw) / 2, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
                ' hv is the free model width to the right of the wider of grout and flange; the
                ' depth dimension is placed halfway into that space.
                Dim hv = (width / 2 / scalex - Math.Max(Dgrout, beam.BM.bf) / 2)
                drawVerticalDimensions(pen, Math.Max(Dgrout, beam.BM.bf) / 2 + hv * 0.5, Math.Max(Dgrout, beam.BM.bf) / 2 + hv * 0.5, -beam.BM.D / 2, beam.BM.D / 2, Math.Round(beam.BM.D, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)

            End If

        ElseIf beam.BM.Type = SteelBeamType.PIPE Then
            ' Pipe rows from the top are the outer diameter, then the grout, then the wall
            ' thickness on both sides together with the inner diameter D - 2tp, all three sharing
            ' the lowest row.
            Dim D = beam.BM.D
            Dim Dmax = Math.Max(D, Dgrout)
            Dim tp = beam.BM.tP
            Dim hh = (height / 2 / scalex - Dmax / 2)
            drawHorizontalDimensions(pen, -D / 2, D / 2, Dmax / 2 + hh * 0.75, Dmax / 2 + hh * 0.75, Math.Round(D, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            If Dgrout > 0 Then drawHorizontalDimensions(pen, -Dgrout / 2, Dgrout / 2, Dmax / 2 + hh * 0.5, Dmax / 2 + hh * 0.5, Math.Round(Dgrout, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            ' Example: D 10 and tp 1 give wall labels of 1 spanning 4 to 5 and -4 to -5, and an
            ' inner label of 8 spanning -4 to 4.
            drawHorizontalDimensions(pen, D / 2 - tp, D / 2, Dmax / 2 + hh * 0.25, Dmax / 2 + hh * 0.25, Math.Round(tp, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            drawHorizontalDimensions(pen, -D / 2 + tp, -D / 2, Dmax / 2 + hh * 0.25, Dmax / 2 + hh * 0.25, Math.Round(tp, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
            drawHorizontalDimensions(pen, -D / 2 + tp, D / 2 - tp, Dmax / 2 + hh * 0.25, Dmax / 2 + hh * 0.25, Math.Round(D - 2 * tp, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
        ElseIf beam.BM.Type = SteelBeamType.HSS Then
            If beam.BM.Rotation = 0 Then

                Dim D = beam.BM.D
                D = Math.Max(D, Dgrout)
                Dim tP = beam.BM.tP
                Dim hh = (height / 2 / scalex - D / 2)

                drawHorizontalDimensions(pen, -beam.BM.bf / 2, beam.BM.bf / 2, D / 2 + hh * 0.75, D / 2 + hh * 0.75, Math.Round(beam.BM.bf, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
                If Dgrout > 0 Then drawHorizontalDimensions(pen, -Dgrout / 2, Dgrout / 2, D / 2 + hh * 0.5, D / 2 + hh * 0.5, Math.Round(Dgrout, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
                drawHorizontalDimensions(pen, beam.BM.bf / 2 - tP, beam.BM.bf / 2, D / 2 + hh * 0.25, D / 2 + hh * 0.25, Math.Round(tP, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
                drawHorizontalDimensions(pen, -beam.BM.bf / 2 + tP, -beam.BM.bf / 2, D / 2 + hh * 0.25, D / 2 + hh * 0.25, Math.Round(tP, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
                ' Inner clear width bf - 2tP spans between the inner wall faces, on the same row
                ' as the two wall labels.
                drawHorizontalDimensions(pen, -beam.BM.bf / 2 + tP, beam.BM.bf / 2 - tP, D / 2 + hh * 0.25, D / 2 + hh * 0.25, Math.Round(beam.BM.bf - 2 * tP, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)
                Dim hv = (width / 2 / scalex - Math.Max(Dgrout, beam.BM.bf) / 2)
                drawVerticalDimensions(pen, Math.Max(Dgrout, beam.BM.bf) / 2 + hv * 0.5, Math.Max(Dgrout, beam.BM.bf) / 2 + hv * 0.5, -beam.BM.D / 2, beam.BM.D / 2, Math.Round(beam.BM.D, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on section type, with xo and yo added to the section's own position. Types other
    ''' than the four listed draw nothing. The pipe call passes scalex only, so its circle ignores
    ''' scaley.
    ''' </summary>
    Friend Sub drawSteelBeam(ByRef beam As PositionedSteelBeam, brush As Brush, pen As Pen, scalex As Single, scaley As Single,
                             ByRef xo As Double, ByRef yo As Double)

        If beam.BM.Type = SteelBeamType.W Then
            drawSteelBeamI(beam, brush, pen, scalex, scaley, xo, yo)
        ElseIf beam.BM.Type = SteelBeamType.Channel Then
            drawSteelChannel(beam, brush, pen, scalex, scaley, xo, yo)
        ElseIf beam.BM.Type = SteelBeamType.PIPE Then
            drawfillPipe(pen, brush, beam.BM.D, beam.BM.tP, scalex, beam.x + xo, beam.y + yo)
        ElseIf beam.BM.Type = SteelBeamType.HSS Then
            ' The tube is drawn with D as its height, bf as its width and tP for all four walls;
            ' Rotation is converted from degrees to radians for it.
            drawHollowRectangular(pen, brush, beam.BM.D, beam.BM.bf, beam.BM.tP, beam.BM.tP, scalex, scaley, beam.x + xo, beam.y + yo, beam.BM.Rotation / 360 * 2 * Math.PI)
        End If
    End Sub
    Friend Sub drawSteelBeamI(ByRef beam As PositionedSteelBeam, brush As Brush, pen As Pen, scalex As Single, scaley As Single,
                              ByRef xo As Double, ByRef yo As Double)

        '       /\
        '       |
        '       D -----
        '       |       \ tf
        '       \/        --        ---
        '                   \        .
        '                    \       .
        '                     tw     .
        '                  --/       .
        '               tf  /        . Dw
        '               /---        ---
        '               .
        '               .
        '               bf/2

        Dim x As Single = beam.x + xo
        Dim y As Single = beam.y + yo
        ' Degrees to radians; theta stays 0 for an unrotated section, which skips the rotation
        ' step below.
        Dim theta As Single = beam.BM.Rotation / 360 * 2 * Math.PI

        ' The vertices walk from the bottom-left flange corner across the bottom, up the right
        ' side, over the top and back down the left. Point fields are integers, so each coordinate
        ' is rounded to a whole pixel as it is stored.
        Dim Np As Integer = 12
        Dim points(Np - 1) As Point
        'right
        points(0).X = Midwidth + scalex * (-beam.BM.bf / 2)
        points(0).Y = Midheight - scaley * (-beam.BM.D / 2)
        points(1).X = Midwidth + scalex * (beam.BM.bf / 2)
        points(1).Y = Midheight - scaley * (-beam.BM.D / 2)
        points(2).X = Midwidth + scalex * (beam.BM.bf / 2)
        points(2).Y = Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf)
        points(3).X = Midwidth + scalex * (beam.BM.tw / 2)
        points(3).Y = Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf)
        points(4).X = Midwidth + scalex * (beam.BM.tw / 2)
        points(4).Y = Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf)
        points(5).X = Midwidth + scalex * (beam.BM.bf / 2)
        points(5).Y = Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf)
        points(6).X = Midwidth + scalex * (beam.BM.bf / 2)
        points(6).Y = Midheight - scaley * (beam.BM.D / 2)
        points(7).X = Midwidth + scalex * (-beam.BM.bf / 2)
        points(7).Y = Midheight - scaley * (beam.BM.D / 2)
        points(8).X = Midwidth + scalex * (-beam.BM.bf / 2)
        points(8).Y = Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf)
        points(9).X = Midwidth + scalex * (-beam.BM.tw / 2)
        points(9).Y = Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf)
        points(10).X = Midwidth + scalex * (-beam.BM.tw / 2)
        points(10).Y = Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf)
        points(11).X = Midwidth + scalex * (-beam.BM.bf / 2)
        points(11).Y = Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf)

        If beam.BM.Rotation = 90 Then
            For ii As Integer = 1 To Np
                Dim xtilde As Single = points(ii - 1).Y - Midheight + Midwidth
                Dim ytilde As Single = points(ii - 1).X - Midwidth + Midheight
                points(ii - 1).X = xtilde
                points(ii - 1).Y = ytilde
            Next
        ElseIf theta <> 0 Then
            ' General case: c and s are the offset in y-up terms, rotated by theta and then
            ' flipped back to screen y, so a positive Rotation turns the section anticlockwise on
            ' screen. Example: an offset of 10 px to the right becomes 10 px upward at 90 degrees.
            For ii As Integer = 1 To Np
                Dim c As Single = points(ii - 1).X - Midwidth
                Dim s As Single = -(points(ii - 1).Y - Midheight)
                points(ii - 1).X = Midwidth + (c * Math.Cos(theta) - s * Math.Sin(theta))
                points(ii - 1).Y = Midheight - (s * Math.Cos(theta) + c * Math.Sin(theta))
            Next
        End If



        ' Translation comes after rotation, so the section turns about its own centre rather than
        ' about the model origin.
        For ii As Integer = 1 To Np
            points(ii - 1).X = scalex * (x) + points(ii - 1).X
            points(ii - 1).Y = -scaley * (y) + points(ii - 1).Y
        Next
        ' Fill comes first and the outline second, so the edge stays visible on top of the fill.
        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)

    End Sub
    ''' <summary>
    ''' Uses the same build, rotate and shift sequence as drawSteelBeamI for a channel, with the web
    ''' on the left and the flanges opening to the right before rotation. There is no 90-degree
    ''' shortcut here, so every non-zero angle takes the trigonometric path.
    ''' </summary>
    Friend Sub drawSteelChannel(ByRef beam As PositionedSteelBeam, brush As Brush, pen As Pen, scalex As Single, scaley As Single,
                                ByRef xo As Double, ByRef yo As Double)


        Dim x As Single = beam.x + xo
        Dim y As Single = beam.y + yo
        Dim theta As Single = beam.BM.Rotation / 360 * 2 * Math.PI

        Dim Np As Integer = 9
        Dim points(Np - 1) As Point

        ' B is half the flange width, A is the inner face of the web, C is half the depth and D is
        ' the inner face of each flange. Example: bf 10, tw 1, depth 20 and tf 2 give B 5, A -4, C
        ' 10 and D 8.
        Dim B As Double = beam.BM.bf / 2
        Dim A As Double = -B + beam.BM.tw
        Dim C = beam.BM.D / 2
        Dim D = beam.BM.D / 2 - beam.BM.tf

        points(0).X = Midwidth + scalex * (-B)
        points(0).Y = Midheight - scaley * (-C)
        points(1).X = Midwidth + scalex * (-B)
        points(1).Y = Midheight - scaley * (C)
        points(2).X = Midwidth + scalex * (B)
        points(2).Y = Midheight - scaley * (C)
        points(3).X = Midwidth + scalex * (B)
        points(3).Y = Midheight - scaley * (D)
        points(4).X = Midwidth + scalex * (A)
        points(4).Y = Midheight - scaley * (D)
        points(5).X = Midwidth + scalex * (A)
        points(5).Y = Midheight - scaley * (-D)
        points(6).X = Midwidth + scalex * (B)
        points(6).Y = Midheight - scaley * (-D)
        points(7).X = Midwidth + scalex * (B)
        points(7).Y = Midheight - scaley * (-C)
        ' The ninth vertex repeats the first, which closes the outline explicitly.
        points(8).X = points(0).X
        points(8).Y = points(0).Y

        If theta <> 0 Then
            For ii As Integer = 1 To Np
                Dim cc As Single = points(ii - 1).X - Midwidth
                Dim ss As Single = -(points(ii - 1).Y - Midheight)
                points(ii - 1).X = Midwidth + (cc * Math.Cos(theta) - ss * Math.Sin(theta))
                points(ii - 1).Y = Midheight - (ss * Math.Cos(theta) + cc * Math.Sin(theta))
            Next
        End If
        For ii As Integer = 1 To Np
            points(ii - 1).X = scalex * (x) + points(ii - 1).X
            points(ii - 1).Y = -scaley * (y) + points(ii - 1).Y
        Next
        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)

    End Sub
#End Region

#Region "shapes"
    ''' <summary>
    ''' Maps four vertices (indices 0 to 3, because Np is used as the upper bound), each offset by
    ''' the centre, so x and y must each hold at least four values.
    ''' </summary>
    Public Sub drawFillTetrahedral(ByVal pen, ByVal brush, ByVal x(), ByVal y(), ByVal scale, ByVal xcenter, ByVal ycenter)
        Const Np = 3
        Dim points(Np) As Point

        For ii As Integer = 0 To Np
            points(ii).X = Midwidth + scale * (xcenter + x(ii))
            points(ii).Y = Midheight - scale * (ycenter + y(ii))
        Next
        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)
    End Sub


#Region "Dimensioning"
    ''' <summary>
    ''' Draws a vertical dimension between two model points, with a label centred on the line. dist,
    ''' in model units, moves the line sideways: zero or negative places it left of the leftmost
    ''' point, positive places it right of the rightmost one. Example: Midwidth 200, scale 10, x1 0,
    ''' x2 2 and dist 1 put the line at pixel x 230.
    ''' </summary>
    Public Sub drawVertDim(ByVal x1, ByVal y1, ByVal x2, ByVal y2, ByVal value, ByVal dist, ByVal scale)
        Dim pen As Pen = Pens.Black

        ' textYoffset times scale comes back to 6, so the end ticks are 12 px wide at any scale.
        Dim textYoffset As Double = 6 / scale
        Dim x As Integer
        If dist <= 0 Then
            x = Math.Min(Midwidth + scale * x1, Midwidth + scale * x2) + scale * dist
        Else
            x = Math.Max(Midwidth + scale * x1, Midwidth + scale * x2) + scale * dist
        End If
        Dim pos1 As Integer = Midheight - scale * y1
        Dim pos2 As Integer = Midheight - scale * y2
        myBuffer.Graphics.DrawLine(pen, x, pos1, x, pos2)
        myBuffer.Graphics.DrawLine(pen, Convert.ToInt32(x - textYoffset * scale), pos1, Convert.ToInt32(x + textYoffset * scale), pos1)
        myBuffer.Graphics.DrawLine(pen, Convert.ToInt32(x - textYoffset * scale), pos2, Convert.ToInt32(x + textYoffset * scale), pos2)

        ' The label sits on a rectangle filled with the background colour, which masks the line
        ' behind the text; the font and brush are disposed at the end of the block.
        Using labelFont As New System.Drawing.Font("Arial", 8), circleBrush As New SolidBrush(backgroundcolor)
            Dim drawsize As SizeF = myBuffer.Graphics.MeasureString(value, labelFont)

            Dim place As New System.Drawing.RectangleF(x - drawsize.Width / 2, ((pos1 + pos2) / 2 - drawsize.Height / 2), drawsize.Width, drawsize.Height)
            myBuffer.Graphics.FillRectangle(circleBrush, place)
            myBuffer.Graphics.DrawString(value, labelFont, Brushes.Black, x - drawsize.Width / 2, (pos1 + pos2) / 2 - drawsize.Height / 2)
        End Using

    End Sub
    ''' <summary>
    ''' Horizontal counterpart of drawVertDim, which returns at once when dist is 0. Here x holds
    ''' the screen y of the line: it starts from the upper point on screen when dist is zero or
    ''' negative and from the lower point otherwise, then shifts by -scale*dist pixels, which moves
    ''' it up for positive dist and down for negative dist.
    ''' </summary>
    Public Sub drawHorDim(ByVal x1, ByVal y1, ByVal x2, ByVal y2, ByVal value, ByVal dist, ByVal scale)
        If dist = 0 Then Return
        Dim pen As Pen = Pens.Black
        Dim textYoffset As Double = 6 / scale

        Dim x As Integer
        If dist <= 0 Then
            x = Math.Min(Midheight - scale * y1, Midheight - scale * y2) - scale * dist
        Else
            x = Math.Max(Midheight - scale * y1, Midheight - scale * y2) - scale * dist
        End If
        Dim pos1 As Integer = Midwidth + scale * x1
        Dim pos2 As Integer = Midwidth + scale * x2
        myBuffer.Graphics.DrawLine(pen, pos1, x, pos2, x)

        myBuffer.Graphics.DrawLine(pen, pos1, Convert.ToInt32(x - textYoffset * scale), pos1, Convert.ToInt32(x + textYoffset * scale))
        myBuffer.Graphics.DrawLine(pen, pos2, Convert.ToInt32(x - textYoffset * scale), pos2, Convert.ToInt32(x + textYoffset * scale))

        Using labelFont As New System.Drawing.Font("Arial", 8), circleBrush As New SolidBrush(backgroundcolor)
            Dim drawsize As SizeF = myBuffer.Graphics.MeasureString(value, labelFont)
            Dim place As New System.Drawing.RectangleF((pos1 + pos2) / 2 - drawsize.Width / 2, x - drawsize.Height / 2, drawsize.Width, drawsize.Height)
            myBuffer.Graphics.FillRectangle(circleBrush, place)
            myBuffer.Graphics.DrawString(value, labelFont, Brushes.Black, (pos1 + pos2) / 2 - drawsize.Width / 2, x - drawsize.Height / 2)
        End Using

    End Sub
    ''' <summary>
    ''' pointsIn is late bound and must be an array whose items expose X and Y in model units; the
    ''' output array is sized from its upper bound so that every input point is mapped.
    ''' </summary>
    Public Sub drawFillPolygon(ByVal pen, ByVal brush, ByVal pointsIn, ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim points(pointsIn.getupperbound(0)) As Point

        Dim upperindex As Integer = points.GetUpperBound(0)
        For index As Integer = 0 To upperindex
            ' Each input point is offset by the centre in model units before scaling, and its y is
            ' negated for the screen.
            points(index).X = Midwidth + scale * (xcenter + pointsIn(index).X)
            points(index).Y = Midheight - scale * (ycenter + pointsIn(index).y)
        Next

        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)
    End Sub
    ''' <summary>
    ''' Draws an octagon centred on the model point, whose four axis-aligned sides are S long and
    ''' lie D apart, with diagonal sides joining their ends. Example: D 10 and S 4 at scale 2 give a
    ''' top edge 10 px above the centre that runs from 4 px left to 4 px right of it.
    ''' </summary>
    Public Sub drawFillOctagon(ByVal pen, ByVal brush, ByVal D, ByVal S, ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim Np As Single = 8
        Dim D_ As Single = scale * D
        Dim S_ As Single = scale * S
        Dim points(Np - 1) As Point

        'Ordonné anti-horaire
        points(0).X = Midwidth + scale * xcenter - S_ / 2
        points(0).Y = Midheight - scale * ycenter + D_ / 2
        points(1).X = Midwidth + scale * xcenter + S_ / 2
        points(1).Y = Midheight - scale * ycenter + D_ / 2
        points(2).X = Midwidth + scale * xcenter + D_ / 2
        points(2).Y = Midheight - scale * ycenter + S_ / 2
        points(3).X = Midwidth + scale * xcenter + D_ / 2
        points(3).Y = Midheight - scale * ycenter - S_ / 2
        points(4).X = Midwidth + scale * xcenter + S_ / 2
        points(4).Y = Midheight - scale * ycenter - D_ / 2
        points(5).X = Midwidth + scale * xcenter - S_ / 2
        points(5).Y = Midheight - scale * ycenter - D_ / 2
        points(6).X = Midwidth + scale * xcenter - D_ / 2
        points(6).Y = Midheight - scale * ycenter - S_ / 2
        points(7).X = Midwidth + scale * xcenter - D_ / 2
        points(7).Y = Midheight - scale * ycenter + S_ / 2


        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)
    End Sub
    ''' <summary>
    ''' Draws an octagonal ring: the inner octagon keeps the same side length S but moves each
    ''' axis-aligned side in by th, the band between the two outlines is filled, and both outlines
    ''' are then drawn.
    ''' </summary>
    Public Sub drawfillPipeOcta(ByVal pen, ByVal brush, ByVal D, ByVal S, ByVal th, ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim Np As Single = 8
        Dim D_ As Single = scale * D
        Dim S_ As Single = scale * S
        Dim th_ As Single = scale * th
        Dim points(Np - 1) As Point

        'Ordonné anti-horaire
        points(0).X = Midwidth + scale * xcenter - S_ / 2
        points(0).Y = Midheight - scale * ycenter + D_ / 2
        points(1).X = Midwidth + scale * xcenter + S_ / 2
        points(1).Y = Midheight - scale * ycenter + D_ / 2
        points(2).X = Midwidth + scale * xcenter + D_ / 2
        points(2).Y = Midheight - scale * ycenter + S_ / 2
        points(3).X = Midwidth + scale * xcenter + D_ / 2
        points(3).Y = Midheight - scale * ycenter - S_ / 2
        points(4).X = Midwidth + scale * xcenter + S_ / 2
        points(4).Y = Midheight - scale * ycenter - D_ / 2
        points(5).X = Midwidth + scale * xcenter - S_ / 2
        points(5).Y = Midheight - scale * ycenter - D_ / 2
        points(6).X = Midwidth + scale * xcenter - D_ / 2
        points(6).Y = Midheight - scale * ycenter - S_ / 2
        points(7).X = Midwidth + scale * xcenter - D_ / 2
        points(7).Y = Midheight - scale * ycenter + S_ / 2


        ' The outer outline becomes a path so that it can seed a Region below.
        Dim path As New GraphicsPath(FillMode.Winding)
        path.AddLines(points)


        Dim pointsmini(Np - 1) As Point
        'Ordonné anti-horaire
        pointsmini(0).X = Midwidth + scale * xcenter - S_ / 2
        pointsmini(0).Y = Midheight - scale * ycenter + (D_ / 2 - th_)
        pointsmini(1).X = Midwidth + scale * xcenter + S_ / 2
        pointsmini(1).Y = Midheight - scale * ycenter + (D_ / 2 - th_)
        pointsmini(2).X = Midwidth + scale * xcenter + (D_ / 2 - th_)
        pointsmini(2).Y = Midheight - scale * ycenter + S_ / 2
        pointsmini(3).X = Midwidth + scale * xcenter + (D_ / 2 - th_)
        pointsmini(3).Y = Midheight - scale * ycenter - S_ / 2
        pointsmini(4).X = Midwidth + scale * xcenter + S_ / 2
        pointsmini(4).Y = Midheight - scale * ycenter - (D_ / 2 - th_)
        pointsmini(5).X = Midwidth + scale * xcenter - S_ / 2
        pointsmini(5).Y = Midheight - scale * ycenter - (D_ / 2 - th_)
        pointsmini(6).X = Midwidth + scale * xcenter - (D_ / 2 - th_)
        pointsmini(6).Y = Midheight - scale * ycenter - S_ / 2
        pointsmini(7).X = Midwidth + scale * xcenter - (D_ / 2 - th_)
        pointsmini(7).Y = Midheight - scale * ycenter + S_ / 2


        Dim pathmini As New GraphicsPath(FillMode.Winding)
        pathmini.AddLines(pointsmini)

        ' Excluding the inner path from the outer region leaves the hole unpainted, so anything
        ' already in the buffer shows through it.
        Dim region As New Region(path)
        region.Exclude(pathmini)
        myBuffer.Graphics.FillRegion(brush, region)

        myBuffer.Graphics.DrawPolygon(pen, points)
        myBuffer.Graphics.DrawPolygon(pen, pointsmini)
    End Sub
    ''' <summary>
    ''' Draws a filled circle of the given model diameter at the model centre. With minimumScale
    ''' True the diameter is raised so it spans at least 6 px: scale 2 and diameter 1 give 2 px, so
    ''' the diameter becomes 6 / 2 = 3. On Error Resume Next ignores an error in any statement and
    ''' carries on with the next one.
    ''' </summary>
    Public Sub drawFillCircle(ByVal pen, ByVal brush, ByVal diameter, ByVal scale, ByVal xcenter, ByVal ycenter, Optional minimumScale = False)
        On Error Resume Next

        If minimumScale Then diameter = Math.Max(scale * diameter, 6) / scale
        ' x and x1 are the left and right pixel edges and ytop and ybottom the top and bottom
        ' ones; their differences give the bounding-box size that the ellipse calls take.
        Dim x As Single = Midwidth - scale * (-xcenter + diameter / 2)
        Dim ytop As Single = Midheight - scale * (ycenter + diameter / 2)
        Dim x1 As Single = Midwidth + scale * (xcenter + diameter / 2)
        Dim ybottom As Single = Midheight - scale * (ycenter - diameter / 2)
        ' Plotting circle
        myBuffer.Graphics.FillEllipse(brush, x, ytop, x1 - x, ybottom - ytop)
        myBuffer.Graphics.DrawEllipse(pen, x, ytop, x1 - x, ybottom - ytop)

    End Sub
    ''' <summary>
    ''' Fills the region between an arc and its chord, approximated by 70 points, with angles in
    ''' radians. Because the sine term is added to screen y, angles grow clockwise on screen. The
    ''' first point lies one step past angleStart and the last on angleEnd, and no centre point is
    ''' added, so the shape is a segment rather than a pie slice. Example: angleStart 0 and angleEnd
    ''' π fill the lower half disc.
    ''' </summary>
    Public Sub drawFillArc(ByVal pen, ByVal brush, ByVal diameter, ByVal angleStart, ByVal angleEnd, ByVal scale, ByVal xcenter, ByVal ycenter)
        On Error Resume Next


        Dim x As Single = Midwidth - scale * (-xcenter + diameter / 2)
        Dim ytop As Single = Midheight - scale * (ycenter + diameter / 2)
        Dim x1 As Single = Midwidth + scale * (xcenter + diameter / 2)
        Dim ybottom As Single = Midheight - scale * (ycenter - diameter / 2)

        Dim Np As Single = 70
        Dim D As Single = scale * diameter / 2
        Dim points(Np - 1) As Point

        For ii As Integer = 0 To Np - 1
            points(ii).X = Midwidth + scale * xcenter + D * Math.Cos((ii + 1) / Np * (angleEnd - angleStart) + angleStart)
            points(ii).Y = Midheight - scale * ycenter + D * Math.Sin((ii + 1) / Np * (angleEnd - angleStart) + angleStart)
        Next


        ' Plotting arc

        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)
    End Sub
    ''' <summary>
    ''' Outline-only version of drawFillCircle, with no minimum-size option and no error
    ''' suppression.
    ''' </summary>
    Public Sub drawCircle(ByVal pen, ByVal diameter, ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim x As Single = Midwidth - scale * (-xcenter + diameter / 2)
        Dim ytop As Single = Midheight - scale * (ycenter + diameter / 2)
        Dim x1 As Single = Midwidth + scale * (xcenter + diameter / 2)
        Dim ybottom As Single = Midheight - scale * (ycenter - diameter / 2)

        myBuffer.Graphics.DrawEllipse(pen, x, ytop, x1 - x, ybottom - ytop)
    End Sub
    ''' <summary>
    ''' Draws a b by h rectangle rotated about its model centre. theta is in radians and is negated
    ''' first, so a positive value turns the shape clockwise on screen. Each corner is the centre
    ''' plus half the width along (cos, sin) and half the height along (-sin, cos); with theta 0 the
    ''' corners reduce to xcenter ± b/2 and ycenter ± h/2.
    ''' </summary>
    Public Sub drawFillQuad(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal theta, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter)
        ' from the bottom change left corner
        theta = -theta
        Dim Np As Single = 4
        Dim points(Np - 1) As Point

        'Ordonnée top clockwise
        points(0).X = Midwidth + scaleX * (xcenter - b / 2 * Math.Cos(theta) - h / 2 * (-Math.Sin(theta)))
        points(0).Y = Midheight - scaleY * (ycenter - b / 2 * Math.Sin(theta) - h / 2 * (Math.Cos(theta)))
        points(1).X = Midwidth + scaleX * (xcenter - b / 2 * Math.Cos(theta) + h / 2 * (-Math.Sin(theta)))
        points(1).Y = Midheight - scaleY * (ycenter - b / 2 * Math.Sin(theta) + h / 2 * (Math.Cos(theta)))
        points(2).X = Midwidth + scaleX * (xcenter + b / 2 * Math.Cos(theta) + h / 2 * (-Math.Sin(theta)))
        points(2).Y = Midheight - scaleY * (ycenter + b / 2 * Math.Sin(theta) + h / 2 * (Math.Cos(theta)))
        points(3).X = Midwidth + scaleX * (xcenter + b / 2 * Math.Cos(theta) - h / 2 * (-Math.Sin(theta)))
        points(3).Y = Midheight - scaleY * (ycenter + b / 2 * Math.Sin(theta) - h / 2 * (Math.Cos(theta)))

        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)
    End Sub
    ''' <summary>
    ''' Draws a circular ring of outer diameter diameter and wall thickness th, each circle
    ''' approximated by a 70-point polygon and the hole cut out with a Region. Only scale is used,
    ''' so both axes share it. When th equals half the diameter the inner polygon collapses to the
    ''' centre and the whole disc is filled.
    ''' </summary>
    Public Sub drawfillPipe(ByVal pen, ByVal brush, ByVal diameter, ByVal th, ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim Np As Single = 70
        Dim radius As Single = scale * diameter / 2
        Dim points(Np - 1) As Point
        For ii As Integer = 0 To Np - 1
            points(ii).X = Midwidth + scale * xcenter + radius * Math.Sin((ii + 1) / Np * 2 * Math.PI)
            points(ii).Y = Midheight - scale * ycenter + radius * Math.Cos((ii + 1) / Np * 2 * Math.PI)
        Next
        Dim path As New GraphicsPath(FillMode.Winding)
        path.AddLines(points)

        ' The inner radius is the outer radius less the wall. Example: diameter 10 and th 1 at
        ' scale 3 give 15 px outside and 12 px inside.
        radius = scale * (diameter / 2 - th)
        Dim pointsmini(Np - 1) As Point
        For ii As Integer = 0 To Np - 1
            pointsmini(ii).X = Midwidth + scale * xcenter + radius * Math.Sin((ii + 1) / Np * 2 * Math.PI)
            pointsmini(ii).Y = Midheight - scale * ycenter + radius * Math.Cos((ii + 1) / Np * 2 * Math.PI)
        Next

        Dim pathmini As New GraphicsPath(FillMode.Winding)
        pathmini.AddLines(pointsmini)

        Dim region As New Region(path)
        region.Exclude(pathmini)
        myBuffer.Graphics.FillRegion(brush, region)

        myBuffer.Graphics.DrawPolygon(pen, points)
        myBuffer.Graphics.DrawPolygon(pen, pointsmini)
    End Sub
    ''' <summary>
    ''' Axis-aligned rectangle from its model centre and size; with plotWire False it is filled
    ''' without an outline, the same as drawFillRectangularNB.
    ''' </summary>
    Public Sub drawFillRectangular(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter, Optional plotWire = True)
        Dim x As Single = Midwidth - scaleX * (-xcenter + b / 2)
        Dim ytop As Single = Midheight - scaleY * (ycenter + h / 2)
        Dim x1 As Single = Midwidth + scaleX * (xcenter + b / 2)
        Dim ybottom As Single = Midheight - scaleY * (ycenter - h / 2)

        myBuffer.Graphics.FillRectangle(brush, x, ytop, x1 - x, ybottom - ytop)
        If plotWire Then myBuffer.Graphics.DrawRectangle(pen, x, ytop, x1 - x, ybottom - ytop)
    End Sub
    ''' <summary>
    ''' Draws a trapezoid of height h with width b2 along its bottom edge and b1 along its top, both
    ''' centred on xcenter and rotated by theta radians. Unlike drawFillQuad, theta is not negated
    ''' here, so a positive value turns the shape anticlockwise on screen. Example: theta 0, b1 2,
    ''' b2 4 and h 6 give a top edge from -1 to 1 at ycenter + 3 and a bottom edge from -2 to 2 at
    ''' ycenter - 3.
    ''' </summary>
    Public Sub drawFillCone(ByVal pen, ByVal brush, ByVal b1, ByVal b2, ByVal theta, ByVal h, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter)
        ' from the bottom change left corner
        Dim Np As Single = 4
        Dim points(Np - 1) As Point

        'Ordonnée top clockwise
        points(0).X = Midwidth + scaleX * (xcenter - b2 / 2 * Math.Cos(theta) - h / 2 * (-Math.Sin(theta)))
        points(0).Y = Midheight - scaleY * (ycenter - b2 / 2 * Math.Sin(theta) - h / 2 * (Math.Cos(theta)))
        points(1).X = Midwidth + scaleX * (xcenter - b1 / 2 * Math.Cos(theta) + h / 2 * (-Math.Sin(theta)))
        points(1).Y = Midheight - scaleY * (ycenter - b1 / 2 * Math.Sin(theta) + h / 2 * (Math.Cos(theta)))
        points(2).X = Midwidth + scaleX * (xcenter + b1 / 2 * Math.Cos(theta) + h / 2 * (-Math.Sin(theta)))
        points(2).Y = Midheight - scaleY * (ycenter + b1 / 2 * Math.Sin(theta) + h / 2 * (Math.Cos(theta)))
        points(3).X = Midwidth + scaleX * (xcenter + b2 / 2 * Math.Cos(theta) - h / 2 * (-Math.Sin(theta)))
        points(3).Y = Midheight - scaleY * (ycenter + b2 / 2 * Math.Sin(theta) - h / 2 * (Math.Cos(theta)))

        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)
    End Sub
    ''' <summary>
    ''' Outline only, with the rectangle mapped the same way as in drawFillRectangular.
    ''' </summary>
    Public Sub drawRectangular(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter)
        Dim x As Single = Midwidth - scaleX * (-xcenter + b / 2)
        Dim ytop As Single = Midheight - scaleY * (ycenter + h / 2)
        Dim x1 As Single = Midwidth + scaleX * (xcenter + b / 2)
        Dim ybottom As Single = Midheight - scaleY * (ycenter - h / 2)
        myBuffer.Graphics.DrawRectangle(pen, x, ytop, x1 - x, ybottom - ytop)
    End Sub
    ''' <summary>
    ''' Unlike the other shapes, the corners are only scaled: there is no centre offset and no y
    ''' flip, so the coordinates count from the top-left of the buffer with y growing downward.
    ''' </summary>
    Public Sub drawTriangle(ByVal pen, ByVal brush, ByVal x1, ByVal y1, ByVal x2, ByVal y2, ByVal x3, ByVal y3, ByVal scaleX, ByVal scaleY)
        Dim Np = 3

        Dim points(Np - 1) As Point


        'Ordonnée top clockwise
        points(0).X = scaleX * x1
        points(0).Y = scaleY * y1
        points(1).X = scaleX * x2
        points(1).Y = scaleY * y2
        points(2).X = scaleX * x3
        points(2).Y = scaleY * y3

        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)
    End Sub
    ''' <summary>
    ''' Fill without an outline, using the same mapping as drawFillRectangular.
    ''' </summary>
    Public Sub drawFillRectangularNB(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter)
        Dim x As Single = Midwidth - scaleX * (-xcenter + b / 2)
        Dim ytop As Single = Midheight - scaleY * (ycenter + h / 2)
        Dim x1 As Single = Midwidth + scaleX * (xcenter + b / 2)
        Dim ybottom As Single = Midheight - scaleY * (ycenter - h / 2)

        myBuffer.Graphics.FillRectangle(brush, x, ytop, x1 - x, ybottom - ytop)

    End Sub

#End Region

    ''' <summary>
    ''' Arguments are ordered x1, x2, y1, y2 rather than as point pairs; each scaled coordinate is
    ''' rounded to an integer before the centre offset is added.
    ''' </summary>
    Public Sub drawline(ByVal pen, ByVal x1, ByVal x2, ByVal y1, ByVal y2, ByVal scalex, ByVal scaley)
        myBuffer.Graphics.DrawLine(pen, Midwidth + Convert.ToInt32(scalex * x1), Midheight - Convert.ToInt32(scaley * y1), Midwidth + Convert.ToInt32(scalex * x2), Midheight - Convert.ToInt32(scaley * y2))
    End Sub
    ''' <summary>
    ''' The text's top-left corner is placed at the mapped point, in 7 pt black Arial; a new Font is
    ''' created on each call.
    ''' </summary>
    Public Sub drawtext(ByVal word, ByVal x, ByVal y, ByVal scaleX, ByVal scaleY)
        myBuffer.Graphics.DrawString(word, New Font("Arial", 7, FontStyle.Regular), Brushes.Black, New PointF(Midwidth + Convert.ToInt32(scaleX * x), Midheight - Convert.ToInt32(scaleY * y)))
    End Sub

    ''' <summary>
    ''' Draws a horizontal dimension line from x1 to x2 with 10 px end ticks and a label. When x2
    ''' exceeds x1 by more than 50 px, the line is broken from 14 px left to 19 px right of the
    ''' midpoint to make room for the text; otherwise it is drawn whole and the text sits 7 px
    ''' higher. Example: scalex 2, x1 -20 and x2 20 span 80 px, so the gap runs from model x -7 to
    ''' 9.5.
    ''' </summary>
    Public Sub drawHorizontalDimensions(pen, x1, x2, y1, y2, text, scalex, scaley)
        Dim Deltay As Single
        If (x2 - x1) > 50 / scalex then
            drawline(pen, x1, (x1 + x2) / 2 - 14 / scalex, y1, y2, scalex, scaley)
            drawline(pen, (x1 + x2) / 2 + 19 / scalex, x2, y1, y2, scalex, scaley)
            Deltay = 0
        else
            drawline(pen, x1, x2, y1, y2, scalex, scaley)
            Deltay = 7
        End If



        drawline(pen, x1, x1, y1 - 5 / scaley, y1 + 5 / scaley, scalex, scaley)
        drawline(pen, x2, x2, y2 - 5 / scaley, y2 + 5 / scaley, scalex, scaley)
        ' The label's top-left sits 10 px left of the midpoint and 5 px above the line, plus
        ' Deltay.
        drawtext(text, (x2 + x1) / 2 - 10 / scalex, (y1 + y2) / 2 + 5 / scaley + Deltay / scaley, scalex, scaley)
    End Sub
    ''' <summary>
    ''' Vertical counterpart with no short-span branch: the line is broken from 14 px below to 19 px
    ''' above the midpoint whatever its length, the ticks are horizontal and reach 5 px each side of
    ''' x1 and x2, and the label's top-left sits 5 px left of and 10 px above the midpoint.
    ''' </summary>
    Public Sub drawVerticalDimensions(pen, x1, x2, y1, y2, text, scalex, scaley)

        drawline(pen, x1, x2, y1, (y1 + y2) / 2 - 14 / scaley, scalex, scaley)
        drawline(pen, x1, x2, (y1 + y2) / 2 + 19 / scaley, y2, scalex, scaley)

        drawline(pen, x1 - 5 / scalex, x1 + 5 / scalex, y1, y1, scalex, scaley)
        drawline(pen, x2 - 5 / scalex, x2 + 5 / scalex, y2, y2, scalex, scaley)
        drawtext(text, (x2 + x1) / 2 - 5 / scalex, (y1 + y2) / 2 + 10 / scaley, scalex, scaley)
    End Sub
    ''' <summary>
    ''' Draws the outline of a belled caisson centred on xcenter: full width W from the base up to
    ''' height Ho, then tapering to the shaft width Wo at height H. With WithNeck the shaft
    ''' continues to 1.1 H and the whole shape is centred on ycenter, so H 10 spans ycenter - 5.5 to
    ''' ycenter + 5.5. Without the neck the shape ends at height H, and ycenter marks its top edge.
    ''' </summary>
    Friend Sub drawBelledCaisson(ByVal pen, ByVal brush, ByVal WithNeck, ByVal H, ByVal W, ByVal Ho, ByVal Wo, ByVal scaleX, ByVal ScaleY, ByVal xcenter, ByVal ycenter)

        If WithNeck Then
            Dim Np = 8
            Dim points(Np - 1) As Point

            'Ordonnée top clockwise
            points(0).X = Midwidth + scaleX * (xcenter - W / 2)
            points(0).Y = Midheight - ScaleY * (ycenter - 1.1 * H / 2)

            points(1).X = Midwidth + scaleX * (xcenter + W / 2)
            points(1).Y = Midheight - ScaleY * (ycenter - 1.1 * H / 2)
            points(2).X = Midwidth + scaleX * (xcenter + W / 2)
            points(2).Y = Midheight - ScaleY * (ycenter - 1.1 * H / 2 + Ho)

            points(3).X = Midwidth + scaleX * (xcenter + Wo / 2)
            points(3).Y = Midheight - ScaleY * (ycenter - 1.1 * H / 2 + H)

            points(4).X = Midwidth + scaleX * (xcenter + Wo / 2)
            points(4).Y = Midheight - ScaleY * (ycenter - 1.1 * H / 2 + 1.1 * H)

            points(5).X = Midwidth + scaleX * (xcenter - Wo / 2)
            points(5).Y = Midheight - ScaleY * (ycenter - 1.1 * H / 2 + 1.1 * H)

            points(6).X = Midwidth + scaleX * (xcenter - Wo / 2)
            points(6).Y = Midheight - ScaleY * (ycenter - 1.1 * H / 2 + H)

            points(7).X = Midwidth + scaleX * (xcenter - W / 2)
            points(7).Y = Midheight - ScaleY * (ycenter - 1.1 * H / 2 + Ho)

            myBuffer.Graphics.FillPolygon(brush, points)
            myBuffer.Graphics.DrawPolygon(pen, points)
        Else

            Dim Np = 6
            Dim points(Np - 1) As Point

            points(0).X = Midwidth + scaleX * (xcenter - W / 2)
            points(0).Y = Midheight - ScaleY * (ycenter - H)

            points(1).X = Midwidth + scaleX * (xcenter + W / 2)
            points(1).Y = Midheight - ScaleY * (ycenter - H)

            points(2).X = Midwidth + scaleX * (xcenter + W / 2)
            points(2).Y = Midheight - ScaleY * (ycenter - H + Ho)

            points(3).X = Midwidth + scaleX * (xcenter + Wo / 2)
            points(3).Y = Midheight - ScaleY * (ycenter - H + H)

            points(4).X = Midwidth + scaleX * (xcenter - Wo / 2)
            points(4).Y = Midheight - ScaleY * (ycenter - H + H)

            points(5).X = Midwidth + scaleX * (xcenter - W / 2)
            points(5).Y = Midheight - ScaleY * (ycenter - H + Ho)

            myBuffer.Graphics.FillPolygon(brush, points)
            myBuffer.Graphics.DrawPolygon(pen, points)
        End If

    End Sub
    ''' <summary>
    ''' Draws a rectangular tube of overall height H and width B, with wall th on the top and bottom
    ''' and tb on the sides, so the hole is (B - 2tb) by (H - 2th). It is built around the screen
    ''' centre, rotated by theta radians and then shifted by the scaled xc and yc, in the same order
    ''' as drawSteelBeamI, and the hole is cut out with a Region.
    ''' </summary>
    Friend Sub drawHollowRectangular(ByVal pen, ByVal brush, ByVal H, ByVal B, ByVal th, ByVal tb, ByVal scalex, ByVal scaley, ByVal xc, ByVal yc, ByVal theta)

        Dim Np As Single = 4
        Dim pointsExt(Np - 1) As Point

        'Ordonnée top clockwise
        pointsExt(0).X = Midwidth + scalex * (-B / 2)
        pointsExt(0).Y = Midheight - scaley * (-H / 2)
        pointsExt(1).X = Midwidth + scalex * (B / 2)
        pointsExt(1).Y = Midheight - scaley * (-H / 2)
        pointsExt(2).X = Midwidth + scalex * (B / 2)
        pointsExt(2).Y = Midheight - scaley * (H / 2)
        pointsExt(3).X = Midwidth + scalex * (-B / 2)
        pointsExt(3).Y = Midheight - scaley * (H / 2)


        Dim pointsint(Np - 1) As Point

        'Ordonnée top clockwise
        pointsint(0).X = Midwidth + scalex * (-(B - 2 * tb) / 2)
        pointsint(0).Y = Midheight - scaley * (-(H - 2 * th) / 2)
        pointsint(1).X = Midwidth + scalex * ((B - 2 * tb) / 2)
        pointsint(1).Y = Midheight - scaley * (-(H - 2 * th) / 2)
        pointsint(2).X = Midwidth + scalex * ((B - 2 * tb) / 2)
        pointsint(2).Y = Midheight - scaley * ((H - 2 * th) / 2)
        pointsint(3).X = Midwidth + scalex * (-(B - 2 * tb) / 2)
        pointsint(3).Y = Midheight - scaley * ((H - 2 * th) / 2)


        ' Both outlines are rotated about the same centre by the same angle, so the walls keep
        ' their thickness after rotation.
        If theta <> 0 Then
            For ii As Integer = 1 To Np
                Dim c As Single = pointsExt(ii - 1).X - Midwidth
                Dim s As Single = -(pointsExt(ii - 1).Y - Midheight)
                pointsExt(ii - 1).X = Midwidth + (c * Math.Cos(theta) - s * Math.Sin(theta))
                pointsExt(ii - 1).Y = Midheight - (s * Math.Cos(theta) + c * Math.Sin(theta))

                c = pointsint(ii - 1).X - Midwidth
                s = -(pointsint(ii - 1).Y - Midheight)
                pointsint(ii - 1).X = Midwidth + (c * Math.Cos(theta) - s * Math.Sin(theta))
                pointsint(ii - 1).Y = Midheight - (s * Math.Cos(theta) + c * Math.Sin(theta))
            Next
        End If

        For index As Integer = 1 To Np
            pointsExt(index - 1).X = scalex * xc + pointsExt(index - 1).X
            pointsExt(index - 1).Y = -scaley * yc + pointsExt(index - 1).Y
            pointsint(index - 1).X = scalex * xc + pointsint(index - 1).X
            pointsint(index - 1).Y = -scaley * yc + pointsint(index - 1).Y
        Next

        Dim pathExt As New GraphicsPath(FillMode.Winding)
        pathExt.AddLines(pointsExt)
        Dim pathint As New GraphicsPath(FillMode.Winding)
        pathint.AddLines(pointsint)
        Dim region As New Region(pathExt)
        region.Exclude(pathint)
        myBuffer.Graphics.FillRegion(brush, region)

        myBuffer.Graphics.DrawPolygon(pen, pointsExt)

        myBuffer.Graphics.DrawPolygon(pen, pointsint)
    End Sub


#End Region

#Region "Special"
    ''' <summary>
    ''' Clears the given Graphics directly to the picture box's back colour; the buffer is not
    ''' touched.
    ''' </summary>
    Public Sub DrawEmpty(ByRef illustration As PictureBox, ByRef graphics As System.Drawing.Graphics)
        graphics.Clear(illustration.BackColor)

    End Sub
    ''' <summary>
    ''' Draws two axes with arrowheads and labels. Unlike the scaled methods, xcenter, ycenter and
    ''' length are in pixels relative to the buffer centre, with y pointing up. Each arrowhead is a
    ''' triangle 8 px long and 8 px wide whose tip is the end of its axis.
    ''' </summary>
    Public Sub drawCartesian(ByVal pen As System.Drawing.Pen, ByVal brush As System.Drawing.Brush, ByVal xstr As String, ByVal ystr As String, ByVal xcenter As Double, ByVal ycenter As Double, ByVal length As Double)

        Dim x As Single = Midwidth + xcenter
        Dim y As Single = Midheight - ycenter
        myBuffer.Graphics.DrawLine(pen, Convert.ToInt32(x), Convert.ToInt32(y), Convert.ToInt32(x + length), Convert.ToInt32(y))
        myBuffer.Graphics.DrawLine(pen, Convert.ToInt32(x), Convert.ToInt32(y), Convert.ToInt32(x), Convert.ToInt32(y - length))
        ' The labels sit 2 px past the x-axis tip and 2 px right of the y-axis tip, each raised by
        ' 4 px.
        myBuffer.Graphics.DrawString(xstr, New Font("Arial", 7, FontStyle.Regular), Brushes.Black, New PointF(Convert.ToInt32(x + length + 2), Convert.ToInt32(y - 4)))
        myBuffer.Graphics.DrawString(ystr, New Font("Arial", 7, FontStyle.Regular), Brushes.Black, New PointF(Convert.ToInt32(x + 2), Convert.ToInt32(y - length - 4)))

        Dim Np As Single = 3
        Dim points(Np - 1) As Point

        'Ordonnée top clockwise
        points(0).X = x + length - 8
        points(0).Y = y + 4
        points(1).X = x + length - 8
        points(1).Y = y - 4
        points(2).X = x + length
        points(2).Y = y
        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)
        ' The same points array is reused for the vertical arrowhead, which points up.
        points(0).X = x + 4
        points(0).Y = y - length + 8
        points(1).X = x - 4
        points(1).Y = y - length + 8
        points(2).X = x
        points(2).Y = y - length
        myBuffer.Graphics.FillPolygon(brush, points)
        myBuffer.Graphics.DrawPolygon(pen, points)

    End Sub
#End Region

End Class

End Namespace
