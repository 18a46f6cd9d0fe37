' Shows an OpenTK GL control in a form that redraws itself on a timer and runs the mesh and
' analysis steps of the shared Project3D model. The constructor fills the stage list, places the
' camera at an offset from the target and creates Project3D.systematic3d, which all button and
' result handlers then use. Shown starts TimerRender; each tick invalidates the control, and Paint
' calls render3Dgraphics, which draws the background and then the 3D scene from the Camera and
' target fields. The mouse handlers change those two points in place, so each change appears on
' the next paint. The mesh and analysis buttons set PostProcesstype, and updateGraphics reads it
' when the stage or result selection changes.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports OpenTK.Graphics.OpenGL
Imports OpenTK
Imports System.Data.OleDb
Imports OpenTK.Input


Namespace DEEPEX2014
Public Class FRM_femOn3D
    ''' <summary>
    ''' v1 holds the cube corner (10,10,10) projected to 2D and is rewritten on every renderCube. vM
    ''' holds the mouse position in centred, y-up pixels and is written by MouseMove. renderCube
    ''' compares the two.
    ''' </summary>
    Dim v1(1) As Integer
    Dim vM(1) As Integer

    ''' <summary>
    ''' This value is assigned to TimerRender.Interval, which is in milliseconds, so 30 gives about
    ''' 33 redraws per second.
    ''' </summary>
    Dim FPS As Single = 30 'denotes miliseconds per frame 
    ''' <summary>
    ''' The rotate, zoom and pan helpers change Camera and target in place. The constructor
    ''' overwrites these starting values.
    ''' </summary>
    Dim Camera As New point3d(0, -30, 0, 0)
    Dim target As New point3d(0, 0, 0, 0)
    ''' <summary>
    ''' calculateMovingVectors fills these two when the middle button is pressed. MouseMove then
    ''' uses them as the pan directions.
    ''' </summary>
    Dim leftright As New point3d(0, 0, 0, 0)
    Dim updown As New point3d(0, 0, 0, 0)

    Dim GraphsOn As Boolean = True
    ''' <summary>
    ''' Drag modes are set on MouseDown and cleared by Click or MouseLeave. MouseUp clears only
    ''' MoveIsOn.
    ''' </summary>
    Dim rotatingModel As Boolean = False
    Dim rotatingModelonY As Boolean = False
    ''' <summary>
    ''' Each step's rotation or pan is measured from the press point. The previous step's point is
    ''' used only to choose the rotation sign.
    ''' </summary>
    Dim initialMousePosition As New point2d(0, 0)
    Dim PreviousStepMousePosition As New point2d(0, 0)
    Dim MoveIsOn As Boolean
    Public DeformationScale As Double = 10
    Dim VideoIndex As Integer
    Dim VideoMaximumTick As Integer = 100
    Dim pause As Boolean = True


    ''' <summary>
    ''' Z is up. This vector is passed to graphSetup and to rotateGraphicsLocalX.
    ''' </summary>
    Dim upvector As New point3d(0, 0, 1, 0)
    Dim localanglesign As Double = 1
    Dim Ftemp As Footing
    Dim currentStg As Integer

    Dim colorbar As colorbarGraphics3d
    Public Arial14 As New font3D(0)
    ''' <summary>
    ''' Chooses what updateGraphics rebuilds. It stays at preprocess until the mesh or analysis
    ''' button sets it.
    ''' </summary>
    Public PostProcesstype As Integer = PostProcesstype_preprocess
    Public Const PostProcesstype_preprocess As Integer = 0
    Public Const PostProcesstype_Mesh As Integer = 1
    Public Const PostProcesstype_Results As Integer = 2
    Public Sub New(tarx As Double, tary As Double, tarz As Double)

        ' This call is required by the designer.
        InitializeComponent()
        ' The stage list gets maxNumberOfStages + 1 entries, 0 through the maximum inclusive; for
        ' example, a maximum of 3 gives 0, 1, 2, 3.
        cbx_stage.Items.Clear()
        Dim maxNumberOfStages As Integer = Project3D.MaxNumberOfStages()
        For i = 0 To maxNumberOfStages
            cbx_stage.Items.Add(i)
        Next

        ' This raises SelectedIndexChanged before the model below is created. updateGraphics does
        ' nothing while PostProcesstype is still preprocess.
        cbx_stage.SelectedIndex = 0

        ' Add any initialization after the InitializeComponent() call.
        Camera.x = tarx + 30
        Camera.y = tary - 30
        Camera.z = tarz + 30
        target.x = tarx
        target.y = tary
        target.z = tarz


        ' A new model replaces whatever Project3D held before. Meshing, analysis, colour bar
        ' values and result redraws all go through it.
        Project3D.systematic3d = New systematicFEMmodel3D(Project3D, False, False)
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        TimerRender.Interval = FPS
        TimerRender.Start()
        ' The GL context must be current before the font and texture are loaded into it. Texture
        ' slot 2 is loaded from a folder that depends on VersionRelease.
        glcontrol1.MakeCurrent()
        Arial14.load14Font()

        Dim graphicsdir As String = ""
        If VersionRelease Then
            graphicsdir = ParentDirectory & "graphics3D\"

        Else
            graphicsdir = GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "3dgraphics\"
        End If

        GLcommands.loadtexture(2, graphicsdir & "\colorbar2.png")


    End Sub

    Private Sub glcontrol1_Paint(sender As Object, e As PaintEventArgs) Handles glcontrol1.Paint

        render3Dgraphics()
    End Sub

    Private Sub TimerRender_Tick(sender As Object, e As EventArgs) Handles TimerRender.Tick
        ' Invalidate raises Paint, so the redraw rate follows the timer interval.
        GraphsOn = True


        glcontrol1.Invalidate()
    End Sub

    ''' <summary>
    ''' Order: make the context current, clear, draw the 2D background (which ends by clearing
    ''' depth), draw the 3D scene, then swap buffers.
    ''' </summary>
    Public Sub render3Dgraphics()

        Dim currentSec As Integer = nDesignSection
        glcontrol1.MakeCurrent()
        GL.ClearColor(Color.White)
        drawbackground()


        renderPreprocessing(glcontrol1)

        OpenTK.Graphics.GraphicsContext.CurrentContext.SwapInterval = -1
        glcontrol1.SwapBuffers()

    End Sub

    Public Sub renderPreprocessing(ByRef g As OpenTK.GLControl)

        GL.LineWidth(1)
        ' With PolygonOffsetFill on, filled faces are pushed slightly back in depth, so lines at
        ' the same depth are not hidden by them.
        GL.PolygonOffset(1, 1)

        GLcommands.graphSetup(g, Camera, target, upvector, False, False)
        GL.Enable(EnableCap.PolygonOffsetFill)
        GL.EnableClientState(ArrayCap.VertexArray)
        GL.EnableClientState(ArrayCap.ColorArray)
        ' renderCube repeats the camera setup and turns the vertex and colour arrays off itself,
        ' so the disable calls below find them already off.
        renderCube()

        GL.Disable(EnableCap.PolygonOffsetFill)
        'disable vertex arrays
        GL.DisableClientState(ArrayCap.VertexArray)
        GL.DisableClientState(ArrayCap.ColorArray)


    End Sub


    ''' <summary>
    ''' The identity matrices plus Ortho give pixel coordinates with the origin at the bottom left.
    ''' The lower 40% is a flat near-white band. The upper quad has per-vertex colours, so it blends
    ''' from near-white at the boundary to blue at the top; for example, a height of 500 puts the
    ''' boundary at y = 200.
    ''' </summary>
    Public Sub drawbackground()
        'render background
        GL.Clear(ClearBufferMask.ColorBufferBit)
        GL.Clear(ClearBufferMask.DepthBufferBit)
        GL.Disable(EnableCap.Lighting)
        GL.MatrixMode(MatrixMode.Projection)
        GL.LoadIdentity()
        GL.MatrixMode(MatrixMode.Modelview)
        GL.LoadIdentity()
        GL.Ortho(0, glcontrol1.Width, 0, glcontrol1.Height, -1, 1)
        Dim LineofDeparture As Double = 0.4
        GL.Begin(BeginMode.Quads)

        GL.Color3(0.99, 0.99, 0.99) 'sets color
        GL.Vertex2(0, 0)
        GL.Vertex2(glcontrol1.Width, 0)
        GL.Color3(0.99, 0.99, 0.99)
        GL.Vertex2(glcontrol1.Width, glcontrol1.Height * LineofDeparture)
        GL.Vertex2(0, glcontrol1.Height * LineofDeparture)
        GL.End()
        GL.Begin(BeginMode.Quads)
        GL.Color3(0.99, 0.99, 0.99) 'sets color
        GL.Vertex2(0, glcontrol1.Height * LineofDeparture)
        GL.Vertex2(glcontrol1.Width, glcontrol1.Height * LineofDeparture)

        GL.Color3(66 / 255, 121 / 255, 163 / 255)
        GL.Vertex2(glcontrol1.Width, glcontrol1.Height)
        GL.Vertex2(0, glcontrol1.Height)
        GL.End()
        ' Depth is cleared again so the background cannot hide any of the 3D scene drawn
        ' afterwards.
        GL.Clear(ClearBufferMask.DepthBufferBit)
    End Sub

    ''' <summary>
    ''' Draws an axis-aligned cube of side l with one corner at the origin, using client-side
    ''' vertex, colour and normal arrays. It turns yellow when the mouse is near its projected far
    ''' corner and is red otherwise.
    ''' </summary>
    Public Sub renderCube()


        GL.LineWidth(1)
        GL.PolygonOffset(1, 1)

        GLcommands.graphSetup(glcontrol1, Camera, target, upvector, False, False)

        GL.Enable(EnableCap.PolygonOffsetFill)
        GL.EnableClientState(ArrayCap.VertexArray)
        GL.EnableClientState(ArrayCap.ColorArray)
        GL.EnableClientState(ArrayCap.NormalArray)

        Dim l As Single = 10

        ' (10,10,10) is vertex 6 of the cube, (l,l,l).
        v1 = GLcommands.Convert3Dto2Dnew(10, 10, 10, glcontrol1, Camera, target)

        Dim blink As Single = 0
        ' The corner counts as hovered when the mouse is within 10 pixels on both axes, a 21 by 21
        ' box. For example, a corner at (120,80) and the mouse at (125,72) give blink = 1, so the
        ' green channel becomes 1 and the cube turns yellow.
        If Abs(vM(0) - v1(0)) <= 10 Then
            If Abs(vM(1) - v1(1)) <= 10 Then
                blink = 1
            End If
        End If

        LBL_Corner.Text = v1(0) & "  " & v1(1)

        ' Vertices 0 to 3 form the z = 0 face and 4 to 7 the z = l face, each listed
        ' counter-clockwise seen from above.
        Dim v As Single() = New Single() {0, 0, 0, l, 0, 0, l, l, 0, 0, l, 0, 0, 0, l, l, 0, l, l, l, l, 0, l, l}
        Dim c As Single() = New Single() {1, blink, 0, 1, blink, 0, 1, blink, 0, 1, blink, 0, 1, blink, 0, 1, blink, 0, 1, blink, 0, 1, blink, 0}
        Dim ss As Double = 1 / Math.Sqrt(3)
        ' Each normal points from the cube centre through its corner and is scaled to unit length
        ' by 1/sqrt(3).
        Dim n As Single() = New Single() {-ss, -ss, -ss, ss, -ss, -ss, ss, ss, -ss, -ss, ss, -ss, -ss, -ss, ss, ss, -ss, ss, ss, ss, ss, -ss, ss, ss}
        ' The six quads are bottom 0123, top 4567, y = 0 side 0154, y = l side 3267, x = l side
        ' 1265 and x = 0 side 0374.
        Dim elec As Integer() = New Integer() {0, 1, 2, 3, 4, 5, 6, 7, 0, 1, 5, 4, 3, 2, 6, 7, 1, 2, 6, 5, 0, 3, 7, 4}
        GL.VertexPointer(Of Single)(3, VertexPointerType.Float, 0, v)
        GL.ColorPointer(Of Single)(3, ColorPointerType.Float, 0, c)
        GL.NormalPointer(Of Single)(NormalPointerType.Float, 0, n)
        ' GetUpperBound + 1 gives 24 indices, which is six quads of four.
        GL.DrawElements(Of Integer)(BeginMode.Quads, elec.GetUpperBound(0) + 1, DrawElementsType.UnsignedInt, elec)


        GL.DisableClientState(ArrayCap.NormalArray)
        GL.DisableClientState(ArrayCap.VertexArray)
        GL.DisableClientState(ArrayCap.ColorArray)

    End Sub

    ''' <summary>
    ''' Switches to a pixel orthographic view, asks the model for the colour bar label, range and
    ''' flags of the selected stage, and builds a bar 80 by 280 placed at 5% of the width.
    ''' rendertext uses the colorbar field, which is rebuilt only when drawColorbar is true.
    ''' </summary>
    Public Sub render2Dcomponents()

        GL.Disable(EnableCap.Lighting)
        GL.MatrixMode(MatrixMode.Projection)
        GL.LoadIdentity()
        GL.MatrixMode(MatrixMode.Modelview)
        GL.LoadIdentity()
        GL.Ortho(0, glcontrol1.Width, 0, glcontrol1.Height, -1, 1)


        'renderLabels
        Dim ColorbarLabel As String = ""
        Dim smin As Double
        Dim smax As Double
        Dim drawColorbar As Boolean
        Dim drawColorbarLabel As Boolean
        Project3D.systematic3d.getColorBarVars(cbx_stage.SelectedIndex, ColorbarLabel, smin, smax, drawColorbar, drawColorbarLabel)
        If drawColorbar Then
            colorbar = New colorbarGraphics3d(Arial14,
                                          ColorbarLabel,
                                          smin,
                                          smax,
                                          0.05 * glcontrol1.Width,
                                          0.05 * glcontrol1.Width,
                                          80, 280)

            colorbar.reversebarvalues = False
            colorbar.renderColorbar()

        End If

        GL.Enable(EnableCap.Texture2D)
        If drawColorbarLabel Then
            colorbar.rendertext()
        End If
        GL.Disable(EnableCap.Texture2D)


    End Sub


    Private Sub glcontrol1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles glcontrol1.MouseDown
        If e.Button = MouseButtons.Left Then
            ' The left button starts rotation about Z, the right button starts a tilt about the
            ' local X axis, and the middle button starts panning.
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
        ElseIf e.Button = MouseButtons.Middle Then
            calculateMovingVectors(Camera, target, leftright, updown)
            MoveIsOn = True
            initialMousePosition.x = e.X
            initialMousePosition.y = e.Y
            PreviousStepMousePosition.x = e.X
            PreviousStepMousePosition.y = e.Y
        End If
    End Sub

    Private Sub glcontrol1_Mouseup(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles glcontrol1.MouseUp
        ' Only panning stops here. Rotation continues across mouse-up until Click or MouseLeave
        ' clears it.
        MoveIsOn = False
    End Sub

    Private Sub glcontrol1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles glcontrol1.MouseMove
        If rotatingModelonY Then

            ' The angle is the total vertical drag since the press times 10 / height / 2; for
            ' example, 60 px on a 600 px control gives 0.5. The sign flips when the previous step
            ' was at least as far from the press point as this one. Because the whole displacement
            ' is applied on every move event, turning speeds up as the drag lengthens.
            If Abs(PreviousStepMousePosition.y - initialMousePosition.y) >= Abs(e.Y - initialMousePosition.y) Then
                rotateGraphicsLocalX(target, Camera, 10 * (e.Y - initialMousePosition.y) / glcontrol1.Height / 2, localanglesign, upvector)

            Else
                rotateGraphicsLocalX(target, Camera, -10 * (e.Y - initialMousePosition.y) / glcontrol1.Height / 2, localanglesign, upvector)

            End If
            PreviousStepMousePosition.x = e.X
            PreviousStepMousePosition.y = e.Y

        ElseIf rotatingModel Then
            ' Same scheme about Z, using horizontal drag and the control width.
            If Abs(PreviousStepMousePosition.x - initialMousePosition.x) >= Abs(e.X - initialMousePosition.x) Then
                'clockwise

                rotateGraphicsZ(target, Camera, 10 * (e.X - initialMousePosition.x) / glcontrol1.Width / 2)
            Else
                'counterclockwise
                rotateGraphicsZ(target, Camera, -10 * (e.X - initialMousePosition.x) / glcontrol1.Width / 2)
            End If
            PreviousStepMousePosition.x = e.X
            PreviousStepMousePosition.y = e.Y

        ElseIf MoveIsOn Then

            ' The pan step is the drag as a fraction of half the control size; for example, 40 px
            ' on an 800 px width gives 0.025. A nonzero step smaller than 1e-5 is raised to ±1e-5,
            ' keeping its sign.
            Dim stepx As Double = 1 * (e.X - initialMousePosition.x) / glcontrol1.Width / 2
            Dim stepy As Double = 1 * (e.Y - initialMousePosition.y) / glcontrol1.Height / 2
            If Abs(stepx) < 0.00001 And Abs(stepx) > 0 Then
                stepx = stepx / Abs(stepx) * 0.00001
            End If
            If Abs(stepy) < 0.00001 And Abs(stepy) > 0 Then
                stepy = stepy / Abs(stepy) * 0.00001
            End If
            ' Camera and target move by the same vector, so the view direction stays the same. Z
            ' changes only through the updown vector.
            Camera.x += +leftright.x * stepx + updown.x * stepy
            Camera.y += +leftright.y * stepx + updown.y * stepy
            Camera.z += updown.z * stepy
            target.x += +leftright.x * stepx + updown.x * stepy
            target.y += +leftright.y * stepx + updown.y * stepy
            target.z += updown.z * stepy

            moveXYZ(Camera, target, 1 * (e.X - initialMousePosition.x) / glcontrol1.Width / 2, 0)
            PreviousStepMousePosition.x = e.X
            PreviousStepMousePosition.y = e.Y
        End If

        ' Centred coordinates with y up; for example, on an 800 by 600 control, the mouse at
        ' (500,100) becomes (100,200).
        LBL_mouse.Text = (e.X - glcontrol1.Width / 2) & "  " & (-e.Y + glcontrol1.Height / 2)

        vM(0) = e.X - glcontrol1.Width / 2
        vM(1) = -e.Y + glcontrol1.Height / 2

    End Sub

    Private Sub glcontrol1_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles glcontrol1.MouseWheel
        ' One wheel notch of 120 gives a factor of 0.9, and -120 gives 1.1.
        zoomInandOut(target, Camera, (1 - e.Delta / 1200))
    End Sub

    Private Sub glcontrol1_Click(sender As Object, e As EventArgs) Handles glcontrol1.Click
        rotatingModel = False
        rotatingModelonY = False
        MoveIsOn = False
    End Sub

    Private Sub glcontrol1_MouseLeave(sender As Object, e As EventArgs) Handles glcontrol1.MouseLeave
        rotatingModel = False
        rotatingModelonY = False
        MoveIsOn = False
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_msh.Click
        ' The mesh is generated and the model constructed before the mesh graphics are built for
        ' the selected stage.
        Project3D.systematic3d.GenerateMesh()
        Project3D.systematic3d.ConstructModel()
        Project3D.systematic3d.update3DFEMmesh(cbx_stage.SelectedIndex)
        PostProcesstype = PostProcesstype_Mesh
    End Sub

    Private Sub Buttana_Click(sender As Object, e As EventArgs) Handles btn_analysis.Click
        ' Both model records are written before the analysis runs. The results are then read for
        ' the selected stage only, and the post-processing graphics are built from them.
        Project3D.systematic3d.RecordModel_OS()
        Project3D.systematic3d.RecordModel()
        Project3D.systematic3d.RunAnalysis(False, False, False)
        Project3D.systematic3d.readResults(cbx_stage.SelectedIndex)
        Project3D.systematic3d.update3DFEMpost(cbx_stage.SelectedIndex)
        PostProcesstype = PostProcesstype_Results
    End Sub

    ''' <summary>
    ''' Preprocess mode rebuilds nothing. Mesh mode rebuilds the mesh graphics, and results mode
    ''' rereads the selected stage's results before rebuilding the post-processing graphics.
    ''' </summary>
    Public Sub updateGraphics()
        If PostProcesstype = PostProcesstype_preprocess Then

        ElseIf PostProcesstype = PostProcesstype_Mesh Then
            Project3D.systematic3d.update3DFEMmesh(cbx_stage.SelectedIndex)

        ElseIf PostProcesstype = PostProcesstype_Results Then
            Project3D.systematic3d.readResults(cbx_stage.SelectedIndex)
            Project3D.systematic3d.update3DFEMpost(cbx_stage.SelectedIndex)
        End If

    End Sub


    Private Sub cbx_stage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbx_stage.SelectedIndexChanged
        updateGraphics()
    End Sub

    Private Sub chk_hideSoil_CheckedChanged(sender As Object, e As EventArgs) Handles chk_hideSoil.CheckedChanged
        ' This only stores the flag and does not call updateGraphics.
        Project3D.FEM3D_modelproperties.HideSoil = chk_hideSoil.Checked
    End Sub

    Private Sub cbx_resultType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbx_resultType.SelectedIndexChanged
        ' The component names listed depend on the result type: index 0 soil, 1 slabs, 2 beams.
        ' The position of each entry is the index that cbx_results_SelectedIndexChanged stores.
        If cbx_resultType.SelectedIndex = 0 Then
            'soil
            cbx_results.Items.Clear()
            cbx_results.Items.Add("sxx")
            cbx_results.Items.Add("syy")
            cbx_results.Items.Add("szz")
            cbx_results.Items.Add("txy")
            cbx_results.Items.Add("txz")
            cbx_results.Items.Add("tyz")
            cbx_results.Items.Add("ux")
            cbx_results.Items.Add("uy")
            cbx_results.Items.Add("uz")
        ElseIf cbx_resultType.SelectedIndex = 1 Then
            'slabs
            cbx_results.Items.Clear()
            cbx_results.Items.Add("n11")
            cbx_results.Items.Add("n22")
            cbx_results.Items.Add("n12")
            cbx_results.Items.Add("m11")
            cbx_results.Items.Add("m22")
            cbx_results.Items.Add("m12")
            cbx_results.Items.Add("q1")
            cbx_results.Items.Add("q2")
            cbx_results.Items.Add("ux")
            cbx_results.Items.Add("uy")
            cbx_results.Items.Add("uz")
            cbx_results.Items.Add("rx")
            cbx_results.Items.Add("ry")
            cbx_results.Items.Add("rz")
        ElseIf cbx_resultType.SelectedIndex = 2 Then
            'beams
            cbx_results.Items.Clear()
            cbx_results.Items.Add("N")
            cbx_results.Items.Add("Qy")
            cbx_results.Items.Add("Qz")
            cbx_results.Items.Add("T")
            cbx_results.Items.Add("My")
            cbx_results.Items.Add("Mz")
            cbx_results.Items.Add("ux")
            cbx_results.Items.Add("uy")
            cbx_results.Items.Add("uz")
            cbx_results.Items.Add("rx")
            cbx_results.Items.Add("ry")
            cbx_results.Items.Add("rz")
        End If
    End Sub

    Private Sub cbx_results_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbx_results.SelectedIndexChanged
        ' The three selectors are set through the systematicFEMmodel3D type rather than through
        ' the model instance. Only the one for the chosen result type gets the list index; the
        ' other two are set to -1.
        If cbx_resultType.SelectedIndex = 0 Then
            'soil
            systematicFEMmodel3D.SoilFEMresults = cbx_results.SelectedIndex
            systematicFEMmodel3D.SlabFEMresults = -1
            systematicFEMmodel3D.beamFEMresults = -1

        ElseIf cbx_resultType.SelectedIndex = 1 Then
            'slabs

            systematicFEMmodel3D.SoilFEMresults = -1
            systematicFEMmodel3D.SlabFEMresults = cbx_results.SelectedIndex
            systematicFEMmodel3D.beamFEMresults = -1

        ElseIf cbx_resultType.SelectedIndex = 2 Then
            'beams
            systematicFEMmodel3D.SoilFEMresults = -1
            systematicFEMmodel3D.SlabFEMresults = -1
            systematicFEMmodel3D.beamFEMresults = cbx_results.SelectedIndex

        End If

        ' updateGraphics then rebuilds the graphics for the current mode and stage.
        updateGraphics()
    End Sub
End Class
End Namespace
