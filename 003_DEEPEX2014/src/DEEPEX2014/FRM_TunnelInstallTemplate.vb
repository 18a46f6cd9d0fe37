' Edits a tunnel installation template in a modal dialog: the constructor copies the template's
' tunnel and bolts into working copies, fills the controls, shows itself, and writes the copies
' back through GetForm only when GetVALS was set by OK. Mouse handlers on PBX turn pixel positions
' into model coordinates in Xcur and Zcur, pan and zoom the view bounds held in MyLocalInfo and
' myLocalXY, and detect hovered bolts and tunnel regions. Repaints go through DrawRoutines123,
' which draws the selected stage into a fresh buffer and rebuilds the hit-test paths. Bolts are
' added by a two-click command counted in ClickIs, and stage tabs are renumbered "Stage 0" upward
' whenever stages are added, inserted or deleted.
Namespace DEEPEX2014
Partial Public Class FRM_TunnelInstallTemplate

    ''' <summary>
    ''' Raw pixel position of the last mouse move over PBX; region and bolt detection and the
    ''' context menus use this, not the model coordinates.
    ''' </summary>
    Private MouseCur As Drawing.Point
    ''' <summary>
    ''' Pixel offsets passed to SetDrawingScales and subtracted in ME_MouseMOVE when turning pixels
    ''' into model coordinates.
    ''' </summary>
    Dim Xo As Integer = 60
    Dim Zo As Integer = 60
    Dim ZB_Tlb As Integer = 20
    ''' <summary>
    ''' Model coordinates of the cursor after clamping, snapping and rounding to two decimals; the
    ''' click, pan and preview code all read these values.
    ''' </summary>
    Dim Xcur As Double
    Dim Zcur As Double
    Dim Xpix As Integer
    Dim Ypix As Integer
    Dim SCLLOAD As Double = 20
    Dim SCLLOADx As Double = 40

    ' EXPLODED VIEWS SCALES
    Dim SCLlineLoad As Double = 20

    ''' <summary>
    ''' Click counter for the bolt command: 1 after an accepted first point, back to 0 after the
    ''' second click, a rejected first click or releasing the toggle, and -1 when
    ''' DrawDeepEX2D.ResetClicks is raised.
    ''' </summary>
    Dim ClickIs As Integer = 0

    ''' <summary>
    ''' Read by DetectMouseIsOver, which clears all three flags at the end of every call.
    ''' </summary>
    Dim ButtonIsLeft As Boolean = False
    Dim ButtonIsRight As Boolean = False
    Dim UserDoubleClick As Boolean = False

    ' SOME COUNTERS
    Dim CurrentBoring As Integer
    Dim CurrentSupport As Integer
    ''' <summary>
    ''' -1 when no bolt is picked; DetectMouseIsOver stores the hovered bolt index here when the
    ''' right-button flag is set.
    ''' </summary>
    Dim CurrentSupportElement As Integer = -1
    Private CurrentWall As Integer

    Dim CurrentSurcharge As Integer
    Dim CurrentLineLoad As Integer
    Dim CurrentFooting As Integer
    Dim CurrentTrain As Integer
    Dim CurrentBuilding As Integer = 0


    ' Definition for multiple buffers 
    Dim currentContext As BufferedGraphicsContext

    ' COMMON CONTROL VARIABLES
    Dim CurrentItemType As Integer = -1
    ''' <summary>
    ''' Both are reset to -1 by HandleTunnelCommand and Gen_Edit1_Click after each menu action.
    ''' </summary>
    Dim CurrentItemIndex As Integer = -1
    ''' <summary>
    ''' Tag number of the last context-menu entry handled, 1 to 10 as assigned in the constructor.
    ''' </summary>
    Dim CurrentGenMenuCommand As Integer = -1

    Dim UserIsPressingDeleteB As Boolean = False
    ''' <summary>
    ''' Raised while the stage menu handlers change the tab pages and lowered when they finish
    ''' normally.
    ''' </summary>
    Dim UpdateTabStagesNow As Boolean = True
    Dim SpaceTyp As Double = 10
    Public PosInit As PointF

    ''' <summary>
    ''' Sized to three entries in the constructor; entries 0 and 1 receive the first and second
    ''' click points of the bolt command and are passed as a pair to
    ''' AddSupportElementOnTunnelInstance.
    ''' </summary>
    Dim PointSelectX() As Double
    Dim PointSelectY() As Double
    Private WithEvents MyTimer As Timer = New System.Windows.Forms.Timer()
    Dim TimeMousePressed As Double = 0
    Dim TimeMousePressedDragLimit As Double = 300

    Dim SEL_N As Integer
    Dim SEL_i As Integer
    Dim SEL_j As Integer
    Dim SEL_k As Integer
    ''' <summary>
    ''' -1 means nothing picked; Me_MouseDown sets 17 when a tunnel region lies under the cursor and
    ''' an accepted first bolt click sets 113, which HandleMouseDownWithCommand then tests.
    ''' </summary>
    Dim SEL_T As Integer = -1
    Dim Object_Dragging As Boolean = False
    Dim Object_X As Double
    Dim Object_Z As Double
    ''' <summary>
    ''' Set by the wheel and by middle-button drags; while True DetectMouseIsOver returns at once,
    ''' and any mouse move without the middle button clears it.
    ''' </summary>
    Dim UserIsZooming As Boolean = False

    ''' <summary>
    ''' Model point captured at a middle-button press; each drag step shifts the view by the
    ''' distance between this point and the current cursor.
    ''' </summary>
    Dim InitialX As Double
    Dim InitialZ As Double
    Public DrawDuringAutoSearch As Boolean = False

    ''' <summary>
    ''' Allocated at the start of every DrawRoutines123 call and disposed and cleared after
    ''' rendering, so no buffer outlives one redraw.
    ''' </summary>
    Dim myBuffer As BufferedGraphics

    ' MASTER TUNNEL INSTANCE
    Dim tempTunnel As New TunnelInstance

    ''' <summary>
    ''' Working copies of the template's bolts; the dialog edits only these, and GetForm copies them
    ''' back into the template.
    ''' </summary>
    Dim MySP As New List(Of SupportElement)
    ''' <summary>
    ''' Preview support shown between the first and second click of the bolt command; it never joins
    ''' MySP itself.
    ''' </summary>
    Dim TempSupport As New Support

    ' LOCAL TOPOGRAPHIC PROPS
    Dim myLocalXY As GraphSetting = New GraphSetting()
    ''' <summary>
    ''' BTNOk_Click sets this True after validating the numeric fields; the constructor reads it
    ''' after ShowDialog returns to decide whether to call GetForm.
    ''' </summary>
    Public Shadows GetVALS As Boolean
    ''' <summary>
    ''' Its Left, Right, Top and Bottom serve as the visible window: they clamp the cursor and are
    ''' moved by zoom and pan before being mirrored into myLocalXY.
    ''' </summary>
    Dim MyLocalInfo As ProjectInformation = New ProjectInformation

    Public CurrentCommand As Integer = -1
    ''' <summary>
    ''' Builds the controls from the template, shows the dialog modally, and on OK writes the edited
    ''' copies back into o; nothing is written to o on Cancel.
    ''' </summary>
    Friend Sub New(ByRef o As TunnelInstallTemplate)
        MyBase.New()
        InitializeComponent()

        MyLocalInfo = Project3D.GeneralInfo
        ' Tags 1 to 10 identify the menu entries; each click handler parses sender.Tag and hands
        ' that number on as the command code for Handle_ItemOptions.
        Me.Gen_Act.Tag = 1
        Gen_Deact.Tag = 2
        Gen_Edit1.Tag = 3
        Gen_FromAct.Tag = 4
        Gen_FromDeact.Tag = 5
        Gen_BeforeAct.Tag = 6
        Gen_BeforeDeact.Tag = 7
        Gen_AllAct.Tag = 8
        Gen_AllDeact.Tag = 9
        MNUItem_Delete.Tag = 10

        ' The From, Before and All entries reuse the captions of the plain activate and deactivate
        ' entries.
        Gen_FromAct.Text = Gen_Act.Text
        Gen_FromDeact.Text = Gen_Deact.Text
        Gen_BeforeAct.Text = Gen_Act.Text
        Gen_BeforeDeact.Text = Gen_Deact.Text
        Gen_AllAct.Text = Gen_Act.Text
        Gen_AllDeact.Text = Gen_Deact.Text
        MNUItem_Delete.Text = "Delete item"

        ' The tabs are built again by UpdateFRM below, so both calls produce the same Nstages + 1
        ' pages.
        Update_TBstages(o, TBC_Stages)

        ' Cloning the tunnel and copying each bolt keeps o unchanged until GetForm runs.
        tempTunnel = o.T.Clone(False)
        For Each B In o.Bolts
            Dim SSS As New SupportElement
            B.CopyTo(SSS, True)
            MySP.Add(SSS)
        Next

        ' The combo must be filled before UpdateFRM sets its SelectedIndex, or setting any index
        ' above 0 would fail.
        UpdateTunnelSec(Project3D, CBX_SEC)
        UpdateFRM(o)

        ' ReDim to upper bound 2 gives three entries, enough for the two click points.
        ReDim PointSelectX(2)
        ReDim PointSelectY(2)

        ' ShowDialog blocks until OK or Cancel hides the form; the fields are still readable
        ' afterwards, so GetForm can copy them.
        Me.ShowDialog()
        If GetVALS Then GetForm(o)

    End Sub
    ''' <summary>
    ''' Creates one tab per stage from 0 to o.Nstages inclusive, so Nstages = 3 gives four tabs
    ''' named "Stage 0" to "Stage 3".
    ''' </summary>
    Private Sub Update_TBstages(ByRef o As TunnelInstallTemplate, ByRef TB As System.Windows.Forms.TabControl)
        ' Clearing and adding pages raises selection events; the flag makes TBStages_IndexChanged
        ' return while the tabs are rebuilt.
        MyTabsAreUpdatingNow = True

        TB.TabPages.Clear()

        ' An Nstages below 0 skips the loop and leaves the tab control empty.
        Dim SNMAX As Integer = o.Nstages
        For i = 0 To SNMAX
            TB.TabPages.Add("Stage " & CStr(i))
        Next
        MyTabsAreUpdatingNow = False

    End Sub
    Sub TBStages_IndexChanged(sender As System.Object, e As EventArgs) Handles TBC_Stages.TabIndexChanged, TBC_Stages.SelectedIndexChanged
        ' Beyond this guard the handler does no work; a stage change becomes visible at the next
        ' redraw, which reads SelectedIndex.
        If MyTabsAreUpdatingNow = True Then Exit Sub
    End Sub
    ''' <summary>
    ''' Runs on each mouse move over PBX: converts the pixel to model coordinates, clamps and snaps
    ''' them, checks for a hovered bolt and redraws when a command is active or a bolt was found.
    ''' Any exception ends the handler without a message.
    ''' </summary>
    Private Sub ME_MouseMOVE(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBX.MouseMove

        WhatCalledMe = "1: FormMain_New.vb . Me.MouseMove"
        Dim IsTheNewOver As Boolean
        Try
            ' Any move without the middle button ends a zoom or pan and re-enables hover
            ' detection.
            If e.Button <> MouseButtons.Middle Then UserIsZooming = False
            Xcur = e.X
            Zcur = e.Y
            ' DISPLAY THE POINT
            MouseCur.X = e.X
            MouseCur.Y = e.Y

            ' Worked example: Xo = 60, ScaleX = 10, Xmin = -20 and pixel x = 160 give (160 - 60) /
            ' 10 - 20 = -10.
            Xcur = (Xcur - Xo) / (myLocalXY.ScaleX) + myLocalXY.Xmin
            ' Screen y grows downwards, so the offset is reversed: Zo = 60, ScaleY = 10, Ymax = 5
            ' and pixel y = 110 give (60 - 110) / 10 + 5 = 0.
            Zcur = (Zo - Zcur) / (myLocalXY.ScaleY) + myLocalXY.Ymax

            ' X is clamped to MyLocalInfo and Z to myLocalXY; zoom and pan copy the same bounds
            ' into both, so the limits agree after either action.
            If Xcur < MyLocalInfo.Left Then Xcur = MyLocalInfo.Left
            If Xcur > MyLocalInfo.Right Then Xcur = MyLocalInfo.Right
            If Zcur > myLocalXY.Ymax Then Zcur = myLocalXY.Ymax
            If Zcur < (myLocalXY.Ymin) Then Zcur = myLocalXY.Ymin

            ' With Snap = 0.5, X = 3.37 becomes Round(6.74) * 0.5 = 3.5; Math.Round rounds exact
            ' halves to the even integer, so 1.25 becomes 1.0.
            If SnapOn = True Then
                Xcur = Math.Round(Xcur / Snap, 0) * Snap
                Zcur = Math.Round(Zcur / Snap, 0) * Snap
            End If

            ' Two-decimal rounding fixes the precision of the points later stored for new bolts.
            Xcur = Math.Round(Xcur, 2)
            Zcur = Math.Round(Zcur, 2)

            ' IsTheNewOver receives the selection flag from DetectSupportElementPixel, passed on
            ' by DetectMouseIsOver.
            DetectMouseIsOver(IsTheNewOver, Project3D)

            ' With a command active, every move redraws so the bolt preview follows the cursor.
            If CurrentCommand > 0 Or IsTheNewOver Then DrawRoutines123()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' A middle press records the pan anchor; other buttons hit-test the tunnel regions, then open
    ''' the context menu (right), forward to the active command (left) or open a bolt editor (double
    ''' click). Exceptions are swallowed.
    ''' </summary>
    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PBX.MouseDown
        Dim detections As List(Of Integer)
        ' The anchor uses the coordinates of the last mouse move, because this handler does not
        ' recompute Xcur and Zcur.
        If e.Button = MouseButtons.Middle Then
            InitialX = Xcur
            InitialZ = Zcur
        End If
        Try
            Dim SupportElementNumberInside As Integer
            Dim itemSelected As Boolean
            SEL_T = -1
            ' Hit-testing uses pixel coordinates; the first region found goes into SEL_j, which
            ' the context-menu commands later pass to Handle_ItemOptions.
            detections = tempTunnel.ListOfDetectedRegions(MouseCur.X, MouseCur.Y)
            SEL_j = -1
            If detections IsNot Nothing Then
                If detections.Count > 0 Then
                    SEL_j = detections(0)
                    SEL_T = 17
                End If

            Else
                ' Only a Nothing result exits early; an empty list still goes on to the click
                ' handling below.
                If CurrentCommand < 0 And e.Clicks = 1 Then Exit Sub

            End If


            ' e.Clicks is 1 for a single click and 2 for the second press of a double click, so a
            ' double click also runs the single-click branch first.
            Select Case e.Clicks
                Case 1
                    ' The menu opens at the pixel position and keeps whatever SEL_j was just
                    ' detected for the menu handlers.
                    If e.Button = MouseButtons.Right Then
                        CurrentGenMenuCommand = -1
                        GeneralActMenu.Tag = 0
                        GeneralActMenu.Show(PBX, MouseCur)
                        Exit Sub
                    ElseIf e.Button = MouseButtons.Left Then
                        If CurrentCommand > 0 Then
                            HandleMouseDownWithCommand()
                        End If
                    End If

                Case 2
                    ' Returns the index of the bolt under the pixel, or a negative value when
                    ' there is none; itemSelected reports whether that bolt became selected.
                    SupportElementNumberInside = DetectSupportElementPixel(MySP, MouseCur.X, MouseCur.Y, itemSelected)
                    If SupportElementNumberInside >= 0 Then
                        Dim bPick = TBC_Stages.SelectedIndex
                        ' The bolt editor opens for the stage shown in the selected tab;
                        ' Invalidate then leads to Form_Paint and a full redraw.
                        MySP(SupportElementNumberInside).HandleFormLaunch(-1, bPick, itemSelected, Nothing, False)
                        If itemSelected Then
                            Me.Invalidate()
                        End If
                    End If

            End Select
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' A negative wheel delta scales the view by 1.1 and a positive one by 1/1.1 (about 0.909); a
    ''' zero delta leaves Dz at 0 when Zoom_InOut is called.
    ''' </summary>
    Public Sub Me_MouseRoller(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PBX.MouseWheel, Me.MouseWheel
        Dim Dz As Double
        Dim xM As Double
        Dim zM As Double
        Dim Mvals As Integer
        Try
            Mvals = e.Delta
            ' Write the code for my zoom in/zoom out to be 0.1 each rool 
            If Mvals < 0 Then

                Dz = 1.1

            ElseIf Mvals > 0 Then

                Dz = 0.9090909090909091

            End If
            ' Stops hover detection until the next mouse move without the middle button.
            UserIsZooming = True
            xM = (Xcur - ((MyLocalInfo.Right + MyLocalInfo.Left) * 0.5)) / 50
            zM = (Zcur - ((MyLocalInfo.Top + MyLocalInfo.Bottom) * 0.5)) / 50
            ' Zoom_InOut updates MyLocalInfo's bounds, which are then copied into myLocalXY for
            ' drawing.
            Zoom_InOut(MyLocalInfo, Dz)

            ' The scales must be recomputed from the new bounds, or the next pixel-to-model
            ' conversion would still use the old zoom.
            myLocalXY.Xmin = MyLocalInfo.Left
            myLocalXY.Xmax = MyLocalInfo.Right
            myLocalXY.Ymax = MyLocalInfo.Top
            myLocalXY.Ymin = MyLocalInfo.Bottom
            SetDrawingScales(myLocalXY, PBX.Width, PBX.Height, Xo, Zo)


        Catch ex As Exception

        End Try
        ' Placed after the Try block, so the view is redrawn even when the zoom step throws.
        WhatCalledMe = "1: FormMain_New.vb . Me.MouseWheel"
        DrawRoutines123()

    End Sub
    ''' <summary>
    ''' Pans while the middle button is held; it relies on ME_MouseMOVE having already recomputed
    ''' Xcur and Zcur for the same movement.
    ''' </summary>
    Public Sub Me_MouseRollerDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, PBX.MouseMove


        ' DrawDeepEX2D.ResetClicks lets other code cancel a half-finished bolt command; the flag
        ' is consumed here.
        If DrawDeepEX2D.ResetClicks Then
            ClickIs = -1
            DrawDeepEX2D.ResetClicks = False
        End If

        If e.Button = MouseButtons.Middle Then
            UserIsZooming = True
            Dim MvsX As Double = MyLocalInfo.Left
            Dim MvgX As Double = MyLocalInfo.Right
            ' Shifting both bounds by the anchor offset keeps the grabbed point under the cursor:
            ' anchor 10, cursor now reading 12, gives kX = -2, after which the same pixel reads 10
            ' again.
            Dim kX As Double = InitialX - Xcur

            MyLocalInfo.Left += kX
            MyLocalInfo.Right += kX

            MvsX = MyLocalInfo.Top
            MvgX = MyLocalInfo.Bottom
            ' The vertical pan works the same way on Top and Bottom.
            Dim kZ As Double = InitialZ - Zcur
            MyLocalInfo.Top += kZ
            MyLocalInfo.Bottom += kZ

            myLocalXY.Xmin = MyLocalInfo.Left
            myLocalXY.Xmax = MyLocalInfo.Right
            myLocalXY.Ymax = MyLocalInfo.Top
            myLocalXY.Ymin = MyLocalInfo.Bottom
            SetDrawingScales(myLocalXY, PBX.Width, PBX.Height, Xo, Zo)

            WhatCalledMe = "1: FormMain_New.vb . Me.MouseRollerDrag"
            DrawRoutines123()
        Else
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Fits the view to the tunnel models with a margin, then centres the X range on zero; when
    ''' there are no models yet, regions are generated first.
    ''' </summary>
    Private Sub SetGraphSettings(ByRef MyI As ProjectInformation,
                                ByRef T As TunnelInstance,
                                ByRef MyG As GraphSetting)

        ' The margin is 30 model units, or 10 when UnitSystem is above 1.
        Dim myMargin As Double = 30
        If Project3D.GeneralInfo.UnitSystem > 1 Then myMargin = 10

        ' GenerateRegionsWithActive fills T.Models, which the extent loop below needs.
        If T.Models.Count = 0 Then T.GenerateRegionsWithActive(MyI, Project3D.Linings, Project3D.TunnelSections)

        ' These start at 0, so the fitted extents always include the origin: models spanning X 5
        ' to 25 give Xmin 0 and Xmax 25 before the margin.
        Dim Xmin As Double
        Dim Xmax As Double
        Dim Ymin As Double
        Dim Ymax As Double

        ' Each model widens the running extent through its GetMinX, GetMaxX, GetMinY and GetMaxY
        ' values.
        For Each I In T.Models
            Xmin = Math.Min(Xmin, I.GetMinX)
            Xmax = Math.Max(Xmax, I.GetMaxX)
            Ymin = Math.Min(Ymin, I.GetMinY)
            Ymax = Math.Max(Ymax, I.GetMaxY)

        Next
        ' add margin 
        Xmin = Math.Round(Xmin - myMargin, 0)
        ' With the margin of 30, the range 0 to 25 becomes -30 to 55.
        Xmax = Math.Round(Xmax + myMargin, 0)
        Ymin = Math.Round(Ymin - myMargin, 0)
        Ymax = Math.Round(Ymax + myMargin, 0)

        ' MyG is ByRef, so the caller's variable receives DesignSections(0).GlobalXY with the new
        ' bounds.
        MyG = Project3D.DesignSections(0).GlobalXY
        MyG.Xmin = Xmin
        MyG.Xmax = Xmax
        MyG.Ymax = Ymax
        MyG.Ymin = Ymin
        MyG.SameScales = True
        ' The scales are computed from the uncentred bounds; the recentring below keeps the same
        ' width, so the scale still fits.
        SetDrawingScales(MyG, PBX.Width, PBX.Height, Xo, Zo)

        Dim Wtot As Double = Xmax - Xmin

        ' Centres the X range on zero with the same width: -30 to 55, width 85, becomes -42.5 to
        ' 42.5.
        MyG.Xmin = -Wtot / 2
        MyG.Xmax = +Wtot / 2

    End Sub
    ''' <summary>
    ''' Paints the selected stage into an off-screen buffer and copies it to PBX: tunnel, bolts,
    ''' then either the bolt preview or the selection outlines. Detection paths are rebuilt here, so
    ''' hit tests follow the most recent drawing.
    ''' </summary>
    Private Sub DrawRoutines123()
        Dim targetG As Graphics = Nothing
        Try

            ' A new buffer is allocated for every call and released at the end; when allocation
            ' fails, myBuffer stays Nothing and the method returns without drawing.
            currentContext = BufferedGraphicsManager.Current

            targetG = PBX.CreateGraphics
            myBuffer = currentContext.Allocate(targetG,
              PBX.DisplayRectangle)

        Catch ex As Exception
            If targetG IsNot Nothing Then targetG.Dispose()
        End Try
        ' myBuffer is cleared after each render, so Nothing here means this call's allocation
        ' failed.
        If myBuffer Is Nothing Then Exit Sub
        Dim g As Graphics = myBuffer.Graphics

        ' The background is cleared before the Try block, so a failed or skipped drawing still
        ' renders a plain khaki canvas.
        g.Clear(Color.Khaki)
        Try

            ' Exit Try skips only the drawing; the cleared buffer is still rendered below.
            If UserIsDeletingStagesNow = True Then Exit Try
            ' Scales are recomputed on every redraw, so resizing PBX takes effect the next time
            ' this runs.
            myLocalXY.UseAutoScale = True
            SetDrawingScales(myLocalXY, PBX.Width, PBX.Height, Xo, Zo)
            ' The tunnel section is looked up by tempTunnel.SectionTag and handed to the tunnel's
            ' Draw call.
            Dim TS As TunnelSection = MOD_Tunnels.TunnelSection.ReturnBasedOnTag(tempTunnel.SectionTag, Project3D.TunnelSections)

            ' The selected tab index doubles as the stage number for drawing and for the detection
            ' paths.
            Dim iST = TBC_Stages.SelectedIndex
            tempTunnel.Draw(iST, g, myLocalXY, Xo, Zo, TS, Project3D.Soils, Project3D, -1, -1.0, -1.0)

            For Each S1 In MySP
                S1.Draw(g, myLocalXY, Zo, Zo, iST, MyLocalInfo, False, 100, False, 0, MyFontMedium, Nothing, True, Project3D, 10)
            Next

            ' Must follow the scale update above so that the pixel paths used by
            ' DetectSupportElementPixel match what was just drawn.
            UpdateDetectionPaths(myLocalXY, Xo, Zo, iST, g, MyLocalInfo, 10, Project3D)
            ' While a command is active the preview replaces the cyan selection outlines.
            If CurrentCommand > 0 Then
                DrawTemporaryItems(iST, g, myLocalXY, Xo, Zo)
            Else
                DrawSelectedPaths(g, iST, Color.Cyan, Project3D)
            End If


        Catch ex As Exception

        End Try

        ' Render copies the buffer onto PBX; the buffer and the PBX graphics are then disposed.
        myBuffer.Render()
        myBuffer.Dispose()
        myBuffer = Nothing
        If targetG IsNot Nothing Then targetG.Dispose()

    End Sub

    ''' <summary>
    ''' Parses the menu tag and runs it as a tunnel command; when parsing fails, n stays 0. The
    ''' return value is discarded by the event, and this handler does not redraw itself.
    ''' </summary>
    Public Function Gen_Act_Click(ByVal sender As Object, ByVal e As System.EventArgs) As Integer Handles Gen_Act.Click
        Dim n As Integer
        Try
            ' sender.Tag is late-bound, so a Nothing tag throws here and is caught, leaving n at
            ' 0.
            n = CInt(sender.Tag.ToString)
        Catch ex As Exception

        End Try
        ' The menu's Tag records the last command chosen.
        GeneralActMenu.Tag = n
        CurrentGenMenuCommand = n
        HandleTunnelCommand(n)
        Return n
    End Function


    ''' <summary>
    ''' CurrentGenMenuCommand is set inside HandleTunnelCommand, so this handler does not need to
    ''' set it.
    ''' </summary>
    Public Function Gen_Deact_Click(ByVal sender As Object, ByVal e As System.EventArgs) As Integer Handles Gen_Deact.Click
        Dim n As Integer
        Try
            n = CInt(sender.Tag)
        Catch ex As Exception

        End Try
        GeneralActMenu.Tag = n
        Me.HandleTunnelCommand(n)
        Return n

    End Function

    ''' <summary>
    ''' Clears the current item without running a tunnel command, then redraws.
    ''' </summary>
    Public Function Gen_Edit1_Click(ByVal sender As Object, ByVal e As System.EventArgs) As Integer Handles Gen_Edit1.Click
        Dim n As Integer
        Try
            n = CInt(sender.Tag)
        Catch ex As Exception

        End Try
        GeneralActMenu.Tag = n
        CurrentGenMenuCommand = n
        ' -1 for both marks that no item is current.
        CurrentItemType = -1
        CurrentItemIndex = -1

        DrawRoutines123()
        Return n
    End Function

    Public Function Gen_FromAct_Click(ByVal sender As Object, ByVal e As System.EventArgs) As Integer Handles Gen_FromAct.Click
        Dim n As Integer
        Try
            n = CInt(sender.Tag)
        Catch ex As Exception

        End Try
        GeneralActMenu.Tag = n
        CurrentGenMenuCommand = n
        HandleTunnelCommand(n)
        Return n
    End Function

    ''' <summary>
    ''' Unlike Gen_Act and Gen_Deact, the From and Before handlers redraw after the command.
    ''' </summary>
    Public Function Gen_FromDeact_Click(ByVal sender As Object, ByVal e As System.EventArgs) As Integer Handles Gen_FromDeact.Click
        Dim n As Integer
        Try
            n = CInt(sender.Tag)
        Catch ex As Exception

        End Try
        CurrentGenMenuCommand = n
        HandleTunnelCommand(n)
        DrawRoutines123()
        Return n

    End Function

    Public Function Gen_BeforeAct_Click(ByVal sender As Object, ByVal e As System.EventArgs) As Integer Handles Gen_BeforeAct.Click
        Dim n As Integer
        Try
            n = CInt(sender.Tag)
        Catch ex As Exception

        End Try
        CurrentGenMenuCommand = n
        HandleTunnelCommand(n)
        DrawRoutines123()
        Return n
    End Function
    ''' <summary>
    ''' Sends the command code, the selected stage, the highest stage index and the region picked at
    ''' the last mouse down to the tunnel.
    ''' </summary>
    Private Sub HandleTunnelCommand(ByRef n As Integer)
        CurrentGenMenuCommand = n
        CurrentItemType = 17
        ' With four tabs and the third selected, Tstage = 2 and MaxStages = 3.
        Dim Tstage As Integer = TBC_Stages.SelectedIndex
        Dim MaxStages As Integer = (TBC_Stages.TabPages.Count() - 1)
        ' SEL_j is -1 when the last mouse down hit no region.
        tempTunnel.Handle_ItemOptions(CurrentGenMenuCommand, Tstage, MaxStages, SEL_j)
        ' CurrentItemType holds 17 only for the length of the Handle_ItemOptions call.
        CurrentItemType = -1
        CurrentItemIndex = -1
    End Sub
    ''' <summary>
    ''' Runs the command, redraws, and invalidates the parent form when there is one.
    ''' </summary>
    Public Function Gen_BeforeDeact_Click(ByVal sender As Object, ByVal e As System.EventArgs) As Integer Handles Gen_BeforeDeact.Click
        Dim n As Integer
        With Project3D
            Try
                n = CInt(sender.Tag)
            Catch ex As Exception

            End Try

            HandleTunnelCommand(n)
            DrawRoutines123()
            ' ParentForm is Nothing for a top-level dialog, so the invalidate only runs when the
            ' form is hosted in another.
            If Me.ParentForm IsNot Nothing Then Me.ParentForm.Invalidate()

            Return n
        End With
    End Function


    Public Function Gen_AllAct_Click(ByVal sender As Object, ByVal e As System.EventArgs) As Integer Handles Gen_AllAct.Click
        Dim n As Integer
        Try
            n = CInt(sender.Tag)
        Catch ex As Exception

        End Try

        HandleTunnelCommand(n)
        DrawRoutines123()
        If Me.ParentForm IsNot Nothing Then Me.ParentForm.Invalidate()
        Return n
    End Function


    Public Function Gen_AllDeact_Click(ByVal sender As Object, ByVal e As System.EventArgs) As Integer Handles Gen_AllDeact.Click
        Dim n As Integer
        Try
            n = CInt(sender.Tag)
        Catch ex As Exception

        End Try
        CurrentGenMenuCommand = n
        HandleTunnelCommand(n)
        DrawRoutines123()
        If Me.ParentForm IsNot Nothing Then Me.ParentForm.Invalidate()

        Return n
    End Function

    ''' <summary>
    ''' Accepts the dialog only when all seven TBM fields are numeric; the first failing field gets
    ''' the focus and the form stays open.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' These are the fields GetTBMwizOpts converts with CDbl and CInt, so each conversion there
        ' receives numeric text.
        For Each t In {TXT_FacePressureTop, TXT_FacePressureInc, TXT_SOILLOSS_BOT, TXT_SOILLOSS_TOP, TXT_WALLPRESSURE_INC, TXT_WALLPRESSURE_TOP, TXT_TBM_SEGMENTS}
            If Not IsNumeric(t.Text) Then
                MsgBox("Enter a numeric value.")
                t.Focus()
                Exit Sub
            End If
        Next
        ' Hide rather than Close lets ShowDialog return while the controls stay readable for
        ' GetForm.
        GetVALS = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' GetVALS stays False, so the constructor copies nothing back.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Writes the working copies and the control values into o, replacing its tunnel, section tag,
    ''' name, stage count, bolts and TBM settings.
    ''' </summary>
    Private Sub GetForm(ByRef o As TunnelInstallTemplate)

        o.T = tempTunnel.Clone(False)
        o.T.SectionTag = ""
        ' Combo index 0 is "Not selected" and leaves the tag empty; index 2 maps to
        ' TunnelSections(1).
        If CBX_SEC.SelectedIndex > 0 Then o.T.SectionTag = Project3D.TunnelSections(CBX_SEC.SelectedIndex - 1).Tag

        o.Name = TXT_NAME.Text
        ' The stage count is the highest tab index, so four tabs store Nstages = 3.
        o.Nstages = (TBC_Stages.TabPages.Count() - 1)

        ' The old bolts are cleared and replaced by fresh copies, so later edits to MySP do not
        ' reach o.
        o.Bolts.Clear()
        For Each B In MySP
            Dim TB As New SupportElement
            B.CopyTo(TB, True)
            o.Bolts.Add(TB)
        Next

        ' The numeric checks in BTNOk_Click come before this call.
        GetTBMwizOpts(o.TBMsettings)

    End Sub
    ''' <summary>
    ''' Every paint redraws the whole view through the buffer.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, ByVal pe As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        DrawRoutines123()

    End Sub
    Private Sub Form_validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Validated

    End Sub
    Private Sub Form_Invalidate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Invalidated

    End Sub

    Private Sub CBX_SEC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SEC.SelectedValueChanged

    End Sub
    ''' <summary>
    ''' A resize redraws at once; DrawRoutines123 recomputes the scales for the new PBX size.
    ''' </summary>
    Private Sub Form_Rezise(sender As Object, e As EventArgs) Handles MyBase.Resize

        Try

            DrawRoutines123()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes the hint for the active command to status panel 3; command 4 matches a case with no
    ''' body, so the text is left as it was.
    ''' </summary>
    Private Sub UpdateCurrentCommandText()
        With Me
            Select Case CurrentCommand
                Case -1, 0
                    .STB.Panels(3).Text = ""

                Case 1
                    .STB.Panels(3).Text = "Draw single bolt on tunnel"

                ' Case 4 is matched but changes nothing.
                Case 4


            End Select


        End With
    End Sub

    ''' <summary>
    ''' Appends a stage after the last one and selects it: with tabs 0 to 2, k becomes 3, the tunnel
    ''' receives AddStage(3) and a "Stage 3" tab is added.
    ''' </summary>
    Private Sub AddStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddStageToolStripMenuItem.Click
        UpdateTabStagesNow = True
        ' Tab count minus one is the current highest stage index.
        Dim k = (TBC_Stages.TabPages.Count() - 1)
        k = k + 1
        tempTunnel.AddStage(k)

        TBC_Stages.TabPages.Add("Stage " & CStr(k))
        TBC_Stages.SelectedIndex = k
        Me.Refresh()
        UpdateTabStagesNow = False

    End Sub

    ''' <summary>
    ''' Pressing the toggle starts the bolt command; releasing it cancels and discards any first
    ''' point already picked.
    ''' </summary>
    Private Sub TOG_DRAW_BOLTS_Click(sender As Object, e As EventArgs) Handles TOG_DRAW_BOLTS.Click
        If TOG_DRAW_BOLTS.Pressed Then
            CurrentCommand = 1
        Else
            CurrentCommand = 0
            ' Resetting the click counter stops the preview from drawing at the next redraw.
            ClickIs = 0
        End If

        UpdateCurrentCommandText()
    End Sub

    ''' <summary>
    ''' Deletes the selected stage from the tunnel and the tabs, then renumbers the tabs and selects
    ''' the previous one.
    ''' </summary>
    Private Sub DeleteStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteStageToolStripMenuItem.Click
        UpdateTabStagesNow = True
        Dim k = (TBC_Stages.TabPages.Count - 1)
        ' At least one stage must remain, so a single tab is never deleted.
        If k = 0 Then Exit Sub
        Dim S As Integer = TBC_Stages.SelectedIndex
        If S < 0 Then Exit Sub

        ' call tunnel function which handles this stage

        tempTunnel.DeleteStage(S)

        ' Deleting "Stage 2" of 0 to 3 leaves three tabs renamed 0 to 2 and selects index 1;
        ' deleting stage 0 selects index 0.
        TBC_Stages.TabPages.RemoveAt(S)
        For i = 0 To TBC_Stages.TabPages.Count - 1
            TBC_Stages.TabPages(i).Text = "Stage " & CStr(i)
        Next
        ' Math.Max keeps the selection at 0 when the first stage was deleted.
        TBC_Stages.SelectedIndex = Math.Max(S - 1, 0)

        Me.Refresh()
        UpdateTabStagesNow = False

    End Sub

    ''' <summary>
    ''' Inserts a stage at the selected index in the tunnel, appends a tab and renumbers all tabs so
    ''' their labels stay contiguous.
    ''' </summary>
    Private Sub InsertStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertStageToolStripMenuItem.Click
        UpdateTabStagesNow = True
        Dim k = (TBC_Stages.TabPages.Count - 1)
        ' As with deletion, the command does nothing while only one tab exists.
        If k = 0 Then Exit Sub

        Dim S As Integer = TBC_Stages.SelectedIndex
        If S < 0 Then Exit Sub

        ' call tunnel function which handles this stage
        tempTunnel.InsertStage(S)

        ' The new tab is appended at the end, and the loop below relabels every tab by position.
        TBC_Stages.TabPages.Add("stage new")
        k += 1
        ' k is the new highest index, so the loop covers every tab including the appended one.
        For i = 0 To k
            TBC_Stages.TabPages(i).Text = "Stage " & CStr(i)
        Next
        TBC_Stages.SelectedIndex = S
        Me.Refresh()
        UpdateTabStagesNow = False

    End Sub

    ''' <summary>
    ''' Adds "Not selected" and then each section name, so a combo index equals the section index
    ''' plus one.
    ''' </summary>
    Private Sub UpdateTunnelSec(ByRef p3 As Project3D_Deep,
                                ByRef c As System.Windows.Forms.ComboBox)

        ' The items are appended without clearing, which is why the combo is filled once, in the
        ' constructor.
        c.Items.Add("Not selected")
        For Each S In p3.TunnelSections
            c.Items.Add(S.Name)
        Next

    End Sub
    ''' <summary>
    ''' Copies the template's name, section, stages and TBM settings into the controls and fits the
    ''' view when the section is found.
    ''' </summary>
    Private Sub UpdateFRM(ByRef o As TunnelInstallTemplate)
        TXT_NAME.Text = o.Name
        Dim k = MOD_Tunnels.TunnelSection.ReturnIndexBasedOnTag(o.T.SectionTag, Project3D.TunnelSections)
        ' A lookup result of -1 selects index 0, "Not selected".
        CBX_SEC.SelectedIndex = k + 1
        ' The view is fitted only for a found section; otherwise myLocalXY keeps its defaults.
        If k >= 0 Then SetGraphSettings(MyLocalInfo, o.T, myLocalXY)
        Update_TBstages(o, TBC_Stages)
        UpdateTBMwizOpts(o.TBMsettings)

    End Sub

    ''' <summary>
    ''' Runs the active command on a left click; command 1 takes a first click on the tunnel and a
    ''' second click anywhere to add a bolt.
    ''' </summary>
    Private Sub HandleMouseDownWithCommand()
        Dim Windex As Integer = -1
        Dim MyTStages = TBC_Stages.SelectedIndex

        Select Case CurrentCommand
            Case 1 ' bolt on tunnel
                ClickIs += 1
                If ClickIs = 1 Then
                    Dim Type As Integer = 0
                    ' The first point is accepted only over the tunnel; a click elsewhere resets
                    ' the counter, so the command waits for a new first click.
                    If Me.tempTunnel.IsDetected(MouseCur.X, MouseCur.Y) Then
                        PointSelectX(0) = Xcur
                        PointSelectY(0) = Zcur
                        SEL_i = Windex
                        Me.TempSupport_AddFirstPoint(MyTStages, False, True, Windex, Type)
                        UpdateGenTreeNow = True
                        SEL_T = 113
                    Else
                        ' Rejected first click: the counter and the selection code go back to
                        ' their idle values.
                        ClickIs = 0
                        SEL_T = -1
                    End If

                ElseIf ClickIs >= 2 Then
                    PointSelectX(1) = Xcur
                    PointSelectY(1) = Zcur
                    Dim ITEMS As New List(Of String)
                    ' Codes 112 and 113 keep SEL_i; every other code clears it.
                    Select Case SEL_T
                        Case 99
                            ' SELECTING LAYER TO INSERT SUPPORT
                        Case 110
                            SEL_i = -1
                        Case 112, 113

                        Case Else
                            SEL_i = -1
                    End Select

                    ClickIs = 0
                    ITEMS.Add("NOTHING")
                    ' NN is the highest stage index and Windex the selected stage; both are passed
                    ' when the bolt is created.
                    Dim NN = (TBC_Stages.TabPages.Count() - 1)
                    Windex = TBC_Stages.SelectedIndex

                    ' Creates the bolt from the two stored points and adds it to MySP, the list
                    ' later copied back by GetForm.
                    DeepCommandCenter.AddSupportElementOnTunnelInstance(MySP, PointSelectX, PointSelectY, Windex, tempTunnel, tempTunnel.Tag, NN, True, Project3D, Nothing, False)
                    SEL_i = -1
                    SEL_T = -1
                    ClickIs = 0

                End If

        End Select


    End Sub
    ''' <summary>
    ''' Prepares the preview support: stage arrays sized for every tab, the start at the cursor,
    ''' active in all stages, and the given type.
    ''' </summary>
    Private Sub TempSupport_AddFirstPoint(ByRef MyN As Integer, ByRef IsSurface As Boolean, ByRef IsWall As Boolean, ByVal Windex As Integer, ByVal Type As Integer)

        Dim NSmax As Integer = (TBC_Stages.TabPages.Count() - 1)
        ' Redim_Support_Nstages must size IsActive up to NSmax before the loop below writes each
        ' entry.
        Redim_Support_Nstages(TempSupport, NSmax, Windex)
        ' left point
        TempSupport.X = Xcur
        TempSupport.Z = Zcur
        ' The preview is marked active in every stage 0 to NSmax, so it draws on whichever tab is
        ' selected.
        For i = 0 To NSmax
            TempSupport.IsActive(i) = True
        Next
        TempSupport.Type = Type

    End Sub

    ''' <summary>
    ''' Draws the preview of the active command; for bolts it appears only after the first click and
    ''' before the second.
    ''' </summary>
    Private Sub DrawTemporaryItems(ByRef MyN As Integer,
            ByRef g As Graphics,
            ByRef MyG As GraphSetting,
            ByRef Xo As Integer,
            ByRef Yo As Integer)


        Select Case CurrentCommand

            Case 1                      ' BOLT


                ' ClickIs = 1 is the only value that passes this test.
                If ClickIs > 0 And ClickIs < 2 Then
                    TempSupport_Draw(g, Project3D.DesignSections(0), MyN, MyG, Xo, Yo, 10)

                End If

        End Select

    End Sub
    ''' <summary>
    ''' Derives the preview's angle and lengths from its start point and the cursor according to its
    ''' type, then draws it with the stage's design section.
    ''' </summary>
    Private Sub TempSupport_Draw(ByRef g As Graphics,
                ByRef DS As DesignSection,
                ByRef MyN As Integer,
                ByVal MyG As GraphSetting,
                ByRef Xo As Integer,
                ByRef Yo As Integer,
                ByRef SCLLOAD As Double)


        Dim myAngle As Double
        Dim myHfix As Double
        Dim myHfree As Double

        ' Grows IsActive so index MyN exists, because types 4 to 6 write IsActive(MyN) below.
        If TempSupport.IsActive Is Nothing Then ReDim Preserve TempSupport.IsActive(MyN)
        If TempSupport.IsActive.GetUpperBound(0) < MyN Then ReDim Preserve TempSupport.IsActive(MyN)

        Select Case TempSupport.Type
            ' Type 0 splits the length between fixed and free: start (0, 0) and cursor (6, 8) give
            ' distance 10, so Lfix 5 and Lfree 5.
            Case 0
                If ClickIs < 1 Then Exit Sub
                Try
                    ' The angle from FindAnglefromX is reduced by pi and converted to degrees; a
                    ' failure gives 0.
                    myAngle = FindAnglefromX(Xcur, Zcur, TempSupport.X, TempSupport.Z) - Math.PI
                Catch ex As Exception
                    myAngle = 0

                End Try
                myAngle *= 180 / Math.PI
                ' Straight-line distance between the start point and the cursor.
                myHfix = Math.Sqrt((TempSupport.X - Xcur) ^ 2 + (TempSupport.Z - Zcur) ^ 2)
                myHfree = 0.5 * myHfix
                myHfix *= 0.5

            ' Horizontal types ignore Z: angle 0 when the cursor is at or left of the start,
            ' otherwise 180, with the whole X distance as free length.
            Case 1 ' TYPE HORIZONTAL ANCHOR
                If ClickIs < 1 Then Exit Sub
                ' Start X = 4 and cursor X = 1 give angle 0, Lfree 3 and Lfix 0.
                If Xcur <= TempSupport.X Then
                    myAngle = 0
                Else : myAngle = 180
                End If
                myHfix = Math.Abs(TempSupport.X - Xcur)
                myHfree = myHfix
                myHfix = 0

            ' Type 2 uses the sloped angle like type 0, but the whole distance is free length.
            Case 2
                If ClickIs < 1 Then Exit Sub
                Try
                    myAngle = FindAnglefromX(Xcur, Zcur, TempSupport.X, TempSupport.Z) - Math.PI
                Catch ex As Exception
                    myAngle = 0

                End Try
                myAngle *= 180 / Math.PI
                myHfix = Math.Sqrt((TempSupport.X - Xcur) ^ 2 + (TempSupport.Z - Zcur) ^ 2)
                myHfree = myHfix
                myHfix = 0

            Case 3 ' TYPE HORIZONTAL ANCHOR
                If ClickIs < 1 Then Exit Sub
                If Xcur <= TempSupport.X Then
                    myAngle = 0
                Else : myAngle = 180
                End If
                myHfix = Math.Abs(TempSupport.X - Xcur)
                myHfree = myHfix
                myHfix = 0

            ' Types 4 to 6 follow the cursor as a single point at 180 degrees with zero lengths,
            ' and draw without needing a first click.
            Case 4
                myAngle = 180
                TempSupport.X = Xcur
                TempSupport.Z = Zcur
                myHfree = 0
                myHfix = 0
                TempSupport.IsActive(MyN) = True

            Case 5
                myAngle = 180
                TempSupport.X = Xcur
                TempSupport.Z = Zcur
                myHfree = 0
                myHfix = 0
                TempSupport.IsActive(MyN) = True

            Case 6
                myAngle = 180
                TempSupport.X = Xcur
                TempSupport.Z = Zcur
                myHfree = 0
                myHfix = 0
                TempSupport.IsActive(MyN) = True

            ' Types 8 to 10 fix the free length at 1.0 and give the rest to Lfix: distance 6
            ' yields Lfix 5, and distance 0.5 yields Lfix -0.5.
            Case 8, 9, 10
                If ClickIs < 1 Then Exit Sub
                Try
                    myAngle = FindAnglefromX(Xcur, Zcur, TempSupport.X, TempSupport.Z) - Math.PI
                Catch ex As Exception
                    myAngle = 0

                End Try
                myAngle *= 180 / Math.PI
                ' Any type not matched above reaches the assignments below with angle and lengths
                ' still 0.
                myHfix = Math.Sqrt((TempSupport.X - Xcur) ^ 2 + (TempSupport.Z - Zcur) ^ 2)
                myHfree = 1.0
                myHfix -= 1.0

        End Select

        ' The computed values are written to the preview before each draw, so it tracks the cursor
        ' on every redraw.
        TempSupport.Angle = myAngle
        TempSupport.Lfix = myHfix
        TempSupport.Lfree = myHfree
        TempSupport.WaleBeamIndex = -1
        TempSupport.WaleBeamIndexEnd = -1

        DrawDeepEX2D.DrawSupport(g, TempSupport, MyG, DS.MyInfo, Xo, Yo, SCLLOAD,
                           MyN, False, 0, False, 0, MyFontMedium, DS, True, False, Project3D)

    End Sub
    ''' <summary>
    ''' Hit-tests the bolts under the cursor, shows the hovered bolt's description in status panel
    ''' 4, and redraws when one is found. Right-button and double-click flags open the menu or the
    ''' bolt editor.
    ''' </summary>
    Private Sub DetectMouseIsOver(ByRef SelectedItemChanged As Boolean,
                         ByRef P3 As Project3D_Deep)
        Dim MyOut = ""
        Dim i As Integer
        Dim L = TBC_Stages.SelectedIndex
        Dim UpdateScreen As Boolean = False
        Dim S As Integer = -1
        Dim FoundNew As Boolean = False

        Try
            ' Skipped during zoom and pan, so the status text is not updated while the view moves.
            If UserIsZooming Then Exit Sub


            ' look for support element
            i = DetectSupportElementPixel(MySP, MouseCur.X, MouseCur.Y, SelectedItemChanged)
            ' A negative index means no bolt is under the cursor, and panel 4 is then cleared.
            If i >= 0 Then

                MyOut = "Bolt " & CStr(i) & ": " & MySP(i).GetDescription(Project3D)

                CurrentSupport = -1
                ' The right-button path shows the menu on the form itself, while Me_MouseDown
                ' shows it on PBX.
                If ButtonIsRight Then
                    CurrentSupportElement = i
                    CurrentItemType = 4
                    GeneralActMenu.Show(Me, MouseCur)
                Else
                    If UserDoubleClick And ButtonIsLeft Then
                        MySP(i).HandleFormLaunch(-1, L, SelectedItemChanged, Nothing, False)
                        UpdateGenTreeNow = True
                        UserDoubleClick = False
                    End If
                End If
                FoundNew = True

            End If


            ' The description comes from GetDescription with Project3D.
            STB.Panels(4).Text = MyOut
        Catch ex As Exception
        End Try

        ' The redraw here highlights the hovered bolt; ME_MouseMOVE may redraw again afterwards.
        If FoundNew = True Then
            DrawRoutines123()

        End If

        ' All three button flags are cleared on every call, whether or not a bolt was found.
        UserDoubleClick = False
        ButtonIsLeft = False
        ButtonIsRight = False
    End Sub

    ''' <summary>
    ''' Rebuilds each bolt's pixel detection path for the given stage and view; type 4 entries are
    ''' skipped.
    ''' </summary>
    Private Sub UpdateDetectionPaths(ByRef MyG As GraphSetting,
                         ByRef Xo As Integer, ByRef Yo As Integer,
                         ByRef MyN As Integer,
                         ByRef g As Graphics,
                         ByRef MyViewInfo As ProjectInformation,
                         ByRef SCLLOADx As Double,
                         ByRef P3 As Project3D_Deep)
        Dim i As Integer
        Try
            '-------------------------------
            ' SUPPORT ELEMENTS
            '-------------------------------
            If MySP.Count > 0 Then
                For i = 0 To MySP.Count - 1
                    ' Type 4 elements keep their path in the nested pile object, which
                    ' DrawSelectedPaths reads instead.
                    If MySP(i).Type = 4 Then GoTo skipsupportelementindetectionpath
                    Try
                        MySP(i).MySupport.DetectPath.GenerateFromSupport(MySP(i).MySupport, MyN, MyG, MyViewInfo, MySP(i).MySupport.DetectPath, Xo, Yo, SCLLOADx, P3.DesignSections(0), P3)
                    Catch ex As Exception
                        ' When generation throws, the path is replaced by a new DetectionPath(0,
                        ' 0, 0, 0) and generation is tried once more; a second failure ends the
                        ' whole loop through the outer Catch.
                        MySP(i).MySupport.DetectPath = New DetectionPath(0, 0, 0, 0)
                        MySP(i).MySupport.DetectPath.GenerateFromSupport(MySP(i).MySupport, MyN, MyG, MyViewInfo, MySP(i).MySupport.DetectPath, Xo, Yo, SCLLOADx, P3.DesignSections(0), P3)

                    End Try
skipsupportelementindetectionpath:

                Next

            End If


        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Outlines every selected bolt path in the given colour with a 2-pixel pen, using the nested
    ''' pile path for type 4.
    ''' </summary>
    Private Sub DrawSelectedPaths(ByRef g As Graphics,
            ByRef iST As Integer,
            ByRef MyColor As Color,
            ByRef P3 As Project3D_Deep)
        Dim i As Integer
        Dim PathPen = New Pen(MyColor)
        PathPen.Width = 2

        Try

            '-------------------------------
            ' SUPPORT ELEMENT
            '-------------------------------

            If MySP.Count > 0 Then
                For i = 0 To MySP.Count - 1
                    ' Type 4 entries read their path through MyPile.MyPile.MyPile; the other types
                    ' use MySupport.DetectPath.
                    If MySP(i).Type = 4 Then
                        If MySP(i).MyPile.MyPile.MyPile.DetectPath.IsSelected Then g.DrawPath(PathPen, MySP(i).MyPile.MyPile.MyPile.DetectPath.GRP)

                    Else
                        If MySP(i).MySupport.DetectPath.IsSelected Then g.DrawPath(PathPen, MySP(i).MySupport.DetectPath.GRP)

                    End If
                Next

            End If


        Catch ex As Exception
        End Try
        ' The pen is disposed after the Try block, so it is released even when drawing throws.
        PathPen.Dispose()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Shows the soil-loss inputs for the selected mode: index 0 hides both panels, index 2 shows
    ''' the top only, and any other index shows both.
    ''' </summary>
    Private Sub CBX_SOILLOSS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SOILLOSS.SelectedIndexChanged
        Dim v2 As Boolean
        Dim v1 As Boolean

        ' Case Else also covers index 1 and no selection (-1), so both of those show both panels.
        Select Case CBX_SOILLOSS.SelectedIndex
            Case 0

            Case 2
                v1 = True
            Case Else
                v1 = True
                v2 = True

        End Select
        PAN_SOILLOSS_BOT.Visible = v2
        PAN_SOILLOSS_TOP.Visible = v1

    End Sub

    ''' <summary>
    ''' Index 0 hides both face-pressure panels, 1 shows the top value, 2 adds the increase; other
    ''' indexes hide both.
    ''' </summary>
    Private Sub CBX_FacePressureMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_FacePressureMode.SelectedIndexChanged

        Dim v2 As Boolean
        Dim v1 As Boolean

        Select Case CBX_FacePressureMode.SelectedIndex
            Case 0

            Case 1
                v1 = True
            Case 2
                v1 = True
                v2 = True

        End Select
        PAN_FacePressureTop.Visible = v1
        PAN_FACEPRESSURE_INC.Visible = v2

    End Sub
    ''' <summary>
    ''' The combo sits one above the stored mode, so the Select works on the mode: -1 and 0 hide
    ''' both panels, 1 shows the top value, 2 adds the increase.
    ''' </summary>
    Private Sub CBX_WALLPRESSURE_MODE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WALLPRESSURE_MODE.SelectedIndexChanged

        Dim v2 As Boolean
        Dim v1 As Boolean

        ' Index 0 maps to mode -1, the stored value that UpdateTBMwizOpts shows at combo index 0.
        Select Case CBX_WALLPRESSURE_MODE.SelectedIndex - 1
            Case -1, 0

            Case 1
                v1 = True
            Case 2
                v1 = True
                v2 = True

        End Select
        PAN_WALLPRESSURE_TOP.Visible = v1
        PAN_WALL_PRESSURE_INC.Visible = v2

    End Sub
    ' UPDATE TBM SETTING ON FORM
    Private Sub UpdateTBMwizOpts(ByRef o As TBM3DFEMsettings)

        ' Pressure labels show the stress unit; the LAB_G labels show force over length cubed,
        ' such as kN/m3.
        LAB_S1.Text = Project3D.GeneralInfo.UnitS
        LAB_S2.Text = Project3D.GeneralInfo.UnitS
        LAB_G1.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"
        LAB_G2.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"

        ' The numbers are converted to text implicitly when assigned.
        TXT_FacePressureTop.Text = o.FacePressureTop
        TXT_FacePressureInc.Text = o.FacePressureIncrease
        TXT_SOILLOSS_BOT.Text = o.SoilLossPercentBottom
        TXT_SOILLOSS_TOP.Text = o.SoilLossPercentTop
        TXT_WALLPRESSURE_INC.Text = o.WallPressureIncrease
        TXT_WALLPRESSURE_TOP.Text = o.WallPressureTop

        ' Setting the indexes raises the SelectedIndexChanged handlers above, which show or hide
        ' the panels that match each mode.
        CBX_SOILLOSS.SelectedIndex = o.SoilLossMode
        CBX_FacePressureMode.SelectedIndex = o.FacePressureMode
        ' Stored wall-pressure mode -1 selects combo index 0, so the combo index is always the
        ' mode plus one.
        CBX_WALLPRESSURE_MODE.SelectedIndex = o.WallpressureMode + 1

        ' This field is read back with CInt, so decimal text is rounded to the nearest even
        ' integer when stored.
        TXT_TBM_SEGMENTS.Text = o.NumberOfSegmentsForTMBshield

    End Sub
    ' SET TBM SETTING FROM FORM
    Private Sub GetTBMwizOpts(ByRef o As TBM3DFEMsettings)

        ' CDbl and CInt parse with the current culture and throw on empty or non-numeric text.
        ' BTNOk_Click accepts only numeric text in these fields before GetForm runs.
        o.FacePressureTop = CDbl(TXT_FacePressureTop.Text)
        o.FacePressureIncrease = CDbl(TXT_FacePressureInc.Text)
        o.SoilLossPercentBottom = CDbl(TXT_SOILLOSS_BOT.Text)
        o.SoilLossPercentTop = CDbl(TXT_SOILLOSS_TOP.Text)
        o.WallPressureIncrease = CDbl(TXT_WALLPRESSURE_INC.Text)
        o.WallPressureTop = CDbl(TXT_WALLPRESSURE_TOP.Text)
        o.SoilLossMode = CBX_SOILLOSS.SelectedIndex
        o.FacePressureMode = CBX_FacePressureMode.SelectedIndex
        ' Undoes the plus-one offset applied by UpdateTBMwizOpts.
        o.WallpressureMode = CBX_WALLPRESSURE_MODE.SelectedIndex - 1
        o.NumberOfSegmentsForTMBshield = CInt(TXT_TBM_SEGMENTS.Text)

    End Sub
    ''' <summary>
    ''' Sets one fixed length for all bolts, offering the first bolt's value as the default; nothing
    ''' happens when there are no bolts.
    ''' </summary>
    Private Sub BTN_LFIX_Click(sender As Object, e As EventArgs) Handles BTN_LFIX.Click
        If MySP.Count = 0 Then Exit Sub
        Dim lle As Double = MySP(0).Lfix
        Dim FRM = New FRM_GenericInput("Enter bolt fix length", "Lfix (" & Project3D.GeneralInfo.UnitL & ")", CStr(lle))
        FRM.ShowDialog()
        Try
            ' An empty answer leaves every bolt unchanged.
            If FRM.getValue <> "" Then
                ' Non-numeric text throws here before the loop, is caught, and no bolt is changed.
                lle = CDbl(FRM.getValue)
                For Each b In MySP
                    b.Lfix = lle
                    ' Both the element and its inner support receive the value, and
                    ' CheckCoordinates runs for each bolt after the change.
                    b.MySupport.Lfix = lle
                    b.CheckCoordinates(Nothing, Nothing)
                Next

            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as the fixed-length button, applied to the free length.
    ''' </summary>
    Private Sub BTN_LFREE_Click(sender As Object, e As EventArgs) Handles BTN_LFREE.Click
        If MySP.Count = 0 Then Exit Sub
        Dim lle As Double = MySP(0).Lfree
        Dim FRM = New FRM_GenericInput("Enter bolt free length", "Lfree (" & Project3D.GeneralInfo.UnitL & ")", CStr(lle))
        FRM.ShowDialog()
        Try
            If FRM.getValue <> "" Then
                lle = CDbl(FRM.getValue)
                For Each b In MySP
                    b.Lfree = lle
                    b.MySupport.Lfree = lle
                    b.CheckCoordinates(Nothing, Nothing)
                Next

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same flow for the out-of-plane spacing, with no CheckCoordinates call after the change.
    ''' </summary>
    Private Sub BTN_SPACING_Click(sender As Object, e As EventArgs) Handles BTN_SPACING.Click
        If MySP.Count = 0 Then Exit Sub
        Dim lle As Double = MySP(0).S
        Dim FRM = New FRM_GenericInput("Enter spacing (into page)", "spacing (" & Project3D.GeneralInfo.UnitL & ")", CStr(lle))
        FRM.ShowDialog()
        Try
            If FRM.getValue <> "" Then
                lle = CDbl(FRM.getValue)
                For Each b In MySP
                    b.S = lle
                    b.MySupport.S = lle
                Next

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a tieback section by name and assigns its index to every bolt, starting
    ''' from the first bolt's current section.
    ''' </summary>
    Private Sub BTN_CHANGE_SECTION_Click(sender As Object, e As EventArgs) Handles BTN_CHANGE_SECTION.Click
        If MySP.Count = 0 Then Exit Sub
        Dim lle As Integer = MySP(0).SectionIndex
        Dim li As New List(Of String)
        Dim FRM As FRM_SelectFromList
        ' The list order follows Project3D.Tiebacks, so a list position equals the section index
        ' stored below.
        For i = 0 To Project3D.Tiebacks.GetUpperBound(0)
            li.Add(Project3D.Tiebacks(i).Name)
        Next
        FRM = New FRM_SelectFromList(li, lle, "")
        ' A negative val leaves every bolt unchanged; otherwise the element and its inner support
        ' both receive the same index.
        If FRM.val >= 0 Then
            For Each b In MySP
                b.SectionIndex = FRM.val
                b.MySupport.Index = FRM.val
            Next

        End If


    End Sub

End Class
End Namespace
