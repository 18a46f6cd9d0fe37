' Routes the plan view's context-menu commands, map painting and mouse handling for this part of
' the control. The stage menu items forward the current tab index and a mode number to
' Handle_Activate_Deactivate. The optimize and report commands read the current selection through
' UpdateDetectedItemsCount before acting on the first strut, waler or connection found.
' DrawBasicOrGMAP either draws directly or invalidates the map, handing the regenerate flag to the
' Paint handler through optregenextendsNow. The click handlers record SEL_T, SEL_i, PosInit and
' PosInitNode, and the HandleMove routines later read them while a graph container is dragged, so
' a click must come before a move.
Imports System.Threading
Imports OpenTK.Graphics.OpenGL
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports Newtonsoft.Json
Imports Elegant.Ui
Imports System.Net.Http
Imports System.Text.Json

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Records the world cursor position when a graph is clicked while a drag is already in
    ''' progress; the start of a drag goes to PosInitNode instead.
    ''' </summary>
    Dim PosTempNode As Dpoint


    ''' <summary>
    ''' Math.Max keeps the "previous stage" at zero when the first tab is selected. For example,
    ''' SelectedIndex 3 targets stage 2, and SelectedIndex 0 targets stage 0 itself.
    ''' </summary>
    Private Sub ActivateSupportPreviousStage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_ActPrevious.Click
        Handle_Activate_Deactivate(Math.Max(TBC_Stages.SelectedIndex - 1, 0), 0, True, Project3D)
    End Sub

    Private Sub DeactivateSupportPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_DeactPreviousStage.Click
        Handle_Activate_Deactivate(Math.Max(TBC_Stages.SelectedIndex - 1, 0), 0, False, Project3D)
    End Sub

    ''' <summary>
    ''' Across these handlers the second argument is 0 for the single-stage items, 1 for the "from
    ''' stage" items, -1 for the "before stage" items and 2 for the "all stages" items. The third
    ''' argument chooses between activating and deactivating.
    ''' </summary>
    Private Sub DeactivateSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeactivateSupport.Click
        Handle_Activate_Deactivate(TBC_Stages.SelectedIndex, 0, False, Project3D)
    End Sub

    Private Sub ActivateFromStage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivateFromStage.Click
        Handle_Activate_Deactivate(TBC_Stages.SelectedIndex, 1, True, Project3D)
    End Sub


    Private Sub DeactivateFromStage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeactivateFromStage.Click

        Handle_Activate_Deactivate(TBC_Stages.SelectedIndex, 1, False, Project3D)

    End Sub
    Private Sub ActivateBeforeStage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivateBeforeStage.Click
        Handle_Activate_Deactivate(TBC_Stages.SelectedIndex, -1, True, Project3D)
    End Sub


    Private Sub DeactivateBeforeStage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeactivateBeforeStage.Click
        Handle_Activate_Deactivate(TBC_Stages.SelectedIndex, -1, False, Project3D)
    End Sub


    Private Sub MNU_ReplicateSupportLevel_Click(sender As Object, e As EventArgs) Handles MNU_ReplicateSupportLevel.Click
        Dim mystage As Integer = TBC_Stages.SelectedIndex
        Dim mySTRlist As List(Of Integer) = objSelected.valDETstr3D
        Dim myWALlist As List(Of Integer) = objSelected.valDETwales3D

        ' Either list may be Nothing, so each is checked before its Count is read.
        If (mySTRlist IsNot Nothing AndAlso mySTRlist.Count > 0) OrElse (myWALlist IsNot Nothing AndAlso myWALlist.Count > 0) Then
            ' The lowest level is worked out for the current stage from the waler segments and the
            ' current 3D level, and it seeds the replicator form. If neither a strut nor a waler
            ' is selected, nothing happens.
            Dim LowestLevel As Double = Project3D_Deep.Return_3D_LowestLevel(mystage, Project3D.WaleSegments, Project3D.D3_CurrentLevel, Project3D)
            Dim li As New FRM_3D_LevelReplicator(LowestLevel, Project3D.D3_Levels)
        Else

        End If
    End Sub

    Private Sub MNU_OptStrutsFromExist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_OptStrutsFromExist.Click
        'this is used for optimizing a strut using a back-calculation routine
        If Project3D.Frame3DisCalculated = False Then Exit Sub
        If Project3D.Frame3DisCalculated = False Then Exit Sub
        Dim myobjSelected As DetectionCollection = objSelected.Clone
        Dim Valu As Integer = -1
        Dim Mystage = TBC_Stages.SelectedIndex
        ' Valu starts as the count that UpdateDetectedItemsCount returns for the cloned selection.
        ' The branches below read the clone's lists, which that call fills.
        Valu = Project3D.UpdateDetectedItemsCount(myobjSelected, myG)
        ' A selected connection takes priority over struts and walers, and only its first index is
        ' optimized.
        If myobjSelected.ValConnections IsNot Nothing Then
            Dim index As Integer = myobjSelected.ValConnections(0)
            Dim myerrors As List(Of String) = SteelConnectionDeepCalculator.OptimizeConnection(Project3D.SteelConnections(index), Project3D)
            ' The calculated flag is read again after the optimizer returns, so a frame that
            ' became uncalculated during optimization produces the warning instead of the error
            ' list.
            If Project3D.Frame3DisCalculated = False Then
                Dim msg As String = "3D frame analysis is not completed."
                MsgBox(msg, MsgBoxStyle.OkOnly, MyProgName & ":  Steel Connection Optimization")
            Else
                If myerrors IsNot Nothing Then
                    If myerrors.Count > 0 Then
                        Dim msg As String = ""
                        ' The optimizer's messages are joined one per line into a single message
                        ' box; a Nothing or empty list shows nothing.
                        For Each item As String In myerrors
                            msg = msg & item & vbNewLine
                        Next
                        MsgBox(msg, MsgBoxStyle.OkOnly, MyProgName & ":  Steel Connection Optimization")
                    End If
                End If

            End If
        Else
            ' Utilities and embankments are subtracted from the count, and optimization runs only
            ' when the remainder is exactly zero. For example, a count of 3 with 2 utilities and 1
            ' embankment gives 0 and proceeds.
            If myobjSelected.valUtils IsNot Nothing Then Valu = Valu - myobjSelected.valUtils.Count
            If myobjSelected.valEmbank IsNot Nothing Then Valu = Valu - myobjSelected.valEmbank.Count
            If Valu = 0 Then

                Dim myc As New Calculator3D

                ' If both a strut and a waler are selected, both are optimized in turn, strut
                ' first, and only the first index of each list is used. A strut optimization
                ' failure is swallowed so that the waler step and the node reset still run.
                If myobjSelected.valDETstr3D IsNot Nothing Then
                    Dim StrIndex As Integer = myobjSelected.valDETstr3D(0)

                    Try
                        myc.OptimizeStrutFromExistingSections(Project3D.Struts3D(StrIndex), Project3D.WaleSegments, Project3D.DesignSections, Project3D.WallPerimeters, StrIndex, Project3D, False)
                    Catch ex As Exception
                    End Try
                End If

                If myobjSelected.valDETwales3D IsNot Nothing Then
                    Dim WalerIndex As Integer = myobjSelected.valDETwales3D(0)
                    myc.OptimizeWalerFromExistingSections(Project3D.WaleSegments(WalerIndex), WalerIndex, False, Project3D)
                End If
                ' The strut, anchor and waler draw nodes are rebuilt after optimization, which may
                ' have changed sections.
                Project3D.ResetStrutAnchorWalerDrawNodes()
            End If

        End If
    End Sub

    Private Sub ActivateAllStages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivateAllStages.Click
        Handle_Activate_Deactivate(TBC_Stages.SelectedIndex, 2, True, Project3D)

    End Sub

    Private Sub DeactivateAllStages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeactivateAllStages.Click
        Handle_Activate_Deactivate(TBC_Stages.SelectedIndex, 2, False, Project3D)

    End Sub

    Private Sub ShowXMLcalcs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowXMLcalcs.Click
        Try

            If Project3D.Frame3DisCalculated = True Then
                Dim valo As Integer
                Dim myobjSelected As DetectionCollection = objSelected

                Dim Stg = TBC_Stages.SelectedIndex
                ' Only utilities are subtracted here, and the report opens unless the remainder is
                ' negative.
                valo = Project3D.UpdateDetectedItemsCount(myobjSelected, myG)

                If myobjSelected.valUtils IsNot Nothing Then valo = valo - myobjSelected.valUtils.Count

                If valo < 0 Then Exit Sub
                Dim mystage As Integer = TBC_Stages.SelectedIndex
                If myobjSelected.valDETstr3D IsNot Nothing Then
                    ' The stage is clamped to the last index of the member's IsActive array. For
                    ' example, stage 5 with an upper bound of 3 reads stage 3's XML, which avoids
                    ' an index error on members with fewer stage entries.
                    Dim Ub As Integer = Project3D.Struts3D(myobjSelected.valDETstr3D(0)).IsActive.GetUpperBound(0)
                    mystage = Math.Min(mystage, Ub)
                    ' A selected strut wins over a selected waler; the report form is built from
                    ' the strut's support XML for the clamped stage.
                    Dim FRM As New FRM_XMLcalcReview(0, Project3D.Struts3D(myobjSelected.valDETstr3D(0)).MySupport.MyXML(mystage), XMLcalcDirectory, "calc.html")
                Else
                    If myobjSelected.valDETwales3D IsNot Nothing Then
                        Dim Ub As Integer = Project3D.WaleSegments(myobjSelected.valDETwales3D(0)).IsActive.GetUpperBound(0)
                        mystage = Math.Min(mystage, Ub)

                        ' For a waler, the stage result's iSTRmaxV value picks which of that
                        ' result's XML entries is shown.
                        Dim CurrentLevel As Integer = Project3D.WaleSegments(myobjSelected.valDETwales3D(0)).MyWaler.RES(mystage).iSTRmaxV

                        Dim FRM As New FRM_XMLcalcReview(0, Project3D.WaleSegments(myobjSelected.valDETwales3D(0)).MyWaler.RES(mystage).MyXML(CurrentLevel), XMLcalcDirectory, "calc.html")
                    End If

                End If
            End If
        Catch ex As Exception
            ' Any failure while building the report shows the full exception text instead of
            ' ending the handler.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "3D Frame calc report error")
        End Try

    End Sub
    Private Sub DrawOnGMAP(ByRef g As Graphics, ByRef optregenextends As Boolean)
        Try
            ' The map control fills the drawing area, so the plan is drawn with a zero pixel
            ' origin at the control's size.
            MyWidth = GMP.Width
            MyHeight = GMP.Height
            MyXo = 0
            MyYo = 0
            ProjectPlanDraw.DrawOnGMAPcontrol(iStage, g, GMP, Project3D, myG, MyWidth, MyHeight, SCLP, MyXc, MyYc, ShowLetters, True, optregenextends)

            ' The corner pairs are captured after the plan is drawn, using the current myG limits.
            ' Pixel (0,0) pairs with (Xmin, Ymax) and pixel (Width, Height) pairs with (Xmax,
            ' Ymin), because screen Y runs opposite to plan Y.
            Project3D.TopLeftPointLatLong.X = GMP.FromLocalToLatLng(0, 0).Lng
            Project3D.TopLeftPointLatLong.Y = GMP.FromLocalToLatLng(0, 0).Lat
            Project3D.TopLeftPTxy.X = myG.Xmin
            Project3D.TopLeftPTxy.Y = myG.Ymax

            Project3D.BotRightPTxy.X = myG.Xmax
            Project3D.BotRightPTxy.Y = myG.Ymin


            Project3D.BottomRightPointLatLong.X = GMP.FromLocalToLatLng(GMP.Width, GMP.Height).Lng
            Project3D.BottomRightPointLatLong.Y = GMP.FromLocalToLatLng(GMP.Width, GMP.Height).Lat

            'draw wall alignment
            Using Pen1 As New Pen(Color.Red, 3)
                DesignSection.DrawSectionsOnPlan(g, myG, Pen1, MyXo, MyYo, Project3D.DesignSections)
            End Using
            DrawSiteMasterPlan.DrawOnGMAP(g, GMP, MySite, True, myG, MyViewFltrs)

            ' Each monitoring overlay has its own Try, so a failure in topo, sensor or
            ' inclinometer drawing does not stop the overlays after it.
            Try
                If TopoPointConnectorDS.ShowResult.Count > 0 Then
                    TopoPointReportGenerator.DrawTopoGraphContainersOnProjectPlan(g, TopoGraphController.MyGraphs, Project3D.GeneralInfo, myG, MyXo, MyYo)
                End If
            Catch ex As Exception
            End Try
            Try

                If SensorGraphController.Connectors.Count > 0 Then
                    SensorConnectorDS_Drawing.DrawSensorContainersOnProjectPlan(g, SensorGraphController, myG, MyXo, MyYo)
                End If

            Catch ex As Exception
            End Try
            Try
                If InclinoGraphController.Items.Count > 0 Then
                    InclinoGraphContainerDrawing.DrawContainersOnProjectPlan(g, InclinoGraphController, myG, MyXo, MyYo, MyOptions.DisplayDate, True, MySite, Project3D.GeneralInfo)
                End If
            Catch ex As Exception
            End Try
            DrawSelectedPaths_plan(g, Color.Cyan, Project3D)
        Catch ex As Exception
        End Try

        ' Temporary items are drawn outside the outer Try, so they appear even when the plan
        ' drawing above throws.
        DrawTemporaryItems(g, Project3D.DesignSections(nSectionCur), iStage, myG, MyXo, MyYo, 1, 1, Project3D)
        ' Clearing the flag after the first paint stops the Paint handler from forcing an extents
        ' regeneration on every repaint.
        If SetFirstTimeG Then SetFirstTimeG = False

    End Sub

    Private Sub DrawBasicOrGMAP(ByRef optregenextends As Boolean)

        ' In map mode nothing is drawn here: the flag is stored for GMapCtrl_Paint and Invalidate
        ' schedules that paint.
        If IsGMAP = True Then

            optregenextendsNow = optregenextends
            GMP.Invalidate()
        Else
            ' A pending project request to regenerate view limits is consumed here and recorded in
            ' optregenextendsNow. DrawRoutines123 still receives the caller's argument.
            If (Project3D.RegenViewLimitsNow = True) Then
                optregenextendsNow = True
                Project3D.RegenViewLimitsNow = False
            End If

            DrawRoutines123(optregenextends)
        End If


    End Sub

    Private Sub GMapCtrl_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GMP.Paint
        ' Extents are regenerated on the first paint or when the project requests it. The flag is
        ' reset after drawing, so later paints keep the current extents unless another request
        ' sets it.
        If SetFirstTimeG = True Then
            optregenextendsNow = True
        End If
        If (Project3D.RegenViewLimitsNow = True) Then
            optregenextendsNow = True
            Project3D.RegenViewLimitsNow = False
        End If
        DrawOnGMAP(e.Graphics, optregenextendsNow)
        optregenextendsNow = False
    End Sub

    Private Sub GMP_Roller(sender As Object, e As MouseEventArgs) Handles GMP.MouseWheel
        ' The list of visible extruded structures is rebuilt for the zoomed view. The mouse-up
        ' logic then refreshes the struts and redraws without regeneration, and a second redraw
        ' with True follows.
        Project3D.ExtrudedStructuresVisible = Project3D.GenerateListOfExtrudedStructuresWithinViewLimits(myG)
        GMP_MouseUp(sender, e)

        DrawRoutines123(True)
        Dim sM = ""
        ' Detected items are refreshed at the cursor so the hover state matches the new zoom.
        Project3D.UpdateDetectedItems(Project3D.StageNumber, myG, MouseCur, objDetected, False, sM, False)

    End Sub

    Private Sub GMP_MouseUp(sender As Object, e As EventArgs) Handles GMP.MouseUp
        ' Both visibility lists are rebuilt from the current view limits before redrawing, so
        ' panning the map shows the right struts and extruded structures.
        Project3D.ExtrudedStructuresVisible = Project3D.GenerateListOfExtrudedStructuresWithinViewLimits(myG)
        Project3D.Struts3Dvisible = Project3D.GenerateListOfStruts3DwithinViewLimits(iStage, myG)
        DrawRoutines123(False)
    End Sub


    Private Sub Handle_ClickDrawTemporaryLineGMAP(ByVal MyXcur As Double, ByVal MyYcur As Double)
        Dim flag As Boolean
        ' Snaps the click to the first 3D node detected under the cursor. MyXcur and MyYcur are
        ' ByVal, so only the local copies change. The lat/long list still uses the raw mouse
        ' pixel.
        Dim valu As List(Of Integer) = DetectNodes3D(Project3D.NODES, MouseCur.X, MouseCur.Y, flag)
        If valu.Count > 0 Then
            MyXcur = Project3D.NODES(valu(0)).X
            MyYcur = Project3D.NODES(valu(0)).Y
        End If
        Select Case ClickIs
            ' The first click starts the line with two coincident points at the click, so the
            ' temporary line has a segment to show while the cursor moves.
            Case 0
                tempLineIsVisible = True
                tempLINE.ResetPoints(1, False)
                tempLINE.PT(0).X = MyXcur
                tempLINE.PT(0).Y = MyYcur
                tempLINE.PT(1).X = MyXcur
                tempLINE.PT(1).Y = MyYcur
                tempGMPPT.Clear()
                tempGMPPT.Add(GMP.FromLocalToLatLng(MouseCur.X, MouseCur.Y))

                ClickIs += 1

            Case Else
                tempLineIsVisible = True
                ' A click within 0.5 of the first point closes the outline. The collected lat/long
                ' points and the line become the project region, and the click state and active
                ' command are reset.
                If tempLINE.PointIsCloseToStart(MyXcur, MyYcur, 0.5) = True Then

                    tempLineIsVisible = False
                    Project3D.ProjectRegion = DeepCommandCenters.AddProjectAreaPerimeter(tempGMPPT, tempLINE)
                    tempLINE.PT = Nothing
                    MyClickIs = 0
                    tempGMPPT.Clear()
                    ClickIs = 0
                    DeepCommandManager.ResetAllCommand()
                Else
                    ' Any other click adds a vertex to both the plan line and the lat/long list,
                    ' keeping the two lists in step.
                    tempLINE.AddPoint(MyXcur, MyYcur)
                    tempGMPPT.Add(GMP.FromLocalToLatLng(MouseCur.X, MouseCur.Y))

                    ClickIs += 1
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Returns True when a left click selects a topo graph, or the dialog result after a left
    ''' double-click opens it. Otherwise the function returns the Boolean default of False. MyS gets
    ''' the graph title whenever a graph is under the cursor, whatever the button.
    ''' </summary>
    Private Function Handle_TopoGraphs_Clicks(ByRef ButtonIsLeft As Boolean, ByRef UserDoubleClick As Boolean, ByRef MyS As String) As Boolean
        Dim ClickStatus As Boolean
        Dim myDetectedGraphIndex As List(Of Integer)
        Dim exist As Boolean
        exist = MySite IsNot Nothing
        If exist Then
            myDetectedGraphIndex = MOD_GraphContainer.GraphContainer.GraphsContainerDetectionPathStatus(MouseCur.X, MouseCur.Y, TopoGraphController.MyGraphs, False)
            exist = myDetectedGraphIndex.Count > 0
            If exist Then
                MyS = "Topo graph: " & TopoGraphController.MyGraphs(myDetectedGraphIndex(0)).Title
                If ButtonIsLeft Then
                    If UserDoubleClick Then
                        ' UserDoubleClick is ByRef, so clearing it stops the caller from handling
                        ' the same double-click again.
                        UserDoubleClick = False
                        Dim frm As New FRM_GraphContainer(TopoGraphController.MyGraphs(myDetectedGraphIndex(0)), Project3D.GeneralInfo)
                        If (frm.GetVals = True) Then
                            ClickStatus = True
                        Else

                        End If
                        Return ClickStatus
                    Else
                        ' At the start of a drag, PosInit takes the first point of the graph's
                        ' detection path in pixels and PosInitNode takes the world cursor
                        ' position. If reading the path fails, the earlier PosInit is kept.
                        If Object_Dragging = False Then
                            Try
                                PosInit = TopoGraphController.MyGraphs(myDetectedGraphIndex(0)).MyDetectPath.GRP.PathPoints(0)
                            Catch ex As Exception
                            End Try

                            PosInitNode = New Dpoint With {.X = Xcur, .Y = Ycur}
                        Else
                            PosTempNode = New Dpoint With {.X = Xcur, .Y = Ycur}
                        End If
                        ' SEL_T and SEL_i identify the dragged graph for HandleMoveTopoGraph.
                        SEL_T = SEL_ITEM_TOPOGRAPH
                        SEL_i = myDetectedGraphIndex(0)
                        Return True
                    End If
                End If
            End If
        End If


    End Function

    ''' <summary>
    ''' Works like the topo handler, but uses the sensor controller's connectors and their graphs.
    ''' </summary>
    Private Function Handle_SensorGraphs_Clicks(ByRef ButtonIsLeft As Boolean, ByRef UserDoubleClick As Boolean, ByRef MyS As String) As Boolean
        Dim ClickStatus As Boolean
        Dim myDetectedGraphIndex As List(Of Integer)
        Dim exist As Boolean
        exist = MySite IsNot Nothing
        If exist Then
            myDetectedGraphIndex = SensorGraphController.SensorConnectGraphContainedPathStatus(MouseCur.X, MouseCur.Y, False)
            exist = myDetectedGraphIndex.Count > 0
            If exist Then
                MyS = "Sensor graph: " & SensorGraphController.Connectors(myDetectedGraphIndex(0)).MyGraph.Title
                If ButtonIsLeft Then
                    If UserDoubleClick Then
                        UserDoubleClick = False
                        Dim frm As New FRM_GraphContainer(SensorGraphController.Connectors(myDetectedGraphIndex(0)).MyGraph, Project3D.GeneralInfo)
                        If (frm.GetVals = True) Then
                            ClickStatus = True
                        Else

                        End If
                        Return ClickStatus
                    Else
                        If Object_Dragging = False Then
                            Try
                                PosInit = SensorGraphController.Connectors(myDetectedGraphIndex(0)).MyGraph.MyDetectPath.GRP.PathPoints(0)
                            Catch ex As Exception
                            End Try

                            PosInitNode = New Dpoint With {.X = Xcur, .Y = Ycur}
                        Else
                            PosTempNode = New Dpoint With {.X = Xcur, .Y = Ycur}
                        End If
                        SEL_T = SEL_ITEM_SENSORGRAPH
                        SEL_i = myDetectedGraphIndex(0)
                        Return True
                    End If
                End If
            End If
        End If


    End Function

    ''' <summary>
    ''' Works like the topo handler, but uses the inclinometer controller's items and their graphs.
    ''' </summary>
    Private Function Handle_InclinoGraphs_Clicks(ByRef ButtonIsLeft As Boolean, ByRef UserDoubleClick As Boolean, ByRef MyS As String) As Boolean
        Dim ClickStatus As Boolean
        Dim myDetectedGraphIndex As List(Of Integer)
        Dim exist As Boolean
        exist = MySite IsNot Nothing
        If exist Then
            myDetectedGraphIndex = InclinoGraphController.DetectedItems(MouseCur.X, MouseCur.Y)
            exist = myDetectedGraphIndex.Count > 0
            If exist Then
                MyS = "Inclinometer graph: " & InclinoGraphController.Items(myDetectedGraphIndex(0)).MyGraph.Title
                If ButtonIsLeft Then
                    If UserDoubleClick Then
                        UserDoubleClick = False
                        Dim frm As New FRM_GraphContainer(InclinoGraphController.Items(myDetectedGraphIndex(0)).MyGraph, Project3D.GeneralInfo)
                        If (frm.GetVals = True) Then
                            ClickStatus = True
                        Else

                        End If
                        Return ClickStatus
                    Else
                        If Object_Dragging = False Then
                            Try
                                PosInit = InclinoGraphController.Items(myDetectedGraphIndex(0)).MyGraph.MyDetectPath.GRP.PathPoints(0)
                            Catch ex As Exception
                            End Try

                            PosInitNode = New Dpoint With {.X = Xcur, .Y = Ycur}
                        Else
                            PosTempNode = New Dpoint With {.X = Xcur, .Y = Ycur}
                        End If
                        SEL_T = SEL_ITEM_SENSORGRAPH
                        SEL_i = myDetectedGraphIndex(0)
                        Return True
                    End If
                End If
            End If
        End If


    End Function

    Private Sub MyTimerTick() Handles MyTimer.Tick

        ' Adds the timer interval, in milliseconds, on each tick, so TimeMousePressed grows while
        ' the timer runs.
        TimeMousePressed += MyTimer.Interval

    End Sub
    Private Sub HandleMoveTopoGraph()
        ' A negative SEL_i means no graph is selected. An index outside the collection throws and
        ' is ignored, leaving the graph where it was.
        If SEL_i < 0 Then Exit Sub

        Try
            HandleMoveGraphContainer(TopoGraphController.MyGraphs(SEL_i))
        Catch ex As Exception

        End Try
    End Sub
    Private Sub HandleMoveSensorGraph()
        If SEL_i < 0 Then Exit Sub

        Try
            HandleMoveGraphContainer(SensorGraphController.Connectors(SEL_i).MyGraph)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub HandleMoveInclinoGraph()
        If SEL_i < 0 Then Exit Sub

        Try
            HandleMoveGraphContainer(InclinoGraphController.Items(SEL_i).MyGraph)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Moves a graph container by the cursor's movement since the drag began, storing the position
    ''' in the unit that its PositionType uses. Any other PositionType leaves NewX and NewY at zero,
    ''' and those zeros are written.
    ''' </summary>
    Private Sub HandleMoveGraphContainer(ByRef gr As GraphContainer)
        Dim NewX As Integer
        Dim NewY As Integer
        Try
            Select Case gr.PositionType
                Case 0
                    'moving on graph
                    Dim NewXreal As Double
                    Dim NewYreal As Double
                    ' Type 0 stores world coordinates. The starting pixel is converted to plan
                    ' units, with Y flipped about Ymax, and the world cursor offset is added. For
                    ' example, PosInit.X 200, origin 0, ScaleX 2 and Xmin 100 give 200, and a
                    ' cursor moving from 250 to 260 gives NewX 210.
                    NewXreal = (PosInit.X - MyXo) / myG.ScaleX + myG.Xmin
                    NewYreal = myG.Ymax - (PosInit.Y - MyYo) / myG.ScaleY
                    NewX = CInt(NewXreal + Xcur - PosInitNode.X)
                    NewY = CInt(NewYreal + Ycur - PosInitNode.Y)

                Case 1

                    Dim X1 As Integer
                    Dim Y1 As Integer
                    ' Type 1 stores pixels. The drag-start world point is converted to pixels, and
                    ' the mouse pixel offset is added to PosInit. For example, a start pixel of
                    ' 300 with the mouse now at 320 moves the graph 20 pixels.
                    X1 = MyXo + (PosInitNode.X - myG.Xmin) * myG.ScaleX
                    Y1 = MyYo + (myG.Ymax - PosInitNode.Y) * myG.ScaleY

                    NewX = PosInit.X + (MouseCur.X - X1)
                    NewY = PosInit.Y + (MouseCur.Y - Y1)

                Case 2
                    Dim NewXreal As Double
                    Dim NewYreal As Double
                    NewXreal = (PosInit.X - MyXo) / myG.ScaleX + myG.Xmin
                    NewYreal = myG.Ymax - (PosInit.Y - MyYo) / myG.ScaleY
                    Dim myX As Double
                    Dim myY As Double
                    myX = NewXreal + Xcur - PosInitNode.X
                    myY = NewYreal + Ycur - PosInitNode.Y
                    ' Type 2 stores percentages of the visible extents, with Y measured down from
                    ' Ymax. For example, Xmin 0, Xmax 200 and myX 50 give 25. Zero-width extents
                    ' produce an infinite value that fails conversion and is caught.
                    NewX = (myX - myG.Xmin) / (myG.Xmax - myG.Xmin) * 100
                    NewY = (myG.Ymax - myY) / (myG.Ymax - myG.Ymin) * 100
            End Select


            ' Both coordinates are written only after the whole calculation succeeds, so a failure
            ' leaves the graph's previous position intact.
            gr.x = NewX
            gr.y = NewY
        Catch ex As Exception

        End Try


    End Sub

End Class
End Namespace
