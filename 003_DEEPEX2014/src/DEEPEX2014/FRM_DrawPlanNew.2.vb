' Shows a plan view of either one design section or the whole project, optionally over a GMap map,
' and turns mouse presses into plan coordinates for hit-testing and selection. The constructor
' sets the view centre, grid pens, stage tabs and the mouse handlers, and the handlers it wires
' depend on whether the project plan uses GMap. Both mouse-down handlers convert screen pixels
' with myG.Xmin, myG.Ymax, the margins MyXo/MyYo and the scale SCLP. Zoom buttons and the wheel
' change SCLP and redraw through DrawRoutines123 into an off-screen buffer, and every redraw is
' skipped while the GMap view is active.
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports DeepEx2014
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D.Matrix
Imports DEEPEX2014.MOD_3D_Project
Imports System.ComponentModel
Imports Elegant.Ui
Imports Newtonsoft.Json
Imports GMap.NET.MapProviders
Imports GMap.NET

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits UserControl

    Private SCL As Double
    Private SCL1 As Double
    ''' <summary>
    ''' MyXo and MyYo are the pixel offsets of the plot from the left and top edges. MyXsp and MyYsp
    ''' are subtracted as well, so an 800 pixel wide control gives MyWidth = 800 - 60 - 40 = 700.
    ''' </summary>
    Private MyXo As Integer = 60
    Private MyYo As Integer = 60
    Private MyXsp As Integer = 40
    Private MyYsp As Integer = 40
    ''' <summary>
    ''' Plan coordinates of the view centre. The constructor sets them from the first stage's wall,
    ''' and the first project-plan redraw recomputes them from the myG extents.
    ''' </summary>
    Private MyXc As Double
    Private MyYc As Double
    Private MyWidth As Integer
    Private MyHeight As Integer
    ''' <summary>
    ''' Set to 1 before each zoom-in redraw and to 2 before each zoom-out redraw.
    ''' </summary>
    Private TrackCommand As Integer
    Private ShowLetters As Boolean = True
    ''' <summary>
    ''' Selection indices where -1 means nothing is selected. GMP_MouseDown stores one of the
    ''' SEL_ITEM constants in SEL_T and the first detected index in SEL_i, and
    ''' FRM_DrawPlan_MouseDown passes all four to DetectPlan_MouseDown.
    ''' </summary>
    Private SEL_T As Integer = -1, SEL_N As Integer = -1, SEL_i As Integer = -1, Sel_j As Integer = -1
    Private currentContext As BufferedGraphicsContext 'To be used to show the drawing on a control
    ''' <summary>
    ''' While True, FRM_DrawPlan_MouseDown skips hit detection on a left press.
    ''' </summary>
    Private Object_Dragging As Boolean = False

    Private IsProjectPlan As Boolean
    Private InitialX As Double, InitialY As Double
    Private tempFooting As New Footing(False)
    Private tempStrut3D As New Strut3DD(False, Project3D)
    Private tempAnchor3D As New Anchor3D(False, Project3D)
    Private tempWaleSeg As New WaleSegment(False, Nothing)
    Private tempPILE As New FootingPile

    Private tempLINE As New SurfaceLine
    Private tempLineIsVisible As Boolean = False
    'Temporary graphic coordinate points (for google map, bing etc.)
    Private tempGMPPT As New List(Of PointLatLng)
    Private tempGMAPLineIsVisible As Boolean = False
    Private Gmaps As New MapReference
    Private tempPTS As New List(Of NODE)
    Private TopoGraphController As New TopoPointConnectorDS()
    Private WithEvents MyTimer As New System.Windows.Forms.Timer
    Public PosInit As PointF 'InitialMousePosition
    Private PosInitNode As Dpoint 'Initial Node (corresponding to InitialMousePosition)
    ''' <summary>
    ''' Both mouse-down handlers start MyTimer on a left press only when this is zero or less, so an
    ''' elapsed count already running is not restarted.
    ''' </summary>
    Private TimeMousePressed As Double = 0
    Private TimeMousePressedDragLimit As Double = 300 'msec
    Private SensorGraphController As New SensorConnectorDS
    ''' <summary>
    ''' Item-type codes stored in SEL_T. GMP_MouseDown checks the types in this order and keeps only
    ''' the first type that has a hit.
    ''' </summary>
    Public Const SEL_ITEM_TOPOGRAPH As Integer = 20
    Public Const SEL_ITEM_SENSORGRAPH As Integer = 21
    Public Const SEL_ITEM_INCLINOGRAPH As Integer = 22
    Private InclinoGraphController As New InclinoGraphContainerList
    Private StationTemplate As New List(Of StationTemplate)
    Private tempStation As New StationTemplate
    Private coordinatesSelection As Integer = 0
    Private Numberstring As String = ""
    Private comasign As Double = -1
    Private CartesianValues As New List(Of Integer)
    Private CartesianNumbers As New List(Of Integer)
    Private SubwayZ As Double = 0
    Private SubwayX As Double = 0
    Private SubwayY As Double = 0
    Private TempSubwayLine As New SubwayAlignment
    Private SubPoints As Integer = 0
    Private alignmenttype As Integer = 0
    Private showpoints As Boolean = False
    Private stations As Integer = 0
    Private controllpressed As Boolean = False
    ''' <summary>
    ''' Index of the picked point within the picked subway line, with -1 for none. GMP_MouseDown
    ''' sets both fields, and a line index above -1 starts the press timer.
    ''' </summary>
    Private selectedpoint As Integer = -1
    Private selectedsubwayline As Integer = -1
    Private selectedsubwaystations As New List(Of Integer)
    ''' <summary>
    ''' Set in DrawRoutines123 whenever the project raised RegenViewLimitsNow.
    ''' </summary>
    Private optregenextendsNow As Boolean
    Private objDetected As New DetectionCollection
    Private objSelected As New DetectionCollection
    Public Sub New(nSectionCur1 As Integer, IsProjectPlan1 As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        nSectionCur = nSectionCur1
        IsProjectPlan = IsProjectPlan1
        ' The view is centred on the middle of the first stage's wall. For example, wall X = 10
        ' and W = 20 give MyXc = 20, while MyYc takes the wall Y unchanged.
        MyXc = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W / 2
            MyYc = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Y
            ' SCLP is pixels per plan unit, as the mouse conversion divides pixel offsets by it.
            ' At 10, a click 100 pixels right of MyXo lands 10 units right of myG.Xmin.
            SCLP = 10
            SCL1 = SCLP
            myG.MinorGridPenY = New Pen(Color.Black)
            myG.MajorGridPenY = New Pen(Color.Black)
            myG.MinorGridPenX = New Pen(Color.Black)
            myG.MajorGridPenX = New Pen(Color.Black)
            myG.XaxisPen = New Pen(Color.Black)
            myG.YaxisPen = New Pen(Color.Black)
        myG.TickSizeX = 10
        myG.TickSizeXmin = 5
        myG.TickSizeY = 10
        myG.TickSizeYmin = 5
        myG.UseMajorTickX = True
        myG.UseMajorTickY = True
        myG.ReverseY = True
        ' iStage is also used as the tab index further down, so tab 0 ("Stage 1") corresponds to
        ' stage index 0.
        iStage = Project3D.DesignSections(nSectionCur).StageCur
            ReDim tempWaleSeg.IsActive(0 To 0)
            ' This defaults to the section's own stage count. In project-plan mode it is replaced
            ' by the largest stage count across the project.
            Dim nstages As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfStages()
            SetInitialFootingPile()
            ' With GMap, movement and clicks come from the map control, and presses on both the
            ' map and this control go to GMP_MouseDown. Otherwise this control raises everything
            ' and presses go to FRM_DrawPlan_MouseDown. Single and double clicks share
            ' Mouse_Click.
            If IsProjectPlan1 Then
                If Project3D.MapRef.MapSourceType = ModMain.MapProvCode.GMap Then
                    InitBasicGmapParam()
                    IsGMAP = True
                    AddHandler GMP.MouseMove, AddressOf Me_Move
                    AddHandler GMP.MouseDoubleClick, AddressOf Mouse_Click
                    AddHandler GMP.MouseClick, AddressOf Mouse_Click
                    AddHandler MyBase.MouseDown, AddressOf GMP_MouseDown
                    AddHandler GMP.MouseDown, AddressOf GMP_MouseDown
                Else
                    AddHandler MyBase.MouseMove, AddressOf Me_Move
                    AddHandler MyBase.MouseDoubleClick, AddressOf Mouse_Click
                    AddHandler MyBase.MouseDown, AddressOf FRM_DrawPlan_MouseDown
                    AddHandler MyBase.MouseClick, AddressOf Mouse_Click
                End If
            Else
                AddHandler MyBase.MouseMove, AddressOf Me_Move
                AddHandler MyBase.MouseDown, AddressOf FRM_DrawPlan_MouseDown
                AddHandler MyBase.MouseDoubleClick, AddressOf Mouse_Click
                AddHandler MyBase.MouseClick, AddressOf Mouse_Click
            End If
            TopoGraphController.StoreGraphs = False
        If IsProjectPlan Then
            nstages = GEN3D_MaxNoOfStages(Project3D, False)
        End If
        For i = 1 To nstages
            TBC_Stages.TabPages.Add("Stage " & i)
        Next
        ' Selecting the tab must come after the tabs are added, because iStage indexes into them.
        TBC_Stages.SelectedIndex = iStage

            MTXT_Command.Focus()
            Project3D.StageNumber = iStage
            ' Makes the first project-plan redraw fit the scale to the perimeters instead of
            ' keeping SCLP = 10.
            SetFirstTimeG = True

    End Sub
    ''' <summary>
    ''' Adds a tab labelled with the loop index whenever that index is above the last tab index.
    ''' Count grows inside the loop as tabs are added. The last tab is selected only if at least one
    ''' was added.
    ''' </summary>
    Private Sub UpdateTBCStages()
        Dim PPgass As Boolean
        If IsProjectPlan Then
           Dim  nstages As Integer = GEN3D_MaxNoOfStages(Project3D, False)
            For i = 1 To nstages
                If i > TBC_Stages.TabPages.Count - 1 Then
                    TBC_Stages.TabPages.Add("Stage " & i)
                    PPgass = True
                End If
            Next
            If PPgass Then
                TBC_Stages.SelectedIndex = TBC_Stages.TabPages.Count - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Repeats the constructor's grid settings and then configures the map. Dragging uses the left
    ''' button, zoom is bounded from 1 to 100 and starts at 18, and the map is centred on the
    ''' project's reference latitude and longitude.
    ''' </summary>
    Private Sub InitBasicGmapParam()
        SCLP = 10
        SCL1 = SCLP
        myG.MinorGridPenY = New Pen(Color.Black)
        myG.MajorGridPenY = New Pen(Color.Black)
        myG.MinorGridPenX = New Pen(Color.Black)
        myG.MajorGridPenX = New Pen(Color.Black)
        myG.XaxisPen = New Pen(Color.Black)
        myG.YaxisPen = New Pen(Color.Black)
        myG.TickSizeX = 10
        myG.TickSizeXmin = 5
        myG.TickSizeY = 10
        myG.TickSizeYmin = 5
        myG.UseMajorTickX = True
        myG.UseMajorTickY = True
        myG.ReverseY = True
        iStage = Project3D.DesignSections(nSectionCur).StageCur
        ReDim tempWaleSeg.IsActive(0 To 0)
        GMP.DragButton = MouseButtons.Left
        GMP.MapProvider = GMapProviders.TryGetProvider(Project3D.MapRef.MapProvider)
        GMP.MaxZoom = 100
        GMP.MinZoom = 1
        GMP.Zoom = 18
        ' The bearing is the negated reference angle, so the map turns opposite to RefTheta.
        GMP.Bearing = -Project3D.MapRef.RefTheta
        GMP.Dock = DockStyle.Fill
        GMP.MapProvider = GMapProviders.TryGetProvider(Project3D.MapRef.MapProvider)
        GMP.Position = New GMap.NET.PointLatLng(Project3D.MapRef.RefLatitude, Project3D.MapRef.RefLongitude)
        GMP.Visible = True
    End Sub
    ''' <summary>
    ''' Converts the press to plan coordinates. Y is flipped because screen Y grows downward: e.Y =
    ''' 160 with MyYo = 60 and SCLP = 10 gives myG.Ymax - 10.
    ''' </summary>
    Private Sub FRM_DrawPlan_MouseDown(sender As Object, e As MouseEventArgs)
        Dim PMouseX As Double = myG.Xmin + (e.X - MyXo) / SCLP
        Dim PMouseY As Double = myG.Ymax - (e.Y - MyYo) / SCLP
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            ' The middle button only records the press point in plan units.
            InitialX = PMouseX
            InitialY = PMouseY
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If TimeMousePressed <= 0 Then
                MyTimer.Start()
            End If
        End If
        ' Any exception from hit detection is swallowed, so a failed detection ends only this
        ' handler.
        Try
            If Object_Dragging = False And e.Button = Windows.Forms.MouseButtons.Left Then
                DetectPlan_MouseDown(iStage, PMouseX, PMouseY, Project3D.Buildings, Project3D.DesignSections(nSectionCur).ProjectInfo, SEL_T, SEL_N, SEL_i, Sel_j, False, nSectionCur, MouseCur, Project3D)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Converts the press to plan coordinates in the same way as FRM_DrawPlan_MouseDown, then
    ''' handles subway optimisation, subway point picking and graph selection.
    ''' </summary>
    Private Sub GMP_MouseDown(sender As Object, e As MouseEventArgs)
        Dim optregenextends As Boolean
        Dim PMouseX As Double = myG.Xmin + (e.X - MyXo) / SCLP
        Dim PMouseY As Double = myG.Ymax - (e.Y - MyYo) / SCLP
        ' Two-click state machine. At 0 the first press stores the start point and moves to 1. The
        ' next press supplies the end node, generates the option nodes and resets the state to -1,
        ' which disables it.
        If Project3D.performsubwayoptimazation > -1 Then
            If Project3D.performsubwayoptimazation = 0 Then
                Project3D.performsubwayoptimazation = 1
                Project3D.StartingOptimizationpoint.X = PMouseX
                Project3D.StartingOptimizationpoint.Y = PMouseY
            Else
                Dim node1 As New Node3D
                node1.X = PMouseX
                node1.Y = PMouseY
                SubwayOptionNodes.GenerateNodesForSubwayOptimization(Project3D, Project3D.StartingOptimizationpoint, node1, 200, 300, 200)
                Project3D.performsubwayoptimazation = -1
            End If
        End If
        'check if subway is selected
        If Project3D.SubwayLines.Count > 0 Then
            ' Every line is tested with a tolerance of 10, so when several lines match, the last
            ' one in the list wins. The local selectedpoint shadows the field, which is why the
            ' assignments use Me.
            For i = 0 To Project3D.SubwayLines.Count - 1
                Dim temp As SubwayAlignment = Project3D.SubwayLines(i)
                Dim limit As Integer = 10
                Dim selectedpoint As Integer = temp.SelectPoint(PMouseX, PMouseY, limit)
                If selectedpoint > -1 Then
                    Me.selectedpoint = selectedpoint
                    Me.selectedsubwayline = i
                    Project3D.selectedsubwayline = i
                    Project3D.SubwayLines(selectedsubwayline).selectstation(Me.selectedpoint)
                End If
            Next
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Graph detection runs only when MySite exists and tests MouseCur rather than
            ' PMouseX/PMouseY. PosInit keeps the screen position and PosInitNode the matching
            ' Xcur/Ycur as the start of a drag.
            If MySite IsNot Nothing Then
                Me.SEL_i = -1
                Dim vTopoGraphs = GraphContainer.GraphsContainerDetectionPathStatus(MouseCur.X, MouseCur.Y, TopoGraphController.MyGraphs, False)
                'We restrict this operation only to one type item (e.g., TopoGraph, Sensor,Inclino)
                If vTopoGraphs.Count > 0 Then
                    SEL_T = SEL_ITEM_TOPOGRAPH : SEL_i = vTopoGraphs(0)
                    PosInit.X = MouseCur.X : PosInit.Y = MouseCur.Y
                    PosInitNode.X = Xcur : PosInitNode.Y = Ycur
                Else
                    Dim vSensorGraphs = SensorGraphController.SensorConnectGraphContainedPathStatus(MouseCur.X, MouseCur.Y, optregenextends)
                    'We restrict this operation only to one type item (e.g., TopoGraph, Sensor,Inclino)
                    If vSensorGraphs.Count > 0 Then
                        SEL_T = SEL_ITEM_SENSORGRAPH : SEL_i = vSensorGraphs(0)
                        PosInit.X = MouseCur.X : PosInit.Y = MouseCur.Y
                        PosInitNode.X = Xcur : PosInitNode.Y = Ycur
                    Else
                        'check for inclino
                        Dim vInclinogr = InclinoGraphController.DetectedItems(MouseCur.X, MouseCur.Y)
                        If vInclinogr.Count > 0 Then
                            SEL_T = SEL_ITEM_INCLINOGRAPH : SEL_i = vInclinogr(0)
                            PosInit.X = MouseCur.X : PosInit.Y = MouseCur.Y
                            PosInitNode.X = Xcur : PosInitNode.Y = Ycur
                        End If
                    End If
                End If
            End If
            ' Once something is selected, map panning moves to the right button, so a left drag no
            ' longer pans the map.
            If (TimeMousePressed <= 0 And SEL_T >= 0) Or selectedsubwayline > -1 Then
                MyTimer.Start()
                GMP.DragButton = MouseButtons.Right
            End If
        End If
    End Sub
    ''' <summary>
    ''' In GMap mode the map control paints itself, so the plan is drawn only otherwise.
    ''' </summary>
    Private Sub FRM_DrawPlan_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If Not IsGMAP Then DrawRoutines123(False)
    End Sub

    Private Sub TLB_Zoom_Click(sender As Object, e As EventArgs)
        TrackCommand = 1
        ' Each click multiplies the scale by 1.25, for example 10 to 12.5 pixels per unit.
        SCLP = SCLP * 1.25
        If Not IsGMAP Then DrawRoutines123(True)
    End Sub
    ''' <summary>
    ''' Draws the whole view into an off-screen buffer and copies it to the control in one step. In
    ''' project-plan mode the flag is passed by reference to Draw_ProjectPlan.
    ''' </summary>
    Private Sub DrawRoutines123(ByRef optregenextends As Boolean)
        MyWidth = Me.Width - MyXo - MyXsp
        MyHeight = Me.Height - MyYo - MyYsp
        currentContext = BufferedGraphicsManager.Current
        Dim bg As BufferedGraphics
        Dim windowG As Graphics = Nothing
        ' If window graphics or the buffer cannot be created, the window graphics are released and
        ' nothing is drawn.
        Try
            windowG = Me.CreateGraphics
            bg = currentContext.Allocate(windowG, Me.DisplayRectangle)
        Catch ex As Exception
            If windowG IsNot Nothing Then windowG.Dispose()
            Return
        End Try
        Dim G = bg.Graphics
        G.Clear(Color.White)
        ' The project's one-shot flag is consumed here so the regeneration request is handled
        ' once.
        If Project3D.RegenViewLimitsNow = True Then
            optregenextendsNow = True
            Project3D.RegenViewLimitsNow = False
        End If
        If Not IsProjectPlan Then
            Try
                DrawTopViewDeepEX.DrawPlan(G, myG, iStage, Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D.Buildings, Project3D.Footings, Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur), Project3D.DesignSections(nSectionCur).Water(0, iStage), Project3D.DesignSections(nSectionCur).Supports, MyXc, MyYc, SCLP, SCL, Project3D.DesignSections(nSectionCur).ProjectInfo, MyXo, MyYo, MyWidth, MyHeight, ShowLetters, ShowLetters, Project3D.DesignSections(nSectionCur), D3_ShowBlackWhite, Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D), Project3D)
            Catch ex As Exception

            End Try
        Else
            ' On the first project-plan draw, the scale and centre are taken from the fitted myG
            ' extents and the reference elevation is derived from the new SCLP. The 3D view limits
            ' are generated only when the fitted scale is positive.
            If SetFirstTimeG Then
                SetPlan_ZoomReasonableScale(myG, Project3D.Perimeters3D, Me.Width, Me.Height, MyXo, MyYo, Project3D)
                SCLP = myG.ScaleX
                MyXc = (myG.Xmax + myG.Xmin) / 2
                MyYc = (myG.Ymax + myG.Ymin) / 2
                SetFirstTimeG = False
                Gmaps.RefZm = Gmaps.ReturnElevationMeters(SCLP, Project3D.GeneralInfo)
                If myG.ScaleX > 0 Then Project3D.GenerateListOf3DviewItemsLimits(iStage, myG)
            End If
            Try
                ' A shared flag, so any instance or other code can request that tabs be added for
                ' new stages on the next redraw.
                If UpdateStagesNow = True Then
                    UpdateStagesNow = False
                    UpdateTBCStages()
                End If
            Catch ex As Exception

            End Try
            Try
                ProjectPlanDraw.Draw_ProjectPlan(G, iStage, Project3D.WallPerimeters, Project3D.DesignSections, Project3D.Footings, Project3D.Buildings, Project3D.GeneralInfo, myG, MyHeight, MyWidth, MyXo, MyYo, MyXc, MyYc, SCLP, ShowLetters, ShowLetters, Project3D.D3_CurrentLevel, False, DrawMyResults, D3_ShowBlackWhite, Show_Assumptions, Project3D_Deep.Show_3D_StructuralSections, SoilStatPlanView, Project3D, Me.Width, Me.Height, True, optregenextends)
                Dim penstyle1 As Pen
                penstyle1 = New Pen(Color.Red, 3)
                DesignSection.DrawSectionsOnPlan(G, myG, penstyle1, MyXo, MyYo, Project3D.DesignSections)
                penstyle1.Dispose()
                DrawSelectedPaths_plan(G, Color.Cyan, Project3D)
            Catch ex As Exception

            End Try
            
        End If

        ' Temporary items are drawn last so they appear over the plan in both modes.
        DrawTemporaryItems(G, Project3D.DesignSections(nSectionCur), iStage, myG, MyXo, MyYo, 1, 1, Project3D)
        ' Render copies the buffer to the window before both graphics objects are released.
        bg.Render()
        bg.Dispose()
        windowG.Dispose()
    End Sub

    Private Sub TLB_Zoom_Click_1(sender As Object, e As EventArgs)
        TrackCommand = 1
        SCLP = SCLP * 1.25
        If Not IsGMAP Then DrawRoutines123(True)
    End Sub

    Private Sub BTN_ZoomOut_Click_1(sender As Object, e As EventArgs)
        TrackCommand = 2
        SCLP = SCLP / 1.25
        If Not IsGMAP Then DrawRoutines123(True)
    End Sub

    Private Sub TLB_Move_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Each wheel notch scales SCLP by 1.1 (10 becomes 11 in, about 9.09 out). Plan_Scales then
    ''' recomputes myG around the fixed centre before redrawing, and a delta of zero does nothing.
    ''' </summary>
    Public Sub Me_MouseRoller(sender As Object, e As MouseEventArgs) Handles MyBase.MouseWheel
        If IsGMAP Then Exit Sub
        Try
            Select Case e.Delta
                Case Is > 0
                    TrackCommand = 1
                    SCLP = SCLP * 1.1
                    Plan_Scales(myG, MyXc, MyYc, SCLP, MyWidth, MyHeight)
                    If Not IsGMAP Then DrawRoutines123(True)
                Case Is < 0
                    TrackCommand = 2
                    SCLP = SCLP / 1.1
                    Plan_Scales(myG, MyXc, MyYc, SCLP, MyWidth, MyHeight)
                    If Not IsGMAP Then DrawRoutines123(True)
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared across all instances and read by DrawRoutines123 in project-plan mode.
    ''' </summary>
    Public Shared UpdateStagesNow As Boolean

        Private components As System.ComponentModel.IContainer
        Dim CNTM_SELECTED_ITEM As Integer 'activate alternative context menu (0= no ALT MENU, 1 = PLATE PROPERTIES WINDOW ONLY. 2= 4 SIDE PRESSURE WINDOW ONLY)
        Dim Sel_Act As Integer  'SELECT = 0, DESELECT = 1 (BASED ON ACTIVATE DEACTIVATE FUNCTIONS
        Dim MapBMP As Bitmap
        Public PosTemp As PointF
        ''' <summary>
        ''' Further item-type codes, in the same series as the SEL_ITEM constants declared earlier.
        ''' </summary>
        Public Const SEL_ITEM_SUBWAYLINE As Integer = 23
        Public Const SEL_ITEM_STEELCONNECTION As Integer = 26
        Public Const SEL_ITEM_SUPPORTELEMENT_GROUP As Integer = 30
        Public Const SEL_ITEM_UTILITYNETWORK = 32
        Dim mouseisrolling As Boolean
End Class
End Namespace
