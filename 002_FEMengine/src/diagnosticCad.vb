''' <summary>
''' Draws the FEM mesh held by femSolver into a PictureBox through an off-screen buffer, mapping
''' model coordinates to pixels with a view centre (xc, yc) and a scale in pixels per model unit.
''' drawline and drawFillCircle both use px = mid + scale·(x − xc) and py = mid − scale·(y − yc), so
''' model y grows upward on screen. centerView, ZoomInOut and move change xc, yc and scale, and draw
''' repaints for a chosen stage and mode. femSolver must be set and scale non-zero before any of
''' these run.
''' </summary>
Public Class diagnosticCad

    Public xc As Double
    Public yc As Double
    ''' <summary>
    ''' Pixels per model unit; every mapping multiplies or divides by it.
    ''' </summary>
    Public scale As Double

    Public midwidthc As Double
    Public midheightc As Double

    ''' <summary>
    ''' Supplies nodes, elements and stage state; New leaves it Nothing, so it has to be assigned
    ''' before any drawing or centring.
    ''' </summary>
    Public femSolver As FemSolver

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets the view centre to the mean node position; with no nodes both sums are 0 and the 0/0
    ''' division makes xc and yc NaN.
    ''' </summary>
    Public Sub centerView()
        Dim nodesM As List(Of node2d) = femSolver.getNodes
        Dim sum_xi As Double
        Dim sum_yi As Double
        For i = 0 To nodesM.Count - 1
            sum_xi += nodesM.Item(i).x
            sum_yi += nodesM.Item(i).y
        Next
        xc = sum_xi / nodesM.Count
        yc = sum_yi / nodesM.Count
    End Sub
    ''' <summary>
    ''' Zooms about the cursor: it finds the model point under (xpix, ypix), rescales, then moves
    ''' the centre so that same point stays under the cursor. Each 120 of wheel rotation changes
    ''' scale by 10%, e.g. +120 takes scale 10 to 11 and −120 takes 11 back to 10, because zooming
    ''' out divides by the same factor.
    ''' </summary>
    Public Sub ZoomInOut(ByRef midwidth As Integer, ByRef midheight As Integer, ByRef xpix As Integer, ByRef ypix As Integer, ByRef wheelrotation As Integer)
        Dim xaxis As Double = (xpix - midwidth) / scale + xc
        Dim yaxis As Double = (ypix - midheight) / (-scale) + yc
        If wheelrotation > 0 Then
            scale = (1 + (wheelrotation) / 1200) * scale
        ElseIf wheelrotation < 0 Then
            scale = scale / (1 + (Math.Abs((wheelrotation))) / 1200)
        End If
        ' Solving px = mid + scale·(x − xc) for xc with the new scale keeps the model point xaxis
        ' at pixel xpix; yc is handled the same way with the sign flipped.
        xc = xaxis - (xpix - midwidth) / scale
        yc = yaxis - (ypix - midheight) / (-scale)
    End Sub
    ''' <summary>
    ''' The offsets are added to xc and yc as they are, so they are in model units; positive values
    ''' shift the view right and up, moving the drawing left and down on screen.
    ''' </summary>
    Public Sub move(ByRef xpix As Double, ByRef ypix As Double)
        xc += xpix
        yc += ypix
    End Sub
    ''' <summary>
    ''' Paints into a buffer the size of the control and then copies it to graphics in one step, so
    ''' clearing and repainting do not flicker. type 0 draws the structural view, 1 the flow view,
    ''' and any other value leaves only a cleared canvas.
    ''' </summary>
    Public Sub draw(ByRef illustration As PictureBox, ByRef graphics As Graphics, stage As Integer, type As Integer)
        Dim currentContext = BufferedGraphicsManager.Current
        Dim controlGraphics As Graphics = illustration.CreateGraphics
        ' The buffer is allocated against the control's own graphics but rendered to the graphics
        ' argument; both are disposed at the end of this method.
        Dim myBuffered As BufferedGraphics = currentContext.Allocate(controlGraphics, illustration.DisplayRectangle)
        ''clear canvas
        myBuffered.Graphics.Clear(illustration.BackColor)
        myBuffered.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        If type = 0 Then
            drawFEMplastic(illustration, myBuffered, stage)
        ElseIf type = 1 Then
            drawFEMflow(illustration, myBuffered, stage)
        End If
        ''''draw in canvas
        myBuffered.Render(graphics)
        myBuffered.Dispose()
        controlGraphics.Dispose()
    End Sub


    ''' <summary>
    ''' Moves the solver to stage stg and reruns its preprocessing before reading elements and
    ''' nodes, so the colours reflect that stage. Active elements are filled light blue and the rest
    ''' red. Every node is then drawn light blue, restrained nodes are redrawn purple and
    ''' deactivated ones red on top, so for a node in several lists the later colour wins.
    ''' </summary>
    Public Sub drawFEMplastic(ByRef window As PictureBox, ByRef mybuffer As BufferedGraphics, ByRef stg As Integer)
        femSolver.StageUpdate(stg)
        femSolver.preprocessingSubroutines
        Dim elementlist As List(Of Element)
        elementlist = femSolver.getElements
        For i = 0 To elementlist.Count - 1
            If elementlist.Item(i).isElementOn = True Then
                elementlist.Item(i).drawPolyDiagn(mybuffer, Brushes.LightBlue, window.Width / 2, window.Height / 2, scale, xc, yc)
            Else
                elementlist.Item(i).drawPolyDiagn(mybuffer, Brushes.Red, window.Width / 2, window.Height / 2, scale, xc, yc)
            End If
        Next
        Dim nodes As List(Of node2d) = femSolver.getNodes
        For i = 0 To nodes.Count - 1
            ' A diameter of 8 / scale model units makes each dot 8 pixels wide at any zoom.
            drawFillCircle(mybuffer, Brushes.LightBlue, Pens.Black, window.Width / 2, window.Height / 2, 8 / scale, nodes(i).x, nodes(i).y)
        Next
        '''''''''' draw 2 support '''''''''''''''''
        Dim restrnodes As List(Of node2d) = femSolver.getrestrainedNodes
        For i = 0 To restrnodes.Count - 1
            drawFillCircle(mybuffer, Brushes.Purple, Pens.Black, window.Width / 2, window.Height / 2, 8 / scale, restrnodes(i).x, restrnodes(i).y)
        Next
        Dim deactNodes As List(Of node2d) = femSolver.getDeactivateNodes
        For i = 0 To deactNodes.Count - 1
            drawFillCircle(mybuffer, Brushes.Red, Pens.Black, window.Width / 2, window.Height / 2, 8 / scale, deactNodes(i).x, deactNodes(i).y)
        Next
    End Sub
    ''' <summary>
    ''' Follows the same order as drawFEMplastic but uses the flow activity flag and
    ''' flow-deactivated nodes, and draws nodes from getHonodes in yellow last so they cover any red
    ''' or blue dot; restrained nodes are not shown in this view.
    ''' </summary>
    Public Sub drawFEMflow(ByRef window As PictureBox, ByRef mybuffer As BufferedGraphics, ByRef stg As Integer)
        femSolver.StageUpdate(stg)
        femSolver.preprocessingSubroutines
        Dim elementlist As List(Of Element)
        elementlist = femSolver.getElements
        For i = 0 To elementlist.Count - 1
            If elementlist.Item(i).isElementOnFlow = True Then
                elementlist.Item(i).drawPolyDiagn(mybuffer, Brushes.LightBlue, window.Width / 2, window.Height / 2, scale, xc, yc)
            Else
                elementlist.Item(i).drawPolyDiagn(mybuffer, Brushes.Red, window.Width / 2, window.Height / 2, scale, xc, yc)
            End If
        Next
        Dim nodes As List(Of node2d) = femSolver.getNodes
        For i = 0 To nodes.Count - 1
            drawFillCircle(mybuffer, Brushes.LightBlue, Pens.Black, window.Width / 2, window.Height / 2, 8 / scale, nodes(i).x, nodes(i).y)
        Next
        Dim deactNodes As List(Of node2d) = femSolver.getDeactivateNodesFlow
        For i = 0 To deactNodes.Count - 1
            drawFillCircle(mybuffer, Brushes.Red, Pens.Black, window.Width / 2, window.Height / 2, 8 / scale, deactNodes(i).x, deactNodes(i).y)
        Next
        Dim Hobc As List(Of node2d) = femSolver.getHonodes
        For i = 0 To Hobc.Count - 1
            drawFillCircle(mybuffer, Brushes.Yellow, Pens.Black, window.Width / 2, window.Height / 2, 8 / scale, Hobc(i).x, Hobc(i).y)
        Next
    End Sub

    ''' <summary>
    ''' Draws unit grid lines only when the window spans less than 70 model units in both
    ''' directions, then always draws the axis marker at the model origin. Each loop starts at the
    ''' integer nearest the centre on one side and steps one unit outward until it passes half the
    ''' span; with xc = 2.3 and a half span of 3 units the offsets are −0.3, −1.3, −2.3, −3.3,
    ''' giving lines at x = 2, 1, 0, −1.
    ''' </summary>
    Public Sub drawGridLines(ByRef window As PictureBox, ByRef mybuffer As BufferedGraphics)

        Dim windowwidth As Integer = window.Width
        Dim windowheight As Integer = window.Height

        ' With scale 20 a 1000 by 800 pixel window spans 50 by 40 units, so the grid is drawn; at
        ' scale 10 the width is 100 units and the grid is skipped.
        If (windowwidth / scale < 70) And (windowheight / scale < 70) Then
            ' Alpha 150 makes the light grey lines semi-transparent.
            Dim gridcolor As New Pen(Color.FromArgb(150, 220, 220, 220), 1)
            Dim i As Integer = 0
            Dim x1p As Double
            Do
                x1p = Math.Floor(xc) - xc - i
                i += 1
                ' Vertical line covering the full visible height, from yc + half height to yc −
                ' half height in model units.
                drawline(mybuffer, gridcolor, windowwidth / 2, windowheight / 2, xc + x1p, xc + x1p, yc + windowheight / 2 / scale, yc - windowheight / 2 / scale)
            Loop Until x1p < -windowwidth / 2 / scale
            i = 0
            Dim x2p As Double
            Do
                x2p = Math.Ceiling(xc) - xc + i
                i += 1
                drawline(mybuffer, gridcolor, windowwidth / 2, windowheight / 2, xc + x2p, xc + x2p, yc + windowheight / 2 / scale, yc - windowheight / 2 / scale)
            Loop Until x2p > windowwidth / 2 / scale
            i = 0
            Dim y1p As Double
            Do
                y1p = Math.Floor(yc) - yc - i
                i += 1
                drawline(mybuffer, gridcolor, windowwidth / 2, windowheight / 2, xc + windowwidth / 2 / scale, xc - windowwidth / 2 / scale, yc + y1p, yc + y1p)
            Loop Until y1p < -windowheight / 2 / scale
            i = 0
            Dim y2p As Double
            Do
                y2p = Math.Ceiling(yc) - yc + i
                i += 1
                drawline(mybuffer, gridcolor, windowwidth / 2, windowheight / 2, xc + windowwidth / 2 / scale, xc - windowwidth / 2 / scale, yc + y2p, yc + y2p)
            Loop Until y2p > windowheight / 2 / scale
        End If


        '' draw x y sign
        drawline(mybuffer, Pens.SteelBlue, windowwidth / 2, windowheight / 2, 0, 0, 0, 0 + 40 / scale)
        drawline(mybuffer, Pens.SteelBlue, windowwidth / 2, windowheight / 2, -4 / scale, 4 / scale, 0 + 40 / scale, 0 + 40 / scale)
        drawline(mybuffer, Pens.SteelBlue, windowwidth / 2, windowheight / 2, -4 / scale, 0, 40 / scale, 0 + 44 / scale)
        drawline(mybuffer, Pens.SteelBlue, windowwidth / 2, windowheight / 2, 4 / scale, 0, 40 / scale, 0 + 44 / scale)

        drawline(mybuffer, Pens.SteelBlue, windowwidth / 2, windowheight / 2, 0, 0 + 40 / scale, 0, 0)
        drawline(mybuffer, Pens.SteelBlue, windowwidth / 2, windowheight / 2, 0 + 40 / scale, 0 + 40 / scale, -4 / scale, 4 / scale)
        drawline(mybuffer, Pens.SteelBlue, windowwidth / 2, windowheight / 2, 40 / scale, 0 + 44 / scale, -4 / scale, 0)
        drawline(mybuffer, Pens.SteelBlue, windowwidth / 2, windowheight / 2, 40 / scale, 0 + 44 / scale, 4 / scale, 0)
        ''''''''''''''

    End Sub

    ''' <summary>
    ''' Maps both end points from model units to pixels and draws the line into the buffer.
    ''' Convert.ToInt32 rounds halves to even and throws OverflowException when a value falls
    ''' outside the Integer range. With mid = 400, scale = 20, xc = 2 and x = 3, the pixel x is 400
    ''' + 20 = 420.
    ''' </summary>
    Public Sub drawline(ByRef mybuffer As BufferedGraphics, pen As Pen _
                  , midwidth As Integer, midheight As Integer _
                  , x1 As Double, x2 As Double _
                  , y1 As Double, y2 As Double)
        Dim xpixel1 As Integer = midwidth + Convert.ToInt32(scale * (x1 - xc))
        Dim ypixel1 As Integer = midheight - Convert.ToInt32(scale * (y1 - yc))
        Dim xpixel2 As Integer = midwidth + Convert.ToInt32(scale * (x2 - xc))
        Dim ypixel2 As Integer = midheight - Convert.ToInt32(scale * (y2 - yc))
        mybuffer.Graphics.DrawLine(pen, xpixel1, ypixel1, xpixel2, ypixel2)
    End Sub
    ''' <summary>
    ''' Uses the same mapping and line as drawline, then adds a black dot 4 pixels wide at each end,
    ''' drawn after the line so the dots sit on top.
    ''' </summary>
    Public Sub drawlineCircleEdges(ByRef mybuffer As BufferedGraphics, pen As Pen _
                  , midwidth As Integer, midheight As Integer _
                  , x1 As Double, x2 As Double _
                  , y1 As Double, y2 As Double)
        Dim xpixel1 As Integer = midwidth + Convert.ToInt32(scale * (x1 - xc))
        Dim ypixel1 As Integer = midheight - Convert.ToInt32(scale * (y1 - yc))
        Dim xpixel2 As Integer = midwidth + Convert.ToInt32(scale * (x2 - xc))
        Dim ypixel2 As Integer = midheight - Convert.ToInt32(scale * (y2 - yc))
        mybuffer.Graphics.DrawLine(pen, xpixel1, ypixel1, xpixel2, ypixel2)
        drawFillCircle(mybuffer, Brushes.Black, pen, midwidth, midheight, 4 / scale, x1, y1)
        drawFillCircle(mybuffer, Brushes.Black, pen, midwidth, midheight, 4 / scale, x2, y2)
    End Sub
    ''' <summary>
    ''' diameter is in model units, and the box is centred on the mapped (xcenter, ycenter), so its
    ''' pixel width is scale·diameter. Unlike drawline, the coordinates stay Single and are not
    ''' rounded. With scale 20 and diameter 0.4 the circle is 8 pixels wide, and its top-left corner
    ''' sits 4 pixels left of and above the mapped centre.
    ''' </summary>
    Public Sub drawFillCircle(ByRef mybuffer As BufferedGraphics, ByRef brush As Brush, pen As Pen, midwidth As Integer, midheight As Integer, diameter As Double, xcenter As Double, ycenter As Double)
        Dim xo As Single = midwidth - scale * (-(xcenter - xc) + diameter / 2)
        Dim yo As Single = midheight - scale * ((ycenter - yc) + diameter / 2)
        Dim x As Single = midwidth + scale * ((xcenter - xc) + diameter / 2)
        Dim y As Single = midheight + scale * (-(ycenter - yc) + diameter / 2)
        mybuffer.Graphics.FillEllipse(brush, xo, yo, x - xo, y - yo)
        ' The outline is drawn after the fill so its edge stays visible.
        mybuffer.Graphics.DrawEllipse(pen, xo, yo, x - xo, y - yo)
    End Sub


End Class
