' Draws 2D engineering sketches of cross-sections (steel I, channel, pipe and hollow rectangular
' profiles, plus generic circles, rectangles, polygons and arcs) with dimension lines, into an
' off-screen BufferedGraphics that is later copied to a target Graphics. define must run first: it
' allocates or adopts the buffer and fixes width, height and the centre pixel that every drawing
' helper uses to map model coordinates to pixels. rendering clears the buffer to the background
' colour, calls the overridable draw hook and presents the result; RenderInPicture only presents.
' Shapes are filled with a brush and outlined with a pen, and scale factors turn model units into
' pixels.
Imports DEEPEX2014
Namespace DEEPEX2014
''' <summary>
''' Most helpers share one mapping: pixel X = Midwidth + scale*x and pixel Y = Midheight - scale*y,
''' so model y grows upward and model (0,0) is the drawing centre; e.g. with a 400x300 control and
''' scale 4, model point (10, 5) lands at pixel (240, 130).
''' </summary>
Public Class graphicsSketch2D
    ''' <summary>
    ''' Shared application buffering context; it is only used by define when no predefined buffer is
    ''' passed in.
    ''' </summary>
    Friend currentContext As BufferedGraphicsContext = BufferedGraphicsManager.Current
    ''' <summary>
    ''' Every drawing call writes into this buffer's Graphics, so it is Nothing until define runs
    ''' and any helper called before that throws a NullReferenceException.
    ''' </summary>
    Friend myBuffer As BufferedGraphics
    Friend backgroundcolor As System.Drawing.Color  'Definisce il colore di sfondo del disegno
    Friend width As Single  'rappresenta il punto piu a destra del cartesiano in pixel
    Friend height As Single  'rappresenta il punto piu in basso del cartesiano in pixel
    Friend Midwidth As Single  'rappresenta il valore centrale dell'asse X
    Friend Midheight As Single  'rappresenta il valore centrale dell'asse Y
    Friend PredefinedBuff As Boolean  'Indica se il buffer della grafica deve essere definito o utilizzare uno gia in uso
    ''' <summary>
    ''' The parameters are late-bound, so illustrationObject must expose CreateGraphics,
    ''' DisplayRectangle, width and height at run time (a Control does). When predefinedbuff is
    ''' True, PredefinedBuffer must hold a BufferedGraphics, because the default 0 cannot be
    ''' assigned to myBuffer.
    ''' </summary>
    Public Sub define(ByRef illustrationObject, ByRef backgroundcolor, Optional ByVal predefinedbuff = False, Optional ByRef PredefinedBuffer = 0) 'definisce le dimensioni del buffer e determina la pittura d'inizio
        Me.PredefinedBuff = predefinedbuff
        If (Me.PredefinedBuff) Then
            myBuffer = PredefinedBuffer
        Else
            ' The new buffer is sized to the control's client display rectangle and targets the
            ' control's own Graphics.
            myBuffer = currentContext.Allocate(illustrationObject.CreateGraphics, illustrationObject.DisplayRectangle)
        End If
        ' The centre is taken from the control's outer size, e.g. Width 400 gives Midwidth 200,
        ' and that pixel becomes model x = 0 for every helper.
        Me.width = illustrationObject.width
        Me.height = illustrationObject.height
        Me.Midwidth = Me.width / 2
        Me.Midheight = Me.height / 2
        Me.backgroundcolor = backgroundcolor
        ' Anti-aliasing is set on the buffer's Graphics, so it applies to all later drawing here,
        ' and also to a predefined buffer shared with other code.
        myBuffer.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
    End Sub
    ''' <summary>
    ''' The order matters: clearing first removes the previous frame, draw then paints the new one,
    ''' and Render copies the finished image to the given Graphics in one step so there is no
    ''' flicker.
    ''' </summary>
    Public Sub rendering(ByVal graphics)  'restituisce il disegno finale
        myBuffer.Graphics.Clear(backgroundcolor)
        draw()
        myBuffer.Render(graphics)
    End Sub
    ''' <summary>
    ''' Presents the buffer exactly as it is, without clearing or calling draw, so it shows whatever
    ''' earlier direct helper calls painted.
    ''' </summary>
    Public Sub RenderInPicture(ByVal graphics)  'restituisce il disegno finale
        myBuffer.Render(graphics)
    End Sub
    ''' <summary>
    ''' Lets callers wipe the buffer before painting through the helpers directly and presenting
    ''' with RenderInPicture.
    ''' </summary>
    Public Sub clearBackGround()
        myBuffer.Graphics.Clear(backgroundcolor)
    End Sub
    ''' <summary>
    ''' Empty hook called by rendering between the clear and the Render; overriding classes put
    ''' their drawing calls here.
    ''' </summary>
    Public Overridable Sub draw()

    End Sub
    ''' <summary>
    ''' Adds dimension annotations for type 0 (I) and type 2 (hollow rectangular) only when Rotation
    ''' is 0, and always for type 1 (pipe); any other type gets none. The annotations are placed
    ''' around model origin, not at beam.x/beam.y, and horizontal rows are stacked above the section
    ''' at 75%, 50% and 25% of the free space. A positive Dgrout adds its own row and can enlarge
    ''' Dmax.
    ''' </summary>
    Friend Sub drawSteelBeamDimensions(ByRef beam As PositionedSteelBeam, ByRef Dgrout As Single, brush As Brush, pen As Pen, scalex As Single, scaley As Single)
        If beam.BM.Type = 0 Then 'I
            If beam.BM.Rotation = 0 Then
                Dim Dmax = Math.Max(beam.BM.D, Dgrout)
                Dim tw = beam.BM.tw
                ' Free model space between the top of the tallest part and the drawing edge, using
                ' half the drawing height divided by scalex. E.g. height 300, scalex 2 gives 75,
                ' and Dmax 100 gives offsetSpace 25, so the rows sit at y = 68.75, 62.5 and 56.25.
                Dim offsetSpace = height / 2 / scalex - Dmax / 2
                ' Top row: overall flange width bf, from tip to tip.
                drawHorizontalDimensions(pen, -beam.BM.bf / 2, beam.BM.bf / 2, Dmax / 2 + offsetSpace * 0.75, Dmax / 2 + offsetSpace * 0.75, (Math.Round(beam.BM.bf, 2)) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
                If Dgrout > 0 Then drawHorizontalDimensions(pen, -Dgrout / 2, Dgrout / 2, Dmax / 2 + offsetSpace * 0.5, Dmax / 2 + offsetSpace * 0.5, (Math.Round(Dgrout, 2)) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
                ' Flange outstand (bf - tw)/2 on each side, both on the lowest row. These pairs
                ' are passed with x2 < x1, so the length test in drawHorizontalDimensions fails;
                ' the line is drawn unbroken and the label is placed 7 px higher.
                drawHorizontalDimensions(pen, beam.BM.bf / 2, tw / 2, Dmax / 2 + offsetSpace * 0.25, Dmax / 2 + offsetSpace * 0.25, Math.Round((beam.BM.bf - tw) / 2, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
                drawHorizontalDimensions(pen, -beam.BM.bf / 2, -tw / 2, Dmax / 2 + offsetSpace * 0.25, Dmax / 2 + offsetSpace * 0.25, Math.Round((beam.BM.bf - tw) / 2, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
                ' Free model space to the right of the widest part (flange or grout). The depth
                ' dimension is drawn halfway into it, e.g. width 400, scalex 2, bf 100 and no
                ' grout give spaceL 50 and a line at x = 75.
                Dim spaceL = width / 2 / scalex - Math.Max(Dgrout, beam.BM.bf) / 2
                drawVerticalDimensions(pen, Math.Max(Dgrout, beam.BM.bf) / 2 + spaceL * 0.5, Math.Max(Dgrout, beam.BM.bf) / 2 + spaceL * 0.5, -beam.BM.D / 2, beam.BM.D / 2, Math.Round(beam.BM.D, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
            End If
        ElseIf beam.BM.Type = 1 Then
            ' The pipe is treated as D wide in both directions, and no rotation check is made. The
            ' rows show outer diameter, grout, and on the lowest row the two wall thicknesses with
            ' the bore between them; e.g. D 100 and tP 5 give walls of 5 and a bore of 90.
            Dim Dmax = Math.Max(beam.BM.D, Dgrout)
            Dim tp = beam.BM.tP
            Dim offsetSpace = height / 2 / scalex - Dmax / 2
            drawHorizontalDimensions(pen, -beam.BM.D / 2, beam.BM.D / 2, Dmax / 2 + offsetSpace * 0.75, Dmax / 2 + offsetSpace * 0.75, (Math.Round(beam.BM.D, 2)) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
            If Dgrout > 0 Then drawHorizontalDimensions(pen, -Dgrout / 2, Dgrout / 2, Dmax / 2 + offsetSpace * 0.5, Dmax / 2 + offsetSpace * 0.5, (Math.Round(Dgrout, 2)) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
            ' The right wall runs from D/2 - tp to D/2, while the left wall on the next line is
            ' passed right-to-left, so only the right one can take the split-line layout.
            drawHorizontalDimensions(pen, beam.BM.D / 2 - tp, beam.BM.D / 2, Dmax / 2 + offsetSpace * 0.25, Dmax / 2 + offsetSpace * 0.25, Math.Round(tp, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
            drawHorizontalDimensions(pen, -beam.BM.D / 2 + tp, -beam.BM.D / 2, Dmax / 2 + offsetSpace * 0.25, Dmax / 2 + offsetSpace * 0.25, Math.Round(tp, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
            ' The clear inner width D - 2*tp shares the row with the two walls, so the three
            ' segments join into one chain.
            drawHorizontalDimensions(pen, -beam.BM.D / 2 + tp, beam.BM.D / 2 - tp, Dmax / 2 + offsetSpace * 0.25, Dmax / 2 + offsetSpace * 0.25, Math.Round(beam.BM.D - 2 * tp, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
        ElseIf beam.BM.Type = 2 Then
            If beam.BM.Rotation = 0 Then
                Dim Dmax = Math.Max(beam.BM.D, Dgrout)
                Dim tl = beam.BM.tP
                Dim offsetSpace = height / 2 / scalex - Dmax / 2
                drawHorizontalDimensions(pen, -beam.BM.bf / 2, beam.BM.bf / 2, Dmax / 2 + offsetSpace * 0.75, Dmax / 2 + offsetSpace * 0.75, (Math.Round(beam.BM.bf, 2)) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
                If Dgrout > 0 Then drawHorizontalDimensions(pen, -Dgrout / 2, Dgrout / 2, Dmax / 2 + offsetSpace * 0.5, Dmax / 2 + offsetSpace * 0.5, (Math.Round(Dgrout, 2)) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
                drawHorizontalDimensions(pen, beam.BM.bf / 2 - tl, beam.BM.bf / 2, Dmax / 2 + offsetSpace * 0.25, Dmax / 2 + offsetSpace * 0.25, Math.Round(tl, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
                drawHorizontalDimensions(pen, -beam.BM.bf / 2 + tl, -beam.BM.bf / 2, Dmax / 2 + offsetSpace * 0.25, Dmax / 2 + offsetSpace * 0.25, Math.Round(tl, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
                drawHorizontalDimensions(pen, -beam.BM.bf / 2 + tl, beam.BM.bf / 2 - tl, Dmax / 2 + offsetSpace * 0.25, Dmax / 2 + offsetSpace * 0.25, Math.Round(beam.BM.bf - 2 * tl, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
                Dim spaceL = width / 2 / scalex - Math.Max(Dgrout, beam.BM.bf) / 2
                drawVerticalDimensions(pen, Math.Max(Dgrout, beam.BM.bf) / 2 + spaceL * 0.5, Math.Max(Dgrout, beam.BM.bf) / 2 + spaceL * 0.5, -beam.BM.D / 2, beam.BM.D / 2, Math.Round(beam.BM.D, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scalex, scaley)   'draw dimension
            End If
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on BM.Type: 0 is drawn as an I, 3 as a channel, 1 as a pipe and 2 as a hollow
    ''' rectangle; other values draw nothing. The section centre is beam.x + xo, beam.y + yo in
    ''' model units. The pipe is drawn with scalex only and no rotation.
    ''' </summary>
    Friend Sub drawSteelBeam(ByRef beam As PositionedSteelBeam, brush As Brush, pen As Pen, scalex As Single, scaley As Single, ByRef xo As Double, ByRef yo As Double)
        If beam.BM.Type = 0 Then 'I
            drawSteelBeamI(beam, brush, pen, scalex, scaley, xo, yo)
        ElseIf beam.BM.Type = 3 Then 'U
            drawSteelChannel(beam, brush, pen, scalex, scaley, xo, yo)
        ElseIf beam.BM.Type = 1 Then 'Round Pipe
            drawfillPipe(pen, brush, beam.BM.D, beam.BM.tP, scalex, (beam.x + xo), (beam.y + yo))
        ElseIf beam.BM.Type = 2 Then
            ' D is passed as the vertical depth H and bf as the width B, with tP as both wall
            ' thicknesses; Rotation is converted from degrees to radians.
            drawFillHollowRectangular(pen, brush, beam.BM.D, beam.BM.bf, beam.BM.tP, beam.BM.tP, scalex, scaley, (beam.x + xo), (beam.y + yo), beam.BM.Rotation / 360 * 2 * Math.PI)
        End If
    End Sub
    Friend Sub drawSteelBeamI(ByRef beam As PositionedSteelBeam, brush As Brush, pen As Pen, scalex As Single, scaley As Single, ByRef xo As Double, ByRef yo As Double)
        Dim xcenter As Single = (beam.x + xo)
        Dim ycenter As Single = (beam.y + yo)
        Dim theta As Single = beam.BM.Rotation / 360 * 2 * Math.PI 'CONVERT TO RADIANT
        Dim NumpointsLoc As Integer = 12
        Dim p(NumpointsLoc - 1) As Point
        ' Vertices run from the bottom-left corner of the lower flange (model y = -D/2) across its
        ' underside, in along its inner face to the web, up the web, out along the top flange, and
        ' back down the left side. E.g. bf 200, D 300, tf 10, scale 1 and centre (200,150) give
        ' p(0) = (100,300) and p(2).Y = 290.
        p(0).X = CInt(Midwidth + scalex * (-beam.BM.bf / 2))
        p(0).Y = CInt(Midheight - scaley * (-beam.BM.D / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(1).X = CInt(Midwidth + scalex * (beam.BM.bf / 2))
        p(1).Y = CInt(Midheight - scaley * (-beam.BM.D / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(2).X = CInt(Midwidth + scalex * (beam.BM.bf / 2))
        p(2).Y = CInt(Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(3).X = CInt(Midwidth + scalex * (beam.BM.tw / 2))
        p(3).Y = CInt(Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(4).X = CInt(Midwidth + scalex * (beam.BM.tw / 2))
        p(4).Y = CInt(Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(5).X = CInt(Midwidth + scalex * (beam.BM.bf / 2))
        p(5).Y = CInt(Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(6).X = CInt(Midwidth + scalex * (beam.BM.bf / 2))
        p(6).Y = CInt(Midheight - scaley * (beam.BM.D / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(7).X = CInt(Midwidth + scalex * (-beam.BM.bf / 2))
        p(7).Y = CInt(Midheight - scaley * (beam.BM.D / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(8).X = CInt(Midwidth + scalex * (-beam.BM.bf / 2))
        p(8).Y = CInt(Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(9).X = CInt(Midwidth + scalex * (-beam.BM.tw / 2))
        p(9).Y = CInt(Midheight - scaley * (beam.BM.D / 2 - beam.BM.tf)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(10).X = CInt(Midwidth + scalex * (-beam.BM.tw / 2))
        p(10).Y = CInt(Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(11).X = CInt(Midwidth + scalex * (-beam.BM.bf / 2))
        p(11).Y = CInt(Midheight - scaley * (-beam.BM.D / 2 + beam.BM.tf)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        If beam.BM.Rotation = 90 Then 'decido se effettuare o meno la rotazione
            Dim g As Single
            Dim l As Single
            For V As Integer = 1 To NumpointsLoc
                g = p(V - 1).Y - Midheight + Midwidth
                l = p(V - 1).X - Midwidth + Midheight
                p(V - 1).X = CInt(g)
                p(V - 1).Y = CInt(l)
            Next V
        ElseIf theta <> 0 Then 'CICLO PER IL CALCOLO DELLA TRASFORMAZIONE DI ROTAZIONE
            Dim y As Single
            Dim x As Single
            For V As Integer = 1 To NumpointsLoc
                y = p(V - 1).X - Midwidth
                x = -(p(V - 1).Y - Midheight)
                ' sostituzione della nuova coordinata considerando il nuovo sistema xy e passando nel sistema cartesiano
                p(V - 1).X = CInt(Midwidth + (y * Math.Cos(theta) - x * Math.Sin(theta)))
                p(V - 1).Y = CInt(Midheight - (x * Math.Cos(theta) + y * Math.Sin(theta)))
            Next V
        End If
        ' Translation is applied after rotation: the X shift is scalex*xcenter and the Y shift is
        ' subtracted so model y stays upward, e.g. xcenter 10 at scale 2 moves every vertex 20 px
        ' right.
        For V As Integer = 1 To NumpointsLoc
            p(V - 1).X = CInt(scalex * xcenter + p(V - 1).X)
            p(V - 1).Y = CInt(-scaley * ycenter + p(V - 1).Y)
        Next V
        ' The fill is drawn before the outline so the pen edge stays visible on top of the brush.
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    Friend Sub drawSteelChannel(ByRef beam As PositionedSteelBeam, brush As Brush, pen As Pen, scalex As Single, scaley As Single, ByRef xo As Double, ByRef yo As Double)
        Dim xcenter As Single = (beam.x + xo)
        Dim ycenter As Single = (beam.y + yo)
        Dim theta As Single = beam.BM.Rotation / 360 * 2 * Math.PI 'CONVERT TO RADIANT
        Dim NumpointsLoc As Integer = 9
        Dim p(NumpointsLoc - 1) As Point
        Dim bfmax As Double = beam.BM.bf / 2
        ' twmin is the x of the web's inner face, and t2 is the y of each flange's inner face
        ' measured from the centre.
        Dim twmin As Double = -bfmax + beam.BM.tw
        Dim t1 = beam.BM.D / 2
        Dim t2 = beam.BM.D / 2 - beam.BM.tf
        p(0).X = CInt(Midwidth + scalex * (-bfmax))
        ' The Y values are assigned without CInt; the implicit Single-to-Integer conversion rounds
        ' to the nearest integer in the same way.
        p(0).Y = Midheight - scaley * (-t1) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(1).X = CInt(Midwidth + scalex * (-bfmax))
        p(1).Y = Midheight - scaley * (t1) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(2).X = CInt(Midwidth + scalex * (bfmax))
        p(2).Y = Midheight - scaley * (t1) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(3).X = CInt(Midwidth + scalex * (bfmax))
        p(3).Y = Midheight - scaley * (t2) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(4).X = CInt(Midwidth + scalex * (twmin))
        p(4).Y = Midheight - scaley * (t2) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(5).X = CInt(Midwidth + scalex * (twmin))
        p(5).Y = Midheight - scaley * (-t2) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(6).X = CInt(Midwidth + scalex * (bfmax))
        p(6).Y = Midheight - scaley * (-t2) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(7).X = CInt(Midwidth + scalex * (bfmax))
        p(7).Y = Midheight - scaley * (-t1) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        ' The last vertex repeats the first, closing the outline explicitly; both the fill and the
        ' outline treat the array as one closed figure.
        p(8).X = p(0).X
        p(8).Y = p(0).Y
        If theta <> 0 Then 'CICLO PER IL CALCOLO DELLA TRASFORMAZIONE DI ROTAZIONE
            Dim y As Single
            Dim x As Single
            For V As Integer = 1 To NumpointsLoc
                y = p(V - 1).X - Midwidth
                x = -(p(V - 1).Y - Midheight)
                ' sostituzione della nuova coordinata considerando il nuovo sistema xy e passando nel sistema cartesiano
                p(V - 1).X = CInt(Midwidth + (y * Math.Cos(theta) - x * Math.Sin(theta)))
                p(V - 1).Y = CInt(Midheight - (x * Math.Cos(theta) + y * Math.Sin(theta)))
            Next V
        End If
        For V As Integer = 1 To NumpointsLoc
            p(V - 1).X = CInt(scalex * xcenter + p(V - 1).X)
            p(V - 1).Y = CInt(-scaley * ycenter + p(V - 1).Y)
        Next V
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    ''' <summary>
    ''' Pixel-exact vertical dimension in black with a single scale for both axes: a main line, 6 px
    ''' end ticks, filled arrowheads, and the value centred on a patch of background colour. The
    ''' arguments are late-bound, and dist (model units) pushes the line sideways away from the
    ''' measured points.
    ''' </summary>
    Public Sub drawVertDim(ByVal x1, ByVal y1, ByVal x2, ByVal y2, ByVal value, ByVal dist, ByVal scale)
        Dim pen As Pen = Pens.Black
        ' The value is stored as 6/scale and multiplied by scale at each use, so ticks reach 6 px
        ' each side and arrowheads are 3 px at any zoom, e.g. scale 4 gives 1.5 units and then 6
        ' px.
        Dim dimension_length_line As Double = 6 / scale
        Dim starting_dimension_line As Integer
        ' A non-positive dist starts from the leftmost of the two x pixels and moves further left;
        ' a positive dist starts from the rightmost and moves right. E.g. x1 = -10, x2 = 10, scale
        ' 2, Midwidth 200: dist -5 gives X 170 and dist 5 gives X 230.
        If dist <= 0 Then
            starting_dimension_line = Math.Min((Midwidth + scale * x1), (Midwidth + scale * x2)) + scale * dist
        Else
            starting_dimension_line = Math.Max((Midwidth + scale * x1), (Midwidth + scale * x2)) + scale * dist
        End If
        Dim xPixels As Integer = starting_dimension_line
        Dim y1Pixels As Integer = Midheight - scale * y1
        Dim y2Pixels As Integer = Midheight - scale * y2
        myBuffer.Graphics.DrawLine(pen, xPixels, y1Pixels, xPixels, y2Pixels)
        myBuffer.Graphics.DrawLine(pen, Convert.ToInt32(xPixels - dimension_length_line * scale), y1Pixels, Convert.ToInt32(xPixels + dimension_length_line * scale), y1Pixels)
        myBuffer.Graphics.DrawLine(pen, Convert.ToInt32(xPixels - dimension_length_line * scale), y2Pixels, Convert.ToInt32(xPixels + dimension_length_line * scale), y2Pixels)
        ' The first arrowhead has its tip at y1 and its base 3 px above, and the second has its
        ' tip at y2 and its base 3 px below. They point at the ends when y1 is the lower point (y1
        ' < y2 in model units).
        Dim p(0 To 2) As Point
        p(0).X = Convert.ToInt32(xPixels - dimension_length_line / 2 * scale)
        p(0).Y = Convert.ToInt32(y1Pixels - dimension_length_line / 2 * scale)
        p(1).X = Convert.ToInt32(xPixels + dimension_length_line / 2 * scale)
        p(1).Y = Convert.ToInt32(y1Pixels - dimension_length_line / 2 * scale)
        p(2).X = Convert.ToInt32(xPixels)
        p(2).Y = Convert.ToInt32(y1Pixels)
        myBuffer.Graphics.FillPolygon(Brushes.Black, p)
        p(0).X = Convert.ToInt32(xPixels - dimension_length_line / 2 * scale)
        p(0).Y = Convert.ToInt32(y2Pixels + dimension_length_line / 2 * scale)
        p(1).X = Convert.ToInt32(xPixels + dimension_length_line / 2 * scale)
        p(1).Y = Convert.ToInt32(y2Pixels + dimension_length_line / 2 * scale)
        p(2).X = Convert.ToInt32(xPixels)
        p(2).Y = Convert.ToInt32(y2Pixels)
        myBuffer.Graphics.FillPolygon(Brushes.Black, p)
        ' The text is measured so it can be centred on the line's midpoint. The
        ' background-coloured rectangle erases the line under the label before the text is
        ' written, keeping the number readable.
        Dim html As SizeF = myBuffer.Graphics.MeasureString(CStr(value), New Font("Arial", 8))
        Dim area As RectangleF = New RectangleF(xPixels - html.Width / 2, (y2Pixels + y1Pixels) / 2 - html.Height / 2, html.Width, html.Height)
        Dim b As New SolidBrush(backgroundcolor)
        myBuffer.Graphics.FillRectangle(b, area)
        myBuffer.Graphics.DrawString(CStr(value), New Font("Arial", 8), Brushes.Black, xPixels - html.Width / 2, (y2Pixels + y1Pixels) / 2 - html.Height / 2)
    End Sub
    ''' <summary>
    ''' Horizontal counterpart of drawVertDim, with the same tick, arrow and label sizes. A positive
    ''' dist moves the line up by scale*dist pixels from the lower of the two points, and a
    ''' non-positive dist moves it down from the upper one. E.g. y1 = y2 = 0, scale 2, Midheight
    ''' 150: dist 5 gives Y 140 and dist -5 gives Y 160.
    ''' </summary>
    Public Sub drawHorDim(ByVal x1, ByVal y1, ByVal x2, ByVal y2, ByVal value, ByVal dist, ByVal scale)
        Dim pen As Pen = Pens.Black
        Dim dimension_length_line As Double = 6 / scale
        Dim starting_dimension_line As Integer
        If dist <= 0 Then
            starting_dimension_line = Math.Min(Midheight - scale * y1, Midheight - scale * y2) - scale * dist
        Else
            starting_dimension_line = Math.Max(Midheight - scale * y1, Midheight - scale * y2) - scale * dist
        End If
        Dim yPixels As Integer = starting_dimension_line
        Dim x1Pixels As Integer = CInt(Midwidth + scale * x1)
        Dim x2Pixels As Integer = CInt(Midwidth + scale * x2)
        myBuffer.Graphics.DrawLine(pen, x1Pixels, yPixels, x2Pixels, yPixels)
        myBuffer.Graphics.DrawLine(pen, x1Pixels, Convert.ToInt32(yPixels - dimension_length_line * scale), x1Pixels, Convert.ToInt32(yPixels + dimension_length_line * scale))
        myBuffer.Graphics.DrawLine(pen, x2Pixels, Convert.ToInt32(yPixels - dimension_length_line * scale), x2Pixels, Convert.ToInt32(yPixels + dimension_length_line * scale))
        ' The first arrowhead has its tip at x1 and its base 3 px to the right, and the second has
        ' its tip at x2 and its base 3 px to the left, so they point outward when x1 < x2.
        Dim p(0 To 2) As Point
        p(0).X = Convert.ToInt32(x1Pixels + dimension_length_line / 2 * scale)
        p(0).Y = Convert.ToInt32(yPixels - dimension_length_line / 2 * scale)
        p(1).X = Convert.ToInt32(x1Pixels + dimension_length_line / 2 * scale)
        p(1).Y = Convert.ToInt32(yPixels + dimension_length_line / 2 * scale)
        p(2).X = Convert.ToInt32(x1Pixels)
        p(2).Y = Convert.ToInt32(yPixels)
        myBuffer.Graphics.FillPolygon(Brushes.Black, p)
        p(0).X = Convert.ToInt32(x2Pixels - dimension_length_line / 2 * scale)
        p(0).Y = Convert.ToInt32(yPixels - dimension_length_line / 2 * scale)
        p(1).X = Convert.ToInt32(x2Pixels - dimension_length_line / 2 * scale)
        p(1).Y = Convert.ToInt32(yPixels + dimension_length_line / 2 * scale)
        p(2).X = Convert.ToInt32(x2Pixels)
        p(2).Y = Convert.ToInt32(yPixels)
        myBuffer.Graphics.FillPolygon(Brushes.Black, p)
        Dim html As SizeF = myBuffer.Graphics.MeasureString(CStr(value), New Font("Arial", 8))
        Dim area As RectangleF = New RectangleF((x2Pixels + x1Pixels) / 2 - html.Width / 2, yPixels - html.Height / 2, html.Width, html.Height)
        Dim b As New SolidBrush(backgroundcolor)
        myBuffer.Graphics.FillRectangle(b, area)
        myBuffer.Graphics.DrawString(CStr(value), New Font("Arial", 8), Brushes.Black, (x2Pixels + x1Pixels) / 2 - html.Width / 2, yPixels - html.Height / 2)
    End Sub
    ''' <summary>
    ''' Centres the text on the model point using Times New Roman 10, by shifting the DrawString
    ''' origin back by half the measured size.
    ''' </summary>
    Public Sub drawString(ByVal x, ByVal y, ByVal value, ByVal scale)
        Dim pen As Pen = Pens.Black
        Dim xPixels As Integer = CInt(Midwidth + scale * x)
        Dim yPixels As Integer = CInt(Midheight - scale * y)
        Dim html As SizeF = myBuffer.Graphics.MeasureString(CStr(value), New Font("Times New Roman", 10))
        myBuffer.Graphics.DrawString(CStr(value), New Font("Times New Roman", 10), Brushes.Black, xPixels - html.Width / 2, yPixels - html.Height / 2)
    End Sub
    ''' <summary>
    ''' Model-unit dimension built from drawline and drawtext with the caller's pen. Spans longer
    ''' than 50 px are split, leaving a gap from 14 px left of the midpoint to 19 px right of it for
    ''' the label; shorter spans get one unbroken line. Each end gets a 10 px vertical tick. E.g. x1
    ''' 0, x2 100, scalex 1 gives pieces 0..36 and 69..100.
    ''' </summary>
    Public Sub drawHorizontalDimensions(ByVal pen, ByVal x1, ByVal x2, ByVal y1, ByVal y2, ByVal text, ByVal scalex, ByVal scaley)
        Dim heightOfTextSpace As Single
        ' The test uses the signed difference, so a span passed right-to-left always takes the
        ' unbroken branch.
        If (x2 - x1) > 50 / scalex Then
            drawline(pen, x1, (x1 + x2) / 2 - 14 / scalex, y1, y2, scalex, scaley)
            drawline(pen, (x1 + x2) / 2 + 19 / scalex, x2, y1, y2, scalex, scaley)
            heightOfTextSpace = 0
        Else
            drawline(pen, x1, x2, y1, y2, scalex, scaley)
            heightOfTextSpace = 7
        End If
        drawline(pen, x1, x1, y1 - 5 / scaley, y1 + 5 / scaley, scalex, scaley)
        drawline(pen, x2, x2, y2 - 5 / scaley, y2 + 5 / scaley, scalex, scaley)

        ' DrawString's point is the text's top-left corner, so the label starts 10 px left of the
        ' midpoint and its top sits 5 px above the line, or 12 px when the line is unbroken.
        drawtext(text, (x2 + x1) / 2 - 10 / scalex, (y1 + y2) / 2 + 5 / scaley + heightOfTextSpace / scaley, scalex, scaley)
    End Sub
    ''' <summary>
    ''' Always splits the line, leaving a gap from 14 px below the midpoint to 19 px above it,
    ''' whatever the span; for spans shorter than about 38 px a piece reaches past its end tick. The
    ''' ticks are 10 px wide, and the label's top-left corner sits 5 px left of the midpoint and 10
    ''' px above it.
    ''' </summary>
    Public Sub drawVerticalDimensions(ByVal pen, ByVal x1, ByVal x2, ByVal y1, ByVal y2, ByVal text, ByVal scalex, ByVal scaley)
        drawline(pen, x1, x2, y1, (y1 + y2) / 2 - 14 / scaley, scalex, scaley)
        drawline(pen, x1, x2, (y1 + y2) / 2 + 19 / scaley, y2, scalex, scaley)

        drawline(pen, x1 - 5 / scalex, x1 + 5 / scalex, y1, y1, scalex, scaley)
        drawline(pen, x2 - 5 / scalex, x2 + 5 / scalex, y2, y2, scalex, scaley)

        drawtext(text, (x2 + x1) / 2 - 5 / scalex, (y1 + y2) / 2 + 10 / scaley, scalex, scaley)
    End Sub
    ''' <summary>
    ''' Takes exactly the first four entries of x and y as vertex offsets from (xcenter, ycenter);
    ''' both arrays need at least four elements, and further ones are ignored.
    ''' </summary>
    Public Sub drawFillTetrahedral(ByVal pen, ByVal brush, ByVal x(), ByVal y(), ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim p(0 To 3) As Point
        For V As Integer = 0 To 3
            p(V).X = CInt(Midwidth + scale * (xcenter + x(V)))
            p(V).Y = CInt(Midheight - scale * (ycenter + y(V)))
        Next V
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    ''' <summary>
    ''' One vertex per xp entry, so yp must have at least as many entries. FillPolygon and
    ''' DrawPolygon join the last vertex back to the first.
    ''' </summary>
    Public Sub drawFillPolygon(pen As Pen, brush As Brush, ByRef xp As List(Of Double), ByRef yp As List(Of Double), scale As Double, xcenter As Double, ycenter As Double)
        Dim p(0 To xp.Count - 1) As Point
        For V As Integer = 0 To p.GetUpperBound(0)
            p(V).X = CInt(Midwidth + scale * (xcenter + xp(V)))
            p(V).Y = CInt(Midheight - scale * (ycenter + yp(V)))
        Next V
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    ''' <summary>
    ''' Regular-style octagon: the axis-aligned sides lie D/2 from the centre and are S long, and
    ''' the diagonals join them. A regular octagon needs S = D*tan(22.5°), about 0.414*D (41.4 for D
    ''' 100). The Single pixel values are rounded implicitly when stored in the Integer Point
    ''' fields.
    ''' </summary>
    Public Sub drawFillOctagon(ByVal pen, ByVal brush, ByVal D, ByVal S, ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim Numpoints As Single
        Numpoints = 8 'definisce il numero di punti che rappresentano il pipe nella grafica
        Dim DS As Single = scale * D
        Dim tS As Single = scale * S
        Dim p(0 To Numpoints - 1) As Point
        p(0).X = Midwidth + scale * xcenter - tS / 2
        p(0).Y = Midheight - scale * ycenter + DS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(1).X = Midwidth + scale * xcenter + tS / 2
        p(1).Y = Midheight - scale * ycenter + DS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(2).X = Midwidth + scale * xcenter + DS / 2
        p(2).Y = Midheight - scale * ycenter + tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(3).X = Midwidth + scale * xcenter + DS / 2
        p(3).Y = Midheight - scale * ycenter - tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(4).X = Midwidth + scale * xcenter + tS / 2
        p(4).Y = Midheight - scale * ycenter - DS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(5).X = Midwidth + scale * xcenter - tS / 2
        p(5).Y = Midheight - scale * ycenter - DS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(6).X = Midwidth + scale * xcenter - DS / 2
        p(6).Y = Midheight - scale * ycenter - tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(7).X = Midwidth + scale * xcenter - DS / 2
        p(7).Y = Midheight - scale * ycenter + tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    ''' <summary>
    ''' Octagonal ring: the outer octagon is as in drawFillOctagon, and the inner one has its flats
    ''' moved in by th but keeps the same straight-side length S. Excluding the inner path from the
    ''' outer region fills only the wall, and both outlines are then stroked.
    ''' </summary>
    Public Sub drawfillPipeOcta(ByVal pen, ByVal brush, ByVal D, ByVal S, ByVal th, ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim Numpoints As Single
        Numpoints = 8 'definisce il numero di punti che rappresentano il pipe nella grafica
        Dim DS As Single = scale * D
        Dim tS As Single = scale * S
        Dim thS As Single = scale * th
        Dim p(0 To Numpoints - 1) As Point
        p(0).X = Midwidth + scale * xcenter - tS / 2
        p(0).Y = Midheight - scale * ycenter + DS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(1).X = Midwidth + scale * xcenter + tS / 2
        p(1).Y = Midheight - scale * ycenter + DS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(2).X = Midwidth + scale * xcenter + DS / 2
        p(2).Y = Midheight - scale * ycenter + tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(3).X = Midwidth + scale * xcenter + DS / 2
        p(3).Y = Midheight - scale * ycenter - tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(4).X = Midwidth + scale * xcenter + tS / 2
        p(4).Y = Midheight - scale * ycenter - DS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(5).X = Midwidth + scale * xcenter - tS / 2
        p(5).Y = Midheight - scale * ycenter - DS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(6).X = Midwidth + scale * xcenter - DS / 2
        p(6).Y = Midheight - scale * ycenter - tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(7).X = Midwidth + scale * xcenter - DS / 2
        p(7).Y = Midheight - scale * ycenter + tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        ' AddLines leaves the figure open, but the Region fills it as a closed shape.
        Dim path As New System.Drawing.Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        path.AddLines(p)
        Dim p2(0 To Numpoints - 1) As Point
        p2(0).X = Midwidth + scale * xcenter - tS / 2
        p2(0).Y = Midheight - scale * ycenter + (DS / 2 - thS) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p2(1).X = Midwidth + scale * xcenter + tS / 2
        p2(1).Y = Midheight - scale * ycenter + (DS / 2 - thS) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p2(2).X = Midwidth + scale * xcenter + (DS / 2 - thS)
        p2(2).Y = Midheight - scale * ycenter + tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p2(3).X = Midwidth + scale * xcenter + (DS / 2 - thS)
        p2(3).Y = Midheight - scale * ycenter - tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p2(4).X = Midwidth + scale * xcenter + tS / 2
        p2(4).Y = Midheight - scale * ycenter - (DS / 2 - thS) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p2(5).X = Midwidth + scale * xcenter - tS / 2
        p2(5).Y = Midheight - scale * ycenter - (DS / 2 - thS) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p2(6).X = Midwidth + scale * xcenter - (DS / 2 - thS)
        p2(6).Y = Midheight - scale * ycenter - tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p2(7).X = Midwidth + scale * xcenter - (DS / 2 - thS)
        p2(7).Y = Midheight - scale * ycenter + tS / 2 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        Dim path2 As New System.Drawing.Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        path2.AddLines(p2)
        Dim region As New Region(path)
        region.Exclude(path2)
        myBuffer.Graphics.FillRegion(brush, region)
        myBuffer.Graphics.DrawPolygon(pen, p)
        myBuffer.Graphics.DrawPolygon(pen, p2)
    End Sub
    ''' <summary>
    ''' Errors inside are suppressed by On Error Resume Next, so a failed late-bound call or GDI+
    ''' call draws nothing and raises nothing. With minimumScale, the diameter is raised to at least
    ''' 6 px, e.g. scale 2 and diameter 1 give 2 px, which becomes 3 model units and then 6 px.
    ''' </summary>
    Public Sub drawFillCircle(ByVal pen, ByVal brush, ByVal diameter, ByVal scale, ByVal xcenter, ByVal ycenter, Optional ByVal minimumScale = False)
        On Error Resume Next
        If minimumScale Then diameter = Math.Max(scale * diameter, 6) / scale
        ' The bounding box is written as centre minus and plus half the diameter, with Y flipped,
        ' so its width and height equal scale*diameter.
        Dim x1 As Single = Midwidth - scale * (-xcenter + diameter / 2)
        Dim y1 As Single = Midheight - scale * (ycenter + diameter / 2)
        Dim x2 As Single = Midwidth + scale * (xcenter + diameter / 2)
        Dim y2 As Single = Midheight + scale * (-ycenter + diameter / 2)
        myBuffer.Graphics.FillEllipse(brush, x1, y1, x2 - x1, y2 - y1)
        myBuffer.Graphics.DrawEllipse(pen, x1, y1, x2 - x1, y2 - y1)
    End Sub
    ''' <summary>
    ''' Approximates an arc of radius diameter/2 with 70 points between angleStart and angleEnd in
    ''' radians; the polygon closes along the chord, giving a circular segment rather than a pie
    ''' slice. Y adds r*sin, so increasing angles run clockwise on screen. Errors are suppressed as
    ''' in drawFillCircle.
    ''' </summary>
    Public Sub drawFillArc(ByVal pen, ByVal brush, ByVal diameter, ByVal angleStart, ByVal angleEnd, ByVal scale, ByVal xcenter, ByVal ycenter)
        On Error Resume Next
        Dim x1 As Single = Midwidth - scale * (-xcenter + diameter / 2)
        Dim y1 As Single = Midheight - scale * (ycenter + diameter / 2)
        Dim x2 As Single = Midwidth + scale * (xcenter + diameter / 2)
        Dim y2 As Single = Midheight + scale * (-ycenter + diameter / 2)
        Dim NumpointsLoc As Single = 70
        Dim r As Single = scale * diameter / 2
        Dim p(0 To NumpointsLoc - 1) As Point
        For V As Integer = 0 To NumpointsLoc - 1
            ' Point V lies at fraction (V+1)/70 of the sweep, so the last point falls exactly on
            ' angleEnd and the first lies one step past angleStart.
            p(V).X = CInt(Midwidth + scale * xcenter + r * Math.Cos((V + 1) / NumpointsLoc * (angleEnd - angleStart) + angleStart))
            p(V).Y = CInt(Midheight - scale * ycenter + r * Math.Sin((V + 1) / NumpointsLoc * (angleEnd - angleStart) + angleStart))
        Next V
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    ''' <summary>
    ''' b-by-h rectangle centred on (xcenter, ycenter), with its corner offsets rotated in y-up
    ''' model space. Because theta is negated first, a positive theta turns it clockwise, e.g. theta
    ''' pi/2 with b 4, h 2 moves corner (2,1) to (1,-2).
    ''' </summary>
    Public Sub drawFillQuad(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal theta, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter)
        theta = -theta
        Dim Numpoints As Single
        Numpoints = 4
        Dim p(0 To Numpoints - 1) As Point
        p(0).X = CInt(Midwidth + scaleX * (xcenter - b / 2 * Math.Cos(theta) - h / 2 * (-Math.Sin(theta))))
        p(0).Y = CInt(Midheight - scaleY * (ycenter - b / 2 * Math.Sin(theta) - h / 2 * Math.Cos(theta)))
        p(1).X = CInt(Midwidth + scaleX * (xcenter - b / 2 * Math.Cos(theta) + h / 2 * (-Math.Sin(theta))))
        p(1).Y = CInt(Midheight - scaleY * (ycenter - b / 2 * Math.Sin(theta) + h / 2 * Math.Cos(theta)))
        p(2).X = CInt(Midwidth + scaleX * (xcenter + b / 2 * Math.Cos(theta) + h / 2 * (-Math.Sin(theta))))
        p(2).Y = CInt(Midheight - scaleY * (ycenter + b / 2 * Math.Sin(theta) + h / 2 * Math.Cos(theta)))
        p(3).X = CInt(Midwidth + scaleX * (xcenter + b / 2 * Math.Cos(theta) - h / 2 * (-Math.Sin(theta))))
        p(3).Y = CInt(Midheight - scaleY * (ycenter + b / 2 * Math.Sin(theta) - h / 2 * Math.Cos(theta)))
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    ''' <summary>
    ''' Pipe ring from two 70-point circles, the outer one of radius diameter/2 and the inner one of
    ''' radius diameter/2 - th; the inner region is excluded so only the wall is filled, and both
    ''' outlines are drawn. Using sin for X and cos for Y only changes where each circle starts, not
    ''' its shape.
    ''' </summary>
    Public Sub drawfillPipe(ByVal pen, ByVal brush, ByVal diameter, ByVal th, ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim NumpointsLoc As Single = 70
        Dim r As Single 'CALCOLO IL RAGGIO
        Dim p(0 To NumpointsLoc - 1) As Point
        r = scale * diameter / 2
        For V As Integer = 0 To NumpointsLoc - 1
            p(V).X = CInt(Midwidth + scale * xcenter + r * Math.Sin((V + 1) / NumpointsLoc * 2 * Math.PI))
            p(V).Y = CInt(Midheight - scale * ycenter + r * Math.Cos((V + 1) / NumpointsLoc * 2 * Math.PI))
        Next V
        Dim path As New System.Drawing.Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        path.AddLines(p)
        r = scale * (diameter / 2 - th)
        Dim p2(0 To NumpointsLoc - 1) As Point
        For V As Integer = 0 To NumpointsLoc - 1
            p2(V).X = CInt(Midwidth + scale * xcenter + r * Math.Sin((V + 1) / NumpointsLoc * 2 * Math.PI))
            p2(V).Y = CInt(Midheight - scale * ycenter + r * Math.Cos((V + 1) / NumpointsLoc * 2 * Math.PI))
        Next V
        Dim path2 As New System.Drawing.Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        path2.AddLines(p2)
        Dim region As New Region(path)
        region.Exclude(path2)
        myBuffer.Graphics.FillRegion(brush, region)
        myBuffer.Graphics.DrawPolygon(pen, p)
        myBuffer.Graphics.DrawPolygon(pen, p2)
    End Sub
    ''' <summary>
    ''' Axis-aligned filled rectangle of b by h centred on the model point; plotWire False leaves
    ''' out the pen border.
    ''' </summary>
    Public Sub drawFillRectangular(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter, Optional ByVal plotWire = True)
        Dim x1 As Single = Midwidth - scaleX * (-xcenter + b / 2)
        Dim y1 As Single = Midheight - scaleY * (ycenter + h / 2)
        Dim x2 As Single = Midwidth + scaleX * (xcenter + b / 2)
        Dim y2 As Single = Midheight + scaleY * (-ycenter + h / 2)
        myBuffer.Graphics.FillRectangle(brush, x1, y1, x2 - x1, y2 - y1)
        If (plotWire) Then myBuffer.Graphics.DrawRectangle(pen, x1, y1, x2 - x1, y2 - y1)
    End Sub
    ''' <summary>
    ''' Trapezoid of height h with width b2 on its -h/2 edge and b1 on its +h/2 edge, rotated
    ''' counter-clockwise in model space by theta in radians. This is the opposite sense to
    ''' drawFillQuad, which negates theta.
    ''' </summary>
    Public Sub drawFillCone(ByVal pen, ByVal brush, ByVal b1, ByVal b2, ByVal theta, ByVal h, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter)
        Dim Numpoints As Single
        Numpoints = 4
        Dim p(0 To Numpoints - 1) As Point
        p(0).X = CInt(Midwidth + scaleX * (xcenter - b2 / 2 * Math.Cos(theta) - h / 2 * (-Math.Sin(theta))))
        p(0).Y = CInt(Midheight - scaleY * (ycenter - b2 / 2 * Math.Sin(theta) - h / 2 * Math.Cos(theta)))
        p(1).X = CInt(Midwidth + scaleX * (xcenter - b1 / 2 * Math.Cos(theta) + h / 2 * (-Math.Sin(theta))))
        p(1).Y = CInt(Midheight - scaleY * (ycenter - b1 / 2 * Math.Sin(theta) + h / 2 * Math.Cos(theta)))
        p(2).X = CInt(Midwidth + scaleX * (xcenter + b1 / 2 * Math.Cos(theta) + h / 2 * (-Math.Sin(theta))))
        p(2).Y = CInt(Midheight - scaleY * (ycenter + b1 / 2 * Math.Sin(theta) + h / 2 * Math.Cos(theta)))
        p(3).X = CInt(Midwidth + scaleX * (xcenter + b2 / 2 * Math.Cos(theta) - h / 2 * (-Math.Sin(theta))))
        p(3).Y = CInt(Midheight - scaleY * (ycenter + b2 / 2 * Math.Sin(theta) - h / 2 * Math.Cos(theta)))
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    ''' <summary>
    ''' Fill only, with no border, the same as drawFillRectangular with plotWire False.
    ''' </summary>
    Public Sub drawFillRectangularNB(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter)
        Dim x1 As Single = Midwidth - scaleX * (-xcenter + b / 2)
        Dim y1 As Single = Midheight - scaleY * (ycenter + h / 2)
        Dim x2 As Single = Midwidth + scaleX * (xcenter + b / 2)
        Dim y2 As Single = Midheight + scaleY * (-ycenter + h / 2)
        myBuffer.Graphics.FillRectangle(brush, x1, y1, x2 - x1, y2 - y1)
    End Sub


    ''' <summary>
    ''' Hollow rectangle with depth H, width B, top and bottom walls th and side walls tb, e.g. H
    ''' 200, B 100, th 10, tb 5 leave a 180 by 90 hole. Both outlines are built around the drawing
    ''' centre, rotated counter-clockwise on screen by theta in radians, then shifted to (xc, yc).
    ''' </summary>
    Friend Sub drawFillHollowRectangular(pen, brush, H, B, th, tb, scalex, scaley, xc, yc, theta)
        Dim numpointsLocal As Single = 4
        Dim p(0 To numpointsLocal - 1) As Point
        p(0).X = CInt(Midwidth + scalex * (-B / 2))
        p(0).Y = CInt(Midheight - scaley * (-H / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(1).X = CInt(Midwidth + scalex * (B / 2))
        p(1).Y = CInt(Midheight - scaley * (-H / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(2).X = CInt(Midwidth + scalex * (B / 2))
        p(2).Y = CInt(Midheight - scaley * (H / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p(3).X = CInt(Midwidth + scalex * (-B / 2))
        p(3).Y = CInt(Midheight - scaley * (H / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO

        Dim p2(0 To numpointsLocal - 1) As Point
        p2(0).X = CInt(Midwidth + scalex * (-(B - 2 * tb) / 2))
        p2(0).Y = CInt(Midheight - scaley * (-(H - 2 * th) / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p2(1).X = CInt(Midwidth + scalex * ((B - 2 * tb) / 2))
        p2(1).Y = CInt(Midheight - scaley * (-(H - 2 * th) / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p2(2).X = CInt(Midwidth + scalex * ((B - 2 * tb) / 2))
        p2(2).Y = CInt(Midheight - scaley * ((H - 2 * th) / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO
        p2(3).X = CInt(Midwidth + scalex * (-(B - 2 * tb) / 2))
        p2(3).Y = CInt(Midheight - scaley * ((H - 2 * th) / 2)) 'OTTENGO IL VALORE X DELL INIZIO DEL DISEGNO

        ' The outer and inner corners are rotated in the same pass so the hole stays aligned with
        ' the outside.
        If theta <> 0 Then 'CICLO PER IL CALCOLO DELLA TRASFORMAZIONE DI ROTAZIONE
            Dim y As Single
            Dim x As Single
            For V As Integer = 1 To numpointsLocal
                y = p(V - 1).X - Midwidth
                x = -(p(V - 1).Y - Midheight)
                ' sostituzione della nuova coordinata considerando il nuovo sistema xy e passando nel sistema cartesiano
                p(V - 1).X = CInt(Midwidth + (y * Math.Cos(theta) - x * Math.Sin(theta)))
                p(V - 1).Y = CInt(Midheight - (x * Math.Cos(theta) + y * Math.Sin(theta)))
                y = p2(V - 1).X - Midwidth
                x = -(p2(V - 1).Y - Midheight)
                ' sostituzione della nuova coordinata considerando il nuovo sistema xy e passando nel sistema cartesiano
                p2(V - 1).X = CInt(Midwidth + (y * Math.Cos(theta) - x * Math.Sin(theta)))
                p2(V - 1).Y = CInt(Midheight - (x * Math.Cos(theta) + y * Math.Sin(theta)))
            Next V
        End If

        ' The shift is added without CInt, and the sums are rounded implicitly when stored into
        ' the Integer Point fields.
        For V As Integer = 1 To numpointsLocal
            p(V - 1).X = scalex * xc + p(V - 1).X
            p(V - 1).Y = -scaley * yc + p(V - 1).Y
            p2(V - 1).X = scalex * xc + p2(V - 1).X
            p2(V - 1).Y = -scaley * yc + p2(V - 1).Y
        Next V

        Dim path As New System.Drawing.Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        path.AddLines(p)
        Dim path2 As New System.Drawing.Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
        path2.AddLines(p2)
        Dim region As New Region(path)
        ' Excluding the inner path leaves only the wall band to fill; drawing both polygons
        ' afterwards keeps the inner edge visible.
        region.Exclude(path2)
        myBuffer.Graphics.FillRegion(brush, region)
        myBuffer.Graphics.DrawPolygon(pen, p)
        myBuffer.Graphics.DrawPolygon(pen, p2)
    End Sub
    ''' <summary>
    ''' Joins each point to the next with drawline, using Zp as the vertical axis and one scale for
    ''' both axes; n points give n-1 segments, and fewer than two points draw nothing.
    ''' </summary>
    Public Sub polyline(ByVal dashpen As System.Drawing.Pen, ByVal Xp As List(Of Double), ByVal Zp As List(Of Double), ByVal scale As Double)
        For V As Integer = 0 To Xp.Count - 2
            drawline(dashpen, Xp(V), Xp(V + 1), Zp(V), Zp(V + 1), scale, scale)
        Next V
    End Sub
    ''' <summary>
    ''' Each scaled model coordinate is rounded to an integer before it is added to the centre, so
    ''' pixel offsets from the centre are whole numbers; Convert.ToInt32 rounds halves to even.
    ''' </summary>
    Public Sub drawline(ByVal pen, ByVal x1, ByVal x2, ByVal y1, ByVal y2, ByVal scalex, ByVal scaley)
        myBuffer.Graphics.DrawLine(pen, Midwidth + Convert.ToInt32(scalex * x1), Midheight - Convert.ToInt32(scaley * y1), Midwidth + Convert.ToInt32(scalex * x2), Midheight - Convert.ToInt32(scaley * y2))
    End Sub
    ''' <summary>
    ''' Outline-only counterpart of drawFillCircle, with the same bounding-box arithmetic and no
    ''' minimum size.
    ''' </summary>
    Public Sub drawCircle(ByVal pen, ByVal diameter, ByVal scale, ByVal xcenter, ByVal ycenter)
        Dim x1 As Single = Midwidth - scale * (-xcenter + diameter / 2)
        Dim y1 As Single = Midheight - scale * (ycenter + diameter / 2)
        Dim x2 As Single = Midwidth + scale * (xcenter + diameter / 2)
        Dim y2 As Single = Midheight + scale * (-ycenter + diameter / 2)
        myBuffer.Graphics.DrawEllipse(pen, x1, y1, x2 - x1, y2 - y1)
    End Sub
    ''' <summary>
    ''' Draws only the pen outline of the centred b-by-h rectangle.
    ''' </summary>
    Public Sub drawRectangular(ByVal pen, ByVal brush, ByVal b, ByVal h, ByVal scaleX, ByVal scaleY, ByVal xcenter, ByVal ycenter)
        Dim x1 As Single = Midwidth - scaleX * (-xcenter + b / 2)
        Dim y1 As Single = Midheight - scaleY * (ycenter + h / 2)
        Dim x2 As Single = Midwidth + scaleX * (xcenter + b / 2)
        Dim y2 As Single = Midheight + scaleY * (-ycenter + h / 2)
        myBuffer.Graphics.DrawRectangle(pen, x1, y1, x2 - x1, y2 - y1)
    End Sub
    ''' <summary>
    ''' Scales the three points straight into pixels from the buffer's top-left corner, without the
    ''' centre offset or the y flip used by the other helpers, so y grows downward here.
    ''' </summary>
    Public Sub drawTriangle(ByVal pen, ByVal brush, ByVal x1, ByVal y1, ByVal x2, ByVal y2, ByVal x3, ByVal y3, ByVal scaleX, ByVal scaleY)
        Dim Numpoints = 3
        Dim p(0 To Numpoints - 1) As Point
        p(0).X = CInt(scaleX * x1)
        p(0).Y = CInt(scaleY * y1)
        p(1).X = CInt(scaleX * x2)
        p(1).Y = CInt(scaleY * y2)
        p(2).X = CInt(scaleX * x3)
        p(2).Y = CInt(scaleY * y3)
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    ''' <summary>
    ''' Draws an axis glyph in pixel units: the origin is offset from the drawing centre by
    ''' (xcenter, ycenter) with y upward, and each arm is length pixels long. Each arm ends in an
    ''' arrowhead 8 px long and 8 px wide. The labels use Arial 7, xstr 2 px past the x tip and ystr
    ''' 2 px right of the y tip.
    ''' </summary>
    Public Sub drawCartesianCoordinates(ByVal pen As Pen, ByVal brush As Brush, ByVal xstr As String, ByVal ystr As String, ByVal xcenter As Double, ByVal ycenter As Double, ByVal length As Double)
        Dim xcentre As Single = Midwidth + xcenter
        Dim ycentre As Single = Midheight - ycenter
        myBuffer.Graphics.DrawLine(pen, Convert.ToInt32(xcentre), Convert.ToInt32(ycentre), Convert.ToInt32(xcentre + length), Convert.ToInt32(ycentre))
        myBuffer.Graphics.DrawLine(pen, Convert.ToInt32(xcentre), Convert.ToInt32(ycentre), Convert.ToInt32(xcentre), Convert.ToInt32(ycentre - length))
        myBuffer.Graphics.DrawString(xstr, New Font("Arial", 7, FontStyle.Regular), Brushes.Black, New Drawing.PointF(Convert.ToInt32(xcentre + length + 2), Convert.ToInt32(ycentre - 4)))
        myBuffer.Graphics.DrawString(ystr, New Font("Arial", 7, FontStyle.Regular), Brushes.Black, New Drawing.PointF(Convert.ToInt32(xcentre + 2), Convert.ToInt32(ycentre - length - 4)))

        Dim Numpoints As Single = 3
        Dim p(0 To Numpoints - 1) As Point
        p(0).X = xcentre + length - 8
        p(0).Y = ycentre + 4
        p(1).X = xcentre + length - 8
        p(1).Y = ycentre - 4
        p(2).X = xcentre + length
        p(2).Y = ycentre
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)

        p(0).X = xcentre + 4
        p(0).Y = ycentre - length + 8
        p(1).X = xcentre - 4
        p(1).Y = ycentre - length + 8
        p(2).X = xcentre
        p(2).Y = ycentre - length
        myBuffer.Graphics.FillPolygon(brush, p)
        myBuffer.Graphics.DrawPolygon(pen, p)
    End Sub
    ''' <summary>
    ''' Places the label's top-left corner at the mapped model point, in Arial 7 black.
    ''' </summary>
    Public Sub drawtext(ByVal word, ByVal x, ByVal y, ByVal scaleX, ByVal scaleY)
        myBuffer.Graphics.DrawString(CStr(word), New Font("Arial", 7, FontStyle.Regular), Brushes.Black, New Drawing.PointF(Midwidth + Convert.ToInt32(scaleX * x), Midheight - Convert.ToInt32(scaleY * y)))
    End Sub
    ''' <summary>
    ''' Clears the given Graphics straight to the picture box's back colour, bypassing the buffer
    ''' entirely.
    ''' </summary>
    Public Sub DrawEmpty(ByRef illustration As PictureBox, ByRef graphics As Graphics)
        graphics.Clear(illustration.BackColor)
    End Sub
End Class
End Namespace
