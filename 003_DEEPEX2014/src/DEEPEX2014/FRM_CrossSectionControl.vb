' Shows one cross-section plan in its own window and lets the user pan, zoom, rescale and edit
' what is drawn on it. MyLocalG holds the visible world window and its pixel scales: the mouse
' handlers and scale controls change it, Rescale turns the window into scales, and DrawRoutines123
' redraws every layer through an off-screen buffer. The constructors keep IsUpdating True while
' they load the section's options into the controls, because those control events fire during
' loading and would otherwise write back to the section and draw. Tunnel view items can be edited
' by double-click or from the right-click menu, and each edit is passed on to the subway alignment
' before the form refreshes.
Namespace DEEPEX2014
Public Class FRM_CrossSectionControl
    Dim MouseCur As System.Drawing.Point
    ''' <summary>
    ''' Left margin in pixels, where world Xmin is drawn; Zo is likewise the top margin, where world
    ''' Ymax is drawn.
    ''' </summary>
    Dim Xo As Integer = 60
    Dim Zo As Integer = 60
    ''' <summary>
    ''' Extra pixels taken off the form height, together with Panel1's height, when the plot area is
    ''' fitted.
    ''' </summary>
    Dim ZB_Tlb As Integer = 20
    Public SectionIndex As Integer
    Private myBuffer As BufferedGraphics
    Private currentContext As BufferedGraphicsContext
    ''' <summary>
    ''' Visible world window (Xmin, Xmax, Ymin, Ymax) and pixels per world unit (ScaleX, ScaleY);
    ''' the mouse handlers, scale controls and DrawRoutines123 all read and change it.
    ''' </summary>
    Dim MyLocalG As MODgraphs.GraphSetting
    ''' <summary>
    ''' World coordinates under the cursor, updated on each mouse move and used as the pan anchor
    ''' and the zoom centre.
    ''' </summary>
    Dim xCur As Double
    Dim zCur As Double
    Dim UserIsZooming As Boolean = False
    Dim UserDoubleClick As Boolean = False
    ''' <summary>
    ''' World point grabbed when the middle button went down; panning keeps this point under the
    ''' cursor.
    ''' </summary>
    Dim InitialX As Double
    Dim InitialZ As Double
    Dim ClickIs As Integer
    Dim ButtonIsLeft As Boolean
    Dim ButtonIsRight As Boolean
    Dim UserIsPressingDeleteB As Boolean
    Dim fencediagrams As Double = 0
    ''' <summary>
    ''' Ticks every 25 ms while the left button is held, adding the interval to TimeMousePressed.
    ''' </summary>
    Dim WithEvents MyTimer As New Timer
    Dim TimeMousePressed As Double = 0
    Dim TimeMousePressedDragLimit As Double = 300
    ''' <summary>
    ''' While True, DrawRoutines123 and the value-changed handlers return at once; it starts True so
    ''' nothing is drawn before the constructor finishes.
    ''' </summary>
    Dim IsUpdating As Boolean = True
    Dim ScaleFactorX As Double = 1
    ''' <summary>
    ''' Index of the x-scale mode last applied; the combo handler ignores a selection equal to it.
    ''' </summary>
    Dim ScaleMode As Integer = 0
    Dim csec As MOD_CrossSectionPlan.CrossSectionPlan
    Dim dropdownfence As Boolean = False
    ''' <summary>
    ''' When set, the next mouse move, paint or invalidate clears ClickIs to -1 and lowers this
    ''' flag.
    ''' </summary>
    Dim ResetClicks As Boolean
    Dim ClickXY As Integer
    ''' <summary>
    ''' Tunnel item picked by the last right-click; the context menu actions edit this item.
    ''' </summary>
    Dim RightSelectItem As New MOD_SubwayAlignment.PairItemSelection
    '*********************TUNNEL VARIABLES****************************'

    Dim MyTunView As New System.Collections.Generic.List(Of MOD_SubwayAlignment.SubwayVerticalViewItemCollection)
    ''' <summary>
    ''' Alignment whose elevation profile and stations change when tunnel items are edited; stays
    ''' Nothing when none is given.
    ''' </summary>
    Dim subl As MOD_SubwayAlignment.SubwayAlignment

    Dim UTL_SECS As System.Collections.Generic.List(Of MOD_UtilityLines.UtilityIntersectionTemp)
    Dim TINST As New System.Collections.Generic.List(Of MOD_Tunnels.TunnelInstance)
    Dim ExtLS As New List(Of MOD_3D_Wizard.ExtrudedStructureViewItem)
    Dim UTL As New System.Collections.Generic.List(Of MOD_UtilityLines.ItemLineSegment)

    ''' <summary>
    ''' Section-only view. The scales must exist before SetOpts, whose combo assignment can run the
    ''' scale handler, and IsUpdating stays True until the fence bars are loaded.
    ''' </summary>
    Friend Sub New(ByRef MySec As MOD_CrossSectionPlan.CrossSectionPlan, ByRef MyIndx As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        MyTimer.Interval = 25
        SectionIndex = MyIndx
        csec = MySec

        SetScale(csec)
        Rescale(MyLocalG)
        IsUpdating = True
        SetOpts(csec)
        load_fence_values()
        IsUpdating = False


        Refresh()
    End Sub
    ''' <summary>
    ''' Adds tunnel, alignment, tunnel-instance, extruded-structure and utility-line layers.
    ''' SetScale runs before the tunnel view is added, so the first vertical extent comes from the
    ''' section bottom alone.
    ''' </summary>
    Friend Sub New(ByRef MySec As MOD_CrossSectionPlan.CrossSectionPlan, ByRef MyIndx As Integer, ByRef tunc As MOD_SubwayAlignment.SubwayVerticalViewItemCollection, ByRef MySub As MOD_SubwayAlignment.SubwayAlignment, ByRef TL As Generic.List(Of MOD_Tunnels.TunnelInstance), ByRef EL As List(Of MOD_3D_Wizard.ExtrudedStructureViewItem), ByRef UTLL As System.Collections.Generic.List(Of MOD_UtilityLines.ItemLineSegment))

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        MyTimer.Interval = 25
        SectionIndex = MyIndx
        csec = MySec
        SetScale(csec)
        Rescale(MyLocalG)
        IsUpdating = True
        SetOpts(csec)
        load_fence_values()


        If tunc IsNot Nothing Then
            MyTunView.Add(tunc.Clone)
        End If
        If MySub IsNot Nothing Then
            subl = MySub
        End If
        ' The caller's lists are kept as they are rather than copied, so later changes the caller
        ' makes to them show on the next redraw.
        TINST = TL

        ExtLS = EL
        UTL = UTLL
        IsUpdating = False
        Refresh()
    End Sub

    ''' <summary>
    ''' Fits the initial window to the section. The bottom is lowered to 10 units below the deepest
    ''' tunnel bottom when that is lower: a section bottom of -30 and a tunnel bottom of -35 give
    ''' -45.
    ''' </summary>
    Private Sub SetScale(ByRef c As MOD_CrossSectionPlan.CrossSectionPlan)
        Dim ContW As Integer = Me.Width
        Dim ContH As Integer = Me.Height - Panel1.Height - ZB_Tlb

        Dim MinZ As Double = c.Bottom

        If MyTunView Is Nothing = False Then
            For Each TC As MOD_SubwayAlignment.SubwayVerticalViewItemCollection In MyTunView
                For Each TI As MOD_SubwayAlignment.SubwayVerticalViewItem In TC.Items
                    Dim zi As Double = Mod_Math.List_FindMIN(TI.BOTZ) - 10
                    MinZ = Math.Min(zi, MinZ)
                Next
            Next
        End If
        c.SetInitialGraphSetting(MyLocalG, ContW, ContH, Xo, Zo, MOD_3D_Project.Project3D.GeneralInfo, MinZ)
    End Sub
    ''' <summary>
    ''' Copies the section's display options into the controls. Assigning CBX_Scale.SelectedIndex
    ''' raises its handler, which applies that scale mode unless it equals ScaleMode.
    ''' </summary>
    Private Sub SetOpts(ByRef c As MOD_CrossSectionPlan.CrossSectionPlan)
        CHK_Axis_EL.Checked = c.YaxisStartVisible
        CHK_TurnPoints.Checked = c.ShowTurnPoints
        CHK_xAxis.Checked = c.XaxisVisible
        CHK_SPT.Checked = c.ShowSPT
        CHK_CPT.Checked = c.ShowCPT
        TXT_Scale.Text = c.ScalaXfactor
        CBX_Scale.SelectedIndex = c.ScaleXmode
    End Sub


    Private Sub MyTimerTick() Handles MyTimer.Tick
        TimeMousePressed += MyTimer.Interval
    End Sub
    ''' <summary>
    ''' Stops the press timer; the accumulated TimeMousePressed is kept.
    ''' </summary>
    Public Sub Me_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        MyTimer.Stop()
    End Sub
    ''' <summary>
    ''' Sorts the press: the middle button starts a pan, the right button over a tunnel item opens
    ''' the item menu, and a left double-click sets UserDoubleClick. Every path ends with a redraw.
    ''' </summary>
    Public Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim SelItemChanged As Boolean
        WhatCalledMe = "1: FormMain_New.vb . Me.MouseDown"
        Dim DoubleClickUser As Boolean = False
        UserDoubleClick = False
        Dim PanStarted As Boolean
        Dim ClicksN As Integer
        Try
            ' Keeps keyboard focus on the command box whatever is clicked.
            MTXT_Command.Focus()
            If e.Button = System.Windows.Forms.MouseButtons.Middle = True Then
                ' The pan anchor is the world point from the last mouse move, because MouseDown
                ' does not convert e.X and e.Y itself.
                InitialX = xCur
                InitialZ = zCur
                PanStarted = True
                GoTo SkipClicks
            End If
            ClicksN = e.Clicks
            ButtonIsLeft = False
            ButtonIsRight = False
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ButtonIsLeft = True
                ButtonIsRight = False
            ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then
                ButtonIsLeft = False
                ButtonIsRight = True
            End If
        Catch ex As Exception

        End Try
        If ButtonIsRight Then
            Dim TGO As New List(Of MOD_SubwayAlignment.PairItemSelection)

            ' Only the first hit is kept, and the menu opens at the position recorded by the last
            ' mouse move.
            Dim iMO As Boolean = DetectMouseIsOver(e.X, e.Y, TGO, SelItemChanged)
            If iMO Then
                RightSelectItem = TGO(0).Clone
                Dim yp As Integer = (MyLocalG.Ymax - zCur) * MyLocalG.ScaleY
                CNTM_RightLine.Show(Me, MouseCur)

            End If
        End If
        Try
            If e.Clicks = 2 And e.Button = System.Windows.Forms.MouseButtons.Left Then
                UserDoubleClick = True
                DoubleClickUser = True
            Else
                UserDoubleClick = False
            End If
        Catch ex As Exception

        End Try
        Try
            ' A pending delete-button press turns this press into a single left click.
            If UserIsPressingDeleteB Then
                UserDoubleClick = False
                ClicksN = 1
                ButtonIsLeft = 1
            End If
        Catch ex As Exception

        End Try
        ClickXY = ClickIs
SkipClicks:
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' The timer starts only while the held-time counter is still zero.
            If TimeMousePressed <= 0 Then
                MyTimer.Start()
            End If
        End If
        UserIsPressingDeleteB = False
        DrawRoutines123()
    End Sub
    ''' <summary>
    ''' Zooms by 10% per wheel event: a negative Delta widens the window by 1.1 and a positive one
    ''' narrows it by 1/1.1.
    ''' </summary>
    Public Sub Me_MouseRoller(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Try
            Dim numberClicks As Integer
            Dim Xltemp As Double
            Dim Xrtemp As Double
            Dim DX As Double
            Dim Delta As Double
            Dim ZoomIO As Double
            numberClicks = e.Delta
            If numberClicks < 0 Then
                ZoomIO = 1.1
            ElseIf numberClicks > 0 Then
                ZoomIO = 1 / 1.1
            End If
            ' The centre first moves toward the cursor by (cursor - centre)(1 - factor), which
            ' keeps the cursor's world point fixed. Example: x from 0 to 100, cursor 80, zoom in:
            ' a shift of 2.73 gives 2.73 to 102.73, scaling by 0.909 gives 7.27 to 98.18, and 80
            ' stays at 80% of the width.
            If DeepCommandManager.IsActive("ZoomMoveButton") Then
                Xltemp = MyLocalG.Xmin
                Xrtemp = MyLocalG.Xmax
                DX = (Xltemp + Xrtemp) / 2
                Delta = xCur
                Delta = (Delta - DX) * (1 - ZoomIO)
                MyLocalG.Xmin += Delta
                MyLocalG.Xmax += Delta
                Xltemp = MyLocalG.Ymax
                Xrtemp = MyLocalG.Ymin
                DX = (Xltemp + Xrtemp) / 2
                Delta = zCur
                Delta = (Delta - DX) * (1 - ZoomIO)
                MyLocalG.Ymax += Delta
                MyLocalG.Ymin += Delta
            Else
                ' Without the zoom-move command, the cursor point stays fixed only while the
                ' middle button is down; otherwise the zoom is about the window centre.
                If e.Button = System.Windows.Forms.MouseButtons.Middle Then
                    Xltemp = MyLocalG.Xmin
                    Xrtemp = MyLocalG.Xmax
                    DX = (Xltemp + Xrtemp) / 2
                    Delta = xCur
                    Delta = (Delta - DX) * (1 - ZoomIO)
                    MyLocalG.Xmin += Delta
                    MyLocalG.Xmax += Delta
                    Xltemp = MyLocalG.Ymax
                    Xrtemp = MyLocalG.Ymin
                    DX = (Xltemp + Xrtemp) / 2
                    Delta = zCur
                    Delta = (Delta - DX) * (1 - ZoomIO)
                    MyLocalG.Ymax += Delta
                    MyLocalG.Ymin += Delta
                End If
            End If
            UserIsZooming = True
            ' Zoom_InOut changes only the window, so Rescale must follow to turn it into pixel
            ' scales.
            Zoom_InOut(MyLocalG, ZoomIO)
            Rescale(MyLocalG)
        Catch ex As Exception

        End Try
        WhatCalledMe = "1: FormMain_New.vb . Me.MouseWheel"
        DrawRoutines123()
    End Sub
    ''' <summary>
    ''' Tracks the cursor in world units, pans while the middle button is held, and redraws when the
    ''' cursor is over a tunnel item.
    ''' </summary>
    Public Sub Me_MouseRollerDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim resetbutton As Boolean = ResetClicks
        If resetbutton = True Then
            ClickIs = -1
            ResetClicks = False
        End If

        xCur = e.X
        zCur = e.Y
        MouseCur.X = e.X
        MouseCur.Y = e.Y

        ' Pixel to world: x = (px - Xo)/ScaleX + Xmin and z = (Zo - py)/ScaleY + Ymax, since
        ' screen y grows downward. Example: Xo 60, ScaleX 2, Xmin 100 and px 160 give 150; Zo 60,
        ' ScaleY 2, Ymax 50 and py 100 give 30.
        xCur = (xCur - Xo) / MyLocalG.ScaleX + MyLocalG.Xmin
        zCur = (Zo - zCur) / MyLocalG.ScaleY + MyLocalG.Ymax

        If e.Button = System.Windows.Forms.MouseButtons.Middle = True Then
            UserIsZooming = True
            Dim Xltemp As Double = MyLocalG.Xmin
            Dim Xrtemp As Double = MyLocalG.Xmax
            ' Shifts the window by the anchor minus the current world point, so the anchor is
            ' under the cursor again; the scales stay the same, so no Rescale is needed.
            Dim DX As Double = InitialX - xCur
            MyLocalG.Xmin += DX
            MyLocalG.Xmax += DX
            Xltemp = MyLocalG.Ymax
            Xrtemp = MyLocalG.Ymin
            Dim DZ As Double = InitialZ - zCur
            MyLocalG.Ymax += DZ
            MyLocalG.Ymin += DZ


            WhatCalledMe = "1: FormMain_New.vb . Me.MouseRollerDrag"

            DrawRoutines123()

        ElseIf DetectMouseIsOver(MouseCur.X, MouseCur.Y, New List(Of MOD_SubwayAlignment.PairItemSelection), False) Then
            DrawRoutines123()
        End If
        ' Rounding comes after the pan, so panning uses full precision while the status bar shows
        ' at most four decimals.
        xCur = Math.Round(xCur, 4)
        zCur = Math.Round(zCur, 4)

        STB.Panels(1).Text = "X: " & xCur
        STB.Panels(2).Text = "Z: " & zCur

    End Sub
    ''' <summary>
    ''' Draws one frame off-screen and then copies it to the window. The layers go in a fixed order
    ''' (section, tunnel views, utility lines, tunnel instances, alignment ground, extruded
    ''' structures), so later layers cover earlier ones.
    ''' </summary>
    Private Sub DrawRoutines123()
        If IsUpdating Then Exit Sub
        Dim g As Graphics
        Dim windowG As Graphics = Nothing
        Try
            ' A new buffer is allocated for each frame and disposed after rendering, so nothing
            ' carries over between frames.
            currentContext = BufferedGraphicsManager.Current
            windowG = Me.CreateGraphics
            myBuffer = currentContext.Allocate(windowG, Me.DisplayRectangle)
        Catch ex As Exception
            ' The previous buffer was disposed, so a frame that cannot get a buffer is skipped.
            If windowG IsNot Nothing Then windowG.Dispose()
            Exit Sub
        End Try
        g = myBuffer.Graphics
        g.Clear(System.Drawing.Color.White)
        Try
            ' While stages are being deleted, only the blank white frame is rendered.
            If UserIsDeletingStagesNow = True Then Exit Try
            ' A zero ScaleX means the scales were never set, so they are computed before drawing.
            If MyLocalG.ScaleX = 0 Then Rescale(MyLocalG)

            csec.DrawSection(g, MyLocalG, Project3D.Borings, Project3D.CPTlogs, Project3D.SPT_Records, Xo, Zo, MyFontMedium, MyFontSmall, Project3D)
            If MyTunView Is Nothing = False Then
                If MyTunView.Count > 0 Then
                    For Each tv As MOD_SubwayAlignment.SubwayVerticalViewItemCollection In MyTunView
                        If tv IsNot Nothing Then
                            tv.Draw(g, MyLocalG, Xo, Zo, Pens.Black, Brushes.White)
                        End If
                    Next
                End If
            End If
            If UTL IsNot Nothing Then
                If UTL.Count > 0 Then
                    Dim P = 0.0
                    MOD_DrawUtilityLines.DrawUtilityLinesPlan.DrawUtilityNetworkLineSectionView(g, UTL, P, csec.Path.PT(0), MyLocalG, Xo, Zo, Brushes.White, Project3D.StageNumber)
                End If

            End If
            If TINST Is Nothing = False Then
                For Each T As MOD_Tunnels.TunnelInstance In TINST
                    ' Instances whose section tag matches no tunnel section are skipped.
                    Dim TS As MOD_Tunnels.TunnelSection = MOD_Tunnels.TunnelSection.ReturnBasedOnTag(T.SectionTag, Project3D.TunnelSections)
                    If TS IsNot Nothing Then
                        T.Draw(0, g, MyLocalG, Xo, Zo, TS, Project3D.Soils, Project3D)
                    End If

                Next
            End If

            If subl Is Nothing = False Then
                subl.DrawGround(g, MyLocalG, Xo, Zo, Pens.Brown)
            End If
            If ExtLS IsNot Nothing Then
                Dim MaxQ As Double = 0.0
                MaxQ = MOD_ExtrudedStructure.ExtrudedStructure.qMax
                ' Loads are scaled so that the largest load, qMax, maps to 25; when qMax is zero
                ' the fixed 10 is used, which avoids dividing by zero.
                Dim LoadScale As Double = 10
                If MaxQ <> 0 Then
                    LoadScale = 25 / MaxQ
                End If
                For Each E As MOD_3D_Wizard.ExtrudedStructureViewItem In ExtLS
                    ' Each structure is drawn in its own Try, so a bad index skips only that
                    ' structure.
                    Try
                        Dim MyExtL As MOD_ExtrudedStructure.ExtrudedStructure = Project3D.ExtrudedStructures(E.Index)
                        Dim MyLocalG1 As MODgraphs.GraphSetting = MyLocalG
                        MyLocalG1.Xmin = E.POS.X
                        ' Pixel x of the structure's station: Xo 60, Xpos 50, Xmin 0 and ScaleX 4
                        ' give 260.
                        Dim MyXo As Integer = Xo + (E.Xpos - MyLocalG.Xmin) * MyLocalG.ScaleX
                        MyExtL.DrawOnSection(0, g, MyLocalG1, MyXo, Zo, Project3D.GeneralInfo, LoadScale, E.POS.X, E.POS.Y, E.THETArad, True)
                    Catch ex As Exception

                    End Try
                Next
            End If

        Catch ex As Exception
        End Try
        ' Reached even when a layer throws, so what was drawn is still shown and both graphics
        ' objects are released.
        myBuffer.Render()
        myBuffer.Dispose()
        windowG.Dispose()
    End Sub

    ''' <summary>
    ''' Repaints go through the same buffered drawing, after ClickIs is cleared if a reset was
    ''' requested.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, pe As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If ResetClicks Then
            ClickIs = -1
            ResetClicks = False
        End If
        DrawRoutines123()
    End Sub


    Private Sub Form_validated(sender As Object, e As EventArgs) Handles Me.Validated

    End Sub

    ''' <summary>
    ''' Clears a pending click reset here too, so the reset takes effect whichever of move, paint or
    ''' invalidate comes first.
    ''' </summary>
    Private Sub Form_Invalidate(sender As Object, e As EventArgs) Handles Me.Invalidated
        If ResetClicks = True Then
            ClickIs = -1
            ResetClicks = False
        End If

    End Sub

    ''' <summary>
    ''' Keeps the command box just below the status strip's top and across the form's width, then
    ''' refits the scales to the new size. If that throws, the form disposes itself.
    ''' </summary>
    Private Sub Form_Rezise(sender As Object, e As System.EventArgs) Handles Me.Resize
        MTXT_Command.Top = StatusStrip1.Top + 3
        MTXT_Command.Width = Me.Width - 25
        Try

            Rescale(MyLocalG)
            DrawRoutines123()
        Catch ex As Exception

            Dispose()
        End Try

    End Sub
    Private Sub TOG_FILTERS_PressedChanged(sender As Object, e As EventArgs) Handles TOG_FILTERS.PressedChanged
        PAN_OPTS.Visible = TOG_FILTERS.Pressed
    End Sub

    ''' <summary>
    ''' Pixels per world unit that make the current window fill the plot area. Example: width 860,
    ''' Xo 60 and x from 0 to 200 give ScaleX 4. An empty range gives an infinite scale rather than
    ''' an error.
    ''' </summary>
    Private Sub Rescale(ByRef g As MODgraphs.GraphSetting)
        Dim ContW As Integer = Me.Width
        Dim ContH As Integer = Me.Height - Panel1.Height - ZB_Tlb
        g.ScaleX = (ContW - Xo) / (g.Xmax - g.Xmin)
        g.ScaleY = (ContH - Zo) / (g.Ymax - g.Ymin)
    End Sub
    ''' <summary>
    ''' Mode 0 refits the section's own extent, mode 1 makes the horizontal and vertical scales
    ''' equal, and mode 2 makes ScaleX the vertical scale times the factor in TXT_Scale. Modes 1 and
    ''' 2 keep Xmin and move Xmax so the plot fills the width.
    ''' </summary>
    Private Sub BX_Scale_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Scale.SelectedIndexChanged
        If ScaleMode = CBX_Scale.SelectedIndex Then Exit Sub
        csec.ScaleXmode = CBX_Scale.SelectedIndex
        Select Case CBX_Scale.SelectedIndex
            Case 0
                SetScale(csec)
                Rescale(MyLocalG)
                PAN_SCALE_m.Visible = False
            Case 1

                Dim ContW As Integer = Me.Width

                MyLocalG.ScaleX = MyLocalG.ScaleY
                ' Example: ScaleY 4, form width 860, Xo 60 and Xmin 0 give Xmax 200.
                MyLocalG.Xmax = MyLocalG.Xmin + (ContW - Xo) / MyLocalG.ScaleX
                PAN_SCALE_m.Visible = False
            Case 2
                Dim ContW As Integer = Me.Width
                Dim scx As Double = TXT_Scale.Text
                MyLocalG.ScaleX = MyLocalG.ScaleY * scx
                MyLocalG.Xmax = MyLocalG.Xmin + (ContW - Xo) / MyLocalG.ScaleX
                PAN_SCALE_m.Visible = True
        End Select
        ScaleMode = CBX_Scale.SelectedIndex
        DrawRoutines123()
    End Sub
    ''' <summary>
    ''' Each option check box writes one flag to the section and then redraws at once.
    ''' </summary>
    Private Sub CHK_TurnPoints_Click(sender As Object, e As EventArgs) Handles CHK_TurnPoints.Click
        csec.ShowTurnPoints = CHK_TurnPoints.Checked
        DrawRoutines123()
    End Sub

    Private Sub CHK_SPT_Click(sender As Object, e As EventArgs) Handles CHK_SPT.Click
        csec.ShowSPT = CHK_SPT.Checked
        DrawRoutines123()
    End Sub

    Private Sub CHK_CPT_Click(sender As Object, e As EventArgs) Handles CHK_CPT.Click
        csec.ShowCPT = CHK_CPT.Checked
        DrawRoutines123()
    End Sub

    Private Sub CHK_Axis_EL_Click(sender As Object, e As EventArgs) Handles CHK_Axis_EL.Click
        csec.YaxisStartVisible = CHK_Axis_EL.Checked
        DrawRoutines123()
    End Sub

    Private Sub CHK_XAxis_Click(sender As Object, e As EventArgs) Handles CHK_xAxis.Click
        csec.XaxisVisible = CHK_xAxis.Checked
        DrawRoutines123()
    End Sub

    Private Sub CHK_SHOW_LAYERS_Click(sender As Object, e As EventArgs) Handles CHK_ShowLayers.Click
        csec.ShowLayers = CHK_ShowLayers.Checked
        DrawRoutines123()
    End Sub


    Private Sub CHK_SHOW_GEOUNITS_Click(sender As Object, e As EventArgs) Handles CHK_Show_GeologicalUnits.Click
        csec.ShowGeologicalUnits = CHK_Show_GeologicalUnits.Checked
        DrawRoutines123()
    End Sub

    Private Sub CHK_SHOW_FENCEDIAGRAM_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FENCE_DIAGRAM.CheckedChanged

    End Sub

    Private Sub CHK_SHOW_FENCEDIAGRAM_Click(sender As Object, e As EventArgs) Handles CHK_FENCE_DIAGRAM.Click

        csec.show_fencediagram = CHK_FENCE_DIAGRAM.Checked
        DrawRoutines123()

    End Sub


    ''' <summary>
    ''' Loads the fence settings into the bars and boxes. Bar 1 holds the mean of the top and bottom
    ''' lengths and bar 2 half their difference, so a top of 30 and a bottom of 10 give 20 and 10.
    ''' </summary>
    Sub load_fence_values()

        ' This runs while IsUpdating is True, so HScrollBar21_Click returns without writing back.
        HScrollBar1.Value = (csec.FenceDiagramtoplength + csec.FenceDiagrambottomlength) / 2
        txtbox_lengthtop.Text = HScrollBar1.Value
        ' HScrollBar2_Click exits while IsUpdating is True, so setting this value here does not
        ' rewrite the lengths or raise the regeneration flag.
        HScrollBar2.Value = (csec.FenceDiagramtoplength - csec.FenceDiagrambottomlength) / 2
        txtbox_lengthbottom.Text = HScrollBar2.Value

        HScrollBar3.Value = csec.Transparency
        Txtbox_Transparency.Text = HScrollBar3.Value
        HScrollBar4.Value = csec.FenceDiagramRatio
        TextBox1.Text = HScrollBar4.Value
        txtbox_lengthbottom.Text = HScrollBar2.Value
        CHK_FENCE_DIAGRAM.Checked = csec.show_fencediagram

    End Sub

    ''' <summary>
    ''' Backspace and digits go through unchanged. Any other key is swallowed and pushes the current
    ''' text into the bar. Typed digits reach the bar only then, for example on Enter. Empty text
    ''' or a value outside the bar's range is ignored.
    ''' </summary>
    Private Sub txtbox_lengthtop_TextChanged(sender As Object, e As KeyPressEventArgs) Handles txtbox_lengthtop.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
                SetBarFromText(HScrollBar1, txtbox_lengthtop.Text)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Puts a box's number into its bar. Empty text or a value outside the bar's range leaves the
    ''' bar as it is.
    ''' </summary>
    Private Shared Sub SetBarFromText(bar As ScrollBar, text As String)
        Try
            bar.Value = CInt(text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds both lengths from the two bars, the inverse of load_fence_values: bars at 20 and 10
    ''' give a top of 30 and a bottom of 10. The section is flagged to regenerate its fence diagram
    ''' before the redraw.
    ''' </summary>
    Private Sub HScrollBar21_Click(sender As Object, e As EventArgs) Handles HScrollBar1.ValueChanged
        If IsUpdating = True Then Exit Sub

        txtbox_lengthtop.Text = HScrollBar1.Value

        csec.FenceDiagramtoplength = (HScrollBar1.Value + HScrollBar2.Value)
        csec.FenceDiagrambottomlength = (HScrollBar1.Value - HScrollBar2.Value)
        csec.generate_fenced_diagramm = True
        DrawRoutines123()


    End Sub

    ''' <summary>
    ''' Ratio bar: stores the ratio on the section and flags the fence diagram for regeneration.
    ''' </summary>
    Private Sub Fence_Option_Ratio(sender As Object, e As EventArgs) Handles HScrollBar4.ValueChanged
        If IsUpdating = True Then Exit Sub
        TextBox1.Text = HScrollBar4.Value
        csec.FenceDiagramRatio = HScrollBar4.Value
        csec.generate_fenced_diagramm = True
        csec.generate_fenced_diagramm = True
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' Unlike the other boxes, this one flags the fence diagram for regeneration on every key
    ''' press, digits included.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
                SetBarFromText(HScrollBar4, TextBox1.Text)
            End If
        End If
        csec.generate_fenced_diagramm = True

    End Sub

    ''' <summary>
    ''' Same rebuild as for bar 1, so either bar changes both lengths: raising bar 2 by 1 adds 1 to
    ''' the top and takes 1 from the bottom.
    ''' </summary>
    Private Sub HScrollBar2_Click(sender As Object, e As EventArgs) Handles HScrollBar2.ValueChanged
        If IsUpdating = True Then Exit Sub
        txtbox_lengthbottom.Text = HScrollBar2.Value
        csec.FenceDiagramtoplength = (HScrollBar1.Value + HScrollBar2.Value)
        csec.FenceDiagrambottomlength = (HScrollBar1.Value - HScrollBar2.Value)
        csec.generate_fenced_diagramm = True

        DrawRoutines123()
    End Sub

    Private Sub txtbox_lengthbottom_TextChanged(sender As Object, e As KeyPressEventArgs) Handles txtbox_lengthbottom.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
                SetBarFromText(HScrollBar2, txtbox_lengthbottom.Text)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only hides the fence settings group; each bar already wrote its value to the section as it
    ''' changed.
    ''' </summary>
    Private Sub Btn_Save_Click(sender As Object, e As EventArgs) Handles Btn_Save.Click
        GroupBox3.Visible = False
    End Sub

    ''' <summary>
    ''' Transparency belongs to the fence diagram too, so a change here also flags regeneration.
    ''' </summary>
    Private Sub HScrollBar3_Click(sender As Object, e As EventArgs) Handles HScrollBar3.ValueChanged
        If IsUpdating = True Then Exit Sub

        Txtbox_Transparency.Text = HScrollBar3.Value
        csec.Transparency = HScrollBar3.Value
        csec.generate_fenced_diagramm = True

        DrawRoutines123()
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As KeyPressEventArgs) Handles Txtbox_Transparency.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
                SetBarFromText(HScrollBar3, Txtbox_Transparency.Text)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Toggles the fence settings group and shows the button as pressed by giving it GroupBox2's
    ''' background colour.
    ''' </summary>
    Private Sub DropDownButton1_Click(sender As Object, e As EventArgs) Handles DropDownButton1.MouseClick
        If GroupBox3.Visible = False Then
            DropDownButton1.BackColor = GroupBox2.BackColor
            GroupBox3.Visible = True
        Else
            DropDownButton1.BackColor = Color.Transparent
            GroupBox3.Visible = False
        End If
    End Sub

    Private Sub HScrollBar1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub HScrollBar2_ValueChanged(sender As Object, e As Elegant.Ui.ScrollBarValueChangedEventArgs) Handles HScrollBar2.ValueChanged
        If IsUpdating Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Applies the factor whatever mode is selected, and stores it on the section. Example: ScaleY
    ''' 4 and factor 2 give ScaleX 8. Non-numeric text and a zero factor are ignored.
    ''' </summary>
    Private Sub TXT_scale_Validated(sender As Object, e As EventArgs) Handles TXT_Scale.Validated
        Dim ContW As Integer = Me.Width
        If Not IsNumeric(TXT_Scale.Text) Then Exit Sub
        Dim scx As Double = TXT_Scale.Text
        If scx = 0 Then Exit Sub
        csec.ScalaXfactor = scx
        MyLocalG.ScaleX = MyLocalG.ScaleY * scx
        MyLocalG.Xmax = MyLocalG.Xmin + (ContW - Xo) / MyLocalG.ScaleX
        DrawRoutines123()
    End Sub
    ''' <summary>
    ''' Scales both ranges about their centres by Z, leaving the centres where they are. Example: x
    ''' from 0 to 100 with Z 1.1 gives -5 to 105; a Z below 1 zooms in.
    ''' </summary>
    Private Sub Zoom_InOut(ByRef MyG As MODgraphs.GraphSetting, ByRef Z As Double)
        Dim XNEW As Double
        Dim xPREV As Double
        Dim xmin As Double
        Dim xmax As Double
        Dim CoF As Double = Z
        xPREV = 0.5 * (MyG.Xmin + MyG.Xmax)
        XNEW = xPREV - (xPREV - MyG.Xmin) * CoF
        xmax = xPREV + (MyG.Xmax - xPREV) * CoF
        MyG.Xmin = XNEW
        MyG.Xmax = xmax
        xPREV = 0.5 * (MyG.Ymax + MyG.Ymin)
        XNEW = xPREV - (xPREV - MyG.Ymin) * CoF
        xmax = xPREV + (MyG.Ymax - xPREV) * CoF
        MyG.Ymin = XNEW
        MyG.Ymax = xmax

    End Sub
    ''' <summary>
    ''' Hit-tests pixel (MyX, MyY) against each tunnel view collection and adds one selection per
    ''' hit to vTUNVIEW, with Index1 set to the collection's position in MyTunView. Returns True
    ''' when there is at least one hit; a Nothing list gives False.
    ''' </summary>
    Private Function DetectMouseIsOver(ByRef MyX As Integer, ByRef MyY As Integer, ByRef vTUNVIEW As Generic.List(Of MOD_SubwayAlignment.PairItemSelection), ByRef SelItemChanged As Boolean)
        Dim redraw As Boolean
        If vTUNVIEW Is Nothing = False Then
            If MyTunView.Count > 0 Then


                For X As Integer = 0 To MyTunView.Count - 1
                    Dim T As Generic.List(Of MOD_SubwayAlignment.PairItemSelection) = MOD_SubwayAlignment.SubwayVerticalViewItem.DetectedItemList(MyX, MyY, MyTunView(X).Items, SelItemChanged)
                    If T.Count > 0 Then
                        redraw = True

                        For Each sel As MOD_SubwayAlignment.PairItemSelection In T
                            vTUNVIEW.Add(New MOD_SubwayAlignment.PairItemSelection With {.Index1 = X, .Index2 = sel.Index2, .Index3 = sel.Index3})
                        Next

                    End If
                Next

            End If
        End If
        Return redraw
    End Function
    ''' <summary>
    ''' Edits the first tunnel item under the cursor. For type 0 items a profile point is moved
    ''' through a coordinate dialog and the alignment node at that station follows it or is created;
    ''' type 1 items are stations, edited in the station editor.
    ''' </summary>
    Public Sub Me_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.DoubleClick
        Dim SelItemChanged As Boolean
        '..CHECK IF MOUSE HOVERS ON SOMETHING IN THE DRAWING..'
        Dim vTUNVIEW As New List(Of MOD_SubwayAlignment.PairItemSelection)
        Dim redraw As Boolean = DetectMouseIsOver(e.X, e.Y, vTUNVIEW, SelItemChanged)
        If redraw = False Then Exit Sub

        If vTUNVIEW.Count > 0 Then

            Try
                With MyTunView(vTUNVIEW(0).Index1).Items(vTUNVIEW(0).Index2)
                    Select Case .TYPE
                        Case 0
                            Dim LineIndex As Integer = vTUNVIEW(0).Index3
                            Dim P As MOD_RC_Slab.Node3D = MyTunView(vTUNVIEW(0).Index1).Items(vTUNVIEW(0).Index2).MyLine.PT(LineIndex)
                            Dim oldX As Double = MyTunView(vTUNVIEW(0).Index1).Items(vTUNVIEW(0).Index2).Xpos(LineIndex)
                            Dim xm As Double = oldX
                            ' Index of an alignment node exactly at the point's old station, or a
                            ' negative value when there is none; it is looked up before the dialog
                            ' so it refers to the old position.
                            Dim idn As Integer = subl.GetMatchingExactNodeIndexAtStationpos(xm)


                            Dim zm As Double = P.Z
                            Dim TERP2 As New FRM_Coordinates(xm, zm, True)
                            If TERP2.GetValues Then
                                ' Differences between the values left after the dialog and the
                                ' originals; both are zero when nothing was changed.
                                Dim DeltaZ = zm - P.Z
                                Dim DeltaX = xm - oldX
                                P.Z += DeltaZ

                                ' Top and bottom move with the point, so the item's height at this
                                ' point is kept.
                                MyTunView(vTUNVIEW(0).Index1).Items(vTUNVIEW(0).Index2).TOPZ(LineIndex) += DeltaZ
                                MyTunView(vTUNVIEW(0).Index1).Items(vTUNVIEW(0).Index2).BOTZ(LineIndex) += DeltaZ

                                ' An existing node takes the new elevation and station; otherwise
                                ' a node is inserted at the new station.
                                If idn >= 0 Then
                                    subl.Points(idn).Point.Z = zm
                                    subl.Points(idn).StationX = xm
                                Else
                                    If DeltaX = 0 Then
                                        MyTunView(vTUNVIEW(0).Index1).Items(vTUNVIEW(0).Index2).Xpos(LineIndex) += DeltaX
                                        subl.InsertNodeAtStationX(xm)
                                        Dim idq = subl.GetMatchingExactNodeIndexAtStationpos(xm)
                                        If idq >= 0 Then
                                            subl.Points(idq).Point.Z = zm
                                            subl.Points(idq).StationX = xm
                                        End If

                                    Else
                                        MyTunView(vTUNVIEW(0).Index1).Items(vTUNVIEW(0).Index2).Xpos(LineIndex) += DeltaX
                                        subl.InsertNodeAtStationX(xm)

                                    End If
                                End If


                                Me.Refresh()
                            End If

                        Case 1
                            ' The station index is found by name once and then cached on the item,
                            ' so later double-clicks use the cached index.
                            If .STATION_INDX < 0 Then
                                For X As Integer = 0 To subl.Stations.Count - 1
                                    If .STATION_TAG = subl.Stations(X).Name Then
                                        .STATION_INDX = X
                                        Exit For
                                    End If
                                Next
                            End If
                            ' Position before editing, compared afterwards to tell whether the
                            ' station moved.
                            Dim xmo As Double = subl.Stations(.STATION_INDX).StationLengthPosition
                            Dim STF As New FRM_SubwayStationEditor(subl.Stations(.STATION_INDX))
                            If STF.GetVals Then
                                subl.MatchBasicOptToAllStations(subl.Stations(.STATION_INDX), STF.PassSupportHtoAll, STF.PassWallRockEmbedToAll, STF.PassWallRockEmbedToAll)
                                Dim xms As Double = subl.Stations(.STATION_INDX).StationLengthPosition
                                ' When the station moved, its reference point is taken from the
                                ' alignment at the new position and both ends of the item shift by
                                ' the same distance.
                                If xms <> xmo Then
                                    Dim PointOfR = subl.GetNodeAtStationX(xms)
                                    subl.Stations(.STATION_INDX).PointOfRef = PointOfR
                                    Dim DeltaX = xms - xmo
                                    .Xpos(0) += DeltaX
                                    .Xpos(1) += DeltaX

                                End If
                                subl.Stations(.STATION_INDX).RegeneratePoints()
                                Mod_Math.ListSetValues(.BOTZ, subl.Stations(.STATION_INDX).EL_BASE)

                                Me.Refresh()
                            End If
                    End Select

                End With
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Makes the right-clicked item level at the entered elevation while keeping each point's
    ''' offsets to top and bottom: a point at Z 10 with top 15 and bottom 4 becomes 20, 25 and 14
    ''' for an elevation of 20. The alignment then receives the item's first and last stations, the
    ''' new elevation and a slope of 0.
    ''' </summary>
    Private Sub SetLevelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetLevelToolStripMenuItem.Click
        Try
            Dim reference As MOD_SubwayAlignment.SubwayVerticalViewItem
            reference = MyTunView(RightSelectItem.Index1).Items(RightSelectItem.Index2)
            Dim El As Double = reference.MyLine.PT(0).Z

            Dim FGet As New FRM_GenericInput("Enter Elevation", "Enter new Elevation", El)
            FGet.ShowDialog()
            ' An empty answer cancels. A non-numeric answer fails the conversion, so the Catch
            ' skips the rest, but the form still refreshes.
            If FGet.getValue = "" Then Exit Sub
            El = FGet.getValue
            Dim difT As Double
            Dim difB As Double
            For X As Integer = 0 To reference.MyLine.PT.Count - 1
                difT = reference.TOPZ(X) - reference.MyLine.PT(X).Z
                difB = reference.BOTZ(X) - reference.MyLine.PT(X).Z
                reference.MyLine.PT(X).Z = El
                reference.TOPZ(X) = reference.MyLine.PT(X).Z + difT
                reference.BOTZ(X) = reference.MyLine.PT(X).Z + difB
            Next
            Dim LastNode As Integer = reference.MyLine.PT.Count - 1
            subl.SetOrAdjustElevationProfile(reference.Xpos(0), reference.Xpos(LastNode), reference.MyLine.PT(0).Z, 0)

        Catch ex As Exception

        End Try
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Shifts each point of the right-clicked item, together with its top and bottom, by the
    ''' entered amount, then passes the item's stations, points and shift to the alignment.
    ''' </summary>
    Private Sub MoveVerticalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveVerticalToolStripMenuItem.Click
        Try
            Dim reference As MOD_SubwayAlignment.SubwayVerticalViewItem
            reference = MyTunView(RightSelectItem.Index1).Items(RightSelectItem.Index2)
            Dim dz As Double = 0

            Dim FGet As New FRM_GenericInput("Move elevations by", "Change in El", dz)
            FGet.ShowDialog()
            If FGet.getValue = "" Then Exit Sub
            dz = FGet.getValue
            For X As Integer = 0 To reference.MyLine.PT.Count - 1
                reference.MyLine.PT(X).Z += dz
                reference.TOPZ(X) += dz
                reference.BOTZ(X) += dz
            Next

            subl.SetOrAdjustElevationProfileMoveDZ(reference.Xpos, reference.MyLine.PT, dz)


        Catch ex As Exception

        End Try
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Regrades the right-clicked item to a constant slope measured from its first point, which
    ''' stays fixed.
    ''' </summary>
    Private Sub SetSlopeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetSlopeToolStripMenuItem.Click
        Dim slope As Double
        Try
            Dim reference As MOD_SubwayAlignment.SubwayVerticalViewItem
            reference = MyTunView(RightSelectItem.Index1).Items(RightSelectItem.Index2)

            ' Proposes the current slope in percent: Z 10 at station 0 and Z 12 at station 100
            ' give 2. A single-point item proposes 0.
            If reference.MyLine.PT.Count > 1 Then
                Dim LastPt As Integer = reference.MyLine.PT.Count - 1
                slope = 100 * (reference.MyLine.PT(LastPt).Z - reference.MyLine.PT(0).Z) / (reference.Xpos(LastPt) - reference.Xpos(0))
                slope = Math.Round(slope, 4)
            End If
            Dim FGet As New FRM_GenericInput("Enter Slope %", "Enter Slope %", slope)
            FGet.ShowDialog()
            If FGet.getValue = "" Then Exit Sub
            slope = FGet.getValue
            ' Turns percent into rise per unit: 2 becomes 0.02, so a point 50 units along ends up
            ' 1 above the first point.
            slope *= 0.01
            Dim difT As Double
            Dim difB As Double
            For X As Integer = 1 To reference.MyLine.PT.Count - 1
                difT = reference.TOPZ(X) - reference.MyLine.PT(X).Z
                difB = reference.BOTZ(X) - reference.MyLine.PT(X).Z
                reference.MyLine.PT(X).Z = reference.MyLine.PT(0).Z + slope * (reference.Xpos(X) - reference.Xpos(0))
                reference.TOPZ(X) = reference.MyLine.PT(X).Z + difT
                reference.BOTZ(X) = reference.MyLine.PT(X).Z + difB
            Next
            Dim LastNode As Integer = reference.MyLine.PT.Count - 1
            ' The alignment receives the decimal slope, not the percent.
            subl.SetOrAdjustElevationProfile(reference.Xpos(0), reference.Xpos(LastNode), reference.MyLine.PT(0).Z, slope)

        Catch ex As Exception
        End Try
        Me.Refresh()

    End Sub
End Class
End Namespace
