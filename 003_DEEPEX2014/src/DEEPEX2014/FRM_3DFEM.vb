' Shows the project's 3D finite-element model in an OpenGL control, with one tab per construction
' stage, and exports stage frames to an animated GIF. A 30 fps timer invalidates the GL control,
' and its Paint handler then draws each frame. A frame clears the buffers and draws a gradient
' background, then sets the camera from the shared Camera, target and upvector points. It draws
' the selected stage in the mode given by Project3D.systematic3d.PostProcesstype and overlays 2D
' items in pixel coordinates. Model buffers are rebuilt by updateGraphics only when the stage
' changes, while drawing reads them every frame; mouse handlers move the camera through rotate,
' pan and zoom helpers.
Imports OpenTK
Imports OpenTK.Graphics
Imports OpenTK.Graphics.OpenGL
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Namespace DEEPEX2014
Public Class FRM_3DFEM
    ''' <summary>
    ''' Set by other code when the number of stages changes; the Invalidated handler and
    ''' renderPreprocessing both act on it by calling updateMyStageTabs, which clears it.
    ''' </summary>
    Public Shared UpdateStageTabs As Boolean = False
    'rendering variables
    Dim FPS As Single = 30
    Dim Camera As New point3d(30, -30, 30) ' camera position
    Dim target As New point3d(0, 0, 0)
    ''' <summary>
    ''' Pan directions filled by calculateMovingVectors when a middle-button drag starts and reused
    ''' for the whole drag.
    ''' </summary>
    Dim leftright As New point3d(0, 0, 0)
    Dim updown As New point3d(0, 0, 0)
    Dim GraphsOn As Boolean = True
    ''' <summary>
    ''' Left-drag rotation flag; like rotatingModelonY it stays set after MouseUp and is cleared
    ''' only by Click or MouseLeave.
    ''' </summary>
    Dim rotatingModel As Boolean = False
    Dim rotatingModelonY As Boolean = False
    ''' <summary>
    ''' Mouse position where the current drag began; rotation and pan amounts are measured from it,
    ''' not from the last step.
    ''' </summary>
    Dim initialMousePosition As New point2d(0, 0)
    Dim PreviousStepMousePosition As New point2d(0, 0)
    Dim MoveIsOn As Boolean
    Public DeformationScale As Double = 10
    Dim VideoIndex As Integer
    Dim VideoMaximumTick As Integer = 100
    Dim pause As Boolean = True
    ''' <summary>
    ''' Z is the camera's up direction, which is why horizontal drags rotate about Z.
    ''' </summary>
    Dim upvector As point3d = New point3d(0, 0, 1)
    Dim localanglesign As Double = 1
    ''' <summary>
    ''' When True, left and right drags rotate the view; when False, a right click opens
    ''' ContextMenuStrip1 instead. Toggled by clicking the button drawn by renderRotationButton.
    ''' </summary>
    Dim ActivedRotation As Boolean = True
    Dim colorbar As colorbarGraphics3d
    Public Arial14 As New font3D(0)
    ''' <summary>
    ''' Guards the stage tab change handler so adding tabs in the constructor does not trigger
    ''' updateGraphics.
    ''' </summary>
    Dim StageTriger As Boolean = False
    Public Shared graphics3Dpath As String
    Public Sub New(ByVal tarx As Double, ByVal tary As Double, ByVal tarz As Double)

        ' This call is required by the designer.
        InitializeComponent()
        GroupBox1.Visible = False
        ' render initialisation
        TimerRender.Interval = 1000 / FPS
        TimerRender.Start()
        ' The GL context must be current before the font and textures are loaded, as they create
        ' GL objects.
        glcontrol1.MakeCurrent()
        Arial14.load14Font()
        If VersionRelease Then
            graphics3Dpath = ParentDirectory & "graphics3D\"
        Else
            graphics3Dpath = GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "3dgraphics\"
        End If

        loadtexture(2, graphics3Dpath & "colorbar2.png")
        Project3D.FEM3D_modelproperties.UseFEM3D = True
        ' Texture names 3 and 4 are bound later by renderRotationButton for the off and on states
        ' of the rotation toggle.
        loadtexture(3, graphics3Dpath & "IconOff80.png")
        loadtexture(4, graphics3Dpath & "IconOn80.png")

        For i As Integer = 1 To Project3D.MaxNumberOfStages
            TBC_Stages.TabPages.Add("Stage " & i)
        Next

        ' Enabled before the selection below, so setting SelectedIndex runs the change handler,
        ' which stores the stage and calls updateGraphics.
        StageTriger = True


        ' Clamps a stored stage beyond the stage count; -1 marks no stage chosen yet and falls
        ' back to the first tab.
        Project3D.StageNumber = Math.Min(Project3D.StageNumber, Project3D.MaxNumberOfStages)
        If Project3D.StageNumber = -1 Then
            TBC_Stages.SelectedIndex = 0
            Project3D.StageNumber = 0
        Else
            TBC_Stages.SelectedIndex = Project3D.StageNumber
        End If
        UpdateStageTabs = False

        ' Camera placed at a fixed offset (+30, -30, +30) from the requested target, so the model
        ' is first seen diagonally from above.
        Camera.x = tarx + 30
        Camera.y = tary - 30
        Camera.z = tarz + 30
        target.x = tarx
        target.y = tary
        target.z = tarz

        ' The stage property list keeps MaxNumberOfStages + 1 entries, index 0 through
        ' MaxNumberOfStages. With no model yet it is appended to; otherwise it is padded or
        ' trimmed from the end. For example, a count of 3 with 4 stages adds two entries, and a
        ' count of 5 with 2 stages removes two.
        If IsNothing(Project3D.systematic3d) Then
            For i As Integer = 0 To Project3D.MaxNumberOfStages
                Project3D.FEM3d_stageproperties.Add(New FEM3D_Stage_properties)
            Next
        Else
            If Project3D.MaxNumberOfStages > Project3D.FEM3d_stageproperties.Count - 1 Then
                For i As Integer = Project3D.FEM3d_stageproperties.Count To Project3D.MaxNumberOfStages
                    Project3D.FEM3d_stageproperties.Add(New FEM3D_Stage_properties)
                Next
            ElseIf Project3D.MaxNumberOfStages < Project3D.FEM3d_stageproperties.Count - 1 Then
                For i As Integer = 1 To Project3D.FEM3d_stageproperties.Count - 1 - Project3D.MaxNumberOfStages
                    Project3D.FEM3d_stageproperties.RemoveAt(Project3D.FEM3d_stageproperties.Count - 1)
                Next
            End If
        End If

        ' A new model is built only when none exists; an existing one only has its buffers
        ' refreshed for the selected stage.
        If IsNothing(Project3D.systematic3d) Then
            Project3D.FEM3D_modelproperties.AdjustBoundariesFromWorldPerimeter(Project3D)
            Project3D.systematic3d = New systematicFEMmodel3D(Project3D, False, False)
        Else
            updateGraphics(TBC_Stages.SelectedIndex)
        End If


    End Sub




    Private Sub glcontrol1_Paint(sender As Object, e As PaintEventArgs) Handles glcontrol1.Paint
        render3Dgraphics()
    End Sub

    ''' <summary>
    ''' Each tick only invalidates; drawing happens in the Paint handler, so frames follow the
    ''' timer.
    ''' </summary>
    Private Sub TimerRender_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerRender.Tick
        GraphsOn = True
        glcontrol1.Invalidate()
    End Sub

    ''' <summary>
    ''' Order matters: background first (it ends by clearing depth), then the model and overlay,
    ''' then the buffer swap.
    ''' </summary>
    Public Sub render3Dgraphics()
        Dim MyN As Integer = nDesignSection
        glcontrol1.MakeCurrent()
        GL.ClearColor(Color.White)
        drawbackground()
        renderPreprocessing(glcontrol1)
        GraphicsContext.CurrentContext.SwapInterval = -1
        glcontrol1.SwapBuffers()
    End Sub

    ''' <summary>
    ''' Draws the preprocessing, mesh or result view of the selected stage from buffers already
    ''' built by updateGraphics; only the result view (type 2) gets the color bar. Any other
    ''' PostProcesstype draws no model and no overlay. The client states enabled here are disabled
    ''' again at the end.
    ''' </summary>
    Public Sub renderPreprocessing(ByRef g As OpenTK.GLControl)
        Dim mystage As Integer = TBC_Stages.SelectedIndex
        ' A pending tab resize is applied here too, and the stage is clamped to the stage count.
        If UpdateStageTabs Then
            updateMyStageTabs()
            mystage = Math.Min(mystage, Project3D.MaxNumberOfStages)
        End If
        GL.LineWidth(1)
        GL.PolygonOffset(1.0, 1.0)
        graphSetup(g, Camera, target, upvector, False, False)
        'render 3D : ON/(OFF)
        GL.Enable(EnableCap.CullFace)
        GL.EnableClientState(ArrayCap.VertexArray)
        GL.EnableClientState(ArrayCap.ColorArray)

        Select Case Project3D.systematic3d.PostProcesstype
            Case 0
                Project3D.systematic3d.render3DFEMpreprocessing(mystage)
                render2Dcomponents(False)
            Case 1
                Project3D.systematic3d.render3DFEMmesh(mystage)
                render2Dcomponents(False)
            Case 2
                Project3D.systematic3d.render3DFEMpost(mystage)
                render2Dcomponents(True)
        End Select


        GL.Disable(EnableCap.CullFace)
        GL.DisableClientState(ArrayCap.VertexArray)
        GL.DisableClientState(ArrayCap.ColorArray)

    End Sub

    ''' <summary>
    ''' Shared variant for drawing into any GL control. Unlike renderPreprocessing it rebuilds the
    ''' buffers on every call and, for results, calls readResults first. Stages not yet calculated
    ''' fall back to the mesh view.
    ''' </summary>
    Public Shared Sub RenderFEM3D(ByRef g As OpenTK.GLControl, ByRef MyN As Integer, ByRef colorBar As colorbarGraphics3d, ByRef Camera As point3d,
                                  ByRef target As point3d, ByRef upvector As point3d, ByRef Arial14 As font3D)

        GL.LineWidth(1)
        GL.PolygonOffset(1.0, 1.0)

        graphSetup(g, Camera, target, upvector, False, False)
        GL.Enable(EnableCap.CullFace)
        GL.EnableClientState(ArrayCap.VertexArray)
        GL.EnableClientState(ArrayCap.ColorArray)

        Select Case Project3D.systematic3d.PostProcesstype
            Case 0
                Project3D.systematic3d.update3DFEMpreprocessing(MyN)
                Project3D.systematic3d.render3DFEMpreprocessing(MyN)
            Case 1
                Project3D.systematic3d.update3DFEMmesh(MyN)
                Project3D.systematic3d.render3DFEMmesh(MyN)
            Case 2
                If Project3D.systematic3d.IsCalculated(MyN) Then
                    Project3D.systematic3d.readResults(MyN)
                    Project3D.systematic3d.update3DFEMpost(MyN)
                    Project3D.systematic3d.render3DFEMpost(MyN)
                    render2Dcomponents(g, MyN, colorBar, Arial14)
                Else
                    Project3D.systematic3d.update3DFEMmesh(MyN)
                    Project3D.systematic3d.render3DFEMmesh(MyN)
                End If
        End Select

        GL.Disable(EnableCap.CullFace)
        GL.DisableClientState(ArrayCap.VertexArray)
        GL.DisableClientState(ArrayCap.ColorArray)
    End Sub


    ''' <summary>
    ''' Draws in pixel coordinates: the bottom 40% of the control is flat near-white, and the rest
    ''' fades from near-white at 40% height to blue at the top. The depth buffer is cleared again at
    ''' the end so the background cannot hide the model.
    ''' </summary>
    Sub drawbackground()
        GL.Clear(ClearBufferMask.ColorBufferBit)
        GL.Clear(ClearBufferMask.DepthBufferBit)

        GL.Disable(EnableCap.Lighting)
        GL.MatrixMode(MatrixMode.Projection)
        GL.LoadIdentity()
        GL.MatrixMode(MatrixMode.Modelview)
        GL.LoadIdentity()
        GL.Ortho(0, glcontrol1.Width, 0, glcontrol1.Height, -1, 1)
        Dim heightlimit As Double = 0.4
        ' drawing the light lower background
        GL.Begin(BeginMode.Quads)
        GL.Color3(0.9999, 0.9999, 0.9999)
        GL.Vertex2(0, 0)
        GL.Vertex2(glcontrol1.Width, 0)
        GL.Color3(0.9999, 0.9999, 0.9999)
        GL.Vertex2(glcontrol1.Width, glcontrol1.Height * heightlimit)
        GL.Vertex2(0, glcontrol1.Height * heightlimit)
        GL.End()
        ' drawing the blue background
        GL.Begin(BeginMode.Quads)
        GL.Color3(0.9999, 0.9999, 0.9999)
        GL.Vertex2(0, glcontrol1.Height * heightlimit)
        GL.Vertex2(glcontrol1.Width, glcontrol1.Height * heightlimit)
        GL.Color3(0.258823529411765, 0.474509803921569, 0.63921568627451)
        GL.Vertex2(glcontrol1.Width, glcontrol1.Height)
        GL.Vertex2(0, glcontrol1.Height)
        GL.End()
        GL.Clear(ClearBufferMask.DepthBufferBit)
    End Sub


    ''' <summary>
    ''' Draws a 10-unit cube from 8 corner vertices and 6 quads indexed into them, with per-vertex
    ''' normals along the cube diagonals of unit length (each component 1/√3).
    ''' </summary>
    Public Sub renderCube()
        GL.LineWidth(1)
        GL.PolygonOffset(1.0, 1.0)

        graphSetup(glcontrol1, Camera, target, upvector, False, False)
        'render 3D : ON/(OFF)
        GL.Enable(EnableCap.CullFace)
        GL.EnableClientState(ArrayCap.VertexArray)
        GL.EnableClientState(ArrayCap.ColorArray)
        GL.EnableClientState(ArrayCap.NormalArray)

        Dim myside As Single = 10
        Dim v As Single() = New Single() {
                0.0F, 0.0F, 0.0F, myside, 0.0F, 0.0F, myside, myside, 0.0F, 0.0F, myside, 0.0F, 0.0F, 0.0F, myside,
                myside, 0.0F, myside, myside, myside, myside, 0.0F, myside, myside}
        Dim col As Single() = New Single() {
                1.0F, 0, 0, 1.0F, 0, 0, 1.0F, 0, 0, 1.0F, 0, 0,
                1.0F, 0, 0, 1.0F, 0, 0, 1.0F, 0, 0, 1.0F, 0, 0}

        Dim myratio As Double = 1.0 / Math.Sqrt(3)
        Dim Norm As Single() = New Single() {
            -myratio, -myratio, -myratio,
             myratio, -myratio, -myratio,
             myratio, myratio, -myratio,
            -myratio, myratio, -myratio,
            -myratio, -myratio, myratio,
             myratio, -myratio, myratio,
             myratio, myratio, myratio,
            -myratio, myratio, myratio}

        Dim el As Integer() = New Integer() {
                0, 1, 2, 3, ' Front Face
                4, 5, 6, 7, ' Back Face
                0, 1, 5, 4, ' Bottom Face
                3, 2, 6, 7, ' Top Face
                1, 2, 6, 5, ' Right face
                0, 3, 7, 4} ' Left Face
        GL.VertexPointer(3, VertexPointerType.Float, 0, v)
        GL.ColorPointer(3, ColorPointerType.Float, 0, col)
        GL.NormalPointer(Of Single)(OpenTK.Graphics.OpenGL.NormalPointerType.Float, 0, Norm)
        ' Count is the 24 indexes in el, 6 faces of 4 corners.
        GL.DrawElements(Of Integer)(BeginMode.Quads, el.GetUpperBound(0) + 1, DrawElementsType.UnsignedInt, el)

        GL.DisableClientState(ArrayCap.NormalArray)
        GL.DisableClientState(ArrayCap.VertexArray)
        GL.DisableClientState(ArrayCap.ColorArray)
    End Sub

    ''' <summary>
    ''' Overlay pass: resets both matrices and maps one unit to one pixel with the origin at
    ''' bottom-left, then draws the color bar, info text and rotation toggle over the 3D scene.
    ''' </summary>
    Public Sub render2Dcomponents(ByRef renderPost As Boolean)
        GL.Disable(EnableCap.Lighting)
        GL.MatrixMode(MatrixMode.Projection)
        GL.LoadIdentity()
        GL.MatrixMode(MatrixMode.Modelview)
        GL.LoadIdentity()
        GL.Ortho(0, glcontrol1.Width, 0, glcontrol1.Height, -1, 1)



        Dim textBar As String = ""
        Dim minv As Double
        Dim maxv As Double
        Dim invert As Boolean
        Dim renderText As Boolean

        Select Case renderPost
            Case True
                Project3D.systematic3d.getColorBarVars(TBC_Stages.SelectedIndex, textBar, minv, maxv, invert, renderText)
                If renderText Then
                    ' The color bar is rebuilt every frame at 5% of the width from the left and
                    ' bottom, 80 by 180 pixels, from the title, min and max returned for the
                    ' stage.
                    colorbar = New colorbarGraphics3d(Arial14, textBar, minv, maxv, 0.05 * glcontrol1.Width, 0.05 * glcontrol1.Width, 80, 180)
                    colorbar.reversebarvalues = invert
                    colorbar.renderColorbar()
                End If

        End Select

        GL.Enable(EnableCap.Texture2D)
        ' The glyphs of the font atlas are drawn through its alpha.
        GL.Enable(EnableCap.Blend)
        GL.BlendFunc(BlendingFactorSrc.SrcAlpha, BlendingFactorDest.OneMinusSrcAlpha)

        Select Case renderPost
            Case True
                If renderText Then colorbar.rendertext()
                Project3D.systematic3d.RenderAdditionalInfoTopLeft(0, 0.05 * glcontrol1.Width, 0.95 * glcontrol1.Height)
        End Select
        ' The button sits 20 px from the left and 100 px below the top, 80 px wide, so in window
        ' coordinates it spans x and y from 20 to 100, inside the 100 by 100 region that MouseDown
        ' treats as a toggle click.
        renderRotationButton(20, glcontrol1.Height - 100, 80)
        GL.Disable(EnableCap.Texture2D)
        GL.Disable(EnableCap.Blend)

    End Sub

    ''' <summary>
    ''' Overlay for the shared renderer: draws only the color bar, with no blending and no toggle
    ''' button; colorbar is ByRef, so the caller's reference is replaced by the new bar.
    ''' </summary>
    Public Shared Sub render2Dcomponents(ByRef g As OpenTK.GLControl, ByRef MyN As Integer, ByRef colorbar As colorbarGraphics3d,
                                         ByRef Arial14 As font3D)
        GL.Disable(EnableCap.Lighting)
        GL.MatrixMode(MatrixMode.Projection)
        GL.LoadIdentity()
        GL.MatrixMode(MatrixMode.Modelview)
        GL.LoadIdentity()
        GL.Ortho(0, g.Width, 0, g.Height, -1, 1)

        Dim textBar As String = ""
        Dim minv As Double
        Dim maxv As Double
        Dim invert As Boolean
        Dim renderText As Boolean

        Project3D.systematic3d.getColorBarVars(MyN, textBar, minv, maxv, invert, renderText)
        If renderText Then
            colorbar = New colorbarGraphics3d(Arial14, textBar, minv, maxv, 0.05 * g.Width, 0.05 * g.Width, 80, 180)
            colorbar.reversebarvalues = invert
            colorbar.renderColorbar()
        End If

        GL.Enable(EnableCap.Texture2D)
        If renderText Then colorbar.rendertext()
        GL.Disable(EnableCap.Texture2D)

    End Sub


    ''' <summary>
    ''' Textured square using texture 4 when rotation is active and 3 when not; texture coordinate
    ''' (0,0) sits at the lower-left because the ortho projection has y pointing up.
    ''' </summary>
    Public Sub renderRotationButton(ByRef xo As Integer, ByRef yo As Integer, ByRef width As Integer)
        If ActivedRotation Then
            GL.Color4(Color.White.R / 255.0, Color.White.G / 255.0, Color.White.B / 255.0, 1)
            GL.BindTexture(TextureTarget.Texture2D, 4)
        Else
            GL.BindTexture(TextureTarget.Texture2D, 3)
        End If
        GL.Begin(BeginMode.Quads)
        GL.TexCoord2(0, 0)
        GL.Vertex3(xo, yo, 0)
        GL.TexCoord2(1, 0)
        GL.Vertex3(xo + width, yo, 0)
        GL.TexCoord2(1, 1)
        GL.Vertex3(xo + width, yo + width, 1)
        GL.TexCoord2(0, 1)
        GL.Vertex3(xo, yo + width, 1)
        GL.End()
    End Sub

    ''' <summary>
    ''' Rebuilds buffers for stage MyN according to PostProcesstype; a negative MyN means the
    ''' selected tab and is written back through ByRef. For results of a stage not yet calculated it
    ''' builds the mesh instead and tells the user.
    ''' </summary>
    Public Sub updateGraphics(ByRef MyN As Integer)
        If MyN < 0 Then MyN = TBC_Stages.SelectedIndex
        If IsNothing(Project3D.systematic3d) Then Exit Sub
        If Project3D.systematic3d.PostProcesstype = 0 Then
            Project3D.systematic3d.update3DFEMpreprocessing(MyN)
        ElseIf Project3D.systematic3d.PostProcesstype = 1 Then
            Project3D.systematic3d.update3DFEMmesh(MyN)
        ElseIf Project3D.systematic3d.PostProcesstype = 2 Then
            If Project3D.systematic3d.IsCalculated(MyN) Then
                Project3D.systematic3d.readResults(MyN)
                Project3D.systematic3d.update3DFEMpost(MyN)
            Else
                Project3D.systematic3d.update3DFEMmesh(MyN)
                MsgBox("Current Stg " & TBC_Stages.SelectedIndex & " Not analyzed.")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Clicks in the top-left 100 by 100 pixels (mouse y grows downward) toggle the rotation mode
    ''' and start no drag.
    ''' </summary>
    Private Sub glcontrol1_MouseDown(sender As Object, e As MouseEventArgs) Handles glcontrol1.MouseDown
        If e.X < 100 And e.Y < 100 Then
            ActivedRotation = Not ActivedRotation
        Else
            ' Left drag rotates about Z and right drag about the local X axis; both record the
            ' start point.
            If ActivedRotation Then
                If e.Button = MouseButtons.Left Then
                    rotatingModel = True
                    initialMousePosition.x = e.X
                    initialMousePosition.y = e.Y
                    PreviousStepMousePosition.x = e.X
                    PreviousStepMousePosition.y = e.Y
                End If
                If e.Button = MouseButtons.Right Then
                    rotatingModelonY = True
                    initialMousePosition.x = e.X
                    initialMousePosition.y = e.Y
                    PreviousStepMousePosition.x = e.X
                    PreviousStepMousePosition.y = e.Y
                End If
            Else
                If e.Button = MouseButtons.Left Then

                End If
                If e.Button = MouseButtons.Right Then
                    ContextMenuStrip1.Show(glcontrol1.PointToScreen(New Point(e.X, e.Y)))
                End If
            End If
            ' Middle drag pans in either mode; the pan directions are fixed at this point.
            If e.Button = MouseButtons.Middle Then
                calculateMovingVectors(Camera, target, leftright, updown)
                MoveIsOn = True
                initialMousePosition.x = e.X
                initialMousePosition.y = e.Y
                PreviousStepMousePosition.x = e.X
                PreviousStepMousePosition.y = e.Y
            End If
        End If

    End Sub


    ''' <summary>
    ''' Only panning stops on release; rotation stops on Click or MouseLeave.
    ''' </summary>
    Private Sub glcontrol1_Mouseup(sender As Object, e As MouseEventArgs) Handles glcontrol1.MouseUp
        MoveIsOn = False
    End Sub

    Private Sub glcontrol1_MouseMove(sender As Object, e As MouseEventArgs) Handles glcontrol1.MouseMove
        ' The angle is measured from the drag start, and its sign depends on whether the pointer
        ' is moving back toward the start. E.g. height 400, start y 100, previous 120, now 140: 20
        ' < 40, so -10*40/400/2 = -0.5 is passed.
        If rotatingModelonY Then
            If Math.Abs(PreviousStepMousePosition.y - initialMousePosition.y) >= Math.Abs(e.Y - initialMousePosition.y) Then
                rotateGraphicsLocalX(target, Camera, 10 * (e.Y - initialMousePosition.y) / glcontrol1.Height / 2, localanglesign, upvector)
            Else
                rotateGraphicsLocalX(target, Camera, -10 * (e.Y - initialMousePosition.y) / glcontrol1.Height / 2, localanglesign, upvector)
            End If
            PreviousStepMousePosition.x = e.X
            PreviousStepMousePosition.y = e.Y
        ElseIf rotatingModel Then
            If Math.Abs(PreviousStepMousePosition.x - initialMousePosition.x) >= Math.Abs(e.X - initialMousePosition.x) Then
                rotateGraphicsZ(target, Camera, 10 * (e.X - initialMousePosition.x) / glcontrol1.Width / 2)
            Else
                rotateGraphicsZ(target, Camera, -10 * (e.X - initialMousePosition.x) / glcontrol1.Width / 2)
            End If

            PreviousStepMousePosition.x = e.X
            PreviousStepMousePosition.y = e.Y
        ElseIf MoveIsOn Then
            ' Pan offsets are fractions of the control size: 50 px on a 500-px-wide control gives
            ' 0.1*50/500/2 = 0.005. Non-zero offsets are raised to at least 1e-5 in magnitude.
            Dim distX As Double = 0.1 * (e.X - initialMousePosition.x) / glcontrol1.Width / 2
            Dim distY As Double = 0.1 * (e.Y - initialMousePosition.y) / glcontrol1.Height / 2
            If Math.Abs(distX) < 0.00001 And Math.Abs(distX) > 0 Then distX = distX / Math.Abs(distX) * 0.00001
            If Math.Abs(distY) < 0.00001 And Math.Abs(distY) > 0 Then distY = distY / Math.Abs(distY) * 0.00001
            ' Camera and target shift by the same vector, so the viewing direction is kept; z
            ' changes only along the updown vector.
            Camera.x = Camera.x + leftright.x * distX + updown.x * distY
            Camera.y = Camera.y + leftright.y * distX + updown.y * distY
            Camera.z = Camera.z + updown.z * distY
            target.x = target.x + leftright.x * distX + updown.x * distY
            target.y = target.y + leftright.y * distX + updown.y * distY
            target.z = target.z + updown.z * distY
            moveXYZ(Camera, target, 10 * (e.X - initialMousePosition.x) / glcontrol1.Width / 2, 0)
            PreviousStepMousePosition.x = e.X
            PreviousStepMousePosition.y = e.Y
        End If
    End Sub

    Private Sub glcontrol1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles glcontrol1.MouseWheel
        ' Zoom factor 1 - Delta/1200: one notch forward (Delta 120) gives 0.9, one notch back
        ' gives 1.1.
        zoomInandOut(target, Camera, (1 - e.Delta / (6 * 200)))
    End Sub

    Private Sub glcontrol1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles glcontrol1.Click
        rotatingModel = False
        rotatingModelonY = False
        MoveIsOn = False
    End Sub
    Private Sub glcontrol1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles glcontrol1.MouseLeave
        rotatingModel = False
        rotatingModelonY = False
        MoveIsOn = False
    End Sub

    ''' <summary>
    ''' Also fires while the constructor adds tabs, hence the StageTriger guard.
    ''' </summary>
    Private Sub cbx_stage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBC_Stages.TabIndexChanged, TBC_Stages.SelectedIndexChanged
        If Not StageTriger Then Exit Sub
        Project3D.StageNumber = TBC_Stages.SelectedIndex

        updateGraphics(TBC_Stages.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Lets other code request the tab resize by setting UpdateStageTabs and invalidating the form.
    ''' </summary>
    Private Sub FRM_3DFEM_Invalidated(sender As Object, e As InvalidateEventArgs) Handles MyBase.Invalidated
        If UpdateStageTabs Then
            updateMyStageTabs()
        End If

    End Sub

    ''' <summary>
    ''' Brings the tab count to MaxNumberOfStages + 1 by adding or removing at the end; e.g. 3 tabs
    ''' and 4 stages adds tabs 3 and 4. The flag is cleared first.
    ''' </summary>
    Sub updateMyStageTabs()
        UpdateStageTabs = False
        Dim newstages As Integer = Project3D.MaxNumberOfStages
        Dim oldtabs As Integer = TBC_Stages.TabPages.Count - 1
        If newstages > oldtabs Then
            For i As Integer = oldtabs + 1 To newstages
                TBC_Stages.TabPages.Add("Stage " & i)
            Next
        Else
            ' Removing from the highest index down keeps the remaining indexes valid during the
            ' loop.
            For i As Integer = oldtabs To newstages + 1 Step -1
                TBC_Stages.TabPages.RemoveAt(i)

            Next
        End If
    End Sub

    Private Sub BTN_addBeam_Click(sender As Object, e As EventArgs) Handles BTN_addBeam.Click
        Dim AddBEam_window As New BuildingEdit(Me)
        AddBEam_window.ShowDialog()
    End Sub


    Public Sub GenerateAnimatedGIF(Optional LastClear As Boolean = False)
        Dim saveFileDialog As New SaveFileDialog()
        saveFileDialog.Filter = "GIF Files (*.GIF)|*.GIF"
        saveFileDialog.Title = "Export gif animated file from FEM3D view"
        saveFileDialog.OverwritePrompt = True
        If saveFileDialog.ShowDialog(Me) = DialogResult.OK Then
            ExportImages(saveFileDialog.FileName, LastClear)

        End If

    End Sub

    ''' <summary>
    ''' Renders each stage tab in turn and saves each frame as PNG to the GIF image folder. It can
    ''' add one more frame of the last stage with soil hidden, then builds the GIF and restores the
    ''' stage.
    ''' </summary>
    Public Sub ExportImages(ByRef outputFile As String, Optional LastClear As Boolean = False)
        Dim imageFiles As New List(Of String)
        Dim outputdirectory As String = DrawDeepEX2D.GIFimageDirectory

        Dim myStage As Integer = Project3D.StageNumber
        For i As Integer = 0 To TBC_Stages.TabPages.Count - 1
            'change graphics stage
            Project3D.StageNumber = i
            ' Setting the tab fires the change handler, which rebuilds the buffers for this stage
            ' before rendering.
            TBC_Stages.SelectedIndex = i
            imageFiles.Add(outputdirectory & "FEM3D_" & i & ".png")
            render3Dgraphics()
            ' Short pause before the framebuffer is read back.
            wait(0.1)
            SaveOpenGLControlImage(Me.glcontrol1, imageFiles(i))
        Next
        If LastClear Then
            Dim i As Integer = TBC_Stages.TabPages.Count - 1
            Dim soilvar As Boolean = Project3D.FEM3D_modelproperties.HideSoil
            Project3D.FEM3D_modelproperties.HideSoil = True
            Project3D.StageNumber = i
            TBC_Stages.SelectedIndex = i
            ' After the loop the tab already shows the last stage, so no change event fires; the
            ' buffers are rebuilt explicitly with soil hidden.
            updateGraphics(i)
            imageFiles.Add(outputdirectory & "FEM3D_" & i & "_CLEAR.png")
            render3Dgraphics()
            wait(0.1)
            SaveOpenGLControlImage(Me.glcontrol1, imageFiles(imageFiles.Count - 1))
            ' Restores the user's soil setting; the view is rebuilt below.
            Project3D.FEM3D_modelproperties.HideSoil = soilvar
        End If


        Project3D.StageNumber = myStage
        DrawDeepEX2D.CreateAnimatedGifImageMagick(imageFiles, outputFile, DrawDeepEX2D.GIF_Image_Delay, 5)
        TBC_Stages.SelectedIndex = myStage
        ' Explicit rebuild, since the tab selection may not change and the buffers still hold the
        ' hidden-soil frame.
        updateGraphics(myStage)
        render3Dgraphics()
    End Sub
    Public Sub SaveOpenGLControlImage(ByVal glControl As OpenTK.GLControl, ByVal fileName As String)
        ' Ensure the GLControl is current
        glControl.MakeCurrent()

        ' Get the GLControl dimensions
        Dim width As Integer = glControl.Width
        Dim height As Integer = glControl.Height

        ' Create a new Bitmap object with the appropriate dimensions
        Dim bitmap As New Bitmap(width, height)

        ' Lock the Bitmap's pixels for access
        Dim rect As New Rectangle(0, 0, width, height)
        ' GDI+ stores 24-bit pixels in blue-green-red byte order, matching the Bgr format passed
        ' to ReadPixels.
        Dim bitmapData As Imaging.BitmapData = bitmap.LockBits(rect, Imaging.ImageLockMode.WriteOnly, Imaging.PixelFormat.Format24bppRgb)
        Dim pixels As IntPtr = bitmapData.Scan0

        ' Read pixels from the OpenGL framebuffer into the Bitmap
        GL.ReadPixels(0, 0, width, height, OpenTK.Graphics.OpenGL.PixelFormat.Bgr, PixelType.UnsignedByte, pixels)
        bitmap.UnlockBits(bitmapData)
        ' OpenGL returns rows bottom-up, so the image is flipped vertically before saving.
        bitmap.RotateFlip(RotateFlipType.RotateNoneFlipY)
        ' Save the Bitmap to a file
        bitmap.Save(fileName, Imaging.ImageFormat.Png)
        bitmap.Dispose()
    End Sub

    Private Sub BTN_slabResults_Click(sender As Object, e As EventArgs) Handles BTN_slabResults.Click
        Dim FRM_slabresults As New FRM_FEslabVisualizer(Project3D)
        FRM_slabresults.Show()
    End Sub
End Class


End Namespace
