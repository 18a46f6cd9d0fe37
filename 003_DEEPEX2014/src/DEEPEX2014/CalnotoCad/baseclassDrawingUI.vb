' Runs mouse and keyboard interaction for a drawing shown in a PictureBox and keeps the
' world-to-screen transform. init wires the control's events. Paint builds a matrix from
' draw_transform, has the parent project draw, then lets the CLI paint its auxiliary objects.
' Mouse handlers refresh sPointerType's world coordinates, pan by offsetting the transform
' captured at mouse down, zoom around the cursor on the wheel, and pass releases to the CLI click
' manager. Screen-to-world mapping is x = (sx - dx) / scale and y = (dy - sy) / scale, so world y
' grows upward and drawing negates y. Redraws only invalidate the control.
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014.calnotoCad
''' <summary>
''' Holds the last pointer position in screen and world units, button states and the current snap
''' point, and paints the cursor widget and snap marker.
''' </summary>
Public Class sPointerType
    Friend screenX As Integer, screenY As Integer
    Friend X As Double, Y As Double
    Private mouseArgs As MouseEventArgs
    Private transform As New sTransform
    Friend snapped As Boolean
    Friend snapX, snapY As Double
    Friend snapType As Integer
    Public Structure sSnapType
        ''' <summary>
        ''' Of these codes, draw renders markers only for ENDPOINT, POINT and INCLINOMETER.
        ''' </summary>
        Public Const OFF As Integer = 0, POINT As Integer = 1, ENDPOINT As Integer = 3, PERPENTICULAR As Integer = 4, NEAREST As Integer = 5, ALL As Integer = 100, TOPOPOINT As Integer = 101, INCLINOMETER As Integer = 102
        Public Const SNAPTABLE As Integer = 255
    End Structure
    Public Structure sPointerWidget
        Public Const OFF As Integer = 0, NORMAL As Integer = 1, CROSS As Integer = 2, PICKBOX As Integer = 3
    End Structure
    Friend pointerType As Integer
    ''' <summary>
    ''' Indexes 0, 1 and 2 hold the left, right and middle buttons.
    ''' </summary>
    Friend mouseDown(2) As Boolean
    Friend doubleClick As Boolean
    ''' <summary>
    ''' Keeps the transform so draw can size markers later. Example: dx 100, dy 300, scale 2 and
    ''' mouse (140,200) give X = 20 and Y = 50, the same formula as translateScreenCoord.
    ''' </summary>
    Friend Sub setCoordsByMouse(ByVal e As MouseEventArgs, ByRef draw_transform As sTransform)
        mouseArgs = e
        screenX = e.X
        screenY = e.Y
        transform = draw_transform
        X = (screenX - draw_transform.dx) / draw_transform.scale
        Y = ((-screenY) + draw_transform.dy) / draw_transform.scale
    End Sub
    ''' <summary>
    ''' Nothing clears the snap flag and leaves snapType unchanged.
    ''' </summary>
    Friend Sub setSnapPoint(pt As sVertexType)
        If Not IsNothing(pt) Then
            snapped = True
            snapX = pt.x
            snapY = pt.y
        Else
            snapped = False
        End If
    End Sub
    ''' <summary>
    ''' Draws in world units under the paint transform, negating y. Sizes are divided by scale so
    ''' they stay fixed on screen: at scale 4 the cross arm is 12.5 units, which is 50 pixels.
    ''' </summary>
    Friend Sub draw(surf As Graphics)
        Select Case pointerType
            Case sPointerWidget.CROSS
                Dim wpen As New Pen(Brushes.Wheat, 0)
                Dim wsize As Double = 50 / transform.scale
                surf.DrawLine(wpen, New PointF(X - wsize, -Y), New PointF(X + wsize, -Y))
                surf.DrawLine(wpen, New PointF(X, -Y - wsize), New PointF(X, -Y + wsize))
                wpen.Dispose()
            Case sPointerWidget.PICKBOX
                Dim wpen As New Pen(Brushes.Cyan, 1 / transform.scale)
                Dim wsize As Double = 17 / transform.scale
                surf.DrawRectangles(wpen, {New RectangleF(X - wsize / 2, -Y - wsize / 2, wsize, wsize)})
                wpen.Dispose()
        End Select
        If Me.snapped Then
            Dim wpen, wpen0, wpen1 As Pen
            Dim wsize As Double
            Select Case snapType
                Case sSnapType.ENDPOINT
                    wpen = New Pen(Brushes.Blue, 2 / transform.scale)
                    wsize = 15 / transform.scale
                    Try
                        surf.DrawRectangles(wpen, {New RectangleF(snapX - wsize / 2, -snapY - wsize / 2, wsize, wsize)})
                    Catch ex As Exception
                    End Try
                    wpen.Dispose()
                Case sSnapType.POINT
                    wpen = New Pen(Brushes.Blue, 2 / transform.scale)
                    wsize = 5 / transform.scale
                    Try
                        surf.DrawEllipse(wpen, New RectangleF(snapX - wsize, -snapY - wsize, 2 * wsize, 2 * wsize))
                    Catch ex As Exception
                    End Try
                    wpen.Dispose()
                Case sSnapType.INCLINOMETER
                    wpen = New Pen(Brushes.Blue, 2 / transform.scale)
                    wsize = 15 / transform.scale
                    Try
                        ' These circles use fixed world sizes of 4 and 5, so unlike the markers
                        ' above they grow and shrink with zoom.
                        surf.DrawEllipse(wpen, New RectangleF(snapX - 2, -snapY - 2, 4, 4))
                        surf.DrawEllipse(wpen, New RectangleF(snapX - 2.5, -snapY - 2.5, 5, 5))
                    Catch ex As Exception
                    End Try
                    wpen.Dispose()
            End Select
        End If
    End Sub
End Class
Public MustInherit Class baseclassDrawingUI
    Friend name As String
    Friend parentProject As baseClassProject
    Friend draw_transform As New sTransform
    Friend delta_transform As New sTransform
    ''' <summary>
    ''' Milliseconds allowed between two mouse releases for drawing_MouseUp to report a double
    ''' click.
    ''' </summary>
    Friend Const DOUBLE_CLICK_INTERVAL As Long = 400
    Friend last_button_time As Date
    Friend startX, startY As Integer
    Friend pointer As New sPointerType
    Friend w_width, w_height As Integer
    Friend picBoxRef As PictureBox
    Friend contextMenuMan As classContextMenuManager
    Friend layersPanel As auxLayerPanel
    ''' <summary>
    ''' Set by MouseEnter and MouseLeave; the key handlers ignore keys while it is False.
    ''' </summary>
    Friend gotFocus As Object = False
    Friend flagKeyDownCTRL As Boolean = False
    Friend flagAllowPan As Boolean = True
    Friend flagAllowZoom As Boolean = True
    Friend flagCheckReactors As Boolean = True
    Friend CLI As baseClassCLI

    Public Sub New()
    End Sub
    ''' <summary>
    ''' The parameterless constructor leaves parentProject and CLI unset, so both must be assigned
    ''' before the handlers from init fire.
    ''' </summary>
    Public Sub New(pr As baseClassProject, _name As String)
        parentProject = pr : name = _name
        CLI = New baseClassCLI(pr, Me)
    End Sub
    Friend Sub drawing_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' PAINT AFTER TRANSFORM
        Dim g As Matrix = New Matrix
        ' Rotate about the pointer, then scale, then translate. With rot 0, a surface point (x,
        ' -y) lands at pixel (x*scale + dx, dy - y*scale), the inverse of translateScreenCoord.
        g.RotateAt(draw_transform.rot, New Point(pointer.screenX, pointer.screenY), MatrixOrder.Append)
        g.Scale(draw_transform.scale, draw_transform.scale, MatrixOrder.Append)
        g.Translate(draw_transform.dx, draw_transform.dy, MatrixOrder.Append)
        e.Graphics.Transform = g
        g.Dispose()
        ' paintevent
        parentProject.draw(e.Graphics)
        drawing_ExtraPaint(e.Graphics)
    End Sub
    ''' <summary>
    ''' Keeps the window size that zoomToExtend and getCurrentViewport rely on.
    ''' </summary>
    Private Sub drawing_Resize(ByVal sender As Object, ByVal e As EventArgs)
        w_height = picBoxRef.Height
        w_width = picBoxRef.Width
    End Sub
    Friend Sub drawing_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The start point and the current offsets are the base that drawing_MouseMove adds the
        ' drag distance to while panning.
        startX = e.X : startY = e.Y
        delta_transform.dx = draw_transform.dx
        delta_transform.dy = draw_transform.dy
        If e.Button = MouseButtons.Left Then
            pointer.mouseDown(0) = True
        ElseIf e.Button = MouseButtons.Right Then
            pointer.mouseDown(1) = True
        ElseIf e.Button = MouseButtons.Middle Then
            pointer.mouseDown(2) = True
        End If
        If e.Clicks > 1 Then
            pointer.doubleClick = True
        Else
            pointer.doubleClick = False
        End If
        ' Panning starts with the middle button, or with the left button while Ctrl is held, as
        ' tracked by PreviewKeyDown and KeyUp.
        If e.Button = MouseButtons.Middle Or (e.Button = MouseButtons.Left And flagKeyDownCTRL) Then parentProject.prState.flag_onPan = True
        If flagCheckReactors Then
            If parentProject.entities.checkReactors(pointer) Then updateView()
        End If
    End Sub
    ''' <summary>
    ''' Ending a pan forces one redraw. Double clicks are timed here from the previous release,
    ''' apart from e.Clicks in MouseDown.
    ''' </summary>
    Friend Sub drawing_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If parentProject.prState.flag_onPan Then
            parentProject.prState.flag_onPan = False
            updateView()
        End If
        If e.Button = MouseButtons.Left Then
            pointer.mouseDown(0) = False
        ElseIf e.Button = MouseButtons.Right Then
            pointer.mouseDown(1) = False
        ElseIf e.Button = MouseButtons.Middle Then
            pointer.mouseDown(2) = False
        End If
        '   check for doubleclick , and run doubleclick function
        Dim flag_doubleclick As Boolean = False
        Dim wdt As TimeSpan
        wdt = Now().Subtract(last_button_time)
        If wdt.TotalMilliseconds < DOUBLE_CLICK_INTERVAL Then flag_doubleclick = True
        If CLI.clickManager(sender, e, Me, flag_doubleclick) Then
            updateView()
        End If
        '   udate time from last click
        last_button_time = Now()
    End Sub
    Friend Sub drawing_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Focus is taken so that key events reach the form.
        Me.picBoxRef.Focus()
        ' The pointer is updated first so that the CLI and the reactors see current world
        ' coordinates.
        Me.pointer.setCoordsByMouse(e, Me.draw_transform)
        Dim flag_updatescreen As Boolean = False
        If CLI.inCommand() Then
            ' While a command is active, every move redraws.
            flag_updatescreen = True
        End If
        ' check for pan
        If parentProject.prState.flag_onPan And flagAllowPan Then
            ' Example: base dx 100, start x 50 and mouse x 80 give dx 130.
            draw_transform.dx = delta_transform.dx + e.X - startX
            draw_transform.dy = delta_transform.dy + e.Y - startY
            flag_updatescreen = True
        End If
        ' check for dynamic reactors
        If flagCheckReactors Then
            flag_updatescreen = flag_updatescreen Or Me.parentProject.entities.checkReactors(Me.pointer)
        End If
        flag_updatescreen = flag_updatescreen Or drawing_ExtraActions_MouseMove(sender, e)
        ' refresh UIform
        updateStatusBar(sender, e)
        If flag_updatescreen Then updateView()
    End Sub
    Friend Sub drawing_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        picBoxRef.Focus()
        gotFocus = True
    End Sub
    ''' <summary>
    ''' The factor is 1.2 in and 0.8 out, so zooming in then out leaves 0.96 of the scale. The new
    ''' dx equals x - (x - dx)*f, which keeps the world point under the cursor fixed: with dx 0, x
    ''' 100 and f 1.2, dx becomes -20 and (100 + 20) / (1.2s) is still 100/s.
    ''' </summary>
    Friend Sub drawing_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
        If flagAllowZoom = False Then Exit Sub
        If e.Delta > 0 Then
            draw_transform.scale = draw_transform.scale * 1.2
            draw_transform.dx = draw_transform.dx * 1.2 - (e.X * 1.2 - e.X)
            draw_transform.dy = draw_transform.dy * 1.2 - (e.Y * 1.2 - e.Y)
        ElseIf e.Delta < 0 Then
            draw_transform.scale = draw_transform.scale * 0.8
            draw_transform.dx = draw_transform.dx * 0.8 - (e.X * 0.8 - e.X)
            draw_transform.dy = draw_transform.dy * 0.8 - (e.Y * 0.8 - e.Y)
        End If
        ' Text scale follows the view scale.
        parentProject.prState.textscale = draw_transform.scale
        Me.pointer.setCoordsByMouse(e, draw_transform)
        updateView()
    End Sub
    Private Sub drawingForm_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Not Me.gotFocus Then Exit Sub
        If Char.IsControl(e.KeyChar) = True Then
        Else
        End If
    End Sub
    ''' <summary>
    ''' Ctrl state is refreshed on every key release. Keys not listed below exit at once.
    ''' </summary>
    Private Sub drawingForm_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        If Not Me.gotFocus Then Exit Sub
        flagKeyDownCTRL = e.Control
        Dim stepdelta As Double = 5
        Dim trnsf As sTransform
        Select Case e.KeyCode
                ' check for shortcuts
            Case Keys.Down, Keys.Up, Keys.Left, Keys.Right, Keys.Subtract, Keys.Oemplus, Keys.Oemcomma, Keys.D0, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9, Keys.D0, Keys.Home, Keys.PageUp, Keys.PageDown, Keys.End, Keys.Add, Keys.OemMinus, Keys.Space, Keys.S
            Case Else : Exit Sub
        End Select
        If e.KeyCode = Keys.Space Then
            updateView()
            Exit Sub
        End If
        ' Both offsets are scaled with the scale, so the point at pixel (0,0) stays fixed: -dx*f /
        ' (scale*f) equals -dx / scale.
        If e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.OemMinus Then
            draw_transform.scale = draw_transform.scale * 0.8
            draw_transform.dx = draw_transform.dx * 0.8
            draw_transform.dy = draw_transform.dy * 0.8
            parentProject.prState.textscale = draw_transform.scale
            updateView()
            Exit Sub
        ElseIf e.KeyCode = Keys.Add Or e.KeyCode = Keys.Oemplus Then
            draw_transform.scale = draw_transform.scale * 1.2
            draw_transform.dx = draw_transform.dx * 1.2
            draw_transform.dy = draw_transform.dy * 1.2
            parentProject.prState.textscale = draw_transform.scale
            updateView()
            Exit Sub
        ElseIf e.KeyCode = Keys.Left Then ' LEFT
            trnsf = draw_transform
            trnsf.dx = trnsf.dx + stepdelta * draw_transform.scale
            updateView()
            Exit Sub
        ElseIf e.KeyCode = Keys.Right Then
            trnsf = draw_transform
            trnsf.dx = trnsf.dx - stepdelta * draw_transform.scale
            updateView()
            Exit Sub
        ElseIf e.KeyCode = Keys.Up Then
            trnsf = draw_transform
            trnsf.dy = trnsf.dy + stepdelta * draw_transform.scale
            updateView()
            Exit Sub
        ElseIf e.KeyCode = Keys.Down Then
            trnsf = draw_transform
            trnsf.dy = trnsf.dy - stepdelta * draw_transform.scale
            updateView()
            Exit Sub
        End If
    End Sub
    Private Sub drawing_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        gotFocus = False
    End Sub
    ''' <summary>
    ''' Records Ctrl so that a left drag can start a pan in drawing_MouseDown.
    ''' </summary>
    Private Sub drawing_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
        If e.Control = True Then
            flagKeyDownCTRL = True
        Else
            flagKeyDownCTRL = False
        End If
    End Sub
    ''' <summary>
    ''' The inverse of the paint transform, ignoring rotation.
    ''' </summary>
    Public Function translateScreenCoord(x As Integer, y As Integer) As PointF
        Return New PointF With {
            .X = (x - draw_transform.dx) / draw_transform.scale,
            .Y = (-y + draw_transform.dy) / draw_transform.scale
        }
    End Function
    ''' <summary>
    ''' Creates the panel 220 wide at the control's full client height, or disposes it if one is
    ''' open.
    ''' </summary>
    Friend Sub toggleLayerPanel()
        If IsNothing(layersPanel) Then
            layersPanel = New auxLayerPanel(picBoxRef, parentProject.entities.layers, 0, 0, 220, picBoxRef.ClientSize.Height)
        Else
            layersPanel.Dispose()
            layersPanel = Nothing
        End If
    End Sub
    Friend Sub updateView()
        ' Invalidate only schedules a Paint; nothing is drawn here.
        picBoxRef.Invalidate()
    End Sub
    Friend Sub initCommand(ByVal cmd As Long)
        CLI.initCommand(cmd)
    End Sub
    Friend Sub initCommandVerbose(ByVal cmd As String)
        CLI.dispatcher(cmd)
    End Sub
    Friend Sub zoomToDrawingExtends(Optional ByVal padding As Double = 0)
        ' Errors from the bound box or the zoom are swallowed, leaving the view as it was.
        Try
            zoomToExtend(parentProject.getDrawingBoundBox(), padding)
            updateView()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Picks the smaller axis scale so the whole extent fits, with padding in world units added to
    ''' both sizes, then centres it. Example: window 800x400 and extent (0,0,100,100) give scales 8
    ''' and 4, so scale 4, correct_x 50, dx 200 and dy 400. World x 0..100 then maps to pixels
    ''' 200..600, and extent.Y sits at the bottom edge.
    ''' </summary>
    Friend Sub zoomToExtend(extend As RectangleF, Optional padding As Double = 0)
        If IsNothing(extend) Or extend.Width = 0 Or extend.Height = 0 Then Exit Sub
        Dim scale_x, scale_y As Double
        Dim wwidth, wheight As Double
        wwidth = extend.Width
        wheight = extend.Height
        scale_x = (w_width) / (wwidth + padding)
        scale_y = (w_height) / (wheight + padding)
        Dim correct_x, correct_y As Double
        correct_x = 0
        correct_y = 0
        If scale_x < scale_y Then
            draw_transform.scale = scale_x
        Else
            draw_transform.scale = scale_y
        End If
        correct_x = (w_width / draw_transform.scale - wwidth) / 2
        correct_y = (w_height / draw_transform.scale - wheight) / 2
        draw_transform.dx = -(extend.X - correct_x) * draw_transform.scale
        draw_transform.dy = (extend.Y - correct_y) * draw_transform.scale + w_height
        parentProject.prState.textscale = draw_transform.scale
    End Sub
    ''' <summary>
    ''' Subclass hook; returning True asks drawing_MouseMove to redraw.
    ''' </summary>
    Friend Overridable Function drawing_ExtraActions_MouseMove(sender As Object, e As MouseEventArgs)
        Return False 'virtual implementation
    End Function
    ''' <summary>
    ''' Resets only the scale, not the offsets. Keyboard handlers are wired separately by
    ''' initKeyHandlers.
    ''' </summary>
    Friend Overridable Sub init(picBox As PictureBox)
        picBoxRef = picBox
        AddHandler picBox.MouseDown, AddressOf drawing_MouseDown
        AddHandler picBox.MouseMove, AddressOf drawing_MouseMove
        AddHandler picBox.MouseWheel, AddressOf drawing_MouseWheel
        AddHandler picBox.MouseUp, AddressOf drawing_MouseUp
        AddHandler picBox.Resize, AddressOf drawing_Resize
        AddHandler picBox.MouseEnter, AddressOf drawing_MouseEnter
        AddHandler picBox.Paint, AddressOf drawing_Paint
        AddHandler picBox.MouseEnter, AddressOf drawing_MouseEnter
        AddHandler picBox.MouseLeave, AddressOf drawing_MouseLeave
        AddHandler picBox.PreviewKeyDown, AddressOf drawing_PreviewKeyDown
        w_height = picBoxRef.Height : w_width = picBoxRef.Width
        draw_transform.scale = 1
    End Sub
    Friend Overridable Sub initKeyHandlers(frm As Control)
        AddHandler frm.KeyUp, AddressOf drawingForm_KeyUp
        AddHandler frm.KeyPress, AddressOf drawingForm_KeyPress
    End Sub
    Friend Overridable Sub contextMenuShow()
        If Not IsNothing(contextMenuMan) Then
            contextMenuMan.showContextMenu(Control.MousePosition, True)
        End If
    End Sub
    ''' <summary>
    ''' A "COMMAND" result returns quietly, and any other result beeps.
    ''' </summary>
    Friend Overridable Sub contextMenuHandler()
        Dim cmenuResult As String = contextMenuMan.getMenuCommand()
        Select Case cmenuResult
            Case "COMMAND" : Exit Sub
            Case Else
        End Select
        Beep()
    End Sub
    ''' <summary>
    ''' Runs after the project has painted, so CLI aids appear on top.
    ''' </summary>
    Friend Overridable Sub drawing_ExtraPaint(surf As Graphics)
        CLI.drawAuxObjects(surf)
    End Sub
    ''' <summary>
    ''' Subclass hook called on every mouse move.
    ''' </summary>
    Friend Overridable Sub updateStatusBar(sender As Object, e As MouseEventArgs)
    End Sub
End Class
End Namespace
